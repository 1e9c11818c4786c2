' Stand-in for the business layer's current-value readout NORLANIA.dMAP110.Server (not available here; see README): answers the current-value commands with one Register row per register of the simulated meter, the values computed from its clock.
Imports System.Globalization
Imports System.Xml

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Answers CurrentValue and CurrentPrepaymentValue (XML transport) with a Data element that
    ''' holds one Register row per register (OBIS, DisplayValue, Unit, Status, Designation, Class,
    ''' ValueAttributeIndex, Group). A register of the meter's state is keyed by its OBIS code and
    ''' attribute ("1-0:1.8.0;2") and reads "Group|Designation|Unit|Class|Kind|Number":
    ''' Kind E = energy register growing at Number per hour with the clock, I = instantaneous value
    ''' around Number that swings over the minute, anything else = the fixed text Number.
    ''' </summary>
    Public Class MeterCurrentValues
        Implements IMeterXmlCommandHandler

        Private Shared ReadOnly s_Commands As String() = {"CurrentValue", "CurrentPrepaymentValue"}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterXmlCommandHandler.CanHandle
            Return Array.IndexOf(s_Commands, aCommandName) >= 0
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter) Implements IMeterXmlCommandHandler.Execute
            If Not aMeter.HasValues(aCommandName) Then
                aErrors.Add(New KeyValuePair(Of String, String)("READERROR", BlController.READ_ERROR_UNKNOWN))
                Return
            End If
            Dim lClock As DateTime = aMeter.Clock
            aContent.WriteStartElement("Data")
            For Each lRegister As KeyValuePair(Of String, String) In aMeter.GetValues(aCommandName)
                Dim lParts As String() = (lRegister.Value & "|||||").Split("|"c)
                Dim lAttribute As String = "2"
                Dim lSeparator As Integer = lRegister.Key.IndexOf(";"c)
                If lSeparator >= 0 Then lAttribute = lRegister.Key.Substring(lSeparator + 1)
                aContent.WriteStartElement("Register")
                aContent.WriteElementString("OBIS", lRegister.Key)
                aContent.WriteElementString("DisplayValue", RegisterValue(lParts(4), lParts(5), lClock))
                aContent.WriteElementString("Unit", lParts(2))
                aContent.WriteElementString("Status", "0")
                aContent.WriteElementString("Designation", lParts(1))
                aContent.WriteElementString("Class", lParts(3))
                aContent.WriteElementString("ValueAttributeIndex", lAttribute)
                aContent.WriteElementString("Group", lParts(0))
                aContent.WriteEndElement()
            Next
            aContent.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The value a register shows at the meter's clock (see the class summary for the kinds).
        ''' </summary>
        Public Shared Function RegisterValue(ByVal aKind As String, ByVal aNumber As String, ByVal aClock As DateTime) As String
            Dim lNumber As Double
            Select Case aKind
                Case "E"
                    If Double.TryParse(aNumber, NumberStyles.Float, CultureInfo.InvariantCulture, lNumber) Then
                        Return MeterBuffer.RegisterValue(New MeterBufferChannel("", "", lNumber), aClock).ToString("0.000", CultureInfo.InvariantCulture)
                    End If
                Case "I"
                    If Double.TryParse(aNumber, NumberStyles.Float, CultureInfo.InvariantCulture, lNumber) Then
                        Dim lSwing As Double = Math.Sin(2.0 * Math.PI * aClock.TimeOfDay.TotalSeconds / 60.0)
                        Dim lDecimals As Integer = If(Math.Abs(lNumber) >= 100, 1, 3)
                        Return Math.Round(lNumber * (1.0 + 0.01 * lSwing), lDecimals).ToString(CultureInfo.InvariantCulture)
                    End If
            End Select
            Return aNumber
        End Function

    End Class

End Namespace
