' Stand-in for the business layer NORLANIA.dMAP110.Server.BlController (the layer that talks to real meters is not available here; see README): answers every request from one simulated meter with state (SimulatedMeter, seeded from MeterSimulation.xml).
Imports System.Globalization
Imports System.IO
Imports System.Threading
Imports System.Xml
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Business layer over the simulated meter. Reads answer from the meter's state, writes change
    ''' it; a command the meter does not implement, or a value it refuses, is answered with an error
    ''' of the kinds the GUI handles (READERROR for reads, MAP for writes), never with an exception.
    ''' Every answer comes after the meter's answer delay.
    ''' </summary>
    Public Class BlController
        Implements IBlController

        ''' <summary>Read error text of a command or value the meter does not have.</summary>
        Public Const READ_ERROR_UNKNOWN As String = "ER23"
        ''' <summary>Name of the wrapper element of an XML answer.</summary>
        Private Const ANSWER_ELEMENT As String = "BlAnswer"

        Private Enum RequestKinds
            Internal
            Read
            Write
            Execute
        End Enum

        Private ReadOnly m_Lock As New Object
        Private ReadOnly m_Meter As SimulatedMeter
        Private ReadOnly m_Definitions As CommandDefinitions
        Private m_DeviceDescription As DeviceDescriptionDataSet = Nothing
        Private m_LocalConnection As LocalDeviceConnectionCommand = Nothing
        Private m_LocalConnectionWatcher As ILocalDeviceConnectionWatching = Nothing
        Private m_SelectedConnection As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow = Nothing
        Private m_SessionOpen As Boolean = False
        Private m_SessionType As IBlController.MapSessionTypes = IBlController.MapSessionTypes.None
        Private m_AssociationObjectList As Object = Nothing
        Private m_Disposed As Boolean = False

        ''' <summary>The command handlers of this assembly (IMeterCommandHandler), one instance each; the
        ''' handler of all feature commands last, after those of particular commands.</summary>
        Private Shared ReadOnly s_Handlers As List(Of IMeterCommandHandler) =
            GetType(BlController).Assembly.GetTypes().
                Where(Function(t) GetType(IMeterCommandHandler).IsAssignableFrom(t) AndAlso t.IsClass AndAlso Not t.IsAbstract).
                Select(Function(t) CType(Activator.CreateInstance(t), IMeterCommandHandler)).
                OrderBy(Function(h) TypeOf h Is MeterDeviceDescriptionHandler).ToList()

        ''' <summary>The XML command handlers of this assembly (IMeterXmlCommandHandler), one instance each.</summary>
        Private Shared ReadOnly s_XmlHandlers As List(Of IMeterXmlCommandHandler) =
            GetType(BlController).Assembly.GetTypes().
                Where(Function(t) GetType(IMeterXmlCommandHandler).IsAssignableFrom(t) AndAlso t.IsClass AndAlso Not t.IsAbstract).
                Select(Function(t) CType(Activator.CreateInstance(t), IMeterXmlCommandHandler)).ToList()

#Region "Constructors"

        ''' <summary>
        ''' The business layer of the main window: the meter is seeded from the settings file, the
        ''' commands' fields come from Commands.xml next to the program.
        ''' </summary>
        Public Sub New(ByVal aDeviceDescription As DeviceDescriptionDataSet, ByVal aLocalConnection As LocalDeviceConnectionCommand, ByVal aLocalConnectionWatcher As ILocalDeviceConnectionWatching)
            Me.New(aDeviceDescription, aLocalConnection, aLocalConnectionWatcher, SimulatedMeter.FromSettings(), New CommandDefinitions())
        End Sub

        ''' <summary>
        ''' A business layer over a given meter and command catalogue.
        ''' </summary>
        Public Sub New(ByVal aDeviceDescription As DeviceDescriptionDataSet, ByVal aLocalConnection As LocalDeviceConnectionCommand, ByVal aLocalConnectionWatcher As ILocalDeviceConnectionWatching, ByVal aMeter As SimulatedMeter, ByVal aDefinitions As CommandDefinitions)
            m_DeviceDescription = aDeviceDescription
            m_LocalConnection = aLocalConnection
            m_LocalConnectionWatcher = aLocalConnectionWatcher
            m_Meter = aMeter
            m_Definitions = aDefinitions
        End Sub

