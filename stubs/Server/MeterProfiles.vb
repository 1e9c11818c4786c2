' Stand-in for the business layer's profile and log buffers of the meter (part of the meter simulation, see README): the load profiles, event logs and other buffers are generated for the range a request asks for, one entry per capture period, from the simulated meter's clock.
Imports System.Globalization
Imports System.Xml
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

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
                Case "LoadProfile", "IECLoadProfile", "ProfileBuffer", "IECProfileBuffer", "LoadProfileAnalysis", "EmergencyReadout", "ReadProfileBuffer2"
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

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Answers the profile-buffer reads of the DataSet transport (GuiCmdReadProfileBuffer, the
    ''' logs built on it and the profile buffer feature), step by step as the header's
    ''' ActiveBlCommandAction names it: OpenSession / ReadBufferAttributes describe the profile
    ''' object (device description with the buffer attribute, its selector parameter and response
    ''' fields) and map it as "Buffer"; SetSelector keeps the session; GuiLayer1 / CloseSession /
    ''' ReadBuffer / SetBufferSelector fill the buffer field, in place, with the entries of the
    ''' range the header's BufferSelector1 values name (all entries for ShowAllData).
    ''' </summary>
    Public Class MeterProfileBufferHandler
        Implements IMeterCommandHandler

        Private Shared ReadOnly s_Commands As String() = {"ProfileBuffer", "ReadProfileBuffer2", "BreakerLog", "CUFirmwareTransferLog", "CUSignalStrengthLog", "FirmwareUpdateLog"}

        Public Const TIME_STAMP_LOGICAL_NAME As String = "0-0:1.0.0"
        Public Const STATUS_LOGICAL_NAME As String = "0-0:96.10.1"
        Public Const EVENT_CODE_LOGICAL_NAME As String = "0-0:96.11.0"

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterCommandHandler.CanHandle
            Return Array.IndexOf(s_Commands, aCommandName) >= 0
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandType As String, ByVal aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IMeterCommandHandler.Execute
            Dim lName As String = aCmdHeader.Command.CommandName
            Dim lHeader As CmdHeaderReadProfileBufferDataSet = TryCast(aCmdHeader, CmdHeaderReadProfileBufferDataSet)
            Dim lBuffer As MeterBuffer = MeterBuffer.ForCommand(aMeter, lName)
            If lHeader Is Nothing OrElse lBuffer Is Nothing Then
                aCmdHeader.Errors.AddErrorsRow("READERROR", "", BlController.UnknownCommandText(lName))
                Return
            End If

            ' The program sends the steps of a profile-buffer read without a command type; the
            ' answer names the request a read (group), as the result windows expect.
            If lHeader.Command.CommandTypeValue = CmdDataSet.CmdTypes.Undefined Then lHeader.Command.CommandTypeValue = CmdDataSet.CmdTypes.ReadGroup

            Select Case lHeader.ActiveBlCommandAction
                Case CmdHeaderReadProfileBufferDataSet.BlCommandActions.OpenSession, CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadBufferAttributes
                    aCmdData = Describe(lBuffer, lHeader)
                    lHeader.BufferSelector1Supported = True
                    lHeader.TimeBaseEnabled = False
                Case CmdHeaderReadProfileBufferDataSet.BlCommandActions.GuiLayer1, CmdHeaderReadProfileBufferDataSet.BlCommandActions.CloseSession,
                     CmdHeaderReadProfileBufferDataSet.BlCommandActions.ReadBuffer, CmdHeaderReadProfileBufferDataSet.BlCommandActions.SetBufferSelector
                    Dim lRefusal As String = Fill(aMeter, lBuffer, lHeader, TryCast(aCmdData, DeviceDescriptionDataSet))
                    If lRefusal IsNot Nothing Then aCmdHeader.Errors.AddErrorsRow("MAP", "", lRefusal)
                Case Else
                    ' The selector steps only keep the session open.
            End Select
        End Sub

        ''' <summary>The profile object's logical name (class 7) of a buffer.</summary>
        Private Shared Function ProfileLogicalName(ByVal aBuffer As MeterBuffer) As String
            Return If(aBuffer.IsEventBuffer, "0-0:99.98.0", "1-0:99.1.0")
        End Function

        Private Shared Function ModelId(ByVal aLogicalName As String, ByVal aClassId As Integer) As String
            Return aClassId.ToString(CultureInfo.InvariantCulture) & "_" & aLogicalName.Replace("-", "_").Replace(":", "_").Replace(".", "_")
        End Function

        ''' <summary>
        ''' The device description of the profile: its object with the buffer (attribute 2, field
        ''' 0 the entries, field 1 the selector parameter with from/to, field 2 the selector
        ''' response), the capture objects (attribute 3) and capture period (attribute 4); one
        ''' object per captured column.
        ''' </summary>
        Private Shared Function Describe(ByVal aBuffer As MeterBuffer, ByVal aHeader As CmdHeaderReadProfileBufferDataSet) As DeviceDescriptionDataSet
            Dim lData As New DeviceDescriptionDataSet()
            Dim lLogicalName As String = ProfileLogicalName(aBuffer)
            Dim lModelId As String = ModelId(lLogicalName, 7)
            Dim lProfile As DeviceDescriptionDataSet.ObjectsRow = lData.Objects.AddObjectsRow(7, lLogicalName, aBuffer.Name)
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = lData.Attributes.AddAttributesRow(lProfile, 2, "DD." & lModelId & ".2", "buffer")
            lData.Fields.AddFieldsRow(lAttribute, Nothing, 0, "Buffer", CosemTypes.CosemDataTypes.Array, Nothing)
            Dim lSelector As DeviceDescriptionDataSet.FieldsRow = lData.Fields.AddFieldsRow(lAttribute, Nothing, 1, lAttribute.AttributeName & ".Selector1", CosemTypes.CosemDataTypes.Structure, Nothing)
            lData.Fields.AddFieldsRow(Nothing, lSelector, 0, TIME_STAMP_LOGICAL_NAME & ";2", CosemTypes.CosemDataTypes.OctetString, Nothing)
            lData.Fields.AddFieldsRow(Nothing, lSelector, 1, lSelector.FieldName & ".FromValue", CosemTypes.CosemDataTypes.DATE_TIME, Nothing)
            lData.Fields.AddFieldsRow(Nothing, lSelector, 2, lSelector.FieldName & ".ToValue", CosemTypes.CosemDataTypes.DATE_TIME, Nothing)
            lData.Fields.AddFieldsRow(lAttribute, Nothing, 2, lAttribute.AttributeName & ".Selector1Response", CosemTypes.CosemDataTypes.Array, Nothing)

            Dim lCaptureObjects As DeviceDescriptionDataSet.AttributesRow = lData.Attributes.AddAttributesRow(lProfile, 3, "DD." & lModelId & ".3", "capture_objects")
            Dim lCapturePeriod As DeviceDescriptionDataSet.AttributesRow = lData.Attributes.AddAttributesRow(lProfile, 4, "DD." & lModelId & ".4", "capture_period")
            lData.Fields.AddFieldsRow(lCapturePeriod, Nothing, 0, "capture_period", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, CInt(aBuffer.CapturePeriod.TotalSeconds).ToString(CultureInfo.InvariantCulture))
            Dim lIndex As Integer = 0
            For Each lColumn As String In ColumnNames(aBuffer)
                lData.Fields.AddFieldsRow(lCaptureObjects, Nothing, lIndex, lColumn, CosemTypes.CosemDataTypes.Structure, lColumn)
                Dim lColumnName As String = lColumn.Split(";"c)(0)
                If lData.Objects.FindByObjectLogicalName(lColumnName) Is Nothing Then
                    lData.Objects.AddObjectsRow(If(lColumnName = TIME_STAMP_LOGICAL_NAME, 8, If(lColumnName.StartsWith("0-0:96", StringComparison.Ordinal), 1, 3)), lColumnName, lColumnName)
                End If
                lIndex += 1
            Next

            For Each lReference As String In {"Buffer", "CaptureObjects", "CapturePeriod"}
                Dim lIndexText As String = If(lReference = "Buffer", ".2", If(lReference = "CaptureObjects", ".3", ".4"))
                Dim lRow As CmdDataSet.ModelMappingRow = aHeader.ModelMapping.FindByLogicalID(lReference)
                If lRow Is Nothing Then
                    aHeader.ModelMapping.AddModelMappingRow(lReference, lModelId & lIndexText, "R", "")
                Else
                    lRow.ModelID = lModelId & lIndexText
                End If
            Next
            aHeader.InitializeModelObjectMappings(lData)
            Return lData
        End Function

        ''' <summary>The captured columns: "logical name;attribute".</summary>
        Private Shared Function ColumnNames(ByVal aBuffer As MeterBuffer) As List(Of String)
            Dim lNames As New List(Of String) From {TIME_STAMP_LOGICAL_NAME & ";2", STATUS_LOGICAL_NAME & ";2"}
            If aBuffer.IsEventBuffer Then
                lNames.Add(EVENT_CODE_LOGICAL_NAME & ";2")
            Else
                For Each lChannel As MeterBufferChannel In aBuffer.Channels
                    lNames.Add("1-1:" & lChannel.Name & ";2")
                Next
            End If
            Return lNames
        End Function

        ''' <summary>
        ''' Fills the buffer field of the device description passed with the entries of the range
        ''' asked for; Nothing, or the reason the meter refuses the request.
        ''' </summary>
        Private Shared Function Fill(ByVal aMeter As SimulatedMeter, ByVal aBuffer As MeterBuffer, ByVal aHeader As CmdHeaderReadProfileBufferDataSet, ByVal aData As DeviceDescriptionDataSet) As String
            If aData Is Nothing Then Return "The profile was not opened before it was read."
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = aHeader.GetModelObjectReference(aData, CmdHeaderProfileClassDataSet.CosemAttributeReferences.Buffer)
            If lAttribute Is Nothing Then Return "The profile was not opened before it was read."

            Dim lFrom As DateTime? = Nothing
            Dim lTo As DateTime? = Nothing
            Dim lTarget As DeviceDescriptionDataSet.FieldsRow
            If aHeader.BufferSelector1Option = CmdHeaderProfileClassDataSet.BufferSelector1Options.All Then
                lTarget = lAttribute.ChildFields(0)
            Else
                lFrom = MeterBuffer.ParseBound(aHeader.BufferSelector1FromVisibleValue)
                lTo = MeterBuffer.ParseBound(aHeader.BufferSelector1ToVisibleValue)
                If Not lFrom.HasValue OrElse Not lTo.HasValue Then Return "The device refused the range (no date and time)."
                If lTo.Value < lFrom.Value Then Return "The device refused the range (its end lies before its start)."
                lTarget = aData.Fields.GetSelectorResponseFieldAt(lAttribute, 1)
            End If

            For Each lOld As DeviceDescriptionDataSet.FieldsRow In lTarget.ChildFields.ToArray()
                DeleteField(lOld)
            Next
            Dim lColumns As List(Of String) = ColumnNames(aBuffer)
            Dim lEntryIndex As Integer = 0
            For Each lEntry As MeterBufferEntry In aBuffer.GetEntries(aMeter, lFrom, lTo)
                Dim lStructure As DeviceDescriptionDataSet.FieldsRow = aData.Fields.AddFieldsRow(Nothing, lTarget, lEntryIndex, "Entry", CosemTypes.CosemDataTypes.Structure, Nothing)
                aData.Fields.AddFieldsRow(Nothing, lStructure, 0, lColumns(0), CosemTypes.CosemDataTypes.DATE_TIME, MeterBuffer.FormatTime(lEntry.TimeStamp))
                aData.Fields.AddFieldsRow(Nothing, lStructure, 1, lColumns(1), CosemTypes.CosemDataTypes.UNSIGNED, lEntry.Status.ToString(CultureInfo.InvariantCulture))
                For lValue As Integer = 0 To lEntry.Values.Length - 1
                    Dim lField As DeviceDescriptionDataSet.FieldsRow
                    If aBuffer.IsEventBuffer Then
                        lField = aData.Fields.AddFieldsRow(Nothing, lStructure, 2 + lValue, lColumns(2 + lValue), CosemTypes.CosemDataTypes.LONG_UNSIGNED, lEntry.Values(lValue))
                    Else
                        ' The register counts Wh; the grid shows kWh (multiplicator 0.001).
                        Dim lWh As Long = CLng(Math.Round(Double.Parse(lEntry.Values(lValue), CultureInfo.InvariantCulture) * 1000))
                        lField = aData.Fields.AddFieldsRow(Nothing, lStructure, 2 + lValue, lColumns(2 + lValue), CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, lWh.ToString(CultureInfo.InvariantCulture))
                        lField.FieldUnit = aBuffer.Channels(lValue).Unit
                        lField.FieldMultiplicator = 0.001
                    End If
                Next
                lEntryIndex += 1
            Next
            Return Nothing
        End Function

        Private Shared Sub DeleteField(ByVal aField As DeviceDescriptionDataSet.FieldsRow)
            For Each lChild As DeviceDescriptionDataSet.FieldsRow In aField.ChildFields.ToArray()
                DeleteField(lChild)
            Next
            aField.Table.Rows.Remove(aField)
        End Sub

    End Class

End Namespace

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Answers the special event log (long power failures) of the XML transport, as the special
    ''' event log window reads it: Info (range), EventHeaderData (one row: date of last reset, reset
    ''' by, total number of events, total duration in seconds), Header (row 0 names, row 1 units,
    ''' row 2 spare, row 3 attribute index) and Data (event number, occurred, restored, duration in
    ''' seconds). The events are generated from the meter's clock for the range asked.
    ''' </summary>
    Public Class MeterSpecialEventLogXml
        Implements IMeterXmlCommandHandler

        Public Const COMMAND_NAME As String = "SpecialEventLog"
        Public Const NUMBER_LOGICAL_NAME As String = "0-0:240.30.13"
        Public Const DURATION_LOGICAL_NAME As String = "0-0:240.30.14"

        Public Function CanHandle(ByVal aCommandName As String) As Boolean Implements IMeterXmlCommandHandler.CanHandle
            Return aCommandName = COMMAND_NAME
        End Function

        ''' <summary>The log: one power failure per 8 hours, the last 30 kept.</summary>
        Public Shared Function CreateBuffer(ByVal aMeter As SimulatedMeter) As MeterBuffer
            Dim lBuffer As New MeterBuffer With {.Name = COMMAND_NAME, .CapturePeriod = TimeSpan.FromHours(8), .Depth = 30, .IsEventBuffer = True}
            lBuffer.Channels.Add(New MeterBufferChannel("EVENT_CODE", "", 0))
            Dim lSetting As Integer
            If Integer.TryParse(aMeter.GetValue(COMMAND_NAME, "Depth"), NumberStyles.Integer, CultureInfo.InvariantCulture, lSetting) AndAlso lSetting > 0 Then
                lBuffer.Depth = lSetting
            End If
            Return lBuffer
        End Function

        ''' <summary>The duration of the failure that began at a time: 1 to 90 minutes, from the time.</summary>
        Public Shared Function DurationSeconds(ByVal aTime As DateTime) As Integer
            Dim lIndex As Long = aTime.Ticks \ TimeSpan.TicksPerHour
            Return CInt((lIndex * 7919L) Mod 5341L) + 60
        End Function

        Public Sub Execute(ByVal aMeter As SimulatedMeter, ByVal aCommandName As String, ByVal aCommandType As String, ByVal aRequest As List(Of KeyValuePair(Of String, String)), ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aContent As XmlWriter) Implements IMeterXmlCommandHandler.Execute
            Dim lFromText As String = Nothing
            Dim lToText As String = Nothing
            For Each lPair As KeyValuePair(Of String, String) In aRequest
                If String.Equals(lPair.Key, "from", StringComparison.OrdinalIgnoreCase) Then lFromText = lPair.Value
                If String.Equals(lPair.Key, "to", StringComparison.OrdinalIgnoreCase) Then lToText = lPair.Value
            Next
            Dim lFrom As DateTime? = MeterBuffer.ParseBound(lFromText)
            Dim lTo As DateTime? = MeterBuffer.ParseBound(lToText)
            If (lFromText IsNot Nothing AndAlso Not lFrom.HasValue) OrElse (lToText IsNot Nothing AndAlso Not lTo.HasValue) Then
                aErrors.Add(New KeyValuePair(Of String, String)("MAP", "The device refused the range (no date and time)."))
                Return
            End If

            Dim lBuffer As MeterBuffer = CreateBuffer(aMeter)
            Dim lAll As List(Of MeterBufferEntry) = lBuffer.GetEntries(aMeter, Nothing, Nothing)
            Dim lEntries As List(Of MeterBufferEntry) = lBuffer.GetEntries(aMeter, lFrom, lTo)

            aContent.WriteStartElement("Info")
            aContent.WriteElementString("FromDate", If(lFromText, ""))
            aContent.WriteElementString("ToDate", If(lToText, ""))
            aContent.WriteEndElement()

            ' The summary counts the whole log since its last reset (the capture before its oldest entry).
            Dim lTotalSeconds As Long = lAll.Sum(Function(e) CLng(DurationSeconds(e.TimeStamp)))
            Dim lReset As DateTime = If(lAll.Count > 0, lAll(0).TimeStamp.Subtract(lBuffer.CapturePeriod), aMeter.Clock)
            aContent.WriteStartElement("EventHeaderData")
            WriteRow(aContent, {MeterBuffer.FormatTime(lReset), "Local port", lAll.Count.ToString(CultureInfo.InvariantCulture), lTotalSeconds.ToString(CultureInfo.InvariantCulture)})
            aContent.WriteEndElement()

            aContent.WriteStartElement("Header")
            WriteRow(aContent, {NUMBER_LOGICAL_NAME, MeterProfileBufferHandler.TIME_STAMP_LOGICAL_NAME, MeterProfileBufferHandler.TIME_STAMP_LOGICAL_NAME, DURATION_LOGICAL_NAME})
            WriteRow(aContent, {"", "", "", "s"})
            WriteRow(aContent, {"", "", "", ""})
            WriteRow(aContent, {"2", "2", "2", "2"})
            aContent.WriteEndElement()

            aContent.WriteStartElement("Data")
            For Each lEntry As MeterBufferEntry In lEntries
                Dim lNumber As Integer = lAll.FindIndex(Function(e) e.TimeStamp = lEntry.TimeStamp) + 1
                Dim lSeconds As Integer = DurationSeconds(lEntry.TimeStamp)
                WriteRow(aContent, {lNumber.ToString(CultureInfo.InvariantCulture), MeterBuffer.FormatTime(lEntry.TimeStamp),
                                    MeterBuffer.FormatTime(lEntry.TimeStamp.AddSeconds(lSeconds)), lSeconds.ToString(CultureInfo.InvariantCulture)})
            Next
            aContent.WriteEndElement()
        End Sub

        Private Shared Sub WriteRow(ByVal aContent As XmlWriter, ByVal aValues As String())
            aContent.WriteStartElement("t")
            For lIndex As Integer = 0 To aValues.Length - 1
                aContent.WriteAttributeString("c" & (lIndex + 1).ToString(CultureInfo.InvariantCulture), aValues(lIndex))
            Next
            aContent.WriteEndElement()
        End Sub

    End Class

End Namespace
