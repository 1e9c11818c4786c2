' Two dialog commands built around ActivateEmergencyModeFeature and
' PowerSupervisionNormalModeFeature. Each creates its feature from the WPF device information, the
' command header's model mapping and the command parameters. GuiCmdActivateEmergencyMode keeps the
' base execution flow and overrides only the read step and the message handling after read and
' write. GuiCmdActivateNormalMode also takes over ExecuteCommand: it reads, builds WPF device
' information from the returned description, creates and loads the feature, then dispatches
' post-processing by command type. Both start with the tree text as message and replace it with
' the command log after a successful step.
Imports System.Windows
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.WPF.My.Resources
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client
Imports NORLANIA.MAP.Common

Public Class GuiCmdActivateEmergencyMode
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Methods"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType

        ' The tree text is the initial message; the post-execute overrides replace it with the
        ' command log text.
        CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.Text, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
        ThrowGUIException = False  'true for commands with description in languagefile
    End Sub

    Public Overrides ReadOnly Property CommandText As String
        Get
            ' The dialog text is the command title rather than the base command text.
            Return GetCommandTitle()
        End Get
    End Property

    ''' <summary>
    ''' Always returns True; the device information is cast to dMAP.Common.DeviceInfo, and Nothing
    ''' is passed as the second GetModelReferences argument.
    ''' </summary>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New ActivateEmergencyModeFeature(aFeatureTitle,
                                                   DirectCast(Me.WpfDeviceInformation, dMAP.Common.DeviceInfo),
                                                   Me.MAP110Client,
                                                   Me.GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                                   GetCommandParameters())
        Return True
    End Function

    Protected Overrides Sub DoPostExecute_ReadCommand()

        MyBase.DoPostExecute_ReadCommand()

        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If
        ' ThrowGUIException stays False from construction through the read post-processing and is
        ' switched on only afterwards.
        ThrowGUIException = True

    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()

        ' A cancelled write keeps the current message instead of the log text.
        If CommandCancelled = False Then
            CommandMessage = CommandLogText
        End If
    End Sub

    ''' <summary>
    ''' Enhanced DoExecuteRead(). Queries device data
    ''' </summary>
    Protected Overrides Sub DoExecuteRead()
        Dim bRes As Boolean = True

        ' The device check runs and the wait cursor is set before the read session opens.
        MAP110Client.CheckNewDevice(Me)
        MAP110Client.Cursor = Cursors.WaitCursor

        Select Case Me.CommandType
            Case CommandTypes.ExecuteCmd, CommandTypes.ReadCmd
                ' Read and execute commands both open a session with READ_CMD; a non-empty error
                ' message afterwards swaps the message for the command's read error text.
                DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.READ_CMD)
                Tracer.Trace("Execute: read")

                If String.IsNullOrEmpty(CommandErrorMessage) = False Then
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                    bRes = False
                End If
            Case Else  ' types not used
                ' Any other command type gets only a message naming the command and its type;
                ' nothing is read.
                CommandMessage = "There is no implementation for the command " & CommandName & " of type " & CommandType.ToString & "!"
                bRes = False
        End Select

    End Sub

    ''' <summary>
    ''' Execute Read function 
    ''' </summary>
    ''' <returns>True if operation succeeded, else false.</returns>
    Private Function ExecuteRead(aGuiCmdDataSet As DataSet) As Boolean
        Dim bRes As Boolean = True
        MAP110Client.CheckNewDevice(Me)
        MAP110Client.Cursor = Cursors.WaitCursor

        Select Case Me.CommandType
            Case CommandTypes.ExecuteCmd, CommandTypes.ReadCmd
                DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.READ_CMD)
                Tracer.Trace("Execute: read")

                If String.IsNullOrEmpty(CommandErrorMessage) = False Then
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                    bRes = False
                End If
            Case Else  ' types not used
                CommandMessage = "There is no implementation for the command " & CommandName & " of type " & CommandType.ToString & "!"
                bRes = False
        End Select

        Return bRes
    End Function

#End Region

End Class

Public Class GuiCmdActivateNormalMode
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Methods"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType

        ' The tree text is the initial message until post-processing replaces it with the log
        ' text.
        CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.Text, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
        ThrowGUIException = False  'true for commands with description in languagefile
    End Sub

    Public Overrides ReadOnly Property CommandText As String
        Get
            Return GetCommandTitle()
        End Get
    End Property

    ''' <summary>
    ''' Hides sizing borders of dialog, fixes dialog size
    ''' </summary>
    Protected Overrides Sub InitFeatureDialog()
        MyBase.InitFeatureDialog()

        m_FeatureDlg.SizeToContent = SizeToContent.WidthAndHeight
        m_FeatureDlg.ResizeMode = ResizeMode.NoResize

    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New PowerSupervisionNormalModeFeature(aFeatureTitle,
                                                        DirectCast(Me.WpfDeviceInformation, dMAP.Common.DeviceInfo),
                                                        Me.MAP110Client,
                                                        Me.GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                                        GetCommandParameters())
        Return True
    End Function

    ''' <summary>
    ''' ExecuteCommand and check returned CmdData
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()

        ' With KeepDialog set, existing child dialogs are closed before the new read.
        If Me.KeepDialog Then CloseChildren()

        ' Read command and get data
        DoExecuteRead()

        ' A read error raises MAPException IDS_NoDevice. Without an error, CmdData must be a
        ' DeviceDescriptionDataSet; otherwise the method returns without building a feature or
        ' raising.
        If Me.CommandErrorMessage.Length = 0 Then
            ' Checking returned data:
            ' SelectedDeviceModel needs to be of type DeviceDescriptionDataSet and contain data!
            Dim oDM As DeviceDescriptionDataSet = TryCast(Me.CmdData, DeviceDescriptionDataSet)
            If oDM IsNot Nothing Then
                ' Combines the read description with the IDs, firmware and configuration values
                ' already in DeviceInfos, so InitFeature gets device information that matches this
                ' read.
                Me.WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts, oDM)

                GetModelReferences(CmdHeader.ModelMapping, Nothing)

                Dim FeatureTitle As String = Me.GetCommandTitle()

                ' A False result raises IDS_NoDevice, but InitFeature in this class always returns
                ' True.
                If InitFeature(FeatureTitle) Then
                    ' Initialize additional Feature specific properties
                    DoAdditionalInitilaisation()

                    ' Initialize UserControl, which forwards data to MVVM-configuration and setup commands
                    Feature.LoadFeatureControl()

                    ' Function for model related info texts, limits etc.
                    Feature.CheckModelRules()

                    ' Display data in DialogBox
                    DoPostExecute()
                Else
                    Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.GUID)
                End If
            End If
        Else
            Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.GUID)
        End If

    End Sub

    ''' <summary>
    ''' Declared Shadows rather than Overrides, so ExecuteCommand above calls this version, while
    ''' calls through a base-class reference reach the base DoPostExecute. ReadCmd goes to read
    ''' post-processing, and write, traceable write and execute commands all go to write
    ''' post-processing.
    ''' </summary>
    Protected Shadows Overridable Sub DoPostExecute()
        Select Case Me.CommandType
            Case CommandTypes.ReadCmd
                DoPostExecute_ReadCommand()
            Case CommandTypes.WriteCmd, CommandTypes.TraceableWriteCmd
                DoPostExecute_WriteCommand()
            Case CommandTypes.ExecuteCmd
                DoPostExecute_WriteCommand()
            Case Else
        End Select
    End Sub

    Protected Overrides Sub DoPostExecute_ReadCommand()

        MyBase.DoPostExecute_ReadCommand()

        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If
        ' Stays False until the first read has been post-processed.
        ThrowGUIException = True

    End Sub


    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()

        If CommandCancelled = False Then
            ' A cancelled write keeps the current message.
            CommandMessage = CommandLogText
        End If
    End Sub

    ''' <summary>
    ''' Enhanced DoExecuteRead(). Queries device data
    ''' </summary>
    Protected Overrides Sub DoExecuteRead()
        Dim bRes As Boolean = True

        ' The device check and wait cursor come before the session opens.
        MAP110Client.CheckNewDevice(Me)
        MAP110Client.Cursor = Cursors.WaitCursor

        Select Case Me.CommandType
            ' PrivateReadCmd reads like ReadCmd, but DoPostExecute in this class does not
            ' post-process it. ExecuteCmd (as the tree starts it) reads before its write.
            Case CommandTypes.ExecuteCmd, CommandTypes.ReadCmd, CommandTypes.PrivateReadCmd
                ' All three types open a session with READ_CMD; an error message afterwards
                ' replaces the message with the command's read error text.
                DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.READ_CMD)
                Tracer.Trace("Execute: read")

                If String.IsNullOrEmpty(CommandErrorMessage) = False Then
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                    bRes = False
                End If
            Case Else  ' types not used
                ' Unsupported types only get a message naming the command and its type; nothing is
                ' read.
                CommandMessage = "There is no implementation for the command " & CommandName & " of type " & CommandType.ToString & "!"
                bRes = False
        End Select

    End Sub

    ''' <summary>
    ''' Execute Read function 
    ''' </summary>
    ''' <returns>True if operation succeeded, else false.</returns>
    Private Function ExecuteRead(aGuiCmdDataSet As DataSet) As Boolean
        Dim bRes As Boolean = True
        MAP110Client.CheckNewDevice(Me)
        MAP110Client.Cursor = Cursors.WaitCursor

        Select Case Me.CommandType
            Case CommandTypes.ReadCmd, CommandTypes.PrivateReadCmd
                DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.READ_CMD)
                Tracer.Trace("Execute: read")

                If String.IsNullOrEmpty(CommandErrorMessage) = False Then
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                    bRes = False
                End If
            Case Else  ' types not used
                CommandMessage = "There is no implementation for the command " & CommandName & " of type " & CommandType.ToString & "!"
                bRes = False
        End Select

        Return bRes
    End Function

#End Region

End Class
