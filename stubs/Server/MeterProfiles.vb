' Stand-in for the business layer's profile and log buffers of the meter (part of the meter simulation, see README): the load profiles, event logs and other buffers are generated for the range a request asks for, one entry per capture period, from the simulated meter's clock.
Imports System.Globalization
Imports System.Xml

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' One entry of a generated buffer: its time stamp (meter time), its status byte and its
    ''' values (one per channel; an event buffer has the event code as value).
    ''' </summary>
    Public Class MeterBufferEntry
        Public Property TimeStamp As DateTime
        Public Property Status As Integer
        Public Property Values As String()
    End Class

    ''' <summary>A channel of a buffer: its name (OBIS code or column key), unit and scale.</summary>
    Public Class MeterBufferChannel
        Public Property Name As String
        Public Property Unit As String
        ''' <summary>Mean consumption per hour (cumulative channels).</summary>
        Public Property Rate As Double

        Public Sub New(ByVal aName As String, ByVal aUnit As String, ByVal aRate As Double)
            Name = aName
            Unit = aUnit
            Rate = aRate
        End Sub
    End Class

    ''' <summary>
    ''' The buffers the simulated meter keeps. A buffer holds the entries of its last Depth capture
    ''' periods up to the meter's clock; its capture period and depth may be set per command in the
    ''' settings file (values CapturePeriod in seconds, Depth in entries).
    ''' </summary>
    Public Class MeterBuffer

        ''' <summary>Status bit set on the first entry of a day (day boundary).</summary>
        Public Const STATUS_DAY_BOUNDARY As Integer = &H1
        ''' <summary>Status bit set on the entries after the meter's clock was set.</summary>
        Public Const STATUS_CLOCK_ADJUSTED As Integer = &H8

        ''' <summary>Event codes an event buffer cycles through, with their texts.</summary>
        Public Shared ReadOnly EventTexts As New Dictionary(Of Integer, String) From {
            {1, "Power down"}, {2, "Power up"}, {3, "Clock adjusted (old time)"}, {4, "Clock adjusted (new time)"},
            {11, "Parameter changed"}, {17, "Terminal cover opened"}, {18, "Terminal cover closed"},
            {49, "Voltage L1 missing"}, {50, "Voltage L1 restored"}}

        Private Shared ReadOnly s_EventCycle As Integer() = {1, 2, 11, 17, 18, 49, 50, 3, 4}
        Private Shared ReadOnly s_Epoch As New DateTime(2000, 1, 1)

        Public Property Name As String
        Public Property CapturePeriod As TimeSpan
        Public Property Depth As Integer
        Public Property IsEventBuffer As Boolean
        Public Property Channels As New List(Of MeterBufferChannel)

        ''' <summary>The buffer a command reads, or Nothing for a command without one.</summary>
        Public Shared Function ForCommand(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String) As MeterBuffer
            Dim lBuffer As MeterBuffer = Nothing
            Select Case aCommandName
                Case "LoadProfile", "IECLoadProfile", "ProfileBuffer", "IECProfileBuffer", "LoadProfileAnalysis", "EmergencyReadout"
                    lBuffer = New MeterBuffer With {.Name = "LoadProfile", .CapturePeriod = TimeSpan.FromMinutes(15), .Depth = 96 * 10}
                    lBuffer.Channels.Add(New MeterBufferChannel("1.8.0", "kWh", 0.75))
                    lBuffer.Channels.Add(New MeterBufferChannel("2.8.0", "kWh", 0.125))
                    lBuffer.Channels.Add(New MeterBufferChannel("3.8.0", "kvarh", 0.25))
                Case "LoadProfile2"
                    lBuffer = New MeterBuffer With {.Name = "LoadProfile2", .CapturePeriod = TimeSpan.FromHours(1), .Depth = 24 * 31}
                    lBuffer.Channels.Add(New MeterBufferChannel("1.8.1", "kWh", 0.5))
                    lBuffer.Channels.Add(New MeterBufferChannel("1.8.2", "kWh", 0.25))
                Case "EventLog", "IECEventLog", "SpecialEventBuffer", "BreakerLog", "CUFirmwareTransferLog", "FirmwareUpdateLog", "CUSignalStrengthLog"
                    lBuffer = New MeterBuffer With {.Name = aCommandName, .CapturePeriod = TimeSpan.FromHours(6), .Depth = 4 * 30, .IsEventBuffer = True}
                    lBuffer.Channels.Add(New MeterBufferChannel("EVENT_CODE", "", 0))
                Case Else
                    If aCommandName.StartsWith("EventLog", StringComparison.Ordinal) Then
                        lBuffer = New MeterBuffer With {.Name = aCommandName, .CapturePeriod = TimeSpan.FromHours(12), .Depth = 2 * 30, .IsEventBuffer = True}
                        lBuffer.Channels.Add(New MeterBufferChannel("EVENT_CODE", "", 0))
                    End If
            End Select
            If lBuffer Is Nothing Then Return Nothing

            ' The settings file may change the capture period and depth of the meter's buffer.
            Dim lSetting As Integer
            If Integer.TryParse(aMeter.GetValue(aCommandName, "CapturePeriod"), NumberStyles.Integer, CultureInfo.InvariantCulture, lSetting) AndAlso lSetting > 0 Then
                lBuffer.CapturePeriod = TimeSpan.FromSeconds(lSetting)
            End If
            If Integer.TryParse(aMeter.GetValue(aCommandName, "Depth"), NumberStyles.Integer, CultureInfo.InvariantCulture, lSetting) AndAlso lSetting > 0 Then
                lBuffer.Depth = lSetting
            End If
            Return lBuffer
        End Function

        ''' <summary>The newest capture time at or before aClock.</summary>
        Public Function LastCapture(ByVal aClock As DateTime) As DateTime
            Dim lTicks As Long = CapturePeriod.Ticks
            Return New DateTime((aClock.Ticks \ lTicks) * lTicks)
        End Function

        ''' <summary>
        ''' The entries of the buffer whose time stamps lie in [aFrom, aTo] (Nothing: no bound),
        ''' oldest first; the buffer ends at the meter's clock.
        ''' </summary>
        Public Function GetEntries(ByVal aMeter As SimulatedMeter, ByVal aFrom As DateTime?, ByVal aTo As DateTime?) As List(Of MeterBufferEntry)
            Dim lResult As New List(Of MeterBufferEntry)
            Dim lLast As DateTime = LastCapture(aMeter.Clock)
            Dim lFirst As DateTime = lLast.AddTicks(-CapturePeriod.Ticks * (Depth - 1))
            If aFrom.HasValue AndAlso aFrom.Value > lFirst Then
                ' The first capture time at or after the from bound.
                Dim lFromCapture As DateTime = LastCapture(aFrom.Value)
                If lFromCapture < aFrom.Value Then lFromCapture = lFromCapture.Add(CapturePeriod)
                lFirst = lFromCapture
            End If
            If aTo.HasValue AndAlso aTo.Value < lLast Then lLast = LastCapture(aTo.Value)
            Dim lAdjusted As Boolean = aMeter.ClockOffset.Duration() > TimeSpan.FromMinutes(1)
            Dim lTime As DateTime = lFirst
            Do While lTime <= lLast
                lResult.Add(CreateEntry(lTime, lAdjusted))
                lTime = lTime.Add(CapturePeriod)
            Loop
            Return lResult
        End Function

        Private Function CreateEntry(ByVal aTime As DateTime, ByVal aClockAdjusted As Boolean) As MeterBufferEntry
            Dim lEntry As New MeterBufferEntry With {.TimeStamp = aTime}
            If aTime.TimeOfDay < CapturePeriod Then lEntry.Status = lEntry.Status Or STATUS_DAY_BOUNDARY
            If aClockAdjusted Then lEntry.Status = lEntry.Status Or STATUS_CLOCK_ADJUSTED
            Dim lValues As New List(Of String)
            If IsEventBuffer Then
                Dim lIndex As Long = (aTime - s_Epoch).Ticks \ CapturePeriod.Ticks
                lValues.Add(s_EventCycle(CInt(lIndex Mod s_EventCycle.Length)).ToString(CultureInfo.InvariantCulture))
            Else
                For Each lChannel As MeterBufferChannel In Channels
                    lValues.Add(RegisterValue(lChannel, aTime).ToString("0.000", CultureInfo.InvariantCulture))
                Next
            End If
            lEntry.Values = lValues.ToArray()
            Return lEntry
        End Function

        ''' <summary>
        ''' The cumulative register value of a channel at a time: the mean rate times the hours since
        ''' 2000, plus a daily load curve; it grows with time.
        ''' </summary>
        Public Shared Function RegisterValue(ByVal aChannel As MeterBufferChannel, ByVal aTime As DateTime) As Double
            Dim lHours As Double = (aTime - s_Epoch).TotalHours
            ' The load follows a daily curve between 0.6 and 1.4 times the mean rate, so the
            ' register never falls.
            Dim lDayCurve As Double = 0.4 * 24.0 / (2 * Math.PI) * Math.Sin(2 * Math.PI * aTime.TimeOfDay.TotalHours / 24.0)
            Return Math.Round(aChannel.Rate * (lHours - lDayCurve), 3)
        End Function

        ''' <summary>A range bound as the requests send it ("yyyy-MM-dd HH:mm[:ss]" or IEC "YYMMDDhhmm"), or Nothing.</summary>
        Public Shared Function ParseBound(ByVal aText As String) As DateTime?
            If String.IsNullOrWhiteSpace(aText) Then Return Nothing
            Dim lDate As DateTime
            Dim lFormats As String() = {"yyyy-MM-dd HH:mm:ss", "yyyy-MM-dd HH:mm", "yyyy-MM-dd", "yyMMddHHmmss", "yyMMddHHmm", "yyyyMMddHHmmss"}
            If DateTime.TryParseExact(aText.Trim(), lFormats, CultureInfo.InvariantCulture, DateTimeStyles.None, lDate) Then Return lDate
            If DateTime.TryParse(aText, CultureInfo.InvariantCulture, DateTimeStyles.None, lDate) Then Return lDate
            Return Nothing
        End Function

        Public Shared Function FormatTime(ByVal aTime As DateTime) As String
            Return aTime.ToString(SimulatedMeter.DATE_TIME_FORMAT, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>An IEC time stamp: season digit (0 normal time) and YYMMDDhhmm[ss].</summary>
        Public Shared Function FormatIecTime(ByVal aTime As DateTime, ByVal aWithSeconds As Boolean) As String
            Return "0" & aTime.ToString(If(aWithSeconds, "yyMMddHHmmss", "yyMMddHHmm"), CultureInfo.InvariantCulture)
        End Function

    End Class

    ''' <summary>
    ''' Answers the profile and log reads of the XML transport: the DLMS load profiles and event
    ''' log (a header and data table for the result window) and the IEC load profile (P.01 blocks)
    ''' and event log (P.98 records).
    ''' </summary>
    Public Class MeterProfilesXml
        Implements IMeterXmlCommandHandler

        Private Shared ReadOnly s_Commands As String() = {"LoadProfile", "LoadProfile2", "EventLog", "IECLoadProfile", "IECEventLog"}

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterXmlCommandHandler.CanHandle
            Return Array.IndexOf(s_Commands, aCommandName) >= 0 OrElse aCommandName.StartsWith("EventLog", StringComparison.Ordinal)
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter) Implements IMeterXmlCommandHandler.Execute
            Dim lCommandName As String = aCommandName
            Dim lFromText As String = RequestValue(aRequest, "from")
            Dim lToText As String = RequestValue(aRequest, "to")
            ' The first step of a two-step read only connects.
            If RequestValue(aRequest, "ConnectDeviceOnly") IsNot Nothing Then Return

            Dim lBuffer As MeterBuffer = MeterBuffer.ForCommand(aMeter, lCommandName)
            If lBuffer Is Nothing Then
                aErrors.Add(New KeyValuePair(Of String, String)("READERROR", BlController.READ_ERROR_UNKNOWN))
                Return
            End If
            Dim lFrom As DateTime? = MeterBuffer.ParseBound(lFromText)
            Dim lTo As DateTime? = MeterBuffer.ParseBound(lToText)
            If (lFromText IsNot Nothing AndAlso Not lFrom.HasValue) OrElse (lToText IsNot Nothing AndAlso Not lTo.HasValue) Then
                aErrors.Add(New KeyValuePair(Of String, String)("MAP", "The device refused the range (no date and time)."))
                Return
            End If
            Dim lEntries As List(Of MeterBufferEntry) = lBuffer.GetEntries(aMeter, lFrom, lTo)

            If lCommandName.StartsWith("IEC", StringComparison.Ordinal) Then
                WriteIec(lCommandName, lBuffer, lEntries, RequestValue(aRequest, "blocksize"), aContent)
            Else
                WriteTable(lBuffer, lEntries, lFromText, lToText, aContent)
            End If
        End Sub

        Private Shared Function RequestValue(ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aKey As String) As String
            For Each lPair As KeyValuePair(Of String, String) In aRequest
                If String.Equals(lPair.Key, aKey, StringComparison.OrdinalIgnoreCase) Then Return lPair.Value
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' The result-window tables: Info (range), Header (row 0 names, row 1 units, row 2 spare,
        ''' row 3 attribute index) and Data (one row per entry).
        ''' </summary>
        Private Shared Sub WriteTable(ByVal aBuffer As MeterBuffer, ByVal aEntries As List(Of MeterBufferEntry), ByVal aFrom As String, ByVal aTo As String, ByVal aContent As XmlWriter)
            aContent.WriteStartElement("Info")
            aContent.WriteElementString("FromDate", If(aFrom, ""))
            aContent.WriteElementString("ToDate", If(aTo, ""))
            aContent.WriteEndElement()

            Dim lColumns As Integer = 2 + aBuffer.Channels.Count + If(aBuffer.IsEventBuffer, 1, 0)
            Dim lHeader As New List(Of String())
            Dim lNames As New List(Of String) From {"TIME_STAMP", "PROFILE_STATUS"}
            Dim lUnits As New List(Of String) From {"", ""}
            Dim lIndexes As New List(Of String) From {"2", "2"}
            For Each lChannel As MeterBufferChannel In aBuffer.Channels
                lNames.Add(lChannel.Name)
                lUnits.Add(lChannel.Unit)
                lIndexes.Add("2")
            Next
            If aBuffer.IsEventBuffer Then
                lNames.Add("EVENT_TEXT")
                lUnits.Add("")
                lIndexes.Add("2")
            End If
            aContent.WriteStartElement("Header")
            For Each lRow As List(Of String) In {lNames, lUnits, Enumerable.Repeat("", lColumns).ToList(), lIndexes}
                WriteRow(aContent, lRow)
            Next
            aContent.WriteEndElement()

            aContent.WriteStartElement("Data")
            For Each lEntry As MeterBufferEntry In aEntries
                Dim lRow As New List(Of String) From {MeterBuffer.FormatTime(lEntry.TimeStamp), lEntry.Status.ToString("X2", CultureInfo.InvariantCulture)}
                lRow.AddRange(lEntry.Values)
                If aBuffer.IsEventBuffer Then
                    Dim lText As String = Nothing
                    MeterBuffer.EventTexts.TryGetValue(Integer.Parse(lEntry.Values(0), CultureInfo.InvariantCulture), lText)
                    lRow.Add(If(lText, ""))
                End If
                WriteRow(aContent, lRow)
            Next
            aContent.WriteEndElement()
        End Sub

        Private Shared Sub WriteRow(ByVal aContent As XmlWriter, ByVal aValues As List(Of String))
            aContent.WriteStartElement("t")
            For lIndex As Integer = 0 To aValues.Count - 1
                aContent.WriteAttributeString("c" & (lIndex + 1).ToString(CultureInfo.InvariantCulture), aValues(lIndex))
            Next
            aContent.WriteEndElement()
        End Sub

        ''' <summary>
        ''' The IEC answer in MyValue: a load profile as P.01 blocks (one per day, or per block size
        ''' entries): (time)(status)(interval in minutes)(channels)(code)(unit)…(values…); an event
        ''' log as one P.98 record per event: (time)(status)()(1)(EVENT)()(code).
        ''' </summary>
        Private Shared Sub WriteIec(ByVal aCommandName As String, ByVal aBuffer As MeterBuffer, ByVal aEntries As List(Of MeterBufferEntry), ByVal aBlockSize As String, ByVal aContent As XmlWriter)
            Dim lText As New System.Text.StringBuilder()
            If aBuffer.IsEventBuffer Then
                For Each lEntry As MeterBufferEntry In aEntries
                    lText.AppendFormat(CultureInfo.InvariantCulture, "P.98({0})({1:X2})()(1)(EVENT)()({2})", MeterBuffer.FormatIecTime(lEntry.TimeStamp, True), lEntry.Status, lEntry.Values(0)).Append(vbCrLf)
                Next
            Else
                Dim lBlockSize As Integer
                If Not Integer.TryParse(aBlockSize, lBlockSize) OrElse lBlockSize <= 0 Then lBlockSize = Integer.MaxValue
                Dim lMinutes As Integer = CInt(aBuffer.CapturePeriod.TotalMinutes)
                Dim lIndex As Integer = 0
                Do While lIndex < aEntries.Count
                    ' A block ends at a day boundary, a status change or after the block size.
                    Dim lStart As MeterBufferEntry = aEntries(lIndex)
                    lText.AppendFormat(CultureInfo.InvariantCulture, "P.01({0})({1:X2})({2:00})({3})", MeterBuffer.FormatIecTime(lStart.TimeStamp, False), lStart.Status, lMinutes, aBuffer.Channels.Count)
                    For Each lChannel As MeterBufferChannel In aBuffer.Channels
                        lText.AppendFormat("({0})({1})", lChannel.Name, lChannel.Unit)
                    Next
                    Dim lCount As Integer = 0
                    Do
                        For Each lValue As String In aEntries(lIndex).Values
                            lText.Append("(").Append(lValue).Append(")")
                        Next
                        lIndex += 1
                        lCount += 1
                    Loop While lIndex < aEntries.Count AndAlso lCount < lBlockSize AndAlso aEntries(lIndex).Status = lStart.Status AndAlso aEntries(lIndex).TimeStamp.Date = lStart.TimeStamp.Date
                    lText.Append(vbCrLf)
                Loop
            End If
            aContent.WriteElementString("MyValue", lText.ToString())
        End Sub

    End Class

End Namespace
