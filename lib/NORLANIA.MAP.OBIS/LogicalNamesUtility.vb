Option Strict On

Imports System.Globalization

Namespace NORLANIA.MAP.OBIS

    ''' <summary>
    ''' Display form and description of a COSEM logical name (OBIS code A.B.C.D.E.F). The
    ''' logical name comes as 12 hexadecimal digits ("0100010800FF") or as six decimal groups
    ''' ("1.0.1.8.0.255", "1-0:1.8.0*255").
    ''' </summary>
    Public NotInheritable Class LogicalNamesUtility

        Private Sub New()
        End Sub

        ''' <summary>Names of the electricity quantities (value group C, A = 1).</summary>
        Private Shared ReadOnly s_Quantities As New Dictionary(Of Integer, String) From {
            {1, "Active power +"}, {2, "Active power -"}, {3, "Reactive power +"}, {4, "Reactive power -"},
            {5, "Reactive power QI"}, {6, "Reactive power QII"}, {7, "Reactive power QIII"}, {8, "Reactive power QIV"},
            {9, "Apparent power +"}, {10, "Apparent power -"}, {13, "Power factor"}, {14, "Supply frequency"},
            {21, "Active power + L1"}, {41, "Active power + L2"}, {61, "Active power + L3"},
            {31, "Current L1"}, {51, "Current L2"}, {71, "Current L3"}, {91, "Current neutral"},
            {32, "Voltage L1"}, {52, "Voltage L2"}, {72, "Voltage L3"}}

        ''' <summary>Names of the processing (value group D, A = 1).</summary>
        Private Shared ReadOnly s_Processings As New Dictionary(Of Integer, String) From {
            {4, "current average"}, {5, "last average"}, {6, "maximum demand"}, {7, "instantaneous value"},
            {8, "energy"}, {9, "energy of the period"}, {29, "energy delta"}}

        ''' <summary>Names of abstract objects (A = 0) by value groups C and D.</summary>
        Private Shared ReadOnly s_AbstractObjects As New Dictionary(Of String, String) From {
            {"1.0", "Clock"}, {"96.1", "Device ID"}, {"96.2", "Parameter change counter"},
            {"96.3", "Input/output control"}, {"96.7", "Power failure counter"},
            {"97.97", "Error register"}, {"98.1", "Billing data"}, {"99.1", "Load profile"},
            {"99.2", "Load profile 2"}, {"99.98", "Event log"}, {"0.1", "Billing reset counter"}}

        ''' <summary>
        ''' The six value groups of a logical name, or Nothing when it is not one.
        ''' </summary>
        Private Shared Function GetValueGroups(ByVal aLogicalName As String) As Integer()
            If String.IsNullOrEmpty(aLogicalName) Then Return Nothing
            Dim lName As String = aLogicalName.Trim()
            Dim lGroups(5) As Integer

            If lName.Length = 12 AndAlso lName.Trim("0123456789ABCDEFabcdef".ToCharArray()).Length = 0 Then
                For i As Integer = 0 To 5
                    lGroups(i) = Integer.Parse(lName.Substring(i * 2, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture)
                Next
                Return lGroups
            End If

            Dim lParts As String() = lName.Split(New Char() {"."c, "-"c, ":"c, "*"c, "&"c}, StringSplitOptions.RemoveEmptyEntries)
            If lParts.Length <> 6 Then Return Nothing
            For i As Integer = 0 To 5
                If Not Integer.TryParse(lParts(i), NumberStyles.None, CultureInfo.InvariantCulture, lGroups(i)) OrElse lGroups(i) > 255 Then Return Nothing
            Next
            Return lGroups
        End Function

        ''' <summary>
        ''' The OBIS code as shown to the user, "A-B:C.D.E*F" (e.g. "1-0:1.8.0*255"); a text
        ''' that is no logical name is returned as it is. aDisplayObisCode receives the same.
        ''' </summary>
        Public Shared Function GetDisplayObisCode(ByVal aLogicalName As String, Optional ByVal aAttributeIndex As Integer = 0, Optional ByRef aDisplayObisCode As String = Nothing) As String
            Dim lGroups As Integer() = GetValueGroups(aLogicalName)
            If lGroups Is Nothing Then
                aDisplayObisCode = If(aLogicalName, String.Empty)
            Else
                aDisplayObisCode = String.Format(CultureInfo.InvariantCulture, "{0}-{1}:{2}.{3}.{4}*{5}", lGroups(0), lGroups(1), lGroups(2), lGroups(3), lGroups(4), lGroups(5))
            End If
            Return aDisplayObisCode
        End Function

        ''' <summary>
        ''' A readable name of the object, built from its value groups: for electricity
        ''' (A = 1) quantity (C), processing (D), tariff (E) and billing period (F &lt;&gt; 255),
        ''' e.g. "Active power + energy, total"; for abstract objects (A = 0) the known object
        ''' names. An unknown object is named by its display code. aAttributeDescription
        ''' receives "attribute n" for an attribute index above 0, else an empty text.
        ''' </summary>
        Public Shared Function GetDescription(ByVal aLogicalName As String,
                                              Optional ByVal aAttributeIndex As Integer = 0,
                                              Optional ByVal aDataIndex As Integer = 0,
                                              Optional ByRef aAttributeDescription As String = Nothing,
                                              Optional ByVal aClassId As Integer = 0,
                                              Optional ByVal aModelId As String = Nothing) As String
            aAttributeDescription = If(aAttributeIndex > 0, String.Format(CultureInfo.InvariantCulture, "attribute {0}", aAttributeIndex), String.Empty)

            Dim lGroups As Integer() = GetValueGroups(aLogicalName)
            If lGroups Is Nothing Then Return If(aLogicalName, String.Empty)

            Dim lDescription As String = Nothing
            Select Case lGroups(0)
                Case 1
                    Dim lQuantity As String = Nothing
                    Dim lProcessing As String = Nothing
                    If s_Quantities.TryGetValue(lGroups(2), lQuantity) AndAlso s_Processings.TryGetValue(lGroups(3), lProcessing) Then
                        lDescription = lQuantity & " " & lProcessing & ", " &
                            If(lGroups(4) = 0, "total", String.Format(CultureInfo.InvariantCulture, "tariff {0}", lGroups(4)))
                    End If
                Case 0
                    Dim lName As String = Nothing
                    If s_AbstractObjects.TryGetValue(String.Format(CultureInfo.InvariantCulture, "{0}.{1}", lGroups(2), lGroups(3)), lName) Then
                        lDescription = If(lGroups(4) = 0, lName, String.Format(CultureInfo.InvariantCulture, "{0} {1}", lName, lGroups(4) + 1))
                    End If
            End Select

            If lDescription Is Nothing Then Return "Object " & GetDisplayObisCode(aLogicalName)
            If lGroups(5) <> 255 Then lDescription &= String.Format(CultureInfo.InvariantCulture, " (billing period {0})", lGroups(5))
            Return lDescription
        End Function

    End Class

End Namespace
