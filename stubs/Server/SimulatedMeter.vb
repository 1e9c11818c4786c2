' Stand-in for the meter behind the business layer NORLANIA.dMAP110.Server (no meter is connected here; see README): one simulated meter with state, seeded from MeterSimulation.xml.
Imports System.Globalization
Imports System.IO
Imports System.Xml

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' The simulated meter: its identity, its clock (the PC clock plus an offset) and its values,
    ''' keyed by command name and key, in the order they were seeded or first written. All members
    ''' are thread safe, since commands reach the meter from the execution thread.
    ''' </summary>
    Public Class SimulatedMeter

        ''' <summary>Name of the settings file, looked for next to the program.</summary>
        Public Const SETTINGS_FILE_NAME As String = "MeterSimulation.xml"
        ''' <summary>Environment variable that may name another settings file.</summary>
        Public Const SETTINGS_FILE_VARIABLE As String = "DMAP110_METER_SIMULATION"
        ''' <summary>Format of a date and time value as the commands exchange it.</summary>
        Public Const DATE_TIME_FORMAT As String = "yyyy-MM-dd HH:mm:ss"

        Private ReadOnly m_Lock As New Object
        Private ReadOnly m_Values As New Dictionary(Of String, List(Of KeyValuePair(Of String, String)))(StringComparer.Ordinal)
        ''' <summary>Commands that only meters of some models implement: their model ID prefixes.</summary>
        Private ReadOnly m_Models As New Dictionary(Of String, String())(StringComparer.Ordinal)
        Private m_ClockOffset As TimeSpan = TimeSpan.Zero

        Public Property Protocol As String = "DLMS"
        Public Property DeviceId As String = ""
        Public Property ModelId As String = ""
        ''' <summary>Command whose FW_VERSION (the ASCII bytes in hex) tells the active firmware.</summary>
        Public Const CMD_FIRMWARE_INFORMATION As String = "FirmwareInformation"
        Private m_Firmware As String = ""

        ''' <summary>
        ''' The active firmware's identification, which the device block reports. Setting it (an
        ''' activation) also sets the FW_VERSION that the firmware information answers, where the
        ''' meter implements that command.
        ''' </summary>
        Public Property Firmware As String
            Get
                SyncLock m_Lock
                    Return m_Firmware
                End SyncLock
            End Get
            Set(value As String)
                SyncLock m_Lock
                    m_Firmware = If(value, "")
                    If m_Values.ContainsKey(CMD_FIRMWARE_INFORMATION) Then
                        SetInList(m_Values(CMD_FIRMWARE_INFORMATION), "FW_VERSION", NORLANIA.MAP.Common.DlmsDateTimeBase.BytesToHex(System.Text.Encoding.ASCII.GetBytes(m_Firmware)))
                    End If
                End SyncLock
            End Set
        End Property
        Public Property ConfigId As String = ""
        Public Property SoftwareConfigId As String = ""
        Public Property TransmittingContacts As String = ""
        ''' <summary>Time the meter takes to answer, in milliseconds.</summary>
        Public Property AnswerDelay As Integer = 50
        ''' <summary>The settings file the meter was seeded from, or Nothing.</summary>
        Public Property SettingsFile As String = Nothing

        ''' <summary>
        ''' The meter's clock: the PC clock plus the offset that writing the clock sets.
        ''' </summary>
        Public Property Clock As DateTime
            Get
                SyncLock m_Lock
                    Return DateTime.Now.Add(m_ClockOffset)
                End SyncLock
            End Get
            Set(value As DateTime)
                SyncLock m_Lock
                    m_ClockOffset = value - DateTime.Now
                End SyncLock
            End Set
        End Property

        Public ReadOnly Property ClockOffset As TimeSpan
            Get
                SyncLock m_Lock
                    Return m_ClockOffset
                End SyncLock
            End Get
        End Property

        ''' <summary>
        ''' The settings file: the one the environment variable names, else the one next to the
        ''' program.
        ''' </summary>
        Public Shared Function GetSettingsFileName() As String
            Dim lFile As String = Environment.GetEnvironmentVariable(SETTINGS_FILE_VARIABLE)
            If String.IsNullOrEmpty(lFile) Then
                lFile = Path.Combine(NORLANIA.General.Common.AppDataPath.LocalToProgramFiles, SETTINGS_FILE_NAME)
            End If
            Return lFile
        End Function

        ''' <summary>
        ''' A meter seeded from the settings file; a missing file gives a meter that knows no
        ''' command.
        ''' </summary>
        Public Shared Function FromSettings() As SimulatedMeter
            Dim lMeter As New SimulatedMeter
            Dim lFile As String = GetSettingsFileName()
            If File.Exists(lFile) Then
                Dim lDoc As New XmlDocument
                lDoc.Load(lFile)
                lMeter.Load(lDoc)
                lMeter.SettingsFile = lFile
            Else
                Trace.WriteLine("SimulatedMeter: settings file not found: " & lFile)
            End If
            Return lMeter
        End Function

        ''' <summary>
        ''' Reads identity, clock offset, answer delay and the initial values from a settings
        ''' document (root MeterSimulation).
        ''' </summary>
        Public Sub Load(ByVal aSettings As XmlDocument)
            Dim lRoot As XmlElement = aSettings.DocumentElement
            If lRoot Is Nothing Then Return

            Dim lIdentity As XmlElement = TryCast(lRoot.SelectSingleNode("Identity"), XmlElement)
            If lIdentity IsNot Nothing Then
                Protocol = AttributeOrDefault(lIdentity, "Protocol", "DLMS").ToUpperInvariant()
                DeviceId = AttributeOrDefault(lIdentity, "DeviceId", "")
                ModelId = AttributeOrDefault(lIdentity, "ModelId", "")
                Firmware = AttributeOrDefault(lIdentity, "Firmware", "")
                ConfigId = AttributeOrDefault(lIdentity, "ConfigId", "")
                SoftwareConfigId = AttributeOrDefault(lIdentity, "SoftwareConfigId", "")
                TransmittingContacts = AttributeOrDefault(lIdentity, "TransmittingContacts", "")
            End If

            Dim lClock As XmlElement = TryCast(lRoot.SelectSingleNode("Clock"), XmlElement)
            If lClock IsNot Nothing Then
                Dim lSeconds As Double = 0
                If Double.TryParse(AttributeOrDefault(lClock, "OffsetSeconds", "0"), NumberStyles.Float, CultureInfo.InvariantCulture, lSeconds) Then
                    SyncLock m_Lock
                        m_ClockOffset = TimeSpan.FromSeconds(lSeconds)
                    End SyncLock
                End If
            End If

            Dim lDelay As XmlElement = TryCast(lRoot.SelectSingleNode("AnswerDelay"), XmlElement)
            If lDelay IsNot Nothing Then
                Dim lMilliseconds As Integer = 0
                If Integer.TryParse(AttributeOrDefault(lDelay, "Milliseconds", "50"), NumberStyles.Integer, CultureInfo.InvariantCulture, lMilliseconds) AndAlso lMilliseconds >= 0 Then
                    AnswerDelay = lMilliseconds
                End If
            End If

            SyncLock m_Lock
                m_Values.Clear()
                m_Models.Clear()
                For Each lCommand As XmlElement In lRoot.SelectNodes("Values/Command")
                    Dim lName As String = lCommand.GetAttribute("Name")
                    If String.IsNullOrEmpty(lName) Then Continue For
                    If lCommand.HasAttribute("Models") Then m_Models(lName) = lCommand.GetAttribute("Models").Split(New Char() {" "c}, StringSplitOptions.RemoveEmptyEntries)
                    Dim lList As List(Of KeyValuePair(Of String, String)) = GetOrAddList(lName)
                    For Each lValue As XmlElement In lCommand.SelectNodes("Value")
                        SetInList(lList, lValue.GetAttribute("Key"), lValue.InnerText)
                    Next
                Next
            End SyncLock
        End Sub

        ''' <summary>
        ''' True when the meter implements the command (it is listed in the settings or has been
        ''' written since), and, where the settings name models for it, the meter's model ID
        ''' starts with one of them.
        ''' </summary>
        Public Function KnowsCommand(ByVal aCommandName As String) As Boolean
            SyncLock m_Lock
                Dim lModels As String() = Nothing
                If m_Models.TryGetValue(aCommandName, lModels) AndAlso Not lModels.Any(Function(m) ModelId.StartsWith(m, StringComparison.Ordinal)) Then Return False
                Return m_Values.ContainsKey(aCommandName)
            End SyncLock
        End Function

        ''' <summary>
        ''' True when the meter holds at least one value for the command.
        ''' </summary>
        Public Function HasValues(ByVal aCommandName As String) As Boolean
            SyncLock m_Lock
                Dim lList As List(Of KeyValuePair(Of String, String)) = Nothing
                Return m_Values.TryGetValue(aCommandName, lList) AndAlso lList.Count > 0
            End SyncLock
        End Function

        ''' <summary>
        ''' The command's values in their order (a copy).
        ''' </summary>
        Public Function GetValues(ByVal aCommandName As String) As List(Of KeyValuePair(Of String, String))
            SyncLock m_Lock
                Dim lList As List(Of KeyValuePair(Of String, String)) = Nothing
                If m_Values.TryGetValue(aCommandName, lList) Then
                    Return New List(Of KeyValuePair(Of String, String))(lList)
                End If
                Return New List(Of KeyValuePair(Of String, String))
            End SyncLock
        End Function

        ''' <summary>
        ''' One value, or Nothing when the meter has none under that key.
        ''' </summary>
        Public Function GetValue(ByVal aCommandName As String, ByVal aKey As String) As String
            SyncLock m_Lock
                Dim lList As List(Of KeyValuePair(Of String, String)) = Nothing
                If m_Values.TryGetValue(aCommandName, lList) Then
                    For Each lPair As KeyValuePair(Of String, String) In lList
                        If lPair.Key = aKey Then Return lPair.Value
                    Next
                End If
                Return Nothing
            End SyncLock
        End Function

        ''' <summary>
        ''' Stores a value; a new key is added after the existing ones.
        ''' </summary>
        Public Sub SetValue(ByVal aCommandName As String, ByVal aKey As String, ByVal aValue As String)
            SyncLock m_Lock
                SetInList(GetOrAddList(aCommandName), aKey, aValue)
            End SyncLock
        End Sub

        ''' <summary>
        ''' Names of the commands the meter implements.
        ''' </summary>
        Public Function GetCommandNames() As List(Of String)
            SyncLock m_Lock
                Return m_Values.Keys.Where(AddressOf KnowsCommand).ToList()
            End SyncLock
        End Function

        ''' <summary>
        ''' The meter's clock as the commands exchange it.
        ''' </summary>
        Public Function FormatClock() As String
            Return Clock.ToString(DATE_TIME_FORMAT, CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' Sets the clock from a value in the exchange format; False when the text is no date.
        ''' </summary>
        Public Function TrySetClock(ByVal aValue As String) As Boolean
            Dim lDate As DateTime
            If DateTime.TryParseExact(aValue, DATE_TIME_FORMAT, CultureInfo.InvariantCulture, DateTimeStyles.None, lDate) Then
                Clock = lDate
                Return True
            End If
            Return False
        End Function

        Private Function GetOrAddList(ByVal aCommandName As String) As List(Of KeyValuePair(Of String, String))
            Dim lList As List(Of KeyValuePair(Of String, String)) = Nothing
            If Not m_Values.TryGetValue(aCommandName, lList) Then
                lList = New List(Of KeyValuePair(Of String, String))
                m_Values.Add(aCommandName, lList)
            End If
            Return lList
        End Function

        Private Shared Sub SetInList(ByVal aList As List(Of KeyValuePair(Of String, String)), ByVal aKey As String, ByVal aValue As String)
            If String.IsNullOrEmpty(aKey) Then Return
            For i As Integer = 0 To aList.Count - 1
                If aList(i).Key = aKey Then
                    aList(i) = New KeyValuePair(Of String, String)(aKey, aValue)
                    Return
                End If
            Next
            aList.Add(New KeyValuePair(Of String, String)(aKey, aValue))
        End Sub

        Private Shared Function AttributeOrDefault(ByVal aElement As XmlElement, ByVal aName As String, ByVal aDefault As String) As String
            If aElement.HasAttribute(aName) Then Return aElement.GetAttribute(aName)
            Return aDefault
        End Function

    End Class

End Namespace
