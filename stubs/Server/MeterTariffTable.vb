' Stand-in for the business layer's tariff-table command on a device description (the layer that talks to real meters is not available here; see README): answers its DataSet reads from, and applies its writes to, the simulated meter's state.
Option Strict On

Imports System.Globalization
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The tariff table as a device description (command "TariffTable", GuiCmdTariffTable). A read
    ''' maps every logical ID of the table to a model ID "TariffTable.&lt;logical ID&gt;" and answers
    ''' the attribute "DD.&lt;model ID&gt;" with its fields; a write stores the fields of those
    ''' attributes. The meter keeps the values under the command name (MeterSimulation.xml):
    '''   price tables      "p,p,..." thousandths, rates by blocks (8 x 8), as an array of
    '''                     structures: field 0 the array, then per rate a structure field and its
    '''                     block fields, so rate i block j is field i*(8+1)+j+2;
    '''   block thresholds  "t,...,t" (7), one structure the same way;
    '''   control masks, standing charges (thousandths), period durations: a number;
    '''   tariff names      the text (the field holds it as hex ASCII);
    '''   dates             "yyyy-MM-dd HH:mm:ss" or empty (not specified); the field holds a COSEM
    '''                     date-time octet string.
    ''' A write is refused, changing nothing, when a tariff has no name or the block thresholds in
    ''' use do not rise.
    ''' </summary>
    Public Class MeterTariffTableDeviceDescriptionHandler
        Implements IMeterCommandHandler

        Public Const COMMAND_NAME As String = "TariffTable"
        Private Const ATTRIBUTE_PREFIX As String = "DD."
        Private Const DATE_FORMAT As String = "yyyy-MM-dd HH:mm:ss"
        Private Const NUM_OF_RATES As Integer = 8
        Private Const NUM_OF_BLOCKS As Integer = 8
        Private Const NUM_OF_BLOCKTHRESHOLDS As Integer = 7

        Private Enum ValueKind
            Prices
            Thresholds
            Number
            Name
            [Date]
        End Enum

        ''' <summary>The logical IDs in the order the dialog needs them (a price table before its control mask).</summary>
        Private Shared ReadOnly s_Values As KeyValuePair(Of String, ValueKind)() = {
            Pair("CurrentPriceInfo", ValueKind.Prices), Pair("FuturePriceInfo", ValueKind.Prices),
            Pair("CurrentBlockThresholds", ValueKind.Thresholds), Pair("FutureBlockThresholds", ValueKind.Thresholds),
            Pair("CurrentControlMask", ValueKind.Number), Pair("FutureControlMask", ValueKind.Number),
            Pair("CurrentTariffName", ValueKind.Name), Pair("FutureTariffName", ValueKind.Name),
            Pair("FutureActivationDate", ValueKind.Date),
            Pair("CurrentStandingCharge", ValueKind.Number), Pair("FutureStandingCharge", ValueKind.Number),
            Pair("BlockPeriodStartDate", ValueKind.Date), Pair("BlockPeriodDuration", ValueKind.Number),
            Pair("CurrentBlockPeriodStartDate", ValueKind.Date), Pair("CurrentBlockPeriodEndDate", ValueKind.Date),
            Pair("BillingPeriodStartDate", ValueKind.Date), Pair("BillingPeriodDuration", ValueKind.Number),
            Pair("CurrentBillingPeriodStartDate", ValueKind.Date), Pair("CurrentBillingPeriodEndDate", ValueKind.Date)}

        Private Shared Function Pair(ByVal aLogicalId As String, ByVal aKind As ValueKind) As KeyValuePair(Of String, ValueKind)
            Return New KeyValuePair(Of String, ValueKind)(aLogicalId, aKind)
        End Function

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return aCommandName = COMMAND_NAME
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            If Not aMeter.KnowsCommand(COMMAND_NAME) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", String.Format(CultureInfo.InvariantCulture, "The device does not support the command {0}.", COMMAND_NAME))
                Return
            End If
            For Each lValue As KeyValuePair(Of String, ValueKind) In s_Values
                If aCmdHeader.ModelMapping.FindByLogicalID(lValue.Key) Is Nothing Then
                    aCmdHeader.ModelMapping.AddModelMappingRow(lValue.Key, COMMAND_NAME & "." & lValue.Key, "RW", "")
                End If
            Next
            Dim lType As String = If(aCommandType, String.Empty).ToUpperInvariant()
            If lType.Contains("WRITE") OrElse lType.Contains("SET") Then
                Dim lRefusal As String = Write(aMeter, aCmdHeader, TryCast(aCmdData, DeviceDescriptionDataSet))
                If lRefusal IsNot Nothing Then
                    aCmdHeader.Errors.AddErrorsRow("MAP", "", "The device refused the tariff table (" & lRefusal & ").")
                End If
            Else
                aCmdData = Read(aMeter, aCmdHeader)
            End If
        End Sub

        Private Shared Function Read(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet) As DeviceDescriptionDataSet
            Dim lData As New DeviceDescriptionDataSet()
            For Each lValue As KeyValuePair(Of String, ValueKind) In s_Values
                Dim lName As String = ATTRIBUTE_PREFIX & aCmdHeader.ModelMapping.FindByLogicalID(lValue.Key).ModelID
                Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = lData.Attributes.AddAttributesRow(Nothing, 2, lName)
                lAttribute.AccessRight = "RW"
                Dim lStored As String = If(aMeter.GetValue(COMMAND_NAME, lValue.Key), String.Empty)
                Select Case lValue.Value
                    Case ValueKind.Prices
                        AddArray(lData, lAttribute, lStored, NUM_OF_RATES, NUM_OF_BLOCKS)
                    Case ValueKind.Thresholds
                        AddArray(lData, lAttribute, lStored, 1, NUM_OF_BLOCKTHRESHOLDS)
                    Case ValueKind.Number
                        lData.Fields.AddFieldsRow(lAttribute, Nothing, 0, lName & ".0", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, ToNumber(lStored).ToString(CultureInfo.InvariantCulture))
                    Case ValueKind.Name
                        Dim lHex As String = String.Empty
                        ExtString.ConvertAsciiTextToHexStream(lStored, lHex, 0)
                        lData.Fields.AddFieldsRow(lAttribute, Nothing, 0, lName & ".0", CosemTypes.CosemDataTypes.OctetString, lHex)
                    Case ValueKind.Date
                        lData.Fields.AddFieldsRow(lAttribute, Nothing, 0, lName & ".0", CosemTypes.CosemDataTypes.CdtDateTime, EncodeDate(lStored))
                End Select
            Next
            lData.AcceptChanges()
            Return lData
        End Function

        ''' <summary>An array of aRows structures of aColumns numbers, all as fields of the attribute: rate i element j at i*(aColumns+1)+j+2.</summary>
        Private Shared Sub AddArray(ByVal aData As DeviceDescriptionDataSet, ByVal aAttribute As DeviceDescriptionDataSet.AttributesRow, ByVal aStored As String, ByVal aRows As Integer, ByVal aColumns As Integer)
            Dim lValues As String() = aStored.Split(","c)
            Dim lName As String = aAttribute.AttributeName
            aData.Fields.AddFieldsRow(aAttribute, Nothing, 0, lName & ".0", CosemTypes.CosemDataTypes.Array, aRows.ToString(CultureInfo.InvariantCulture))
            For i As Integer = 0 To aRows - 1
                Dim lIndex As Integer = i * (aColumns + 1) + 1
                aData.Fields.AddFieldsRow(aAttribute, Nothing, lIndex, lName & "." & lIndex, CosemTypes.CosemDataTypes.Structure, aColumns.ToString(CultureInfo.InvariantCulture))
                For j As Integer = 0 To aColumns - 1
                    Dim lPosition As Integer = i * aColumns + j
                    Dim lValue As Long = ToNumber(If(lPosition < lValues.Length, lValues(lPosition), String.Empty))
                    aData.Fields.AddFieldsRow(aAttribute, Nothing, lIndex + j + 1, lName & "." & (lIndex + j + 1), CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, lValue.ToString(CultureInfo.InvariantCulture))
                Next
            Next
        End Sub

        ''' <summary>Stores the mapped attributes; the refusal, or Nothing.</summary>
        Private Shared Function Write(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet, ByVal aData As DeviceDescriptionDataSet) As String
            If aData Is Nothing Then Return "the request carries no device description"
            Dim lNew As New Dictionary(Of String, String)
            For Each lValue As KeyValuePair(Of String, ValueKind) In s_Values
                Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aData.Attributes.FindByAttributeName(ATTRIBUTE_PREFIX & aCmdHeader.ModelMapping.FindByLogicalID(lValue.Key).ModelID)
                If lAttribute Is Nothing Then Continue For
                Dim lFields As IList(Of DeviceDescriptionDataSet.FieldsRow) = lAttribute.ChildFields
                If lFields.Count = 0 Then Continue For
                Select Case lValue.Value
                    Case ValueKind.Prices
                        lNew(lValue.Key) = ReadArray(lFields, NUM_OF_RATES, NUM_OF_BLOCKS)
                    Case ValueKind.Thresholds
                        lNew(lValue.Key) = ReadArray(lFields, 1, NUM_OF_BLOCKTHRESHOLDS)
                    Case ValueKind.Number
                        lNew(lValue.Key) = ToNumber(lFields(0).FieldValue).ToString(CultureInfo.InvariantCulture)
                    Case ValueKind.Name
                        Dim lText As String = String.Empty
                        If Not ExtString.ConvertHexStreamToAsciiText(lFields(0).FieldValue, lText, 0, True) Then Return lValue.Key & " is not a text"
                        If lText.Trim().Length = 0 Then Return lValue.Key & " is empty"
                        lNew(lValue.Key) = lText
                    Case ValueKind.Date
                        lNew(lValue.Key) = DecodeDate(lFields(0).FieldValue)
                End Select
            Next
            For Each lThresholds As String In {"CurrentBlockThresholds", "FutureBlockThresholds"}
                If Not lNew.ContainsKey(lThresholds) Then Continue For
                Dim lPrevious As Long = 0
                For Each lText As String In lNew(lThresholds).Split(","c)
                    Dim lValue As Long = ToNumber(lText)
                    If lValue = 0 Then Exit For
                    If lValue <= lPrevious Then Return String.Format(CultureInfo.InvariantCulture, "{0}: {1} is not above {2}", lThresholds, lValue, lPrevious)
                    lPrevious = lValue
                Next
            Next
            For Each lValue As KeyValuePair(Of String, String) In lNew
                aMeter.SetValue(COMMAND_NAME, lValue.Key, lValue.Value)
            Next
            Return Nothing
        End Function

        Private Shared Function ReadArray(ByVal aFields As IList(Of DeviceDescriptionDataSet.FieldsRow), ByVal aRows As Integer, ByVal aColumns As Integer) As String
            Dim lValues As New List(Of String)
            For i As Integer = 0 To aRows - 1
                For j As Integer = 0 To aColumns - 1
                    Dim lIndex As Integer = i * (aColumns + 1) + j + 2
                    lValues.Add(ToNumber(If(lIndex < aFields.Count, aFields(lIndex).FieldValue, String.Empty)).ToString(CultureInfo.InvariantCulture))
                Next
            Next
            Return String.Join(",", lValues)
        End Function

        Private Shared Function ToNumber(ByVal aText As String) As Long
            Dim lResult As Long
            Long.TryParse(If(aText, String.Empty).Trim(), NumberStyles.Integer, CultureInfo.InvariantCulture, lResult)
            Return lResult
        End Function

        ''' <summary>"yyyy-MM-dd HH:mm:ss" → COSEM date-time (hex); empty → every subfield not specified.</summary>
        Private Shared Function EncodeDate(ByVal aText As String) As String
            Dim lBytes As Byte() = CosemDateTimeConversionBase.EmptyValue(12)
            Dim lDate As DateTime
            If DateTime.TryParseExact(aText, DATE_FORMAT, CultureInfo.InvariantCulture, DateTimeStyles.None, lDate) Then
                lBytes(0) = CByte(lDate.Year >> 8) : lBytes(1) = CByte(lDate.Year And &HFF)
                lBytes(2) = CByte(lDate.Month) : lBytes(3) = CByte(lDate.Day)
                lBytes(5) = CByte(lDate.Hour) : lBytes(6) = CByte(lDate.Minute) : lBytes(7) = CByte(lDate.Second)
            End If
            Return DlmsDateTimeBase.BytesToHex(lBytes)
        End Function

        ''' <summary>COSEM date-time (hex) → "yyyy-MM-dd HH:mm:ss"; empty when the date is not specified (a time not specified counts as 00:00:00).</summary>
        Private Shared Function DecodeDate(ByVal aHex As String) As String
            Dim lBytes As Byte() = DlmsDateTimeBase.HexToBytes(aHex)
            If lBytes.Length < 8 Then Return String.Empty
            Dim lYear As Integer = (CInt(lBytes(0)) << 8) Or lBytes(1)
            If lYear = &HFFFF OrElse lBytes(2) < 1 OrElse lBytes(2) > 12 OrElse lBytes(3) < 1 OrElse lBytes(3) > DateTime.DaysInMonth(Math.Max(1, Math.Min(9999, lYear)), lBytes(2)) Then Return String.Empty
            Dim lHour As Integer = If(lBytes(5) > 23, 0, CInt(lBytes(5)))
            Dim lMinute As Integer = If(lBytes(6) > 59, 0, CInt(lBytes(6)))
            Dim lSecond As Integer = If(lBytes(7) > 59, 0, CInt(lBytes(7)))
            Return New DateTime(lYear, lBytes(2), lBytes(3), lHour, lMinute, lSecond).ToString(DATE_FORMAT, CultureInfo.InvariantCulture)
        End Function

    End Class

End Namespace