#End Region

#Region "Properties"

        ''' <summary>The simulated meter behind this business layer.</summary>
        Public ReadOnly Property Meter As SimulatedMeter
            Get
                Return m_Meter
            End Get
        End Property

        Public ReadOnly Property IsSessionOpen As Boolean
            Get
                SyncLock m_Lock
                    Return m_SessionOpen
                End SyncLock
            End Get
        End Property

        Public Property SelectedConnection As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow Implements IBlController.SelectedConnection
            Get
                Return m_SelectedConnection
            End Get
            Set(value As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow)
                m_SelectedConnection = value
            End Set
        End Property

        Public Property CommandsTracingEnabled As Boolean = False Implements IBlController.CommandsTracingEnabled

        Public Property LoadAssociationObjectList As Boolean = False Implements IBlController.LoadAssociationObjectList

        Public ReadOnly Property AsssociationObjectList As Object Implements IBlController.AsssociationObjectList
            Get
                SyncLock m_Lock
                    Return m_AssociationObjectList
                End SyncLock
            End Get
        End Property

#End Region

#Region "Sessions"

        Public Sub UpdateSessionData(ByVal aLocalConnection As LocalDeviceConnectionCommand, ByVal aLocalConnectionWatcher As ILocalDeviceConnectionWatching) Implements IBlController.UpdateSessionData
            SyncLock m_Lock
                m_LocalConnection = aLocalConnection
                m_LocalConnectionWatcher = aLocalConnectionWatcher
            End SyncLock
        End Sub

        Public Function ExecuteOpenSession(ByVal aCommandName As String, ByVal aSessionType As IBlController.MapSessionTypes) As IBlController.MapSessionProtocols Implements IBlController.ExecuteOpenSession
            WaitForAnswer()
            SyncLock m_Lock
                m_SessionOpen = True
                m_SessionType = aSessionType
                ' The association object list names the objects (here: the commands) the meter
                ' offers in this session.
                If LoadAssociationObjectList Then
                    m_AssociationObjectList = m_Meter.GetCommandNames()
                End If
            End SyncLock
            TraceCommand("OpenSession " & aCommandName & " (" & aSessionType.ToString() & ")")
            If m_LocalConnection IsNot Nothing Then m_LocalConnection.Connect()
            If "IEC" = m_Meter.Protocol Then
                Return IBlController.MapSessionProtocols.IEC
            Else
                Return IBlController.MapSessionProtocols.DLMS
            End If
        End Function

        Public Sub ExecuteCloseSession() Implements IBlController.ExecuteCloseSession
            WaitForAnswer()
            CloseSession("CloseSession")
        End Sub

        Public Sub ExecuteAbortSession() Implements IBlController.ExecuteAbortSession
            CloseSession("AbortSession")
        End Sub

        Private Sub CloseSession(ByVal aTraceText As String)
            Dim lWasOpen As Boolean
            SyncLock m_Lock
                lWasOpen = m_SessionOpen
                m_SessionOpen = False
                m_SessionType = IBlController.MapSessionTypes.None
            End SyncLock
            TraceCommand(aTraceText)
            If lWasOpen AndAlso m_LocalConnection IsNot Nothing Then m_LocalConnection.Disconnect()
        End Sub

#End Region

#Region "XML transport"

        ''' <summary>
        ''' Answers a request &lt;Name Type="…"&gt;&lt;key&gt;value&lt;/key&gt;…&lt;/Name&gt;
        ''' with the Device block, the Error elements and the command element with its values.
        ''' </summary>
        Public Function ExecuteCommand(ByVal aXml As String) As String Implements IBlController.ExecuteCommand
            TraceCommand("GUI->BL " & aXml)
            WaitForAnswer()

            Dim lCommandName As String = ""
            Dim lCommandType As String = ""
            Dim lRequestValues As New List(Of KeyValuePair(Of String, String))
            Dim lErrors As New List(Of KeyValuePair(Of String, String))
            Dim lAnswerValues As New List(Of KeyValuePair(Of String, String))

            Dim lContent As String = Nothing
            Dim lXmlHandler As IMeterXmlCommandHandler = Nothing
            If Not ParseRequest(aXml, lCommandName, lCommandType, lRequestValues) Then
                lErrors.Add(New KeyValuePair(Of String, String)("MAP", "The request could not be read."))
            ElseIf s_XmlHandlers.Exists(Function(h) h.CanHandle(lCommandName)) Then
                ' A command with its own handler answers with the content that handler writes.
                lXmlHandler = s_XmlHandlers.First(Function(h) h.CanHandle(lCommandName))
                Dim lBuilder As New System.Text.StringBuilder()
                Using lContentWriter As XmlWriter = XmlWriter.Create(lBuilder, New XmlWriterSettings With {.ConformanceLevel = ConformanceLevel.Fragment, .OmitXmlDeclaration = True})
                    lXmlHandler.Execute(m_Meter, lCommandName, lCommandType, lRequestValues, lErrors, lContentWriter)
                End Using
                lContent = lBuilder.ToString()
            Else
                Select Case GetRequestKind(lCommandType)
                    Case RequestKinds.Read
                        Dim lReadError As String = ReadValues(lCommandName, lAnswerValues)
                        If lReadError IsNot Nothing Then lErrors.Add(New KeyValuePair(Of String, String)("READERROR", lReadError))
                    Case RequestKinds.Write, RequestKinds.Execute
                        Dim lWriteError As String = WriteValues(lCommandName, lRequestValues, lAnswerValues)
                        If lWriteError IsNot Nothing Then lErrors.Add(New KeyValuePair(Of String, String)("MAP", lWriteError))
                    Case Else
                        ' Internal commands do not reach the meter; only the device block answers.
                End Select
            End If

            Dim lAnswer As String = BuildAnswer(lCommandName, lCommandType, lErrors, lAnswerValues, lContent)
            TraceCommand("BL->GUI " & lAnswer)
            Return lAnswer
        End Function

        ''' <summary>
        ''' Splits a request into its name, type and values; a key of a nested element is
        ''' "Parent/Child".
        ''' </summary>
        Private Shared Function ParseRequest(ByVal aXml As String, ByRef aCommandName As String, ByRef aCommandType As String, ByVal aValues As List(Of KeyValuePair(Of String, String))) As Boolean
            Try
                Dim lDocument As New XmlDocument With {.XmlResolver = Nothing}
                lDocument.LoadXml(aXml)
                Dim lRoot As XmlElement = lDocument.DocumentElement
                aCommandName = lRoot.Name
                aCommandType = lRoot.GetAttribute("Type")
                For Each lNode As XmlNode In lRoot.ChildNodes
                    Dim lElement As XmlElement = TryCast(lNode, XmlElement)
                    If lElement Is Nothing Then Continue For
                    Dim lChildren As List(Of XmlElement) = lElement.ChildNodes.OfType(Of XmlElement)().ToList()
                    If lChildren.Count = 0 Then
                        aValues.Add(New KeyValuePair(Of String, String)(lElement.Name, lElement.InnerText))
                    Else
                        For Each lChild As XmlElement In lChildren
                            aValues.Add(New KeyValuePair(Of String, String)(lElement.Name & "/" & lChild.Name, lChild.InnerText))
                        Next
                    End If
                Next
                Return True
            Catch ex As XmlException
                Return False
            End Try
        End Function

        Private Function BuildAnswer(ByVal aCommandName As String, ByVal aCommandType As String, ByVal aErrors As List(Of KeyValuePair(Of String, String)), ByVal aValues As List(Of KeyValuePair(Of String, String)), Optional ByVal aContent As String = Nothing) As String
            Using lStringWriter As New StringWriter(CultureInfo.InvariantCulture)
                Using lWriter As New XmlTextWriter(lStringWriter)
                    lWriter.WriteStartElement(ANSWER_ELEMENT)

                    ' The device block always has full end tags: the GUI reads it up to the end
                    ' element named Device.
                    lWriter.WriteStartElement("Device")
                    lWriter.WriteAttributeString("Protocol", m_Meter.Protocol)
                    WriteFullElement(lWriter, "DlmsDeviceId", m_Meter.DeviceId)
                    WriteFullElement(lWriter, "FWV", m_Meter.ModelId)
                    WriteFullElement(lWriter, "ConfigId", m_Meter.ConfigId)
                    WriteFullElement(lWriter, "SoftwareConfigId", m_Meter.SoftwareConfigId)
                    WriteFullElement(lWriter, "TransmittingContacts", m_Meter.TransmittingContacts)
                    lWriter.WriteFullEndElement()

                    For Each lError As KeyValuePair(Of String, String) In aErrors
                        lWriter.WriteStartElement("Error")
                        lWriter.WriteAttributeString("Errortype", lError.Key)
                        lWriter.WriteString(lError.Value)
                        lWriter.WriteFullEndElement()
                    Next

                    If Not String.IsNullOrEmpty(aCommandName) Then
                        lWriter.WriteStartElement(aCommandName)
                        lWriter.WriteAttributeString("Type", aCommandType)
                        For Each lValue As KeyValuePair(Of String, String) In aValues
                            ' A key "Parent/Child" comes back as the child element alone.
                            Dim lName As String = lValue.Key.Substring(lValue.Key.LastIndexOf("/"c) + 1)
                            WriteFullElement(lWriter, lName, lValue.Value)
                        Next
                        If Not String.IsNullOrEmpty(aContent) Then lWriter.WriteRaw(aContent)
                        lWriter.WriteFullEndElement()
                    End If

                    lWriter.WriteFullEndElement()
                End Using
                Return lStringWriter.ToString()
            End Using
        End Function

        Private Shared Sub WriteFullElement(ByVal aWriter As XmlWriter, ByVal aName As String, ByVal aValue As String)
            aWriter.WriteStartElement(aName)
            aWriter.WriteString(If(aValue, ""))
            aWriter.WriteFullEndElement()
        End Sub

#End Region

#Region "DataSet transport"

        ''' <summary>
        ''' Fills the header's device info, adds an Errors row where the command fails and puts the
        ''' command's values into aCmdData as a CmdKeyValueDataSet (reads); writes take the values
        ''' from the CmdKeyValueDataSet they send and leave it in place.
        ''' </summary>
        Public Sub ExecuteCmd(ByRef aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet) Implements IBlController.ExecuteCmd
            WaitForAnswer()
            If aCmdHeader Is Nothing Then Return

            FillDeviceInfo(aCmdHeader)

            Dim lCommand As CmdDataSet.CommandsRow = aCmdHeader.Command
            If lCommand Is Nothing Then
                AddError(aCmdHeader, "MAP", "The request names no command.")
                Return
            End If
            Dim lCommandName As String = lCommand.CommandName
            Dim lCommandType As String = lCommand.CommandType
            TraceCommand("GUI->BL " & lCommandType & " " & lCommandName)

            Dim lHandler As IMeterCommandHandler = s_Handlers.FirstOrDefault(Function(h) h.CanHandle(lCommandName))
            If lHandler IsNot Nothing Then
                lHandler.Execute(m_Meter, lCommandType, aCmdHeader, aCmdData)
                Return
            End If

            Select Case GetRequestKind(lCommandType)
                Case RequestKinds.Read
                    Dim lValues As New List(Of KeyValuePair(Of String, String))
                    Dim lReadError As String = ReadValues(lCommandName, lValues)
                    If lReadError IsNot Nothing Then
                        AddError(aCmdHeader, "MAP", UnknownCommandText(lCommandName))
                    ElseIf aCmdData Is Nothing OrElse TypeOf aCmdData Is CmdKeyValueDataSet OrElse aCmdData.GetType() Is GetType(DataSet) Then
                        ' Commands without their own data set get their values as key/value list.
                        aCmdData = ToKeyValueDataSet(lValues)
                    End If

                Case RequestKinds.Write, RequestKinds.Execute
                    Dim lRequestValues As List(Of KeyValuePair(Of String, String)) = FromKeyValueDataSet(TryCast(aCmdData, CmdKeyValueDataSet))
                    Dim lWriteError As String = WriteValues(lCommandName, lRequestValues, New List(Of KeyValuePair(Of String, String)))
                    If lWriteError IsNot Nothing Then AddError(aCmdHeader, "MAP", lWriteError)

                Case Else
                    ' Internal commands do not reach the meter.
            End Select
        End Sub

        Private Sub FillDeviceInfo(ByVal aCmdHeader As CmdDataSet)
            Dim lCommand As CmdDataSet.CommandsRow = aCmdHeader.Command
            If lCommand Is Nothing Then Return
            Dim lRows As CmdDataSet.DeviceInfosRow() = lCommand.GetDeviceInfosRows()
            ' An empty protocol means DLMS to the GUI.
            Dim lProtocol As String = If("IEC" = m_Meter.Protocol, "IEC", "")
            If lRows.Length = 0 Then
                aCmdHeader.DeviceInfos.AddDeviceInfosRow(lCommand, lProtocol, m_Meter.DeviceId, m_Meter.ModelId, m_Meter.Firmware, m_Meter.ConfigId, m_Meter.SoftwareConfigId, m_Meter.TransmittingContacts)
                Return
            End If
            Dim lRow As CmdDataSet.DeviceInfosRow = lRows(0)
            lRow.Protocol = lProtocol
            lRow.DeviceID = m_Meter.DeviceId
            lRow.ModelID = m_Meter.ModelId
            lRow.Firmware = m_Meter.Firmware
            lRow.ConfigID = m_Meter.ConfigId
            lRow.SWConfigID = m_Meter.SoftwareConfigId
            lRow.TransmittingContacts = m_Meter.TransmittingContacts
        End Sub

        Private Shared Sub AddError(ByVal aCmdHeader As CmdDataSet, ByVal aErrorType As String, ByVal aText As String)
            aCmdHeader.Errors.AddErrorsRow(aErrorType, "", aText)
        End Sub

        Private Shared Function ToKeyValueDataSet(ByVal aValues As List(Of KeyValuePair(Of String, String))) As CmdKeyValueDataSet
            Dim lData As New CmdKeyValueDataSet
            For Each lValue As KeyValuePair(Of String, String) In aValues
                lData.KeyValueList.AddKeyValueListRow(lValue.Key, lValue.Value)
            Next
            lData.AcceptChanges()
            Return lData
        End Function

        Private Shared Function FromKeyValueDataSet(ByVal aData As CmdKeyValueDataSet) As List(Of KeyValuePair(Of String, String))
            Dim lValues As New List(Of KeyValuePair(Of String, String))
            If aData IsNot Nothing Then
                For Each lRow As CmdKeyValueDataSet.KeyValueListRow In aData.KeyValueList
                    If lRow.RowState = DataRowState.Deleted Then Continue For
                    lValues.Add(New KeyValuePair(Of String, String)(lRow.Key, If(lRow.IsValueNull(), "", lRow.Value)))
                Next
            End If
            Return lValues
        End Function

