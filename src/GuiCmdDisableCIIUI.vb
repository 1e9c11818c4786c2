' Runs the DisableCIIUIFeature without showing a dialog, because ShowDialog returns False. The
' feature receives the header parameters plus a "CommandType" entry. After a write that was not
' cancelled, the code prepares the write and sends it, either closing the current session or
' opening and closing one. It then hides the feature and reloads its view-model. On cancel, it
' discards pending data edits, closes the session, flags a GUI-layer error and appends the
' cancelled text to the message.
Option Explicit On
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common

Public Class GuiCmdDisableCIIUI
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Class Fields"

    ''' <summary>
    ''' Starts as None. Only the value Cancel sends DoPostExecute_WriteCommand into its discard
    ''' branch; any other value performs the write.
    ''' </summary>
    Protected m_DlgResult As DialogResult = DialogResult.None

#End Region

#Region "Constructor"

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' The parameters come from the command header, with the command type added as text under
        ' the "CommandType" key.
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        m_CommandParameters.Add("CommandType", aCommandType.ToString)
        m_CommandType = aCommandType
        ThrowGUIException = False
        UseScrollView = False
    End Sub

#End Region

#Region "Properties"

    Public Overrides ReadOnly Property CommandText() As String
        Get
            ' The title shown for the command comes from GetCommandTitle rather than from a stored
            ' text.
            Return GetCommandTitle()
        End Get
    End Property

#End Region

#Region "Feature Dialog"

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        'init Feature Object
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        m_CommandParameters.Add("CommandType", m_CommandType.ToString)
        ' m_CommandParameters is rebuilt from the header just above, so the "CommandType"
        ' entry is added again before it is passed here.
        Feature = New DisableCIIUIFeature(aFeatureTitle,
                                                WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)

        Return True

    End Function

#End Region

#Region "PostExecute"

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()

        If Not (HasGuiLayerError()) Then
            CommandMessage = CommandLogText
        End If

    End Sub

    ''' <summary>
    ''' Returns False without opening any dialog window.
    ''' </summary>
    Protected Overrides Function ShowDialog() As Boolean

        Return False

    End Function

    Protected Overrides Sub DoPostExecute_WriteCommand()


        '####################  NEW MODELESS DIALOG  (no more busy-flag)   #############################

        If (m_DlgResult <> Windows.Forms.DialogResult.Cancel) Then

            ' write data to server and client
            PrepareWrite()

            ' If the session action is already Close, the write closes the session. Otherwise the
            ' write opens and closes its own session.
            If (ExecutionManager.SessionActions.Close = m_SessionAction) Then
                ' close session
                DoExecute(ExecutionManager.SessionActions.Close, CmdDataSet.CmdTypes.CmdWrite)
            Else
                ' open and close session
                DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.CmdWrite)
            End If

            Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible
            ' The feature is hidden first. Its view-model reloads only when one exists, so a
            ' feature without a view-model is simply hidden.
            If Not Feature.FeatureControlViewModel Is Nothing Then
                Feature.FeatureControlViewModel.LoadData()
            End If

        Else
            ' dlg canceled
            ' cancel write flag and discard config

            CommandCancelled = True
            ' TryCast yields Nothing when CmdData is not a DeviceDescriptionDataSet; in that case
            ' there are no changes to reject.
            Dim data As DeviceDescriptionDataSet = TryCast(CmdData, DeviceDescriptionDataSet)
            If Not (data Is Nothing) Then
                data.RejectChanges()
            End If
            CloseSession()

            ' error occured
            HasGuiLayerError = True

            ' break, if it is read/write screen
            Dim i As Integer = CommandMessage.IndexOf(ControlChars.Tab)
            ' Keeps only the text before the first tab. Example: "Read<TAB>Name" becomes "Read",
            ' then a line break and the cancelled message follow.
            If (-1 <> i) Then
                CommandMessage = CommandMessage.Substring(0, i)
            End If
            CommandMessage = CommandMessage & ControlChars.CrLf & MessageCenter.GetMessage("IDS_CANCELLED")

        End If

        ' Runs after both the write and the cancel branch.
        UnregisterMessages()
    End Sub


#End Region

#Region "Class Execute"

    Protected Overrides Sub DoExecuteRead()
        MyBase.DoExecuteRead()
        ' while dlg visible there shouldn't be communication-activity
        If DeviceInfos.isPicassoFirmware Then
            ' KeepDialog is cleared after a read only on Picasso firmware; other firmware keeps
            ' the base setting.
            KeepDialog = False
        End If
    End Sub


    ''' <summary>
    ''' Only ReadCmd and ReadWriteCmd perform a read, opening a session to do so. Any error text
    ''' from that read replaces the message with the read error text and returns False. Every other
    ''' command type gets an explanatory message and False.
    ''' </summary>
    Private Function ExecuteRead(ByVal aGuiCmdDataSet As DataSet) As Boolean
        Dim retVal As Boolean = True

        MAP110Client.CheckNewDevice(Me)
        MAP110Client.Cursor = Cursors.WaitCursor

        Select Case CommandType
            Case CommandTypes.ReadCmd, CommandTypes.ReadWriteCmd

                Me.DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.CmdRead)
                Me.Tracer.Trace("Execute: read")

                If Not String.IsNullOrEmpty(CommandErrorMessage) Then
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                    Return False
                End If

            Case Else
                CommandMessage = "There is no implementation for the command " + CommandName + " of type " + CommandType.ToString + "!"
                retVal = False
        End Select

        Return retVal
    End Function

#End Region


End Class
