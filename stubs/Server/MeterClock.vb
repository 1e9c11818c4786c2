' Stand-in for the business layer's clock commands (time and date, set to PC time, device date, clock synchronisation, daylight saving; the layer that talks to real meters is not available here; see README): answers their requests from and to the simulated meter's clock and state.
Imports System.Globalization
Imports System.Xml
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The simulated meter's clock object: the clock itself runs from the PC clock plus the
    ''' meter's offset (SimulatedMeter.Clock); the time zone (deviation from UTC), the daylight
    ''' saving rule and the synchronisation settings are values of the meter, kept under the
    ''' command names below. The clock status is computed: bit 7 (daylight saving active) is set
    ''' while daylight saving is enabled and the clock lies between its begin and end.
    ''' </summary>
    Public NotInheritable Class MeterClock

        Public Const CMD_TIME_DATE As String = "TimeDate"
        Public Const CMD_DAYLIGHT_SAVING_TIME As String = "DaylightSavingTime"
        Public Const CMD_CLOCK_SYNCHRONISATION As String = "ClockSynchronisation"

        ''' <summary>Meter key (command TimeDate) of the time zone: minutes UTC is ahead of local time (COSEM sign).</summary>
        Public Const KEY_DEVIATION As String = "Deviation"
        Public Const KEY_DST_BEGIN As String = "DaylightSavingsBegin"
        Public Const KEY_DST_END As String = "DaylightSavingsEnd"
        Public Const KEY_DST_DEVIATION As String = "DaylightSavingsDeviation"
        Public Const KEY_DST_ENABLED As String = "DaylightSavingsEnabled"

        ''' <summary>Range of the time zone in minutes (COSEM clock, attribute time_zone).</summary>
        Public Const MIN_DEVIATION As Integer = -720
        Public Const MAX_DEVIATION As Integer = 720
        ''' <summary>Range of the daylight saving deviation in minutes.</summary>
        Public Const MIN_DST_DEVIATION As Integer = -120
        Public Const MAX_DST_DEVIATION As Integer = 120

        Private Const NOT_SPECIFIED As Integer = &HFF
        Private Const DEVIATION_NOT_SPECIFIED As Integer = &H8000

        Private Sub New()
        End Sub

        ''' <summary>The meter's time zone in minutes, Nothing when the meter has none.</summary>
        Public Shared Function GetDeviation(ByVal aMeter As SimulatedMeter) As Integer?
            Dim lValue As Integer
            If Integer.TryParse(aMeter.GetValue(CMD_TIME_DATE, KEY_DEVIATION), NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) Then Return lValue
            Return Nothing
        End Function

        ''' <summary>The clock status byte of the meter's clock now.</summary>
        Public Shared Function GetClockStatus(ByVal aMeter As SimulatedMeter) As Integer
            Return GetClockStatus(aMeter, aMeter.Clock)
        End Function

        ''' <summary>The clock status byte for the meter's clock at <paramref name="aClock"/>.</summary>
        Public Shared Function GetClockStatus(ByVal aMeter As SimulatedMeter, ByVal aClock As DateTime) As Integer
            Dim lStatus As Integer = 0
            If IsDaylightSavingActive(aMeter, aClock) Then lStatus = lStatus Or CInt(DlmsTypes.ClockStatusBits.DaylightSaving)
            Return lStatus
        End Function

        ''' <summary>
        ''' True while daylight saving is enabled and <paramref name="aClock"/> lies between the
        ''' begin and end of the year of the clock (a rule whose end lies before its begin spans
        ''' the turn of the year).
        ''' </summary>
        Public Shared Function IsDaylightSavingActive(ByVal aMeter As SimulatedMeter, ByVal aClock As DateTime) As Boolean
            Dim lEnabled As Boolean
            If Not Boolean.TryParse(aMeter.GetValue(CMD_DAYLIGHT_SAVING_TIME, KEY_DST_ENABLED), lEnabled) OrElse Not lEnabled Then Return False
            Dim lBegin As DateTime? = GetRuleDate(aMeter.GetValue(CMD_DAYLIGHT_SAVING_TIME, KEY_DST_BEGIN), aClock.Year)
            Dim lEnd As DateTime? = GetRuleDate(aMeter.GetValue(CMD_DAYLIGHT_SAVING_TIME, KEY_DST_END), aClock.Year)
            If Not lBegin.HasValue OrElse Not lEnd.HasValue Then Return False
            If lBegin.Value <= lEnd.Value Then
                Return aClock >= lBegin.Value AndAlso aClock < lEnd.Value
            End If
            Return aClock >= lBegin.Value OrElse aClock < lEnd.Value
        End Function

        ''' <summary>
        ''' The point in <paramref name="aYear"/> a recurring COSEM date-time (hex) names: month,
        ''' day (&amp;HFE last, &amp;HFD second last day of the month) and, when a day of week is
        ''' given, the first such weekday on or after that day; hour and minute (not specified = 0).
        ''' Nothing when month or day is not specified or out of range.
        ''' </summary>
        Public Shared Function GetRuleDate(ByVal aHex As String, ByVal aYear As Integer) As DateTime?
            Dim lBytes As Byte() = DlmsDateTimeBase.HexToBytes(aHex)
            If lBytes.Length < 9 Then Return Nothing
            Dim lMonth As Integer = lBytes(2)
            If lMonth < 1 OrElse lMonth > 12 Then Return Nothing
            Dim lDaysInMonth As Integer = DateTime.DaysInMonth(aYear, lMonth)
            Dim lDay As Integer
            Select Case lBytes(3)
                Case &HFE : lDay = lDaysInMonth
                Case &HFD : lDay = lDaysInMonth - 1
                Case 1 To 31 : lDay = Math.Min(CInt(lBytes(3)), lDaysInMonth)
                Case Else : Return Nothing
            End Select
            Dim lDate As New DateTime(aYear, lMonth, lDay)
            Dim lWeekday As Integer = lBytes(4)
            If lWeekday >= 1 AndAlso lWeekday <= 7 Then
                ' COSEM: 1 = Monday .. 7 = Sunday; .NET: Sunday = 0.
                Dim lWanted As Integer = lWeekday Mod 7
                lDate = lDate.AddDays((lWanted - CInt(lDate.DayOfWeek) + 7) Mod 7)
            End If
            Dim lHour As Integer = If(lBytes(5) < 24, CInt(lBytes(5)), 0)
            Dim lMinute As Integer = If(lBytes(6) < 60, CInt(lBytes(6)), 0)
            Return lDate.AddHours(lHour).AddMinutes(lMinute)
        End Function

        ''' <summary>
        ''' The meter's clock as a COSEM date-time (12 bytes as hex): date, day of week, time,
        ''' hundredths, the meter's time zone and the clock status.
        ''' </summary>
        Public Shared Function EncodeClock(ByVal aMeter As SimulatedMeter) As String
            Dim lClock As DateTime = aMeter.Clock
            Dim lDeviation As Integer? = GetDeviation(aMeter)
            Dim lDayOfWeek As Integer = If(lClock.DayOfWeek = DayOfWeek.Sunday, 7, CInt(lClock.DayOfWeek))
            Dim lRawDeviation As Integer = If(lDeviation.HasValue, lDeviation.Value And &HFFFF, DEVIATION_NOT_SPECIFIED)
            Dim lBytes As Byte() = {CByte(lClock.Year >> 8), CByte(lClock.Year And &HFF), CByte(lClock.Month), CByte(lClock.Day), CByte(lDayOfWeek),
                                    CByte(lClock.Hour), CByte(lClock.Minute), CByte(lClock.Second), CByte(lClock.Millisecond \ 10),
                                    CByte(lRawDeviation >> 8), CByte(lRawDeviation And &HFF), CByte(GetClockStatus(aMeter, lClock))}
            Return DlmsDateTimeBase.BytesToHex(lBytes)
        End Function

        ''' <summary>
        ''' The point in time of a COSEM date-time (hex) that is to set the clock; Nothing when a
        ''' date or time subfield is not specified or the date does not exist.
        ''' </summary>
        Public Shared Function DecodeClock(ByVal aHex As String) As DateTime?
            Dim lBytes As Byte()
            Try
                lBytes = DlmsDateTimeBase.HexToBytes(aHex)
            Catch ex As FormatException
                Return Nothing
            End Try
            If lBytes.Length < 9 Then Return Nothing
            Dim lYear As Integer = (CInt(lBytes(0)) << 8) Or lBytes(1)
            Dim lMonth As Integer = lBytes(2)
            Dim lDay As Integer = lBytes(3)
            If lYear < 1 OrElse lYear > 9999 OrElse lMonth < 1 OrElse lMonth > 12 Then Return Nothing
            If lDay < 1 OrElse lDay > DateTime.DaysInMonth(lYear, lMonth) Then Return Nothing
            If lBytes(5) > 23 OrElse lBytes(6) > 59 OrElse lBytes(7) > 59 Then Return Nothing
            Dim lHundredths As Integer = If(lBytes(8) < 100, CInt(lBytes(8)), 0)
            Return New DateTime(lYear, lMonth, lDay, lBytes(5), lBytes(6), lBytes(7), lHundredths * 10)
        End Function

        ''' <summary>
        ''' Why the meter refuses a recurring COSEM date-time (daylight saving begin or end), or
        ''' Nothing when it takes it.
        ''' </summary>
        Public Shared Function CheckRuleDate(ByVal aKey As String, ByVal aHex As String) As String
            Dim lBytes As Byte()
            Try
                lBytes = DlmsDateTimeBase.HexToBytes(aHex)
            Catch ex As FormatException
                Return aKey & ": no date and time"
            End Try
            If lBytes.Length < 9 Then Return aKey & ": no date and time"
            If lBytes(2) < 1 OrElse lBytes(2) > 12 Then Return aKey & ": month out of range"
            If Not ((lBytes(3) >= 1 AndAlso lBytes(3) <= 31) OrElse lBytes(3) = &HFE OrElse lBytes(3) = &HFD) Then Return aKey & ": day out of range"
            If Not ((lBytes(4) >= 1 AndAlso lBytes(4) <= 7) OrElse lBytes(4) = NOT_SPECIFIED) Then Return aKey & ": day of week out of range"
            If lBytes(5) > 23 Then Return aKey & ": hour out of range"
            If lBytes(6) > 59 AndAlso lBytes(6) <> NOT_SPECIFIED Then Return aKey & ": minute out of range"
            Return Nothing
        End Function

        ''' <summary>True for the request types that change the meter.</summary>
        Friend Shared Function IsWrite(ByVal aCommandType As String) As Boolean
            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            Return lType.Contains("WRITE") OrElse lType.Contains("SET") OrElse lType.Contains("EXECUTE")
        End Function

    End Class

    ''' <summary>
    ''' The clock commands of the DataSet transport. TimeDate and DaylightSavingTime answer a
    ''' device description (one attribute "DD.&lt;model ID&gt;" per logical ID of the header's
    ''' model mapping, the value in its first field) and take it back on a write;
    ''' ClockSynchronisation carries its values in the model mapping rows themselves;
    ''' WriteCurrentTimeDate sets the clock to the PC clock; ReadDatePicasso answers the device
    ''' date as key/value list (DATE_ID). A write checks every value before it changes anything.
    ''' </summary>
    Public Class MeterClockHandler
        Implements IMeterCommandHandler

        Public Const CMD_WRITE_CURRENT_TIME_DATE As String = "WriteCurrentTimeDate"
        Public Const CMD_READ_DATE_PICASSO As String = "ReadDatePicasso"
        Public Const KEY_DATE_ID As String = "DATE_ID"

        Private Const DD_NAME As String = "DD"

        ''' <summary>Model IDs (Clock object attributes) of the logical IDs the commands use.</summary>
        Private Shared ReadOnly s_ModelIds As New Dictionary(Of String, String)(StringComparer.Ordinal) From {
            {"TimeDate", "Clock.time"},
            {"Deviation", "Clock.time_zone"},
            {"ClockStatus", "Clock.status"},
            {MeterClock.KEY_DST_BEGIN, "Clock.daylight_savings_begin"},
            {MeterClock.KEY_DST_END, "Clock.daylight_savings_end"},
            {MeterClock.KEY_DST_DEVIATION, "Clock.daylight_savings_deviation"},
            {MeterClock.KEY_DST_ENABLED, "Clock.daylight_savings_enabled"}}

        Private Shared ReadOnly s_Commands As New HashSet(Of String)(StringComparer.Ordinal) From {
            MeterClock.CMD_TIME_DATE,
            MeterClock.CMD_DAYLIGHT_SAVING_TIME,
            MeterClock.CMD_CLOCK_SYNCHRONISATION,
            CMD_WRITE_CURRENT_TIME_DATE,
            CMD_READ_DATE_PICASSO}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return s_Commands.Contains(aCommandName)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lCommandName As String = aCmdHeader.Command.CommandName
            If Not aMeter.KnowsCommand(lCommandName) Then
                AddError(aCmdHeader, BlController.UnknownCommandText(lCommandName))
                Return
            End If

            Dim lIsWrite As Boolean = MeterClock.IsWrite(aCommandType)
            Dim lRefusal As String = Nothing
            Select Case lCommandName
                Case MeterClock.CMD_TIME_DATE
                    If lIsWrite Then
                        lRefusal = WriteTimeDate(aMeter, aCmdHeader, TryCast(aCmdData, DeviceDescriptionDataSet))
                    Else
                        aCmdData = ReadTimeDate(aMeter, aCmdHeader)
                    End If
                Case MeterClock.CMD_DAYLIGHT_SAVING_TIME
                    If lIsWrite Then
                        lRefusal = WriteDaylightSaving(aMeter, aCmdHeader, TryCast(aCmdData, DeviceDescriptionDataSet))
                    Else
                        aCmdData = ReadDaylightSaving(aMeter, aCmdHeader)
                    End If
                Case MeterClock.CMD_CLOCK_SYNCHRONISATION
                    If lIsWrite Then
                        lRefusal = WriteSynchronisation(aMeter, aCmdHeader)
                    Else
                        ReadSynchronisation(aMeter, aCmdHeader)
                    End If
                Case CMD_WRITE_CURRENT_TIME_DATE
                    If lIsWrite Then
                        ' The meter's clock takes the PC's time: the offset becomes zero.
                        aMeter.Clock = DateTime.Now
                    Else
                        lRefusal = "the command only sets the clock"
                    End If
                Case CMD_READ_DATE_PICASSO
                    If lIsWrite Then
                        lRefusal = "the device date is read only"
                    Else
                        Dim lData As New CmdKeyValueDataSet
                        lData.KeyValueList.AddKeyValueListRow(KEY_DATE_ID, MeterClock.EncodeClock(aMeter))
                        lData.AcceptChanges()
                        aCmdData = lData
                    End If
            End Select

            If lRefusal IsNot Nothing Then AddError(aCmdHeader, BlController.RefusalText(lRefusal))
        End Sub

#Region "Time and date"

        Private Shared Function ReadTimeDate(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet) As DeviceDescriptionDataSet
            Dim lData As New DeviceDescriptionDataSet
            Dim lClock As String = MeterClock.EncodeClock(aMeter)
            AddValue(lData, aCmdHeader, "TimeDate", CosemTypes.CosemDataTypes.DATETIME, lClock)
            Dim lDeviation As Integer? = MeterClock.GetDeviation(aMeter)
            If lDeviation.HasValue Then
                AddValue(lData, aCmdHeader, "Deviation", CosemTypes.CosemDataTypes.Int16, lDeviation.Value.ToString(CultureInfo.InvariantCulture))
            End If
            ' The status byte of the same reading, as a number.
            Dim lStatus As Integer = DlmsDateTimeBase.HexToBytes(lClock)(11)
            AddValue(lData, aCmdHeader, "ClockStatus", CosemTypes.CosemDataTypes.uint_8, lStatus.ToString(CultureInfo.InvariantCulture))
            lData.AcceptChanges()
            Return lData
        End Function

        Private Shared Function WriteTimeDate(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet, ByVal aData As DeviceDescriptionDataSet) As String
            Dim lClockText As String = GetValue(aData, aCmdHeader, "TimeDate")
            If lClockText Is Nothing Then Return "TimeDate: no date and time"
            Dim lClock As DateTime? = MeterClock.DecodeClock(lClockText)
            If Not lClock.HasValue Then Return "TimeDate: no valid date and time"

            Dim lWriteDeviation As Boolean = False
            Dim lTimeDateHeader As CmdHeaderTimeDateDataSet = TryCast(aCmdHeader, CmdHeaderTimeDateDataSet)
            If lTimeDateHeader IsNot Nothing Then lWriteDeviation = lTimeDateHeader.WriteDeviation
            Dim lDeviation As Integer = 0
            If lWriteDeviation Then
                Dim lDeviationText As String = GetValue(aData, aCmdHeader, "Deviation")
                If Not Integer.TryParse(lDeviationText, NumberStyles.Integer, CultureInfo.InvariantCulture, lDeviation) Then Return "Deviation: a number is required"
                If lDeviation < MeterClock.MIN_DEVIATION OrElse lDeviation > MeterClock.MAX_DEVIATION Then Return "Deviation: out of range"
            End If

            aMeter.Clock = lClock.Value
            If lWriteDeviation Then aMeter.SetValue(MeterClock.CMD_TIME_DATE, MeterClock.KEY_DEVIATION, lDeviation.ToString(CultureInfo.InvariantCulture))
            Return Nothing
        End Function

#End Region

#Region "Daylight saving"

        Private Shared Function ReadDaylightSaving(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet) As DeviceDescriptionDataSet
            Dim lData As New DeviceDescriptionDataSet
            Dim lCommand As String = MeterClock.CMD_DAYLIGHT_SAVING_TIME
            AddValue(lData, aCmdHeader, MeterClock.KEY_DST_BEGIN, CosemTypes.CosemDataTypes.DATETIME, If(aMeter.GetValue(lCommand, MeterClock.KEY_DST_BEGIN), ""))
            AddValue(lData, aCmdHeader, MeterClock.KEY_DST_END, CosemTypes.CosemDataTypes.DATETIME, If(aMeter.GetValue(lCommand, MeterClock.KEY_DST_END), ""))
            AddValue(lData, aCmdHeader, MeterClock.KEY_DST_DEVIATION, CosemTypes.CosemDataTypes.int8, If(aMeter.GetValue(lCommand, MeterClock.KEY_DST_DEVIATION), "0"))
            AddValue(lData, aCmdHeader, MeterClock.KEY_DST_ENABLED, CosemTypes.CosemDataTypes.Boolean, If(aMeter.GetValue(lCommand, MeterClock.KEY_DST_ENABLED), "False"))
            lData.AcceptChanges()
            Return lData
        End Function

        Private Shared Function WriteDaylightSaving(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet, ByVal aData As DeviceDescriptionDataSet) As String
            Dim lBegin As String = GetValue(aData, aCmdHeader, MeterClock.KEY_DST_BEGIN)
            Dim lEnd As String = GetValue(aData, aCmdHeader, MeterClock.KEY_DST_END)
            Dim lDeviationText As String = GetValue(aData, aCmdHeader, MeterClock.KEY_DST_DEVIATION)
            Dim lEnabledText As String = GetValue(aData, aCmdHeader, MeterClock.KEY_DST_ENABLED)

            Dim lRefusal As String = MeterClock.CheckRuleDate(MeterClock.KEY_DST_BEGIN, lBegin)
            If lRefusal Is Nothing Then lRefusal = MeterClock.CheckRuleDate(MeterClock.KEY_DST_END, lEnd)
            If lRefusal IsNot Nothing Then Return lRefusal
            Dim lDeviation As Integer
            If Not Integer.TryParse(lDeviationText, NumberStyles.Integer, CultureInfo.InvariantCulture, lDeviation) Then Return MeterClock.KEY_DST_DEVIATION & ": a number is required"
            If lDeviation < MeterClock.MIN_DST_DEVIATION OrElse lDeviation > MeterClock.MAX_DST_DEVIATION Then Return MeterClock.KEY_DST_DEVIATION & ": out of range"
            Dim lEnabled As Boolean
            If Not TryParseBoolean(lEnabledText, lEnabled) Then Return MeterClock.KEY_DST_ENABLED & ": True or False is required"

            Dim lCommand As String = MeterClock.CMD_DAYLIGHT_SAVING_TIME
            aMeter.SetValue(lCommand, MeterClock.KEY_DST_BEGIN, lBegin.ToUpperInvariant())
            aMeter.SetValue(lCommand, MeterClock.KEY_DST_END, lEnd.ToUpperInvariant())
            aMeter.SetValue(lCommand, MeterClock.KEY_DST_DEVIATION, lDeviation.ToString(CultureInfo.InvariantCulture))
            aMeter.SetValue(lCommand, MeterClock.KEY_DST_ENABLED, lEnabled.ToString())
            Return Nothing
        End Function

#End Region

#Region "Clock synchronisation"

        Private Shared ReadOnly s_SynchronisationKeys As String() = {
            CmdHeaderClockSynchronisationDataSet.LOGICAL_ID_SYNCHRONISATION_LIMIT,
            CmdHeaderClockSynchronisationDataSet.LOGICAL_ID_SYNCHRONISATION_WINDOW,
            CmdHeaderClockSynchronisationDataSet.LOGICAL_ID_SYNCHRONISATION_LOCKOUT}

        Private Shared Sub ReadSynchronisation(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet)
            For Each lKey As String In s_SynchronisationKeys
                Dim lRow As CmdDataSet.ModelMappingRow = aCmdHeader.ModelMapping.FindByLogicalID(lKey)
                If lRow Is Nothing Then lRow = aCmdHeader.ModelMapping.AddModelMappingRow(lKey, lKey, "RW", Nothing)
                lRow.Value = aMeter.GetValue(MeterClock.CMD_CLOCK_SYNCHRONISATION, lKey)
            Next
        End Sub

        Private Shared Function WriteSynchronisation(ByVal aMeter As SimulatedMeter, ByVal aCmdHeader As CmdDataSet) As String
            Dim lValues As New Dictionary(Of String, String)(StringComparer.Ordinal)
            For Each lKey As String In s_SynchronisationKeys
                Dim lRow As CmdDataSet.ModelMappingRow = aCmdHeader.ModelMapping.FindByLogicalID(lKey)
                If lRow Is Nothing OrElse String.IsNullOrEmpty(lRow.Value) Then Return lKey & ": a value is required"
                lValues(lKey) = lRow.Value.Trim()
            Next

            Dim lLimit As Integer
            If Not Integer.TryParse(lValues(s_SynchronisationKeys(0)), NumberStyles.Integer, CultureInfo.InvariantCulture, lLimit) Then Return s_SynchronisationKeys(0) & ": a number is required"
            If lLimit < 0 OrElse lLimit > 255 Then Return s_SynchronisationKeys(0) & ": out of range (0..255 s)"
            Dim lWindow As Integer
            If Not Integer.TryParse(lValues(s_SynchronisationKeys(1)), NumberStyles.Integer, CultureInfo.InvariantCulture, lWindow) Then Return s_SynchronisationKeys(1) & ": a number is required"
            If lWindow < 0 OrElse lWindow > 65535 Then Return s_SynchronisationKeys(1) & ": out of range (0..65535 min)"
            Dim lLockout As Boolean
            If Not TryParseBoolean(lValues(s_SynchronisationKeys(2)), lLockout) Then Return s_SynchronisationKeys(2) & ": True or False is required"

            aMeter.SetValue(MeterClock.CMD_CLOCK_SYNCHRONISATION, s_SynchronisationKeys(0), lLimit.ToString(CultureInfo.InvariantCulture))
            aMeter.SetValue(MeterClock.CMD_CLOCK_SYNCHRONISATION, s_SynchronisationKeys(1), lWindow.ToString(CultureInfo.InvariantCulture))
            aMeter.SetValue(MeterClock.CMD_CLOCK_SYNCHRONISATION, s_SynchronisationKeys(2), lLockout.ToString())
            Return Nothing
        End Function

#End Region

#Region "Device description values"

        ''' <summary>
        ''' Adds the mapping of a logical ID (when the header has none yet) and its attribute with
        ''' the value in its first field.
        ''' </summary>
        Private Shared Sub AddValue(ByVal aData As DeviceDescriptionDataSet, ByVal aCmdHeader As CmdDataSet, ByVal aLogicalId As String,
                                    ByVal aType As CosemTypes.CosemDataTypes, ByVal aValue As String)
            Dim lMapping As CmdDataSet.ModelMappingRow = aCmdHeader.ModelMapping.FindByLogicalID(aLogicalId)
            If lMapping Is Nothing Then lMapping = aCmdHeader.ModelMapping.AddModelMappingRow(aLogicalId, s_ModelIds(aLogicalId), "RW", "")
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aData.Attributes.AddAttributesRow(Nothing, 0, DD_NAME & "." & lMapping.ModelID)
            aData.Fields.AddFieldsRow(lAttribute, Nothing, 0, lMapping.ModelID, aType, aValue)
        End Sub

        ''' <summary>The value of a logical ID in the device description sent back, or Nothing.</summary>
        Private Shared Function GetValue(ByVal aData As DeviceDescriptionDataSet, ByVal aCmdHeader As CmdDataSet, ByVal aLogicalId As String) As String
            If aData Is Nothing Then Return Nothing
            Dim lMapping As CmdDataSet.ModelMappingRow = aCmdHeader.ModelMapping.FindByLogicalID(aLogicalId)
            If lMapping Is Nothing Then Return Nothing
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aData.Attributes.FindByAttributeName(DD_NAME & "." & lMapping.ModelID)
            If lAttribute Is Nothing Then Return Nothing
            Dim lFields As DeviceDescriptionDataSet.FieldsRow() = lAttribute.ChildFields
            If lFields.Length = 0 OrElse lFields(0).IsFieldValueNull() Then Return Nothing
            Return lFields(0).FieldValue
        End Function

        Private Shared Function TryParseBoolean(ByVal aText As String, ByRef aValue As Boolean) As Boolean
            If String.IsNullOrEmpty(aText) Then Return False
            Select Case aText.Trim()
                Case "1" : aValue = True : Return True
                Case "0" : aValue = False : Return True
            End Select
            Return Boolean.TryParse(aText.Trim(), aValue)
        End Function

        Private Shared Sub AddError(ByVal aCmdHeader As CmdDataSet, ByVal aText As String)
            aCmdHeader.Errors.AddErrorsRow("MAP", "", aText)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' The clock read of the XML transport (ReadTimeDate): MyValue the meter's clock as the
    ''' commands exchange it, MyStatus the clock status byte of the same moment (hex).
    ''' </summary>
    Public Class MeterClockXmlHandler
        Implements IMeterXmlCommandHandler

        Public Const CMD_READ_TIME_DATE As String = "ReadTimeDate"

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterXmlCommandHandler.CanHandle
            Return String.Equals(aCommandName, CMD_READ_TIME_DATE, StringComparison.Ordinal)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter) Implements IMeterXmlCommandHandler.Execute
            If Not aMeter.KnowsCommand(CMD_READ_TIME_DATE) Then
                aErrors.Add(New KeyValuePair(Of String, String)("READERROR", BlController.READ_ERROR_UNKNOWN))
                Return
            End If
            If MeterClock.IsWrite(aCommandType) Then
                aErrors.Add(New KeyValuePair(Of String, String)("MAP", BlController.RefusalText("the command only reads the clock")))
                Return
            End If
            Dim lClock As DateTime = aMeter.Clock
            aContent.WriteElementString("MyValue", lClock.ToString(SimulatedMeter.DATE_TIME_FORMAT, CultureInfo.InvariantCulture))
            aContent.WriteElementString("MyStatus", MeterClock.GetClockStatus(aMeter, lClock).ToString("X2", CultureInfo.InvariantCulture))
        End Sub

    End Class

End Namespace