#End Region

#Region "The meter's answers"

        ''' <summary>
        ''' The values a read answers: one per dialog field of the command in Commands.xml order,
        ''' then the meter's other values of the command. Returns the read error text when the
        ''' meter has no value to give, otherwise Nothing.
        ''' </summary>
        Private Function ReadValues(ByVal aCommandName As String, ByVal aValues As List(Of KeyValuePair(Of String, String))) As String
            If Not m_Meter.KnowsCommand(aCommandName) Then Return READ_ERROR_UNKNOWN

            Dim lStored As List(Of KeyValuePair(Of String, String)) = m_Meter.GetValues(aCommandName)
            Dim lFields As List(Of CommandField) = m_Definitions.GetFields(aCommandName)
            Dim lNames As New HashSet(Of String)(StringComparer.Ordinal)

            For Each lField As CommandField In lFields
                Dim lValue As String
                If lField.IsDateTime Then
                    lValue = m_Meter.FormatClock()
                Else
                    lValue = m_Meter.GetValue(aCommandName, lField.Name)
                    If String.IsNullOrEmpty(lValue) Then lValue = lField.DefaultValue
                End If
                ' An empty value would leave a placeholder of the output text unfilled.
                If String.IsNullOrEmpty(lValue) Then
                    aValues.Clear()
                    Return READ_ERROR_UNKNOWN
                End If
                aValues.Add(New KeyValuePair(Of String, String)(lField.Name, lValue))
                lNames.Add(lField.Name)
            Next

            For Each lPair As KeyValuePair(Of String, String) In lStored
                If Not lNames.Contains(lPair.Key) Then aValues.Add(lPair)
            Next

            If aValues.Count = 0 Then Return READ_ERROR_UNKNOWN
            Return Nothing
        End Function

        ''' <summary>
        ''' Checks and stores the values of a write or execute. Nothing is stored unless every value
        ''' is accepted. aAnswer receives the values as the meter now holds them. Returns why the
        ''' meter refuses the request, or Nothing.
        ''' </summary>
        Private Function WriteValues(ByVal aCommandName As String, ByVal aValues As List(Of KeyValuePair(Of String, String)), ByVal aAnswer As List(Of KeyValuePair(Of String, String))) As String
            If Not m_Meter.KnowsCommand(aCommandName) Then Return UnknownCommandText(aCommandName)

            SyncLock m_Lock
                If m_SessionOpen AndAlso m_SessionType <> IBlController.MapSessionTypes.WriteAccess Then
                    Return String.Format(CultureInfo.InvariantCulture, "The session has no write access ({0}).", aCommandName)
                End If
            End SyncLock

            Dim lFields As List(Of CommandField) = m_Definitions.GetFields(aCommandName)
            For Each lValue As KeyValuePair(Of String, String) In aValues
                Dim lRefusal As String = CheckValue(aCommandName, lFields, lValue.Key, lValue.Value)
                If lRefusal IsNot Nothing Then
                    Return RefusalText(lRefusal)
                End If
            Next

            For Each lValue As KeyValuePair(Of String, String) In aValues
                Dim lField As CommandField = FindField(lFields, lValue.Key)
                If lField IsNot Nothing AndAlso lField.IsDateTime Then
                    m_Meter.TrySetClock(lValue.Value)
                    aAnswer.Add(New KeyValuePair(Of String, String)(lValue.Key, m_Meter.FormatClock()))
                Else
                    m_Meter.SetValue(aCommandName, lValue.Key, lValue.Value)
                    aAnswer.Add(lValue)
                End If
            Next
            Return Nothing
        End Function

        ''' <summary>
        ''' Why the meter refuses a value, or Nothing when it takes it.
        ''' </summary>
        Private Function CheckValue(ByVal aCommandName As String, ByVal aFields As List(Of CommandField), ByVal aKey As String, ByVal aValue As String) As String
            Dim lField As CommandField = FindField(aFields, aKey)
            If lField IsNot Nothing AndAlso lField.IsDateTime Then
                Dim lDate As DateTime
                If Not DateTime.TryParseExact(aValue, SimulatedMeter.DATE_TIME_FORMAT, CultureInfo.InvariantCulture, DateTimeStyles.None, lDate) Then
                    Return aKey & ": no date and time"
                End If
                Return Nothing
            End If

            If String.IsNullOrEmpty(aValue) Then Return aKey & ": a value is required"
            ' The meter's character set has no control characters and no '%'.
            For Each lChar As Char In aValue
                If Char.IsControl(lChar) OrElse lChar = "%"c Then
                    Return aKey & ": character not allowed"
                End If
            Next

            If lField IsNot Nothing Then
                Dim lRuleRefusal As String = CommandDefinitions.CheckRules(lField, aValue)
                If lRuleRefusal IsNot Nothing Then Return lRuleRefusal
            End If

            ' A value the meter holds as a number takes numbers only.
            Dim lCurrent As String = m_Meter.GetValue(aCommandName, aKey)
            Dim lNumber As Double
            If CommandDefinitions.TryParseNumber(lCurrent, lNumber) AndAlso Not CommandDefinitions.TryParseNumber(aValue, lNumber) Then
                Return aKey & ": a number is required"
            End If
            Return Nothing
        End Function

        Private Shared Function FindField(ByVal aFields As List(Of CommandField), ByVal aKey As String) As CommandField
            Dim lName As String = aKey.Substring(aKey.LastIndexOf("/"c) + 1)
            For Each lField As CommandField In aFields
                If lField.Name = lName Then Return lField
            Next
            Return Nothing
        End Function

        Friend Shared Function UnknownCommandText(ByVal aCommandName As String) As String
            Return String.Format(CultureInfo.InvariantCulture, "The device does not support the command {0} ({1}).", aCommandName, READ_ERROR_UNKNOWN)
        End Function

        Friend Shared Function RefusalText(ByVal aRefusal As String) As String
            Return String.Format(CultureInfo.InvariantCulture, "The device refused the value ({0}).", aRefusal)
        End Function

        ''' <summary>Sets (or adds) the header parameter aLabel; a value of Nothing leaves it as it is.</summary>
        Friend Shared Sub SetParameter(ByVal aCmdHeader As CmdDataSet, ByVal aLabel As String, ByVal aValue As String)
            If aValue Is Nothing Then Return
            Dim lParameter As CmdDataSet.ParametersRow = aCmdHeader.Parameters.FindByLabel(aLabel)
            If lParameter Is Nothing Then
                aCmdHeader.Parameters.AddParametersRow(aCmdHeader.Command, aLabel, aValue)
            Else
                lParameter.StringValue = aValue
            End If
        End Sub

        ''' <summary>
        ''' Sorts a request type (a CmdDataSet.CmdTypes name) into read, write, execute or internal.
        ''' </summary>
        Private Shared Function GetRequestKind(ByVal aCommandType As String) As RequestKinds
            Dim lType As String = If(aCommandType, "").ToUpperInvariant()
            If lType.StartsWith("INTERNAL", StringComparison.Ordinal) Then Return RequestKinds.Internal
            If lType.Contains("EXECUTE") Then Return RequestKinds.Execute
            If lType.Contains("WRITE") OrElse lType.Contains("SET") Then Return RequestKinds.Write
            Return RequestKinds.Read
        End Function

        Private Sub WaitForAnswer()
            If m_Meter.AnswerDelay > 0 Then Thread.Sleep(m_Meter.AnswerDelay)
        End Sub

        Private Sub TraceCommand(ByVal aText As String)
            If CommandsTracingEnabled Then Trace.WriteLine("BlController: " & aText)
        End Sub

#End Region

#Region "Look-ups"

        ''' <summary>
        ''' A command is available on a device of the meter's model when the stand-in answers it:
        ''' the meter holds values for it, or a handler answers it (profiles, firmware, the XML time
        ''' of use). The device-description features answer only the commands the meter lists.
        ''' </summary>
        Public Function CheckCommandAvailability(ByVal aCommandName As String, ByVal aCommandType As CmdDataSet.CmdTypes, ByVal aDeviceInformation As IDeviceInformation, ByVal aAllVersions As Boolean, ByRef aConditionally As Boolean) As Boolean Implements IBlController.CheckCommandAvailability
            aConditionally = False
            If Not m_Meter.KnowsCommand(aCommandName) AndAlso Not s_XmlHandlers.Exists(Function(h) h.CanHandle(aCommandName)) AndAlso
                Not s_Handlers.Exists(Function(h) h.CanHandle(aCommandName) AndAlso TypeOf h IsNot MeterDeviceDescriptionHandler) Then Return False
            If aDeviceInformation Is Nothing OrElse String.IsNullOrEmpty(aDeviceInformation.ModelId) Then Return True
            Return String.Equals(aDeviceInformation.ModelId, m_Meter.ModelId, StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>
        ''' Puts the meter's values of the command into the header's model mapping (logical ID =
        ''' key). False when the meter does not implement the command.
        ''' </summary>
        Public Function LoadConverterToCmdHeader(ByVal aCmdHeader As CmdDataSet, ByVal aDeviceInformation As IDeviceInformation, Optional ByVal aWithValues As Boolean = False) As Boolean Implements IBlController.LoadConverterToCmdHeader
            If aCmdHeader Is Nothing OrElse aCmdHeader.Command Is Nothing Then Return False
            Dim lCommandName As String = aCmdHeader.Command.CommandName
            If Not m_Meter.KnowsCommand(lCommandName) Then Return False
            Try
                For Each lValue As KeyValuePair(Of String, String) In m_Meter.GetValues(lCommandName)
                    If aCmdHeader.ModelMapping.FindByLogicalID(lValue.Key) IsNot Nothing Then Continue For
                    aCmdHeader.ModelMapping.AddModelMappingRow(lValue.Key, "DD." & lValue.Key, "RW", If(aWithValues, lValue.Value, ""))
                Next
                Return True
            Catch ex As Exception
                Trace.WriteLine("BlController.LoadConverterToCmdHeader: " & ex.Message)
                Return False
            End Try
        End Function

        Public Sub RefreshDeviceMappingDataSet(ByVal aDeviceDescription As DeviceDescriptionDataSet) Implements IBlController.RefreshDeviceMappingDataSet
            m_DeviceDescription = aDeviceDescription
        End Sub

        ''' <summary>
        ''' The models the business layer serves: the simulated meter's, each keyed by itself (callers
        ''' ask Contains(modelId)).
        ''' </summary>
        Public Function GetDeviceModelIdList() As Collection Implements IBlController.GetDeviceModelIdList
            Dim lList As New Collection
            If Not String.IsNullOrEmpty(m_Meter.ModelId) Then lList.Add(m_Meter.ModelId, m_Meter.ModelId)
            Return lList
        End Function

        ''' <summary>
        ''' Unit text of a DLMS physical quantity (unit enumeration of the COSEM register scaler/unit);
        ''' the display keeps the captured scaler.
        ''' </summary>
        Public Sub GetDisplayScalingByKey(ByVal aPhysicalQuantity As Integer, ByVal aScaler As Integer, ByVal aModelId As String, ByRef aUnit As String, ByRef aDisplayScaling As Integer) Implements IBlController.GetDisplayScalingByKey
            Select Case aPhysicalQuantity
                Case 1 : aUnit = "a"
                Case 2 : aUnit = "mo"
                Case 3 : aUnit = "wk"
                Case 4 : aUnit = "d"
                Case 5 : aUnit = "h"
                Case 6 : aUnit = "min"
                Case 7 : aUnit = "s"
                Case 8 : aUnit = ChrW(&HB0)
                Case 9 : aUnit = ChrW(&HB0) & "C"
                Case 27 : aUnit = "W"
                Case 28 : aUnit = "VA"
                Case 29 : aUnit = "var"
                Case 30 : aUnit = "Wh"
                Case 31 : aUnit = "VAh"
                Case 32 : aUnit = "varh"
                Case 33 : aUnit = "A"
                Case 34 : aUnit = "C"
                Case 35 : aUnit = "V"
                Case 44 : aUnit = "Hz"
                Case Else : aUnit = ""
            End Select
            aDisplayScaling = aScaler
        End Sub

#End Region

#Region "IDisposable"

        Public Sub Dispose() Implements IDisposable.Dispose
            If m_Disposed Then Return
            m_Disposed = True
            CloseSession("Dispose")
            GC.SuppressFinalize(Me)
        End Sub

#End Region

    End Class

End Namespace
