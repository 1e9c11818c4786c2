' Stand-in for the business layer's time-of-use calendar command of the XML transport (the layer that talks to real meters is not available here; see README): answers "TimeOfUse" from and to the same simulated calendar state as "TimeOfUseDS".
Option Strict On

Imports System.Globalization
Imports System.IO
Imports System.Xml
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The time-of-use calendar as one XML text in the value MyValue (command "TimeOfUse"): a
    ''' TOU element with the season, week and day tables (active and passive), the special days,
    ''' the calendar names, the activation time and the emergency script. Reads build the text
    ''' from the calendar that <see cref="MeterTimeOfUseHandler"/> keeps; writes turn the text
    ''' into that handler's data set, let it check the calendar (sizes, switching-time order) and
    ''' store it. Season START_DATE is "dd.MM - dd.MM"; WEEK_TABLE names a WEEK of the same
    ''' type; SPEC_DAY DATE is DLMS date hex (year FFFF = every year).
    ''' </summary>
    Public Class MeterTimeOfUseXmlHandler
        Implements IMeterXmlCommandHandler

        Public Const COMMAND_NAME As String = "TimeOfUse"
        Public Const EMERGENCY_SCRIPT_KEY As String = "EmergencyScript"
        Private Const DATE_TAIL As String = "FFFFFFFFFF8000FF"
        Private Shared ReadOnly s_Types As String() = {"ACTIVE", "PASSIVE"}
        Private Shared ReadOnly s_Days As String() = {"Mon", "Tue", "Wed", "Thu", "Fri", "Sat", "Sun"}
        Private Shared ReadOnly s_DayAttributes As String() = {"MO", "TU", "WD", "TH", "FR", "SA", "SU"}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterXmlCommandHandler.CanHandle
            Return String.Equals(aCommandName, COMMAND_NAME, StringComparison.Ordinal)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter) Implements IMeterXmlCommandHandler.Execute
            If Not aMeter.KnowsCommand(MeterTimeOfUseHandler.COMMAND_NAME) Then
                aErrors.Add(New KeyValuePair(Of String, String)("READERROR", BlController.READ_ERROR_UNKNOWN))
                Return
            End If
            If MeterClock.IsWrite(aCommandType) Then
                Dim lText As String = aRequest.Where(Function(p) p.Key = "MyValue").Select(Function(p) p.Value).FirstOrDefault()
                Dim lData As TOUDataSet = Nothing
                Dim lEmergency As String = Nothing
                Dim lRefusal As String = ParseCalendar(aMeter, lText, lData, lEmergency)
                If lRefusal Is Nothing Then lRefusal = MeterTimeOfUseHandler.CheckCalendar(aMeter, lData)
                If lRefusal IsNot Nothing Then
                    aErrors.Add(New KeyValuePair(Of String, String)("MAP", "The device refused the calendar (" & lRefusal & ")."))
                    Return
                End If
                MeterTimeOfUseHandler.StoreCalendar(aMeter, lData)
                aMeter.SetValue(MeterTimeOfUseHandler.COMMAND_NAME, EMERGENCY_SCRIPT_KEY, lEmergency)
            End If
            aContent.WriteElementString("MyValue", BuildCalendarXml(aMeter))
        End Sub

#Region "State to XML"

        ''' <summary>Month and day of "MM-dd" (or "yyyy-MM-dd"); year 0 when there is none.</summary>
        Private Shared Function SplitDate(ByVal aText As String, ByRef aYear As Integer, ByRef aMonth As Integer, ByRef aDay As Integer) As Boolean
            Dim lParts As String() = If(aText, "").Split("-"c)
            aYear = 0
            If lParts.Length = 3 Then
                If Not Integer.TryParse(lParts(0), NumberStyles.None, CultureInfo.InvariantCulture, aYear) Then Return False
                lParts = {lParts(1), lParts(2)}
            End If
            Return lParts.Length = 2 AndAlso Integer.TryParse(lParts(0), NumberStyles.None, CultureInfo.InvariantCulture, aMonth) AndAlso
                Integer.TryParse(lParts(1), NumberStyles.None, CultureInfo.InvariantCulture, aDay) AndAlso
                aMonth >= 1 AndAlso aMonth <= 12 AndAlso aDay >= 1 AndAlso aDay <= DateTime.DaysInMonth(2000, aMonth)
        End Function

        Private Shared Function Text(ByVal aRow As DataRow, ByVal aColumn As String) As String
            If IsDBNull(aRow(aColumn)) Then Return String.Empty
            Return Convert.ToString(aRow(aColumn), CultureInfo.InvariantCulture)
        End Function

        ''' <summary>The meter's calendar as the TOU text of the command.</summary>
        Public Shared Function BuildCalendarXml(ByVal aMeter As SimulatedMeter) As String
            Dim lData As TOUDataSet = MeterTimeOfUseHandler.ReadCalendar(aMeter)
            Dim lProperties As TOUDataSet.TOUPropertiesRow = lData.TOUProperties(0)
            Using lStringWriter As New StringWriter(CultureInfo.InvariantCulture)
                Using lWriter As New XmlTextWriter(lStringWriter)
                    lWriter.WriteStartElement("TOU")
                    If lProperties.CalendarBase = GetType(PersianCalendar).Name Then lWriter.WriteAttributeString("CalendarBase", "Jalali")
                    Dim lSeasons As New Dictionary(Of String, List(Of DataRow))
                    For Each lType As String In s_Types
                        lSeasons(lType) = SortedSeasons(lData, lType)
                        lWriter.WriteStartElement(lType & "_SEASON_TABLE")
                        WriteSeasons(lWriter, lSeasons(lType))
                        lWriter.WriteEndElement()
                    Next
                    For Each lType As String In s_Types
                        lWriter.WriteStartElement(lType & "_WEEK_TABLE")
                        For i As Integer = 0 To lSeasons(lType).Count - 1
                            Dim lWeekName As String = Text(lSeasons(lType)(i), "WeekName")
                            Dim lWeek As DataRow = lData.WeekTable.Rows.Cast(Of DataRow)().FirstOrDefault(
                                Function(r) Text(r, "ActivePassive") = lType AndAlso Text(r, "WeekName") = lWeekName)
                            lWriter.WriteStartElement("WEEK")
                            lWriter.WriteAttributeString("NAME", i.ToString("X2", CultureInfo.InvariantCulture))
                            For d As Integer = 0 To 6
                                Dim lDayTable As String = If(lWeek Is Nothing, "", Text(lWeek, s_Days(d)))
                                lWriter.WriteAttributeString(s_DayAttributes(d), If(lDayTable.Length = 0, "1", lDayTable))
                            Next
                            lWriter.WriteEndElement()
                        Next
                        lWriter.WriteEndElement()
                    Next
                    For Each lType As String In s_Types
                        lWriter.WriteStartElement(lType & "_DAY_TABLE")
                        Dim lType2 As String = lType
                        For Each lDay In lData.DayTable.Where(Function(r) r.ActivePassive = lType2).GroupBy(Function(r) r.Number).OrderBy(Function(g) g.Key)
                            lWriter.WriteStartElement("DAY")
                            lWriter.WriteAttributeString("ID", lDay.Key.ToString(CultureInfo.InvariantCulture))
                            For Each lSpan As TOUDataSet.DayTableRow In lDay
                                lWriter.WriteStartElement("TIME_SPAN")
                                lWriter.WriteAttributeString("FROM", lSpan.StartTime)
                                lWriter.WriteAttributeString("SCRIPT", lSpan.Script.ToString(CultureInfo.InvariantCulture))
                                lWriter.WriteEndElement()
                            Next
                            lWriter.WriteEndElement()
                        Next
                        lWriter.WriteEndElement()
                    Next
                    lWriter.WriteStartElement("SPECIAL_DAY_TABLE")
                    For Each lRow As DataRow In lData.SpecialDayTable.Rows
                        Dim lYear, lMonth, lDay As Integer
                        If Not SplitDate(Text(lRow, "SpecialDate"), lYear, lMonth, lDay) Then Continue For
                        lWriter.WriteStartElement("SPEC_DAY")
                        lWriter.WriteAttributeString("DATE", If(lYear = 0, "FFFF", lYear.ToString("X4", CultureInfo.InvariantCulture)) &
                            lMonth.ToString("X2", CultureInfo.InvariantCulture) & lDay.ToString("X2", CultureInfo.InvariantCulture) & DATE_TAIL)
                        lWriter.WriteAttributeString("DAY_TABLE", Text(lRow, "DayTableNumber"))
                        lWriter.WriteEndElement()
                    Next
                    lWriter.WriteEndElement()
                    lWriter.WriteElementString("CALENDAR_NAME_ACTIVE", lProperties.CalendarNameActive)
                    lWriter.WriteElementString("CALENDAR_NAME_PASSIVE", lProperties.CalendarNamePassive)
                    Dim lActivation As String = lProperties.ActivationTime
                    lWriter.WriteElementString("ACTIVATION_TIME", If(lActivation.Length >= 4, lActivation, "FFFFFFFFFFFFFFFFFF8000FF"))
                    Dim lEmergency As String = aMeter.GetValue(MeterTimeOfUseHandler.COMMAND_NAME, EMERGENCY_SCRIPT_KEY)
                    lWriter.WriteElementString("EMERGENCY_SCRIPT", If(String.IsNullOrEmpty(lEmergency), "0", lEmergency))
                    lWriter.WriteEndElement()
                End Using
                Return lStringWriter.ToString()
            End Using
        End Function

        ''' <summary>The seasons of one type with a valid start, in start order.</summary>
        Private Shared Function SortedSeasons(ByVal aData As TOUDataSet, ByVal aType As String) As List(Of DataRow)
            Dim lResult As New List(Of DataRow)
            For Each lRow As DataRow In aData.SeasonTable.Rows
                Dim lYear, lMonth, lDay As Integer
                If Text(lRow, "ActivePassive") = aType AndAlso SplitDate(Text(lRow, "SeasonStart"), lYear, lMonth, lDay) Then lResult.Add(lRow)
            Next
            Return lResult.OrderBy(Function(r) SeasonStart(r)).ToList()
        End Function

        Private Shared Function SeasonStart(ByVal aRow As DataRow) As DateTime
            Dim lYear, lMonth, lDay As Integer
            SplitDate(Text(aRow, "SeasonStart"), lYear, lMonth, lDay)
            Return New DateTime(2000, lMonth, lDay)
        End Function

        ''' <summary>Each season ends the day before the next one starts (the last one wraps round).</summary>
        Private Shared Sub WriteSeasons(ByVal aWriter As XmlWriter, ByVal aSeasons As List(Of DataRow))
            For i As Integer = 0 To aSeasons.Count - 1
                Dim lStart As DateTime = SeasonStart(aSeasons(i))
                Dim lEnd As DateTime = SeasonStart(aSeasons((i + 1) Mod aSeasons.Count)).AddDays(-1)
                If lEnd.Year < 2000 Then lEnd = New DateTime(2000, 12, 31)
                aWriter.WriteStartElement("SEASON")
                aWriter.WriteAttributeString("START_DATE", lStart.ToString("dd.MM", CultureInfo.InvariantCulture) & " - " & lEnd.ToString("dd.MM", CultureInfo.InvariantCulture))
                aWriter.WriteAttributeString("WEEK_TABLE", i.ToString("X2", CultureInfo.InvariantCulture))
                aWriter.WriteEndElement()
            Next
        End Sub

#End Region

#Region "XML to state"

        Private Shared Function Attribute(ByVal aNode As XmlNode, ByVal aName As String) As String
            Dim lAttribute As XmlAttribute = aNode.Attributes(aName)
            Return If(lAttribute Is Nothing, String.Empty, lAttribute.Value.Trim())
        End Function

        ''' <summary>
        ''' Turns the TOU text into the calendar data set; why it cannot, or Nothing. Names the
        ''' text does not carry (season and week names) are taken from the stored calendar where
        ''' a season starts on the same day or a week has the same day tables.
        ''' </summary>
        Public Shared Function ParseCalendar(ByVal aMeter As SimulatedMeter, ByVal aText As String, ByRef aData As TOUDataSet, ByRef aEmergencyScript As String) As String
            Dim lDocument As New XmlDocument With {.XmlResolver = Nothing}
            Try
                lDocument.LoadXml(If(aText, ""))
            Catch ex As XmlException
                Return "the calendar is no TOU document"
            End Try
            If lDocument.DocumentElement Is Nothing OrElse lDocument.DocumentElement.Name <> "TOU" Then Return "the calendar is no TOU document"
            Dim lStored As TOUDataSet = MeterTimeOfUseHandler.ReadCalendar(aMeter)
            aData = New TOUDataSet()
            Dim lProperties As TOUDataSet.TOUPropertiesRow = CType(aData.TOUProperties.NewRow(), TOUDataSet.TOUPropertiesRow)
            lProperties.CalendarBase = lStored.TOUProperties(0).CalendarBase
            lProperties.CalendarNameActive = If(lDocument.SelectSingleNode("/TOU/CALENDAR_NAME_ACTIVE")?.InnerText, "")
            lProperties.CalendarNamePassive = If(lDocument.SelectSingleNode("/TOU/CALENDAR_NAME_PASSIVE")?.InnerText, "")
            lProperties.ActivationTime = If(lDocument.SelectSingleNode("/TOU/ACTIVATION_TIME")?.InnerText, "").Trim()
            aData.TOUProperties.Rows.Add(lProperties)

            For Each lType As String In s_Types
                For Each lDay As XmlNode In lDocument.SelectNodes("/TOU/" & lType & "_DAY_TABLE/DAY")
                    Dim lNumber As Integer
                    If Not Integer.TryParse(Attribute(lDay, "ID"), NumberStyles.None, CultureInfo.InvariantCulture, lNumber) Then Return "a day table has no number"
                    For Each lSpan As XmlNode In lDay.SelectNodes("TIME_SPAN")
                        Dim lScript As Integer
                        If Not Integer.TryParse(Attribute(lSpan, "SCRIPT"), NumberStyles.None, CultureInfo.InvariantCulture, lScript) Then
                            Return String.Format(CultureInfo.InvariantCulture, "{0} day table {1}: a switching time has no script", lType, lNumber)
                        End If
                        Dim lRow As TOUDataSet.DayTableRow = CType(aData.DayTable.NewRow(), TOUDataSet.DayTableRow)
                        lRow.ActivePassive = lType
                        lRow.Number = lNumber
                        lRow.StartTime = Attribute(lSpan, "FROM")
                        lRow.Script = lScript
                        aData.DayTable.Rows.Add(lRow)
                    Next
                Next

                Dim lWeekIndex As Integer = 0
                For Each lSeason As XmlNode In lDocument.SelectNodes("/TOU/" & lType & "_SEASON_TABLE/SEASON")
                    ' START_DATE "dd.MM - dd.MM": only the start counts, ends follow from the next start.
                    Dim lStartText As String = Attribute(lSeason, "START_DATE")
                    Dim lDay, lMonth, lYear As Integer
                    If lStartText.Length < 5 OrElse Not SplitDate(lStartText.Substring(3, 2) & "-" & lStartText.Substring(0, 2), lYear, lMonth, lDay) Then
                        Return String.Format(CultureInfo.InvariantCulture, "{0} season start '{1}' is no date dd.MM", lType, lStartText)
                    End If
                    Dim lStart As String = lMonth.ToString("00", CultureInfo.InvariantCulture) & "-" & lDay.ToString("00", CultureInfo.InvariantCulture)
                    Dim lWeekNode As XmlNode = Nothing
                    For Each lCandidate As XmlNode In lDocument.SelectNodes("/TOU/" & lType & "_WEEK_TABLE/WEEK")
                        If Attribute(lCandidate, "NAME") = Attribute(lSeason, "WEEK_TABLE") Then lWeekNode = lCandidate
                    Next
                    If lWeekNode Is Nothing Then Return String.Format(CultureInfo.InvariantCulture, "{0} season {1}: no week table '{2}'", lType, lStartText, Attribute(lSeason, "WEEK_TABLE"))
                    Dim lDays As String() = s_DayAttributes.Select(Function(a) Attribute(lWeekNode, a)).ToArray()
                    Dim lWeekName As String = FindWeek(aData, lType, lDays)
                    If lWeekName Is Nothing Then
                        lWeekName = FindWeek(lStored, lType, lDays)
                        If lWeekName Is Nothing OrElse HasWeek(aData, lType, lWeekName) Then
                            Do
                                lWeekIndex += 1
                                lWeekName = "W" & lWeekIndex.ToString(CultureInfo.InvariantCulture)
                            Loop While HasWeek(lStored, lType, lWeekName) OrElse HasWeek(aData, lType, lWeekName)
                        End If
                        Dim lValues As New List(Of Object) From {lType, lWeekName}
                        lValues.AddRange(lDays)
                        aData.WeekTable.Rows.Add(lValues.ToArray())
                    End If
                    Dim lSeasonName As String = lStored.SeasonTable.Rows.Cast(Of DataRow)().Where(
                        Function(r) Text(r, "ActivePassive") = lType AndAlso Text(r, "SeasonStart") = lStart).Select(Function(r) Text(r, "SeasonName")).FirstOrDefault()
                    If String.IsNullOrEmpty(lSeasonName) Then lSeasonName = "Season " & lStart
                    aData.SeasonTable.Rows.Add(lType, lSeasonName, lStart, lWeekName)
                Next
            Next

            Dim lIndex As Integer = 0
            For Each lSpecialDay As XmlNode In lDocument.SelectNodes("/TOU/SPECIAL_DAY_TABLE/SPEC_DAY")
                Dim lDate As String = Attribute(lSpecialDay, "DATE")
                Dim lYear, lMonth, lDay As Integer
                If lDate.Length < 8 OrElse Not Integer.TryParse(lDate.Substring(4, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, lMonth) OrElse
                    Not Integer.TryParse(lDate.Substring(6, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, lDay) Then
                    Return String.Format(CultureInfo.InvariantCulture, "special day date '{0}' is no DLMS date", lDate)
                End If
                Dim lMonthDay As String = lMonth.ToString("00", CultureInfo.InvariantCulture) & "-" & lDay.ToString("00", CultureInfo.InvariantCulture)
                If lDate.StartsWith("FFFF", StringComparison.OrdinalIgnoreCase) Then
                    lYear = 0
                ElseIf Not Integer.TryParse(lDate.Substring(0, 4), NumberStyles.HexNumber, CultureInfo.InvariantCulture, lYear) Then
                    Return String.Format(CultureInfo.InvariantCulture, "special day date '{0}' is no DLMS date", lDate)
                End If
                Dim lCheck As String = If(lYear = 0, lMonthDay, lYear.ToString("0000", CultureInfo.InvariantCulture) & "-" & lMonthDay)
                If Not SplitDate(lCheck, lYear, lMonth, lDay) Then Return String.Format(CultureInfo.InvariantCulture, "special day date '{0}' is no DLMS date", lDate)
                lIndex += 1
                aData.SpecialDayTable.Rows.Add(lIndex.ToString(CultureInfo.InvariantCulture), lCheck, Attribute(lSpecialDay, "DAY_TABLE"))
            Next

            Dim lEmergency As Integer = 0
            Dim lEmergencyNode As XmlNode = lDocument.SelectSingleNode("/TOU/EMERGENCY_SCRIPT")
            If lEmergencyNode IsNot Nothing AndAlso Not Integer.TryParse(lEmergencyNode.InnerText.Trim(), NumberStyles.None, CultureInfo.InvariantCulture, lEmergency) Then
                Return "the emergency script is no number"
            End If
            aEmergencyScript = lEmergency.ToString(CultureInfo.InvariantCulture)
            Return Nothing
        End Function

        Private Shared Function HasWeek(ByVal aData As TOUDataSet, ByVal aType As String, ByVal aName As String) As Boolean
            Return aData.WeekTable.Rows.Cast(Of DataRow)().Any(Function(r) Text(r, "ActivePassive") = aType AndAlso Text(r, "WeekName") = aName)
        End Function

        ''' <summary>The name of a week of aType with these day tables in aData, or Nothing.</summary>
        Private Shared Function FindWeek(ByVal aData As TOUDataSet, ByVal aType As String, ByVal aDays As String()) As String
            For Each lRow As DataRow In aData.WeekTable.Rows
                If Text(lRow, "ActivePassive") <> aType Then Continue For
                If Enumerable.Range(0, 7).All(Function(d) Text(lRow, s_Days(d)) = aDays(d)) Then Return Text(lRow, "WeekName")
            Next
            Return Nothing
        End Function

#End Region

    End Class

End Namespace
