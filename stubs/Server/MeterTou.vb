' Stand-in for the business layer's time-of-use and tariff-table commands (the layer that talks to real meters is not available here; see README): answers their DataSet requests from and to the simulated meter's state.
Option Strict On

Imports System.Globalization
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The time-of-use calendar on a TOUDataSet (command "TimeOfUseDS"; a write arrives as
    ''' "WriteCmdTimeOfUseDS"). The meter keeps the calendar as values of the command:
    ''' CalendarNameActive, CalendarNamePassive, ActivationTime; "&lt;ACTIVE|PASSIVE&gt;.DayTable.&lt;n&gt;" =
    ''' "HH:MM=script;..."; "&lt;AP&gt;.Season.&lt;i&gt;" = "name;start;week"; "&lt;AP&gt;.Week.&lt;i&gt;" =
    ''' "name;mon,...,sun"; "SpecialDay.&lt;i&gt;" = "date;day table"; an empty value is a removed
    ''' entry. ActivationTimeActive is when the active calendar became active (a written calendar
    ''' with another active name is active from the meter's clock of the write on).
    ''' "Param.&lt;label&gt;" values are the calendar's size limits, answered as header
    ''' parameters. A write is checked against the limits and the switching-time order first; a
    ''' refused calendar changes nothing.
    ''' </summary>
    Public Class MeterTimeOfUseHandler
        Implements IMeterCommandHandler

        Public Const COMMAND_NAME As String = "TimeOfUseDS"
        Public Const PARAMETER_PREFIX As String = "Param."
        Public Const ACTIVE_SINCE_KEY As String = "ActivationTimeActive"
        Private Shared ReadOnly s_ActivePassive As String() = {"ACTIVE", "PASSIVE"}
        Private Shared ReadOnly s_Limits As String() = {
            CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_DAY_TABLES, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_CONTROL_SIGNALS,
            CmdHeaderTimeOfUseDataSet.PARAMETER_CONTROL_SIGNAL_LIST, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS,
            CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS_OVERALL, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_SEASON_TABLE_ITEMS,
            CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_SPECIAL_DAYS}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return aCommandName = COMMAND_NAME OrElse aCommandName = "WriteCmd" & COMMAND_NAME
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            If Not aMeter.KnowsCommand(COMMAND_NAME) Then
                AddError(aCmdHeader, "MAP", String.Format(CultureInfo.InvariantCulture, "The device does not support the command {0}.", COMMAND_NAME))
                Return
            End If
            For Each lLimit As String In s_Limits
                Dim lValue As String = aMeter.GetValue(COMMAND_NAME, PARAMETER_PREFIX & lLimit)
                If Not String.IsNullOrEmpty(lValue) Then aCmdHeader.SetParameterValue(lLimit, lValue)
            Next
            ' The GUI layer reads with type ReadCmd or WriteCmd (before the dialog of a write) and
            ' writes under the command name "WriteCmdTimeOfUseDS".
            If aCmdHeader.Command.CommandName <> COMMAND_NAME Then
                Dim lData As TOUDataSet = TryCast(aCmdData, TOUDataSet)
                If lData Is Nothing Then
                    AddError(aCmdHeader, "MAP", "The request carries no time-of-use calendar.")
                    Return
                End If
                Dim lRefusal As String = CheckCalendar(aMeter, lData)
                If lRefusal IsNot Nothing Then
                    AddError(aCmdHeader, "MAP", "The device refused the calendar (" & lRefusal & ").")
                    Return
                End If
                StoreCalendar(aMeter, lData)
            Else
                aCmdData = ReadCalendar(aMeter)
            End If
        End Sub

        Private Shared Sub AddError(ByVal aCmdHeader As CmdDataSet, ByVal aErrorType As String, ByVal aText As String)
            aCmdHeader.Errors.AddErrorsRow(aErrorType, "", aText)
        End Sub

        Private Shared Function Limit(ByVal aMeter As SimulatedMeter, ByVal aLabel As String) As Integer
            Dim lResult As Integer
            If Integer.TryParse(aMeter.GetValue(COMMAND_NAME, PARAMETER_PREFIX & aLabel), NumberStyles.Integer, CultureInfo.InvariantCulture, lResult) Then Return lResult
            Return Integer.MaxValue
        End Function

        ''' <summary>The stored calendar as a data set (only the non-empty entries, in key order).</summary>
        Public Shared Function ReadCalendar(ByVal aMeter As SimulatedMeter) As TOUDataSet
            Dim lData As New TOUDataSet()
            Dim lProperties As TOUDataSet.TOUPropertiesRow = CType(lData.TOUProperties.NewRow(), TOUDataSet.TOUPropertiesRow)
            lProperties.CalendarBase = If(aMeter.GetValue(COMMAND_NAME, "CalendarBase"), GetType(GregorianCalendar).Name)
            lProperties.CalendarNameActive = If(aMeter.GetValue(COMMAND_NAME, "CalendarNameActive"), String.Empty)
            lProperties.CalendarNamePassive = If(aMeter.GetValue(COMMAND_NAME, "CalendarNamePassive"), String.Empty)
            lProperties.ActivationTime = If(aMeter.GetValue(COMMAND_NAME, "ActivationTime"), String.Empty)
            lData.TOUProperties.Rows.Add(lProperties)
            For Each lPair As KeyValuePair(Of String, String) In aMeter.GetValues(COMMAND_NAME)
                If String.IsNullOrEmpty(lPair.Value) Then Continue For
                Dim lParts As String() = lPair.Key.Split("."c)
                If lParts.Length = 3 AndAlso lParts(1) = "DayTable" Then
                    For Each lItem As String In lPair.Value.Split(";"c)
                        Dim lTimeScript As String() = lItem.Split("="c)
                        If lTimeScript.Length <> 2 Then Continue For
                        Dim lRow As TOUDataSet.DayTableRow = CType(lData.DayTable.NewRow(), TOUDataSet.DayTableRow)
                        lRow.ActivePassive = lParts(0)
                        lRow.Number = Integer.Parse(lParts(2), CultureInfo.InvariantCulture)
                        lRow.StartTime = lTimeScript(0)
                        lRow.Script = Integer.Parse(lTimeScript(1), CultureInfo.InvariantCulture)
                        lData.DayTable.Rows.Add(lRow)
                    Next
                ElseIf lParts.Length = 3 AndAlso lParts(1) = "Season" Then
                    Dim lFields As String() = lPair.Value.Split(";"c)
                    lData.SeasonTable.Rows.Add(lParts(0), lFields(0), If(lFields.Length > 1, lFields(1), ""), If(lFields.Length > 2, lFields(2), ""))
                ElseIf lParts.Length = 3 AndAlso lParts(1) = "Week" Then
                    Dim lFields As String() = lPair.Value.Split(";"c)
                    Dim lDays As String() = If(lFields.Length > 1, lFields(1), "").Split(","c)
                    Dim lValues As New List(Of Object) From {lParts(0), lFields(0)}
                    For i As Integer = 0 To 6
                        lValues.Add(If(i < lDays.Length, lDays(i), ""))
                    Next
                    lData.WeekTable.Rows.Add(lValues.ToArray())
                ElseIf lParts.Length = 2 AndAlso lParts(0) = "SpecialDay" Then
                    Dim lFields As String() = lPair.Value.Split(";"c)
                    lData.SpecialDayTable.Rows.Add(lParts(1), lFields(0), If(lFields.Length > 1, lFields(1), ""))
                End If
            Next
            lData.AcceptChanges()
            Return lData
        End Function

        Private Shared Function Rows(ByVal aTable As DataTable) As IEnumerable(Of DataRow)
            Return aTable.Rows.Cast(Of DataRow)().Where(Function(r) r.RowState <> DataRowState.Deleted)
        End Function

        Private Shared Function Text(ByVal aRow As DataRow, ByVal aColumn As String) As String
            If Not aRow.Table.Columns.Contains(aColumn) OrElse IsDBNull(aRow(aColumn)) Then Return String.Empty
            Return Convert.ToString(aRow(aColumn), CultureInfo.InvariantCulture).Trim()
        End Function

        ''' <summary>Why the meter refuses the calendar, or Nothing.</summary>
        Public Shared Function CheckCalendar(ByVal aMeter As SimulatedMeter, ByVal aData As TOUDataSet) As String
            Dim lOverAll As Integer = 0
            For Each lAP As String In s_ActivePassive
                Dim lTables = Rows(aData.DayTable).Where(Function(r) Text(r, "ActivePassive").ToUpperInvariant() = lAP).GroupBy(Function(r) Text(r, "Number"))
                If lTables.Count() > Limit(aMeter, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_DAY_TABLES) Then
                    Return String.Format(CultureInfo.InvariantCulture, "{0}: {1} day tables, at most {2}", lAP, lTables.Count(), Limit(aMeter, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_DAY_TABLES))
                End If
                For Each lTable In lTables
                    Dim lItems As List(Of DataRow) = lTable.ToList()
                    lOverAll += lItems.Count
                    If lItems.Count > Limit(aMeter, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS) Then
                        Return String.Format(CultureInfo.InvariantCulture, "{0} day table {1}: {2} switching times, at most {3}", lAP, lTable.Key, lItems.Count, Limit(aMeter, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS))
                    End If
                    Dim lPrevious As TimeSpan = TimeSpan.MinValue
                    For Each lRow As DataRow In lItems
                        Dim lTime As TimeSpan
                        If Not TimeSpan.TryParseExact(Text(lRow, "StartTime"), "hh\:mm", CultureInfo.InvariantCulture, lTime) OrElse lTime.TotalHours >= 24 Then
                            Return String.Format(CultureInfo.InvariantCulture, "{0} day table {1}: switching time '{2}' is no time HH:MM", lAP, lTable.Key, Text(lRow, "StartTime"))
                        End If
                        If lTime <= lPrevious Then
                            Return String.Format(CultureInfo.InvariantCulture, "{0} day table {1}: switching time {2} is out of order", lAP, lTable.Key, Text(lRow, "StartTime"))
                        End If
                        lPrevious = lTime
                    Next
                Next
                Dim lSeasons As Integer = Rows(aData.SeasonTable).Count(Function(r) Text(r, "ActivePassive").ToUpperInvariant() = lAP)
                If lSeasons > Limit(aMeter, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_SEASON_TABLE_ITEMS) Then
                    Return String.Format(CultureInfo.InvariantCulture, "{0}: {1} seasons, at most {2}", lAP, lSeasons, Limit(aMeter, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_SEASON_TABLE_ITEMS))
                End If
            Next
            If lOverAll > Limit(aMeter, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS_OVERALL) Then
                Return String.Format(CultureInfo.InvariantCulture, "{0} switching times in all day tables, at most {1}", lOverAll, Limit(aMeter, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_DAY_TABLE_ITEMS_OVERALL))
            End If
            Dim lSpecialDays As Integer = Rows(aData.SpecialDayTable).Count()
            If lSpecialDays > Limit(aMeter, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_SPECIAL_DAYS) Then
                Return String.Format(CultureInfo.InvariantCulture, "{0} special days, at most {1}", lSpecialDays, Limit(aMeter, CmdHeaderTimeOfUseDataSet.PARAMETER_NUMBER_OF_SPECIAL_DAYS))
            End If
            Return Nothing
        End Function

        ''' <summary>Replaces the stored calendar by aData (entries no longer present become empty).</summary>
        Public Shared Sub StoreCalendar(ByVal aMeter As SimulatedMeter, ByVal aData As TOUDataSet)
            Dim lNew As New Dictionary(Of String, String)(StringComparer.Ordinal)
            If aData.TOUProperties.Rows.Count > 0 Then
                Dim lProperties As TOUDataSet.TOUPropertiesRow = aData.TOUProperties(0)
                lNew("CalendarBase") = lProperties.CalendarBase
                lNew("CalendarNameActive") = lProperties.CalendarNameActive
                lNew("CalendarNamePassive") = lProperties.CalendarNamePassive
                lNew("ActivationTime") = lProperties.ActivationTime
                If lProperties.CalendarNameActive <> aMeter.GetValue(COMMAND_NAME, "CalendarNameActive") Then lNew(ACTIVE_SINCE_KEY) = aMeter.FormatClock()
            End If
            For Each lTable In Rows(aData.DayTable).GroupBy(Function(r) Text(r, "ActivePassive").ToUpperInvariant() & ".DayTable." & Text(r, "Number"))
                lNew(lTable.Key) = String.Join(";", lTable.Select(Function(r) Text(r, "StartTime") & "=" & Text(r, "Script")))
            Next
            Dim lIndex As Integer = 0
            For Each lRow As DataRow In Rows(aData.SeasonTable)
                lIndex += 1
                lNew(Text(lRow, "ActivePassive").ToUpperInvariant() & ".Season." & lIndex.ToString(CultureInfo.InvariantCulture)) =
                    Text(lRow, "SeasonName") & ";" & Text(lRow, "SeasonStart") & ";" & Text(lRow, "WeekName")
            Next
            lIndex = 0
            For Each lRow As DataRow In Rows(aData.WeekTable)
                lIndex += 1
                lNew(Text(lRow, "ActivePassive").ToUpperInvariant() & ".Week." & lIndex.ToString(CultureInfo.InvariantCulture)) =
                    Text(lRow, "WeekName") & ";" & String.Join(",", {"Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun"}.Select(Function(d) Text(lRow, d)))
            Next
            For Each lRow As DataRow In Rows(aData.SpecialDayTable)
                lNew("SpecialDay." & Text(lRow, "Index")) = Text(lRow, "SpecialDate") & ";" & Text(lRow, "DayTableNumber")
            Next
            For Each lPair As KeyValuePair(Of String, String) In aMeter.GetValues(COMMAND_NAME)
                ' The emergency script is not part of the data set (only the XML calendar of
                ' "TimeOfUse" carries it), so a data set write keeps it; so does the activation time
                ' of the active calendar while its name stays.
                If Not lPair.Key.StartsWith(PARAMETER_PREFIX, StringComparison.Ordinal) AndAlso Not lNew.ContainsKey(lPair.Key) AndAlso
                    lPair.Key <> MeterTimeOfUseXmlHandler.EMERGENCY_SCRIPT_KEY AndAlso lPair.Key <> ACTIVE_SINCE_KEY Then
                    aMeter.SetValue(COMMAND_NAME, lPair.Key, String.Empty)
                End If
            Next
            For Each lPair As KeyValuePair(Of String, String) In lNew
                aMeter.SetValue(COMMAND_NAME, lPair.Key, lPair.Value)
            Next
        End Sub

    End Class

    ''' <summary>
    ''' The activation time of the active calendar (ReadActivationTimeActiveTOU, XML transport): the
    ''' name of the calendar the meter holds as active and the time it became active.
    ''' </summary>
    Public Class MeterActiveCalendarActivationHandler
        Implements IMeterXmlCommandHandler

        Public Const COMMAND_NAME As String = "ReadActivationTimeActiveTOU"

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterXmlCommandHandler.CanHandle
            Return String.Equals(aCommandName, COMMAND_NAME, StringComparison.Ordinal)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As System.Xml.XmlWriter) Implements IMeterXmlCommandHandler.Execute
            Dim lName As String = aMeter.GetValue(MeterTimeOfUseHandler.COMMAND_NAME, "CalendarNameActive")
            Dim lSince As String = aMeter.GetValue(MeterTimeOfUseHandler.COMMAND_NAME, MeterTimeOfUseHandler.ACTIVE_SINCE_KEY)
            If String.IsNullOrEmpty(lName) OrElse String.IsNullOrEmpty(lSince) Then
                aErrors.Add(New KeyValuePair(Of String, String)("READERROR", BlController.READ_ERROR_UNKNOWN))
                Return
            End If
            aContent.WriteElementString("CalendarName", lName)
            aContent.WriteElementString("ActivationTime", lSince)
        End Sub

    End Class

    ''' <summary>
    ''' The tariff table on a CmdTariffTableDataSet (command "TariffTableDS"): two tariffs (ID 0
    ''' current, 1 future), each with 8 rates of 8 block prices (thousandths) and one row of 7
    ''' block thresholds, and two periods (0 block period, 1 billing period). The meter keeps
    ''' them as values: "Tariff.&lt;t&gt;" = "name;standing charge;activation date",
    ''' "Prices.&lt;t&gt;.&lt;rate&gt;" = "p1,...,p8;use threshold", "Thresholds.&lt;t&gt;" = "t1,...,t7",
    ''' "Period.&lt;p&gt;" = "start;duration;current start;current end" (dates as
    ''' yyyy-MM-ddTHH:mm:ss). A write is refused when the thresholds of a tariff do not rise or a
    ''' tariff has no name.
    ''' </summary>
    Public Class MeterTariffTableHandler
        Implements IMeterCommandHandler

        Public Const COMMAND_NAME As String = "TariffTableDS"
        Private Const DATE_FORMAT As String = "yyyy-MM-ddTHH:mm:ss"

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return aCommandName = COMMAND_NAME
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            If Not aMeter.KnowsCommand(COMMAND_NAME) Then
                aCmdHeader.Errors.AddErrorsRow("MAP", "", String.Format(CultureInfo.InvariantCulture, "The device does not support the command {0}.", COMMAND_NAME))
                Return
            End If
            Dim lType As String = If(aCommandType, String.Empty).ToUpperInvariant()
            If lType.Contains("WRITE") OrElse lType.Contains("SET") Then
                Dim lData As CmdTariffTableDataSet = TryCast(aCmdData, CmdTariffTableDataSet)
                If lData Is Nothing Then
                    aCmdHeader.Errors.AddErrorsRow("MAP", "", "The request carries no tariff table.")
                    Return
                End If
                Dim lRefusal As String = CheckTariffTable(lData)
                If lRefusal IsNot Nothing Then
                    aCmdHeader.Errors.AddErrorsRow("MAP", "", "The device refused the tariff table (" & lRefusal & ").")
                    Return
                End If
                StoreTariffTable(aMeter, lData)
            Else
                aCmdData = ReadTariffTable(aMeter)
            End If
        End Sub

        Private Shared Function ParseDate(ByVal aText As String) As Object
            Dim lDate As DateTime
            If DateTime.TryParseExact(aText, DATE_FORMAT, CultureInfo.InvariantCulture, DateTimeStyles.None, lDate) Then Return lDate
            Return DBNull.Value
        End Function

        Private Shared Function FormatDate(ByVal aValue As Object) As String
            If aValue Is Nothing OrElse IsDBNull(aValue) Then Return String.Empty
            Return CDate(aValue).ToString(DATE_FORMAT, CultureInfo.InvariantCulture)
        End Function

        Private Shared Function Field(ByVal aFields As String(), ByVal aIndex As Integer) As String
            Return If(aIndex < aFields.Length, aFields(aIndex), String.Empty)
        End Function

        Private Shared Function ToUInt(ByVal aText As String) As UInteger
            Dim lResult As UInteger
            UInteger.TryParse(aText, NumberStyles.Integer, CultureInfo.InvariantCulture, lResult)
            Return lResult
        End Function

        Public Shared Function ReadTariffTable(ByVal aMeter As SimulatedMeter) As CmdTariffTableDataSet
            Dim lData As New CmdTariffTableDataSet()
            For lTariff As Integer = 0 To 1
                Dim lThresholds As String() = If(aMeter.GetValue(COMMAND_NAME, "Thresholds." & lTariff), "").Split(","c)
                Dim lThresholdRow As DataRow = lData.BlockThresholdTable.NewRow()
                lThresholdRow("ID") = CUInt(lTariff)
                For i As Integer = 1 To CmdTariffTableDataSet.NUM_OF_BLOCKS - 1
                    lThresholdRow("Block" & i & "to" & (i + 1)) = ToUInt(Field(lThresholds, i - 1))
                Next
                lData.BlockThresholdTable.Rows.Add(lThresholdRow)
                For lRate As Integer = 1 To CmdTariffTableDataSet.NUM_OF_RATES
                    Dim lFields As String() = If(aMeter.GetValue(COMMAND_NAME, "Prices." & lTariff & "." & lRate), "").Split(";"c)
                    Dim lPrices As String() = Field(lFields, 0).Split(","c)
                    Dim lPriceRow As DataRow = lData.BlockPriceTable.NewRow()
                    lPriceRow("ID") = CUInt(lTariff * CmdTariffTableDataSet.NUM_OF_RATES + lRate)
                    For lBlock As Integer = 1 To CmdTariffTableDataSet.NUM_OF_BLOCKS
                        lPriceRow("BlockPrice" & lBlock) = ToUInt(Field(lPrices, lBlock - 1))
                    Next
                    lPriceRow("UseThreshold") = String.Equals(Field(lFields, 1), "True", StringComparison.OrdinalIgnoreCase)
                    lData.BlockPriceTable.Rows.Add(lPriceRow)
                Next
                Dim lTariffFields As String() = If(aMeter.GetValue(COMMAND_NAME, "Tariff." & lTariff), "").Split(";"c)
                Dim lTariffRow As DataRow = lData.TariffTable.NewRow()
                lTariffRow("ID") = CUInt(lTariff)
                lTariffRow("TariffName") = Field(lTariffFields, 0)
                lTariffRow("StandingCharge") = ToUInt(Field(lTariffFields, 1))
                lTariffRow("ActivationDate") = ParseDate(Field(lTariffFields, 2))
                For lRate As Integer = 1 To CmdTariffTableDataSet.NUM_OF_RATES
                    lTariffRow("BlockPrice" & lRate & "ID") = CUInt(lTariff * CmdTariffTableDataSet.NUM_OF_RATES + lRate)
                Next
                lTariffRow("BlockThreshold1ID") = CUInt(lTariff)
                lData.TariffTable.Rows.Add(lTariffRow)
            Next
            For lPeriod As Integer = 0 To 1
                Dim lFields As String() = If(aMeter.GetValue(COMMAND_NAME, "Period." & lPeriod), "").Split(";"c)
                Dim lRow As DataRow = lData.PeriodTable.NewRow()
                lRow("ID") = CUInt(lPeriod)
                lRow("StartDate") = ParseDate(Field(lFields, 0))
                Dim lDuration As UShort
                UShort.TryParse(Field(lFields, 1), NumberStyles.Integer, CultureInfo.InvariantCulture, lDuration)
                lRow("Duration") = lDuration
                lRow("CurrentStartDate") = ParseDate(Field(lFields, 2))
                lRow("CurrentEndDate") = ParseDate(Field(lFields, 3))
                lData.PeriodTable.Rows.Add(lRow)
            Next
            lData.AcceptChanges()
            Return lData
        End Function

        ''' <summary>Why the meter refuses the table, or Nothing.</summary>
        Public Shared Function CheckTariffTable(ByVal aData As CmdTariffTableDataSet) As String
            If aData.TariffTable.Rows.Count < 2 OrElse aData.PeriodTable.Rows.Count < 2 Then Return "two tariffs and two periods are needed"
            For Each lTariff As DataRow In aData.TariffTable.Rows
                If lTariff.RowState = DataRowState.Deleted Then Continue For
                If IsDBNull(lTariff("TariffName")) OrElse CStr(lTariff("TariffName")).Trim().Length = 0 Then
                    Return String.Format(CultureInfo.InvariantCulture, "tariff {0} has no name", lTariff("ID"))
                End If
                Dim lThresholdRow As DataRow = aData.BlockThresholdTable.Rows.Find(lTariff("BlockThreshold1ID"))
                If lThresholdRow Is Nothing Then Continue For
                Dim lPrevious As UInteger = 0
                For i As Integer = 1 To CmdTariffTableDataSet.NUM_OF_BLOCKS - 1
                    Dim lValue As UInteger = CUInt(lThresholdRow("Block" & i & "to" & (i + 1)))
                    If lValue = 0 Then Exit For
                    If lValue <= lPrevious Then
                        Return String.Format(CultureInfo.InvariantCulture, "tariff {0}: threshold {1} ({2}) is not above the one before", lTariff("ID"), i, lValue)
                    End If
                    lPrevious = lValue
                Next
            Next
            Return Nothing
        End Function

        Public Shared Sub StoreTariffTable(ByVal aMeter As SimulatedMeter, ByVal aData As CmdTariffTableDataSet)
            For Each lTariff As DataRow In aData.TariffTable.Rows
                If lTariff.RowState = DataRowState.Deleted Then Continue For
                Dim lId As UInteger = CUInt(lTariff("ID"))
                aMeter.SetValue(COMMAND_NAME, "Tariff." & lId, String.Format(CultureInfo.InvariantCulture, "{0};{1};{2}", lTariff("TariffName"), lTariff("StandingCharge"), FormatDate(lTariff("ActivationDate"))))
                For lRate As Integer = 1 To CmdTariffTableDataSet.NUM_OF_RATES
                    Dim lPriceRow As DataRow = aData.BlockPriceTable.Rows.Find(lTariff("BlockPrice" & lRate & "ID"))
                    If lPriceRow Is Nothing Then Continue For
                    Dim lPrices As New List(Of String)
                    For lBlock As Integer = 1 To CmdTariffTableDataSet.NUM_OF_BLOCKS
                        lPrices.Add(Convert.ToString(lPriceRow("BlockPrice" & lBlock), CultureInfo.InvariantCulture))
                    Next
                    aMeter.SetValue(COMMAND_NAME, "Prices." & lId & "." & lRate, String.Join(",", lPrices) & ";" & CBool(lPriceRow("UseThreshold")).ToString())
                Next
                Dim lThresholdRow As DataRow = aData.BlockThresholdTable.Rows.Find(lTariff("BlockThreshold1ID"))
                If lThresholdRow IsNot Nothing Then
                    Dim lThresholds As New List(Of String)
                    For i As Integer = 1 To CmdTariffTableDataSet.NUM_OF_BLOCKS - 1
                        lThresholds.Add(Convert.ToString(lThresholdRow("Block" & i & "to" & (i + 1)), CultureInfo.InvariantCulture))
                    Next
                    aMeter.SetValue(COMMAND_NAME, "Thresholds." & lId, String.Join(",", lThresholds))
                End If
            Next
            For Each lPeriod As DataRow In aData.PeriodTable.Rows
                If lPeriod.RowState = DataRowState.Deleted Then Continue For
                aMeter.SetValue(COMMAND_NAME, "Period." & CUInt(lPeriod("ID")), String.Format(CultureInfo.InvariantCulture, "{0};{1};{2};{3}",
                    FormatDate(lPeriod("StartDate")), lPeriod("Duration"), FormatDate(lPeriod("CurrentStartDate")), FormatDate(lPeriod("CurrentEndDate"))))
            Next
        End Sub

    End Class

End Namespace
