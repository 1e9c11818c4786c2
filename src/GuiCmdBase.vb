' Base class for GUI commands that talk to the backend through XML. The constructor caches
' managers from the main form, maps the command type to a backend session type and reads
' per-command settings. A subclass implements ExecuteCommand, which Execute wraps in optional
' write tracing. A typical request goes SetXmlCommand (stores the XML and backend type), then
' ExecuteThreadedCommandPart (validates the connection and hands SubProcedureToExecute to the
' shared ExecutionManager), then GUItoBL (confirms, sends or simulates, then parses with
' ReadHeader and ReadValues). All instances share one ExecutionManager and the static
' WriteWithCompare flag.
Option Strict On
Option Explicit On

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Common.DeviceCommunicationDataSet
Imports NORLANIA.General.Client.GUILayer.Windows

''' <summary>
''' Each instance serves one command named by CommandName and keeps the last request, response,
''' device information and messages until its next GUItoBL call.
''' </summary>
Public MustInherit Class GuiCmdBase

    ''' <summary>
    ''' Only InternalCmd, ReadCmd, WriteCmd, TraceableWriteCmd and ExecuteCmd pass the constructor
    ''' and CBlCommandTypes; the rest throw there. CCommandTypes parses these member names from
    ''' text, so renaming a member changes which strings are accepted.
    ''' </summary>
    Public Enum CommandTypes
        InternalCmd
        Folder
        ExecutableFolder

        ReadCmd
        WriteCmd
        TraceableWriteCmd
        ExecuteCmd

        Text
        ' Used by callers but missing from the first commit; appended so the values above stay unchanged.
        None
        Script
        GUILayer
        WriteCloseCmd
        FolderCmd
        SubMneuCmd
        StateCmd
        ReadWriteCmd
        ReadFromDevice
        ReadFromFile
        PrivateReadCmd
        ReadAttrCmd
        ReadFieldCmd
        TransitorWriteCmd
        NumericWrite
        TableWrite
        WriteAttrCmd
        WriteFieldCmd
        ContinuousReadCmd
        FastReadCmd
        ReadStructCmd
        ReadServerlistCmd
        WriteStructCmd
        Action
        cmd_Dialog
        Properties
        Undefined
    End Enum

    Public Const HEADER_WIDTH As Integer = 20


    ''' <summary>
    ''' These three references are copied from the main form once in the constructor and never
    ''' reassigned here.
    ''' </summary>
    Private m_MAP110Client As dMAP110 = Nothing
    Private m_TranslationManager As Translation = Nothing
    Private m_CommandTreeTextManager As dMAP110CommandAndTreeTextManager = Nothing

    Private m_NewChild As frmChildBase = Nothing
    Private m_NewChildDialog As System.Windows.Forms.Form = Nothing
    ''' <summary>
    ''' Assigned only through the NewChildDialog setter, so the ContextMenuOpenCommandClick handler
    ''' below follows whatever dialog is current.
    ''' </summary>
    Private WithEvents m_NewChildCommandResultTool As ICommandResultTool = Nothing
    Private m_CommandManager As Commands = Nothing

    Protected m_CommandName As String = ""
    ''' <summary>
    ''' Fixed by the constructor; no setter exists, so CommandType cannot change over the instance's
    ''' life.
    ''' </summary>
    Private m_CommandType As GuiCmdBase.CommandTypes = CommandTypes.InternalCmd
    Protected m_CommandProtocol As String = ""

    Private m_CommandMessage As String = ""
    Private m_HasAlternativeCommand As Boolean = False
    Private m_IsAlternativeCommand As Boolean = False
    ''' <summary>
    ''' Starts as Nothing; ReadHeader sets it to an empty string before parsing and clears it again
    ''' after moving its text into CommandMessage.
    ''' </summary>
    Private m_CommandErrorMessage As String = Nothing
    Private m_DeviceInfos As IDeviceInformation

    ' backend communication data
    Private m_XmlBlCommand As String = "" ' xml command to backend
    ''' <summary>
    ''' Overwritten by each GUItoBL call, either from the backend or from the simulation file.
    ''' </summary>
    Private m_XmlBlResponse As String = "" ' xml response from backend
    ''' <summary>
    ''' Created empty in the constructor; ReadValues replaces it with a new collection on each
    ''' response.
    ''' </summary>
    Private m_BlValues As Collection = Nothing
    ''' <summary>
    ''' Only ReadHeader assigns it, and only to True on a READERROR; nothing in this class sets it
    ''' back to False, so it stays True for later calls on the same instance.
    ''' </summary>
    Private m_HasErrorInfo As Boolean = False
    ''' <summary>
    ''' GUItoBL uses this value as its default argument and, when it sees it, replaces it with
    ''' CommandName.
    ''' </summary>
    Private Const GUI_CMD_NAME As String = "replace me with the current GUI command name"
    ''' <summary>
    ''' Decides whether ConfirmCommand may prompt, which trace file name GUItoBL writes, and which
    ''' group DoExecute receives.
    ''' </summary>
    Private m_BlCommandGroup As ExecutionManager.CommandGroups = ExecutionManager.CommandGroups.DeviceCommands
    ''' <summary>
    ''' Holds the enum's zero value until SetXmlCommand stores the type of the request actually
    ''' built.
    ''' </summary>
    Protected m_BlCommandType As CmdDataSet.CmdTypes = CType(0, CmdDataSet.CmdTypes)
    Private m_SessionType As IBlController.MapSessionTypes = IBlController.MapSessionTypes.None
    ''' <summary>
    ''' Set by ReadHeader from the Type attribute of the response element that carries the command's
    ''' name.
    ''' </summary>
    Private m_ResponseType As String = ""
    Private m_HasGuiLayerError As Boolean = False

    Private m_Tracer As NORLANIA.General.Common.TracingClass = Nothing

    ''' <summary>
    ''' Called only from Execute, between the trace-file setup and its release.
    ''' </summary>
    Protected MustOverride Sub ExecuteCommand()

    ''' <summary>
    ''' Used to marshal Form.Close onto the thread that owns a child form.
    ''' </summary>
    Private Delegate Sub InvokedSub()
    Private Delegate Function ShowCommandConfirmationDialogDelegate(ByVal owner As System.Windows.Forms.IWin32Window) As System.Windows.Forms.DialogResult

    ''' <summary>
    ''' Private, so every subclass has to chain to the public constructor and supply a main form and
    ''' command name.
    ''' </summary>
    Private Sub New()
        m_Tracer = New NORLANIA.General.Common.TracingClass(Me.GetType().Name, TracingDataSet.Owners.CommandLog, True, True)
    End Sub
    ''' <summary>
    ''' Order matters here: CommandManager and CommandName are set before InitKeepDialog reads the
    ''' command attribute. m_SessionType is set before InitWriteCompare tests it. For example,
    ''' WriteCmd gives WriteAccess, and then the write-compare setting is looked up. Folder types
    ''' throw NotSupportedException and unknown types throw NotImplementedException, but only after
    ''' InitKeepDialog and the shared manager reset have already run.
    ''' </summary>
    Public Sub New(ByVal aMainForm As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)

        m_Tracer = New NORLANIA.General.Common.TracingClass(Me.GetType().Name, TracingDataSet.Owners.CommandLog, True, True)

        Me.m_MAP110Client = aMainForm

        m_CommandManager = aMainForm.objCommands
        Me.m_TranslationManager = aMainForm.objTranslation
        m_CommandTreeTextManager = aMainForm.CommandAndTreeTextManager
        m_CommandName = aCommandName
        m_CommandType = aCommandType

        InitKeepDialog()

        ' The getter creates the shared ExecutionManager on first use with the main form assigned
        ' just above, so every construction touches the one shared instance.
        ThreadedCommandPartExecutionManager.ResetLastException()

        m_BlValues = New Collection
        Select Case m_CommandType
            Case CommandTypes.InternalCmd
                m_SessionType = IBlController.MapSessionTypes.None
            Case CommandTypes.Folder, CommandTypes.ExecutableFolder
                Throw New NotSupportedException("aCommandType = " & aCommandType.ToString())
            Case CommandTypes.ReadCmd
                m_SessionType = IBlController.MapSessionTypes.ReadOnly
            Case CommandTypes.WriteCmd, CommandTypes.TraceableWriteCmd
                m_SessionType = IBlController.MapSessionTypes.WriteAccess
            Case CommandTypes.ExecuteCmd
                m_SessionType = IBlController.MapSessionTypes.WriteAccess
            Case Else
                Throw New NotImplementedException("aCommandType = " & aCommandType.ToString())
        End Select
        InitWriteCompare(m_CommandName)
    End Sub
    PUblic ReadOnly Property MAP110Client() As dMAP110
        Get
            Return m_MAP110Client
        End Get
    End Property

    Public Overridable ReadOnly Property CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager
        Get
            Return m_CommandTreeTextManager
        End Get
    End Property
    Protected ReadOnly Property TranslationManager As Translation
        Get
            Return Me.m_TranslationManager
        End Get
    End Property
    ''' <summary>
    ''' TraceableWriteCmd looks up the WriteCmd texts. For other types the text follows the backend
    ''' type of the last request. For example, a command that sent ReadGroup gets the read output
    ''' text, and any other backend type falls back to the command's own type.
    ''' </summary>
    Public Overridable ReadOnly Property CommandText() As String
        Get
            Select Case Me.m_CommandType
                Case CommandTypes.ReadCmd
                    Return CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                Case CommandTypes.WriteCmd, CommandTypes.TraceableWriteCmd
                    Return CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.WriteCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                Case Else
                    Select Case Me.BlCommandType
                        Case CmdDataSet.CmdTypes.ReadGroup, CmdDataSet.CmdTypes.ReadCommand
                            Return CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                        Case CmdDataSet.CmdTypes.WriteCommand
                            Return CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.WriteCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                        Case Else
                            Return CommandAndTreeTextManager.GetCommandText(CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                    End Select
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Keyed only on BlCommandType, unlike CommandText. For example, a command that sent an
    ''' ExecuteCommand request shows the ExecuteCmd progress text whatever its own type is.
    ''' </summary>
    Public Overridable ReadOnly Property ProgressText() As String
        Get
            Select Case Me.BlCommandType
                Case CmdDataSet.CmdTypes.ReadCommand, _
                        CmdDataSet.CmdTypes.ReadGroup
                    Return CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.PROGRESS_TEXT)
                Case CmdDataSet.CmdTypes.WriteCommand
                    Return CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.WriteCmd, dMAP110CommandAndTreeTextManager.TextTypes.PROGRESS_TEXT)
                Case CmdDataSet.CmdTypes.ExecuteCommand
                    Return CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ExecuteCmd, dMAP110CommandAndTreeTextManager.TextTypes.PROGRESS_TEXT)
                Case Else
                    Return CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.PROGRESS_TEXT)
            End Select
        End Get
    End Property
    ''' <summary>
    ''' Uses CommandType as it is, so a TraceableWriteCmd looks up error text under its own type
    ''' rather than under WriteCmd.
    ''' </summary>
    Public Overridable ReadOnly Property ErrorText() As String
        Get
            Return CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
        End Get
    End Property
    Public Property NewChild() As frmChildBase
        Get
            Return Me.m_NewChild
        End Get
        Protected Friend Set(ByVal value As frmChildBase)
            Me.m_NewChild = value
        End Set
    End Property
    ''' <summary>
    ''' Setting a form that implements ICommandResultTool binds the WithEvents field to it. Setting
    ''' any other form, or Nothing, unbinds it, so events from a previous dialog stop reaching this
    ''' command.
    ''' </summary>
    Public Property NewChildDialog() As System.Windows.Forms.Form
        Get
            Return m_NewChildDialog
        End Get
        Protected Friend Set(value As System.Windows.Forms.Form)
            m_NewChildDialog = value

            If Not IsNothing(value) AndAlso TypeOf (value) Is ICommandResultTool Then
                m_NewChildCommandResultTool = DirectCast(value, ICommandResultTool)
            Else
                m_NewChildCommandResultTool = Nothing
            End If
        End Set
    End Property
    Public ReadOnly Property CommandManager() As Commands
        Get
            Return Me.m_CommandManager
        End Get
    End Property
    Public Property CommandName() As String
        Get
            Return Me.m_CommandName
        End Get
        Protected Set(ByVal value As String)
            Me.m_CommandName = value
        End Set
    End Property
    Public ReadOnly Property CommandType() As CommandTypes
        Get
            Return Me.m_CommandType
        End Get
    End Property
    ''' <summary>
    ''' Besides storing the text, the setter switches the selected connection's channel to IEC only
    ''' when the value equals the IEC name exactly; any other value, including an empty string,
    ''' selects DLMS. It is also written when ReadHeader passes this property ByRef, because VB
    ''' copies the result back through the setter.
    ''' </summary>
    Public Property CommandProtocol() As String
        Get
            Return m_CommandProtocol
        End Get
        Set(ByVal value As String)
            m_CommandProtocol = value

            Dim dcg As NORLANIA.MAP.Common.DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow
            dcg = DirectCast(m_MAP110Client.Session, dMAPClientSession).DeviceConnectionSettings.SelectedConnection
            If Not IsNothing(dcg) AndAlso _
                    Not IsNothing(dcg.CommunicationChannelsRow) Then

                If value = MAP.Common.DeviceCommunicationDataSet.SessionProtocolNames.IEC.ToString() Then
                    dcg.CommunicationChannelsRow.ActiveSessionProtocol = MAP.Common.DeviceCommunicationDataSet.SessionProtocolNames.IEC
                Else
                    dcg.CommunicationChannelsRow.ActiveSessionProtocol = MAP.Common.DeviceCommunicationDataSet.SessionProtocolNames.DLMS
                End If
            End If
        End Set
    End Property
    ''' <summary>
    ''' When True, ExecuteThreadedCommandPart turns an EndPhase request into
    ''' OpenDespiteUnsupportedDevice.
    ''' </summary>
    Public Property HasAlternativeCommand() As Boolean
        Get
            Return Me.m_HasAlternativeCommand
        End Get
        Set(ByVal bValue As Boolean)
            Me.m_HasAlternativeCommand = bValue
        End Set
    End Property
    ''' <summary>
    ''' Consulted only when HasAlternativeCommand is False; it turns EndPhase into StayOpen.
    ''' </summary>
    Public Property IsAlternativeCommand() As Boolean
        Get
            Return Me.m_IsAlternativeCommand
        End Get
        Set(ByVal bValue As Boolean)
            Me.m_IsAlternativeCommand = bValue
        End Set
    End Property
    Public Property CommandMessage() As String
        Get
            Return Me.m_CommandMessage
        End Get
        Protected Set(ByVal sValue As String)
            Me.m_CommandMessage = sValue
        End Set
    End Property
    ''' <summary>
    ''' ReadHeader builds this up while parsing and then moves it into CommandMessage, separated by
    ''' a tab.
    ''' </summary>
    Public Property CommandErrorMessage() As String
        Get
            Return Me.m_CommandErrorMessage
        End Get
        Set(ByVal aValue As String)
            Me.m_CommandErrorMessage = aValue
        End Set
    End Property

    Protected Property BlCommandGroup() As ExecutionManager.CommandGroups
        Get
            Return Me.m_BlCommandGroup
        End Get
        Set(ByVal value As ExecutionManager.CommandGroups)
            Me.m_BlCommandGroup = value
        End Set
    End Property
    ''' <summary>
    ''' Only SetXmlCommand updates the backing field in this class.
    ''' </summary>
    Protected ReadOnly Property BlCommandType() As CmdDataSet.CmdTypes
        Get
            Return Me.m_BlCommandType
        End Get
    End Property
    ''' <summary>
    ''' ConfirmCommand receives this value, so an override can ask for confirmation based on a type
    ''' other than the one that is sent.
    ''' </summary>
    Protected Overridable ReadOnly Property TreeCommandType() As CmdDataSet.CmdTypes
        Get
            Return Me.BlCommandType
        End Get
    End Property
    <CLSCompliant(False)>
    Public ReadOnly Property SessionType() As IBlController.MapSessionTypes
        Get
            Return Me.m_SessionType
        End Get
    End Property
    Public Property HasGuiLayerError() As Boolean
        Get
            Return Me.m_HasGuiLayerError
        End Get
        Protected Set(ByVal aValue As Boolean)
            Me.m_HasGuiLayerError = aValue
        End Set
    End Property
    ''' <summary>
    ''' Lazily creates one ExecutionManager stored in a Shared field, built with the main form of
    ''' whichever instance asks first.
    ''' </summary>
    Public ReadOnly Property ThreadedCommandPartExecutionManager() As ExecutionManager
        Get
            If IsNothing(s_ThreadedCommandPartExecutionManager) Then
                s_ThreadedCommandPartExecutionManager = New ExecutionManager(MAP110Client)
            End If
            Return s_ThreadedCommandPartExecutionManager
        End Get
    End Property

    Public Property DeviceInfos() As IDeviceInformation
        Get
            Return m_DeviceInfos
        End Get
        Protected Set(ByVal value As IDeviceInformation)
            m_DeviceInfos = value
        End Set
    End Property
    Protected ReadOnly Property XmlBlCommand() As String
        Get
            Return Me.m_XmlBlCommand
        End Get
    End Property
    Protected ReadOnly Property XmlBlResponse() As String
        Get
            Return Me.m_XmlBlResponse
        End Get
    End Property
    ''' <summary>
    ''' GUItoBL clears the current collection before parsing, and ReadValues then replaces it.
    ''' </summary>
    Protected Property BlValues() As Collection
        Get
            Return Me.m_BlValues
        End Get
        Set(ByVal value As Collection)
            Me.m_BlValues = value
        End Set
    End Property
    Protected ReadOnly Property HasErrorInfo() As Boolean
        Get
            Return Me.m_HasErrorInfo
        End Get
    End Property
    Public ReadOnly Property Tracer() As NORLANIA.General.Common.TracingClass
        Get
            Return Me.m_Tracer
        End Get
    End Property

    ''' <summary>
    ''' Enum.Parse matches member names case-sensitively, also accepts numeric text, and throws
    ''' ArgumentException for any other name.
    ''' </summary>
    Public Shared Function CCommandTypes(ByVal aCommandType As String) As CommandTypes
        Return CType([Enum].Parse(GetType(CommandTypes), aCommandType), CommandTypes)
    End Function
    ''' <summary>
    ''' Folds several backend aliases into four GUI types. It is not an exact inverse of
    ''' CBlCommandTypes: TraceableWriteCmd goes to WriteCommand and comes back as WriteCmd.
    ''' </summary>
    Public Shared Function CCommandTypes(ByVal aBlCommandType As CmdDataSet.CmdTypes) As CommandTypes
        Select Case aBlCommandType
            Case CmdDataSet.CmdTypes.InternalCommand
                Return GuiCmdBase.CommandTypes.InternalCmd
            Case CmdDataSet.CmdTypes.ReadCommand, CmdDataSet.CmdTypes.ReadGroup, CmdDataSet.CmdTypes.ReadCmd, CmdDataSet.CmdTypes.CmdRead, CmdDataSet.CmdTypes.READ_CMD
                Return GuiCmdBase.CommandTypes.ReadCmd
            Case CmdDataSet.CmdTypes.WriteCommand, CmdDataSet.CmdTypes.WriteCmd, CmdDataSet.CmdTypes.CmdWrite
                Return GuiCmdBase.CommandTypes.WriteCmd
            Case CmdDataSet.CmdTypes.ExecuteCommand, CmdDataSet.CmdTypes.ExecuteCmd, CmdDataSet.CmdTypes.CmdExecute
                Return GuiCmdBase.CommandTypes.ExecuteCmd
            Case Else
                Throw New NotSupportedException("aBlCommandType = " & aBlCommandType.ToString())
        End Select
    End Function
    ''' <summary>
    ''' Accepts the same set of types as the constructor. A GUI read becomes ReadGroup, and both
    ''' write types become WriteCommand.
    ''' </summary>
    Public Shared Function CBlCommandTypes(ByVal aCommandType As CommandTypes) As NORLANIA.dMAP110.Common.CmdDataSet.CmdTypes
        Select Case aCommandType
            Case CommandTypes.InternalCmd
                Return CmdDataSet.CmdTypes.InternalCommand
            Case CommandTypes.Folder, CommandTypes.ExecutableFolder
                Throw New NotSupportedException("aCommandType = " & aCommandType.ToString())
            Case CommandTypes.ReadCmd
                Return CmdDataSet.CmdTypes.ReadGroup
            Case CommandTypes.WriteCmd, CommandTypes.TraceableWriteCmd
                Return CmdDataSet.CmdTypes.WriteCommand
            Case CommandTypes.ExecuteCmd
                Return CmdDataSet.CmdTypes.ExecuteCommand
            Case Else
                Throw New NotImplementedException("aCommandType = " & aCommandType.ToString())
        End Select
    End Function
    ''' <summary>
    ''' Returns its label by assigning to the function name. Folder variants share the label
    ''' "Folder", and both write types share "Write". Types other than the six handled here throw.
    ''' </summary>
    Public Shared Function GetCommandTypeLabel(ByVal aCommandType As GuiCmdBase.CommandTypes) As String
        Select Case aCommandType
            Case CommandTypes.Folder, CommandTypes.ExecutableFolder
                GetCommandTypeLabel = "Folder"
            Case CommandTypes.ReadCmd
                GetCommandTypeLabel = "Read"
            Case CommandTypes.WriteCmd, CommandTypes.TraceableWriteCmd
                GetCommandTypeLabel = "Write"
            Case CommandTypes.ExecuteCmd
                GetCommandTypeLabel = "Execute"
            Case CommandTypes.InternalCmd
                GetCommandTypeLabel = "Internal"
            Case CommandTypes.Text
                GetCommandTypeLabel = "Text"
            Case Else
                Throw New NotImplementedException("aCommandType = " & aCommandType.ToString())
        End Select
    End Function

    ''' <summary>
    ''' Tracing applies only when the option is on and the type is TraceableWriteCmd. The trace file
    ''' is named by the tree text, falling back to CommandName when that text is empty.
    ''' </summary>
    Public Sub Execute()
        If (MAP110Client.Options.WriteCmdTracingEnabled AndAlso Me.CommandType = GuiCmdBase.CommandTypes.TraceableWriteCmd) Then
            Dim commandTreeText As String = CommandAndTreeTextManager.GetCommandText(CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)

            If String.IsNullOrEmpty(commandTreeText) Then
                commandTreeText = CommandName
            End If

            NORLANIA.MAP.Common.CommandTraceFile.Initialize(CommandName, commandTreeText, MAP110Client.Options.WriteCmdTracingDirectory)
        End If

        Try
            ExecuteCommand()

            ' An exception recorded in the trace file during ExecuteCommand is raised here, so a
            ' traced write that logged a failure still fails even if ExecuteCommand returned
            ' normally.
            If (MAP110Client.Options.WriteCmdTracingEnabled AndAlso Me.CommandType = GuiCmdBase.CommandTypes.TraceableWriteCmd AndAlso Not IsNothing(NORLANIA.MAP.Common.CommandTraceFile.FirstException)) Then
                Throw NORLANIA.MAP.Common.CommandTraceFile.FirstException
            End If
        Catch ex As Exception
            Throw
        Finally
            ' Runs on success and on failure, so each Initialize above is paired with a Release.
            If (MAP110Client.Options.WriteCmdTracingEnabled AndAlso Me.CommandType = GuiCmdBase.CommandTypes.TraceableWriteCmd) Then
                NORLANIA.MAP.Common.CommandTraceFile.Release()
            End If
        End Try

    End Sub

    ' session management methods
    <CLSCompliant(False)>
    Public Function OpenSession() As IBlController.MapSessionProtocols
        ' The association-list flag, which subclasses may set, is pushed to the backend manager
        ' before the session opens, using the session type the constructor chose.
        Tracer.Trace("GuiCmdBase.OpenSession() called")

        MAP110Client.BlCommandManager.LoadAssociationObjectList = Me.m_LoadAssociationObjectList

        Dim sessionProtocol = MAP110Client.BlCommandManager.ExecuteOpenSession(Me.CommandName, Me.m_SessionType)

        Tracer.Trace("GuiCmdBase.OpenSession() done")

        Return sessionProtocol
    End Function

    Public Sub AbortSession()
        Tracer.Trace("GuiCmdBase.AbortSession() called")

        MAP110Client.BlCommandManager.ExecuteAbortSession()

        Tracer.Trace("GuiCmdBase.AbortSession() done")
    End Sub

    Public Sub CloseSession()
        Tracer.Trace("GuiCmdBase.CloseSession() called")

        MAP110Client.BlCommandManager.ExecuteCloseSession()

        Tracer.Trace("GuiCmdBase.CloseSession() done")
    End Sub

    ''' <summary>
    ''' Any exception from the text lookup or the title formatting yields an empty title instead of
    ''' propagating.
    ''' </summary>
    Public Overridable Function GetTitle(Optional aAddToolTitle As Boolean = True) As String
        Try
            Dim titleText As String = CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
            If aAddToolTitle Then
                titleText = MAPDialogTitle.GetTitle(titleText)
            End If
            Return titleText
        Catch
            Return ""
        End Try
    End Function

    ' communication methods
    Protected Overridable Sub SetXmlCommand(ByVal aCommandName As String, ByVal aBlCommandType As CmdDataSet.CmdTypes, Optional ByVal theStringAttributes As Specialized.NameValueCollection = Nothing, Optional ByRef theStringElements As Specialized.NameValueCollection = Nothing)
        ' Builds one root element named after the command, with a Type attribute, optional
        ' AddTypeInfo, caller attributes and child elements. A key "P/B" places B inside a parent
        ' P; consecutive keys with the same parent share one P. For example, A=1, P/B=2, P/C=3,
        ' D=4 gives <A>1</A><P><B>2</B><C>3</C></P><D>4</D>. Keys with the same parent that are
        ' not adjacent produce separate P elements.
        Dim xmlStringWriter As System.IO.StringWriter = Nothing
        Dim xmlWriter As Xml.XmlTextWriter = Nothing

        Dim curKey As String = ""
        xmlStringWriter = New System.IO.StringWriter()
        xmlWriter = New Xml.XmlTextWriter(xmlStringWriter)

        ' Create xml command to be sent to the backend

        xmlWriter.WriteStartElement(aCommandName)

        xmlWriter.WriteAttributeString("Type", aBlCommandType.ToString)
        ' For read requests the extra attribute tells the backend whether this is a plain read
        ' (ReadCmd) or a read before a write (WriteCmd). TraceableWriteCmd matches neither case
        ' and gets no AddTypeInfo.
        If (aBlCommandType = CmdDataSet.CmdTypes.ReadCommand Or aBlCommandType = CmdDataSet.CmdTypes.ReadGroup) Then
            Select Case CommandType
                Case CommandTypes.ReadCmd
                    xmlWriter.WriteAttributeString("AddTypeInfo", "Read")
                Case CommandTypes.WriteCmd
                    xmlWriter.WriteAttributeString("AddTypeInfo", "ReadBeforeWrite")
            End Select
        End If

        ' NameValueCollection merges values added under one key into a single comma-separated
        ' value, so each key yields one attribute.
        If theStringAttributes IsNot Nothing Then
            For Each curKey In theStringAttributes.Keys
                xmlWriter.WriteAttributeString(curKey, theStringAttributes(curKey))
            Next
        End If

        Dim curElementName As String = ""
        Dim curParentName As String = ""
        Dim lastParentName As String = ""
        Try
            If theStringElements IsNot Nothing Then
                For Each curKey In theStringElements.Keys
                    ' The string is split at the first slash only, and IndexOf must be greater
                    ' than 0, so a key that starts with a slash is written as a plain element
                    ' name.
                    If curKey.IndexOf("/") > 0 Then
                        ' Element has a parent - insert extra element in root
                        curParentName = curKey.Substring(0, curKey.IndexOf("/"))
                        curElementName = curKey.Substring(curKey.IndexOf("/") + 1)

                        If Not curParentName = lastParentName Then
                            ' Change of parent, get rid of last parent
                            If Not String.IsNullOrEmpty(lastParentName) Then
                                xmlWriter.WriteEndElement()
                            End If
                            xmlWriter.WriteStartElement(curParentName)
                            lastParentName = curParentName
                        End If
                    Else
                        ' No parent element present
                        If (Not String.IsNullOrEmpty(lastParentName)) Then
                            xmlWriter.WriteEndElement()
                        End If
                        curElementName = curKey
                        lastParentName = ""
                    End If

                    xmlWriter.WriteStartElement(curElementName)
                    xmlWriter.WriteString(theStringElements.Item(curKey))
                    xmlWriter.WriteFullEndElement()


                Next

                ' After the loop curKey still holds the last key; if that key had a parent, the
                ' parent element is still open and is closed here before the root.
                If curKey.IndexOf("/") > 0 Then
                    xmlWriter.WriteEndElement()
                End If
            End If
        Catch ex As Exception
            Throw
        End Try

        xmlWriter.WriteEndElement()

        ' The type is stored only after the XML is built, so CommandText and ProgressText reflect
        ' the request last prepared.
        Me.m_BlCommandType = aBlCommandType
        Me.m_XmlBlCommand = xmlStringWriter.ToString()
    End Sub

    ''' <summary>
    ''' The callback the shared ExecutionManager runs; it sends whatever XmlBlCommand holds at that
    ''' moment.
    ''' </summary>
    Public Overridable Sub SubProcedureToExecute()
        Me.GUItoBL(Me.XmlBlCommand)
    End Sub
    ''' <summary>
    ''' Only EndPhase is remapped, and HasAlternativeCommand takes precedence. For example, EndPhase
    ''' with both flags set becomes OpenDespiteUnsupportedDevice, and EndPhase with only
    ''' IsAlternativeCommand set becomes StayOpen.
    ''' </summary>
    Protected Sub ExecuteThreadedCommandPart(ByVal aSessionAction As ExecutionManager.SessionActions)

        Dim localSessionAction As NORLANIA.dMAP110.Server.ExecutionManager.SessionActions = aSessionAction

        ' Return chosen SessionAction when not EndPhase
        Select Case aSessionAction
            Case NORLANIA.dMAP110.Server.ExecutionManager.SessionActions.EndPhase
                If Me.HasAlternativeCommand Then
                    localSessionAction = NORLANIA.dMAP110.Server.ExecutionManager.SessionActions.OpenDespiteUnsupportedDevice
                Else
                    If Me.IsAlternativeCommand Then
                        localSessionAction = NORLANIA.dMAP110.Server.ExecutionManager.SessionActions.StayOpen
                    End If
                End If
        End Select

        ' Validation runs on the calling thread with the remapped action, before any work is
        ' queued. For OpenDespiteUnsupportedDevice this means the network and manufacturer-client
        ' checks below are not made.
        ValidateCommandExecutionRights(MAP110Client.License, DirectCast(MAP110Client.Session, dMAPClientSession).DeviceConnectionSettings.SelectedConnection, localSessionAction)
        Me.ThreadedCommandPartExecutionManager.DoExecute(AddressOf SubProcedureToExecute, localSessionAction, Me.BlCommandGroup)
    End Sub

    ''' <summary>
    ''' Data-row errors are checked first, in this order: connection, device, channel, then the
    ''' active security setting if present. Each error message has its trailing dots trimmed, so
    ''' "Bad port.." becomes "Bad port". Only the four listed session actions then require a
    ''' connected remote link for network channels, and a license for the manufacturer client.
    ''' </summary>
    Protected Sub ValidateCommandExecutionRights(ByVal aLicense As dMAP110LicenseManagement, ByVal aSelectedConnection As NORLANIA.MAP.Common.DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow, ByVal aSessionAction As ExecutionManager.SessionActions)
        If IsNothing(aSelectedConnection) Then
            Throw (New GUIException(Me, My.Resources.IDS_ERROR_COMMUNICATION_SETTINGS_WITHOUT_LINK))
        End If

        If aSelectedConnection.HasErrors Then
            Throw (New GUIException(Me, String.Format(My.Resources.IDS_ERROR_COMMUNICATION_SETTINGS, aSelectedConnection.FirstError.TrimEnd(CChar(".")))))
        End If
        If aSelectedConnection.DevicesRow.HasErrors Then
            Throw (New GUIException(Me, String.Format(My.Resources.IDS_ERROR_COMMUNICATION_SETTINGS, aSelectedConnection.DevicesRow.FirstError.TrimEnd(CChar(".")))))
        End If
        If aSelectedConnection.CommunicationChannelsRow.HasErrors Then
            Throw (New GUIException(Me, String.Format(My.Resources.IDS_ERROR_COMMUNICATION_SETTINGS, aSelectedConnection.CommunicationChannelsRow.FirstError.TrimEnd(CChar(".")))))
        End If
        If (Not IsNothing(aSelectedConnection.DevicesRow.ActiveClientSecuritySettingRow)) AndAlso aSelectedConnection.DevicesRow.ActiveClientSecuritySettingRow.HasErrors Then
            Throw (New GUIException(Me, String.Format(My.Resources.IDS_ERROR_COMMUNICATION_SETTINGS, aSelectedConnection.DevicesRow.ActiveClientSecuritySettingRow.FirstError.TrimEnd(CChar(".")))))
        End If


        Select Case aSessionAction
            Case NORLANIA.dMAP110.Server.ExecutionManager.SessionActions.EndPhase, NORLANIA.dMAP110.Server.ExecutionManager.SessionActions.OpenSession, NORLANIA.dMAP110.Server.ExecutionManager.SessionActions.StayOpen, NORLANIA.dMAP110.Server.ExecutionManager.SessionActions.CloseSession
                Select Case aSelectedConnection.CommunicationChannelsRow.PhysicalInterfaceTypeValue
                    Case PhysicalInterfaceTypeNames.NETWORK
                        If Not DirectCast(MAP110Client.Session, dMAPClientSession).RemoteConnectionWatcher.IsRemoteConnectionConnected _
                                Then
                            Throw (New GUIException(Me, My.Resources.IDS_ERROR_REMOTE_CONNECTION_NOT_READY))
                        End If
                    Case Else
                End Select
                Select Case aSelectedConnection.DevicesRow.ActiveClientSecuritySettingRow.ClientsRow.PredefinedClientSAP
                    Case MAP.Common.DeviceCommunicationDataSet.PredefinedSecurityClientIDs.ManufacturerClient
                        If Not Me.MAP110Client.ManufacturerClientAllowed Then
                            Throw (New GUIException(Me, My.Resources.IDS_LICENSING_LEVEL_F_NOT_ALLOWED))
                        End If
                    Case Else

                End Select
        End Select
    End Sub

    ''' <summary>
    ''' Overridable so subclasses can parse values differently. It reads from wherever ReadHeader
    ''' left the reader.
    ''' </summary>
    Protected Overridable Sub ReadValues(ByRef aXmlReader As Xml.XmlTextReader)
        Me.m_BlValues = NORLANIA.dMAP110.Common.Util.ReadValues(aXmlReader)
    End Sub

    ''' <summary>
    ''' Sends aXmlCommand and parses the response into DeviceInfos, CommandMessage and BlValues.
    ''' aBlCommandName is the element ReadHeader treats as the start of the command's values.
    ''' </summary>
    Protected Sub GUItoBL(ByRef aXmlCommand As String, Optional ByVal aBlCommandName As String = GuiCmdBase.GUI_CMD_NAME)
        Dim xmlStringReader As System.IO.StringReader = Nothing
        Dim xmlReader As Xml.XmlTextReader = Nothing

        If GuiCmdBase.GUI_CMD_NAME = aBlCommandName Then
            aBlCommandName = CommandName
        End If


        ' Each call overwrites the same trace file in the user data folder; dial-connection
        ' commands use their own file name.
        If MAP110Client.Options.GuiBlCommandsTracingEnabled() Then
            Dim filename As String
            If (Me.BlCommandGroup = ExecutionManager.CommandGroups.DialConnectionCommands) Then
                filename = "GUI_to_BL_Modem_tmp.xml"
            Else
                filename = "GUI_to_BL_tmp.xml"
            End If
            Dim debugWriter As System.IO.StreamWriter = System.IO.File.CreateText(MAPUserDataFile.GetFullUserDataFileName(filename, False))
            debugWriter.WriteLine(aXmlCommand)
            debugWriter.Close()
        End If


        ' Simulation mode replaces the backend with a file. The file name is asked for once and
        ' then reused. If the dialog is cancelled the name stays empty, so the prompt reappears
        ' next time, and XmlBlResponse keeps its previous content, which is then parsed below.
        If MAP110Client.bBlGuiSimulationFile Then
            If MAP110Client.sBlGuiSimulationFileName = "" Then
                Dim OpenFileDialog1 As System.Windows.Forms.OpenFileDialog
                OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
                OpenFileDialog1.Title = "BL -> GUI File"
                OpenFileDialog1.DefaultExt = ".XML"
                If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
                    MAP110Client.sBlGuiSimulationFileName = OpenFileDialog1.FileName
                Else
                    MAP110Client.sBlGuiSimulationFileName = ""
                End If
            End If

            ' open file for reading
            If MAP110Client.sBlGuiSimulationFileName <> "" Then
                Dim sr As System.IO.StreamReader
                sr = New System.IO.StreamReader(MAP110Client.sBlGuiSimulationFileName)
                ' read the complete file
                Me.m_XmlBlResponse = sr.ReadToEnd

                sr.Close()
            End If
        Else
            ' standard BL communication
            '**************************
            ' ...send data to the backend
            Tracer.Trace("GUItoBL: Confirm BL command execution", TracingDataSet.VerboseLevels.API)
            ' Can throw GuiCmdCancelledException, in which case nothing is sent and the response
            ' and values stay as they were.
            ConfirmCommand(Me, BlCommandGroup, TreeCommandType)
            Me.m_XmlBlResponse = MAP110Client.BlCommandManager.ExecuteCommand(aXmlCommand)
        End If

        ' Every command should return a response
        xmlStringReader = New System.IO.StringReader(XmlBlResponse)
        xmlReader = New Xml.XmlTextReader(xmlStringReader)
        ' With no resolver, external DTDs and entities referenced by the response are not fetched.
        xmlReader.XmlResolver = Nothing

        ' read all data from the backend (fill up Collection)
        BlValues.Clear()
        ' ReadHeader must run first: it consumes device and error elements and stops on the
        ' command element that ReadValues starts from.
        Me.ReadHeader(xmlReader, aBlCommandName)
        Me.ReadValues(xmlReader)
    End Sub

    ''' <summary>
    ''' Only the device-command group prompts, and only for write or execute requests whose
    ''' confirmation option is on. The dialog is created here but shown through the main form's
    ''' Invoke with the main form as owner, so it runs on the UI thread. Closing the dialog with the
    ''' window button also returns Cancel and aborts the command.
    ''' </summary>
    Protected Shared Sub ConfirmCommand(aGuiCommand As GuiCmdBase, aBlCommandGroup As ExecutionManager.CommandGroups, aBlCommandType As CmdDataSet.CmdTypes)
        Dim showCmdConfirmationDialog As Boolean = False

        Select Case aBlCommandGroup
            Case ExecutionManager.CommandGroups.DeviceCommands
                Select Case aBlCommandType
                    Case CmdDataSet.CmdTypes.WriteCommand
                        showCmdConfirmationDialog = aGuiCommand.MAP110Client.Options.WriteCmdConfirmationEnabled

                    Case CmdDataSet.CmdTypes.ExecuteCommand
                        showCmdConfirmationDialog = aGuiCommand.MAP110Client.Options.ExecuteCmdConfirmationEnabled
                End Select

        End Select

        If showCmdConfirmationDialog Then
            Using cmdConfirmationDialog As New CommandConfirmationDialog
                If CType(aGuiCommand.MAP110Client.Invoke(New ShowCommandConfirmationDialogDelegate(AddressOf cmdConfirmationDialog.ShowDialog), aGuiCommand.MAP110Client), System.Windows.Forms.DialogResult) = System.Windows.Forms.DialogResult.Cancel Then
                    Throw New GuiCmdCancelledException(aGuiCommand)
                End If
            End Using
        End If
    End Sub
    Public Shared Sub ReadDeviceInfo(ByRef aXmlReader As Xml.XmlTextReader, ByRef aDeviceInfo As IDeviceInformation, ByRef aProtocol As String)
        Dim wDeviceId As String = ""
        Dim wFirmware As String = ""
        Dim configIdValue As String = ""
        Dim softwareConfigid As String = ""
        Dim tc As String = ""

        ' GetAttribute returns Nothing when the attribute is missing, and VB treats Nothing as
        ' equal to an empty string, so both cases become DLMS.
        aProtocol = aXmlReader.GetAttribute("Protocol")
        If aProtocol = "" Then
            aProtocol = "DLMS"
        End If

        ' Precondition: the reader sits on the start of the Device element. The loop stops on
        ' the matching Device end element, or at once on an empty Device element, and leaves the
        ' reader there, so ReadHeader resumes after the device block. Child elements other than
        ' the five named below are passed over.
        Do Until ((aXmlReader.NodeType = Xml.XmlNodeType.EndElement) And (aXmlReader.Name = "Device")) OrElse ((aXmlReader.NodeType = Xml.XmlNodeType.Element) AndAlso (aXmlReader.Name = "Device") AndAlso aXmlReader.IsEmptyElement)
            aXmlReader.Read()

            'Read the device identification values
            Select Case aXmlReader.Name
                Case "DlmsDeviceId"
                    ' Backslashes and dots become underscores; for example "A\B.C" becomes
                    ' "A_B_C".
                    wDeviceId = aXmlReader.ReadString().Replace("\", "_")
                    wDeviceId = wDeviceId.Replace(".", "_")
                Case "FWV"
                    wFirmware = aXmlReader.ReadString()
                Case "ConfigId"
                    configIdValue = aXmlReader.ReadString()
                Case "SoftwareConfigId"
                    softwareConfigid = aXmlReader.ReadString()
                Case "TransmittingContacts"
                    tc = aXmlReader.ReadString()
            End Select

        Loop

        ' Values not found in the block stay as empty strings; the third argument is always
        ' Nothing here.
        aDeviceInfo = New DeviceInformation(wDeviceId, wFirmware, Nothing, configIdValue, softwareConfigid, tc)
    End Sub
    ''' <summary>
    ''' Reads forward until it finds an element named aCommandName and then stops, leaving the
    ''' reader on it. If no such element exists, the loop runs to the end of the response. errorType
    ''' keeps the type of the last Error element seen, and that type decides how CommandMessage is
    ''' composed after the loop.
    ''' </summary>
    Private Sub ReadHeader(ByRef aXmlReader As Xml.XmlTextReader, ByVal aCommandName As String)
        Dim errorType As String = ""
        Dim sErrorSymRef As String = vbNullString
        Dim wErrorMessage As String = ""

        CommandErrorMessage = ""

        Do While Not aXmlReader.EOF
            aXmlReader.Read()
            If aXmlReader.NodeType = Xml.XmlNodeType.Element Then
                Select Case aXmlReader.Name
                    ' get device information
                    Case "Device"
                        ' DeviceInfos and CommandProtocol are properties passed ByRef, so VB
                        ' writes the results back through their setters; this also updates the
                        ' connection's active protocol.
                        ReadDeviceInfo(aXmlReader, DeviceInfos, CommandProtocol)

                        ' error handling
                    Case "Error"
                        errorType = aXmlReader.GetAttribute("Errortype")
                        sErrorSymRef = aXmlReader.GetAttribute("SYMRef")
                        wErrorMessage = aXmlReader.ReadString()

                        ' INFO texts are collected only while a debugger is attached; otherwise
                        ' they add nothing to the message.
                        If errorType = "INFO" Then
                            Try
                                If System.Diagnostics.Debugger.IsAttached() Then
                                    If wErrorMessage = "ERROR" Then
                                        CommandErrorMessage &= "<NoData>" & vbNewLine
                                    ElseIf sErrorSymRef IsNot Nothing Then
                                        CommandErrorMessage &= "<" & sErrorSymRef & " : " & wErrorMessage & ">" & vbNewLine
                                    Else
                                        CommandErrorMessage &= "<" & wErrorMessage & ">" & vbNewLine
                                    End If
                                End If
                            Catch ex As Exception
                                ' no command error message
                            End Try

                        ElseIf errorType = "READERROR" Then
                            ' Both branches overwrite any earlier text rather than append to it,
                            ' so only the last read error's text survives.
                            If "ER23" = wErrorMessage Then
                                ' unknown command or access not allowed
                                CommandErrorMessage = My.Resources.MAPMessages.IDS_UNKNOWN_COMMAND_ER23
                            Else
                                CommandErrorMessage = My.Resources.MAPMessages.IDS_CURRENTVALUE_NOACCESS
                            End If
                            m_HasErrorInfo = True

                        ElseIf errorType = "MAP" Or errorType = "COM" Then
                            CommandErrorMessage = wErrorMessage

                            Throw New GUIException(Me, CommandErrorMessage)

                        End If
                    Case Else
                        If aCommandName = aXmlReader.Name Then
                            Me.m_ResponseType = aXmlReader.GetAttribute("Type")
                            Exit Do
                        End If
                End Select
            End If
        Loop

        ' For example, a READERROR with text ER23 gives the ReadCmd error text, then a tab, then
        ' the unknown-command message. Otherwise the normal command text is used, with any
        ' collected INFO text appended after a tab.
        If errorType = "READERROR" Then
            ' create read error message        
            Me.CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, GuiCmdBase.CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
            Me.CommandMessage &= vbTab & Me.CommandErrorMessage
            Me.CommandErrorMessage = ""
        Else
            Me.CommandMessage = Me.CommandText
            If 0 < Me.CommandErrorMessage.Length Then
                Me.CommandMessage &= vbTab & Me.CommandErrorMessage
                Me.CommandErrorMessage = String.Empty
            End If
        End If
    End Sub
    ''' <summary>
    ''' Loops until the result panel has no children, so each Close must remove its form from the
    ''' panel or the loop repeats on the same control. Close is marshalled to the owning thread when
    ''' required, and layout is resumed in Finally even if a Close throws.
    ''' </summary>
    Public Sub CloseChildren()
        Try
            MAP110Client.SuspendLayout()
            Do While MAP110Client.pnlCmdResult.HasChildren
                If MAP110Client.pnlCmdResult.Controls(0).InvokeRequired Then
                    ' the call is received from a background thread (asynchronous call of GUI methods is not allowed)
                    Dim del As New InvokedSub(AddressOf CType(MAP110Client.pnlCmdResult.Controls(0), Form).Close)
                    MAP110Client.pnlCmdResult.Controls(0).Invoke(del)
                Else
                    'the call is received from the main thread, call the method directly (without the overhead of the asynchronous call)
                    CType(MAP110Client.pnlCmdResult.Controls(0), Form).Close()
                End If
            Loop
        Catch ex As Exception
            Throw
        Finally
            MAP110Client.ResumeLayout()
        End Try
    End Sub
    ''' <summary>
    ''' The base version returns only the output text for the given name and type.
    ''' </summary>
    Public Overridable Function GetCommandOutputText(ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes, ByRef aException As Exception, Optional ByRef aTovbTab As Boolean = True) As String
        Return CommandAndTreeTextManager.GetCommandText(aCommandName, aCommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
    End Function
    ''' <summary>
    ''' Delegates to the translation manager with this command's name, type and parameter; the last
    ''' two arguments are passed as Nothing.
    ''' </summary>
    Public Overridable Function GetCommandText(ByVal aCommandName As String, ByVal aCommandType As CommandTypes, ByVal aParameterName As String) As String
        Return MAP110Client.objTranslation.GetCommandText(aCommandName, aCommandType, aParameterName, Nothing, Nothing)
    End Function

    ''' <summary>
    ''' The flag is Shared, so every construction first resets it, and the most recently constructed
    ''' command decides its value. It becomes True only for WriteAccess commands whose setting is
    ''' "true" in any letter case; "TRUE" qualifies and "yes" does not.
    ''' </summary>
    Protected Overridable Sub InitWriteCompare(ByVal aCommandName As String)
        NORLANIA.dMAP110.Server.BlValuesCollectionContainer.WriteWithCompare = False
        If Server.IBlController.MapSessionTypes.WriteAccess = Me.m_SessionType Then
            Dim sValue As String = m_CommandManager.GetWriteCompare(aCommandName)
            If "true" = sValue.ToLower(Globalization.CultureInfo.InvariantCulture) Then
                NORLANIA.dMAP110.Server.BlValuesCollectionContainer.WriteWithCompare = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Raised by a child dialog implementing ICommandResultTool; it forwards to the main form's
    ''' OpenFile.
    ''' </summary>
    Private Sub m_NewChildCommandResultTool_ContextMenuOpenCommandClick(sender As Object, e As EventArgs) Handles m_NewChildCommandResultTool.ContextMenuOpenCommandClick
        MAP110Client.OpenFile()
    End Sub

    ''' <summary>
    ''' The template name comes from the command configuration for CommandName.
    ''' </summary>
    Protected Overridable Function GetExcelTemplateName() As String
        Return MAP110Client.objCommands.getTemplate(CommandName)
    End Function
    ''' <summary>
    ''' Tries the full UI culture folder, then the two-letter language folder, then "en". For
    ''' example, "de-CH" tries "de-CH", then "de", then "en". An empty result is returned if none of
    ''' them matches.
    ''' </summary>
    Protected Function GetExcelTemplateFileName() As String
        Dim file As String = GetExcelTeemplateFileName(My.Application.UICulture.Name)
        If String.IsNullOrEmpty(file) Then
            file = GetExcelTeemplateFileName(My.Application.UICulture.TwoLetterISOLanguageName)
            If String.IsNullOrEmpty(file) Then
                file = GetExcelTeemplateFileName("en")
            End If
        End If
        Return file
    End Function
    ''' <summary>
    ''' Builds the folder as the local program path plus the culture and a trailing backslash, and
    ''' dereferences DeviceInfos for its ModelId, so a response with a Device element must have been
    ''' read first.
    ''' </summary>
    Private Function GetExcelTeemplateFileName(ByVal aCultureInfoString As String) As String
        Return DeviceInfoUtility.GetFilename(String.Format("{0}\{1}\", General.Common.AppDataPath.LocalToProgramFiles, aCultureInfoString), GetExcelTemplateName(), DeviceInfos.ModelId, "xlt")
    End Function

    ''' <summary>
    ''' Empty rather than Nothing when no device information has been read yet.
    ''' </summary>
    Public Overridable ReadOnly Property MeterType As String
        Get
            If Not IsNothing(DeviceInfos) Then
                MeterType = DeviceInfos.getMeterType()
            Else
                MeterType = String.Empty
            End If
        End Get
    End Property

    ''' <summary>
    ''' Only the exact text "1" enables KeepDialog; a missing attribute gives the empty default and
    ''' therefore False. It runs from the base constructor, so an override runs before the
    ''' subclass's own field initializers.
    ''' </summary>
    Protected Overridable Sub InitKeepDialog()
        Dim keepDialogValue As String = CommandManager.GetCommandAttribut(CommandName, "KeepDialog", "")
        Me.KeepDialog = ("1" = keepDialogValue)
    End Sub
    Protected Overridable Property KeepDialog() As Boolean = False

    ''' <summary>
    ''' In IEC protocol, the DeviceID is not used. It is replaced by the SoftwareConfigID: but SoftwareConfigID
    ''' doesn't exist in DLMS protocol.
    ''' The stored value is  unreadable in IEC
    ''' </summary>
    ''' <value>DeviceId or SoftwareConfigID, depending on the used protocol.</value>
    Public Overridable ReadOnly Property DlmsDeviceId() As String
        Get
            ' Nothing when no device information exists. Otherwise IEC shows the software config
            ' id, and DLMS shows the device id or an unknown-device message when the id is not
            ' valid.
            Dim wValue As String = Nothing
            If Not IsNothing(DeviceInfos) Then
                If "IEC" = CommandProtocol.ToUpperInvariant Then
                    wValue = DeviceInfos.SoftwareConfigId
                ElseIf DeviceInfos.IsDlmsDeviceIdValid Then
                    wValue = DeviceInfos.DlmsDeviceId
                Else
                    wValue = My.Resources.MAPMessages.IDS_SESSION_UNKNOWN_DEVICEID
                End If
            End If
            Return wValue
        End Get
    End Property
    ''' <summary>
    ''' Config Id.
    ''' </summary>
    ''' <value>Config id.</value>
    Public Overridable ReadOnly Property ConfigId() As String
        Get
            ' Stays Nothing both when there is no device information and when the config id is not
            ' valid.
            Dim wValue As String = Nothing
            If Not IsNothing(DeviceInfos) Then
                If DeviceInfos.IsConfigIdValid Then
                    wValue = DeviceInfos.ConfigId
                End If
            End If
            Return wValue
        End Get
    End Property
    ''' <summary>
    ''' Get the meter type in function of the device identification.
    ''' In IEC protocol, the meter type  can't be obtained: it is replaced by  "-"
    ''' For ASN and ALN devices, the meter type is represented by "-".
    ''' </summary>
    Public Overridable ReadOnly Property DeviceMeterType() As String
        Get
            ' Under DLMS a valid ASN or ALN model id shows "-", and this overrides both the meter
            ' type and the unknown-config message chosen just before.
            Dim wModel As String = Nothing
            If Not IsNothing(DeviceInfos) Then
                If "IEC" = CommandProtocol.ToUpperInvariant Then
                    wModel = "-"
                Else
                    If DeviceInfos.IsConfigIdValid Then
                        wModel = Me.MeterType
                    Else
                        wModel = My.Resources.MAPMessages.IDS_SESSION_UNKNOWN_CONFIGID
                    End If
                    If (DeviceInfos.IsModelIdValid) Then
                        Select Case DeviceInfos.ModelId
                            Case "ASN", "ALN"
                                wModel = "-"
                        End Select
                    End If
                End If
            End If
            Return wModel
        End Get
    End Property
    Public Overridable ReadOnly Property DeviceModelID() As String
        Get
            ' Under IEC the model id is shown only when the firmware is valid, otherwise "-".
            ' Under DLMS, ASN and ALN are shown as the COSEM text, and an invalid model id gives
            ' the unknown-firmware message.
            Dim wModel As String = Nothing
            If Not IsNothing(DeviceInfos) Then
                If "IEC" = CommandProtocol.ToUpperInvariant Then
                    If DeviceInfos.IsFirmwareValid Then
                        wModel = DeviceInfos.ModelId
                    Else
                        wModel = "-"
                    End If
                ElseIf DeviceInfos.IsModelIdValid Then
                    Select Case DeviceInfos.ModelId
                        Case "ASN", "ALN"
                            wModel = COSEM_MODEL_INFO_TEXT
                        Case Else
                            wModel = DeviceInfos.ModelId
                    End Select
                Else
                    wModel = My.Resources.MAPMessages.IDS_SESSION_UNKNOWN_FIRMWARE
                End If
            End If
            Return wModel
        End Get
    End Property
    Public Overridable ReadOnly Property DeviceIdToolTipText() As String
        Get
            ' Depends only on the protocol, so it returns the DLMS text even before any device
            ' information has been read.
            Dim wToolTipText As String = Nothing
            If "IEC" = CommandProtocol.ToUpperInvariant Then
                wToolTipText = My.Resources.IDS_COMMANDLOG_DEVICEID_TOOLTIPTEXT_IEC
            Else
                wToolTipText = My.Resources.IDS_COMMANDLOG_DEVICEID_TOOLTIPTEXT_DLMS
            End If
            Return wToolTipText
        End Get
    End Property
    ''' <summary>
    ''' The base accepts every load and leaves both error outputs unchanged; subclasses override it
    ''' to report failures.
    ''' </summary>
    Public Overridable Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
        Return True
    End Function

    Protected Const COSEM_MODEL_INFO_TEXT As String = "COSEM"
    ''' <summary>
    ''' Subclasses set this before OpenSession, which passes it to the backend command manager.
    ''' </summary>
    Protected m_LoadAssociationObjectList As Boolean = False
    ''' <summary>
    ''' One manager for all command instances, created by the first
    ''' ThreadedCommandPartExecutionManager access.
    ''' </summary>
    Private Shared s_ThreadedCommandPartExecutionManager As ExecutionManager = Nothing
End Class
