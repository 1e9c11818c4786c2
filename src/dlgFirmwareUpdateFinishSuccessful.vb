Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

Public Class dlgFirmwareUpdateFinishSuccessful
    Inherits dlgFirmwareUpdateBaseVertical

    ''' <summary>
    ''' This constructor does not call InitializeDialog, so the finish bar, image and DlgResult are
    ''' not set.
    ''' </summary>
    Public Sub New()
        InitializeComponent()
    End Sub

    ''' <summary>
    ''' Class Constructor.
    ''' </summary>
    Public Sub New(aSession As dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)
        MyBase.New(FUPDialogTypes.FUPDlg_FinishSuccessful, aSession, aGuiCmd)

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'initialize dialog content
        InitializeDialog()
    End Sub

    ''' <summary>
    ''' Runs after InitializeComponent because it uses designer-created controls.
    ''' </summary>
    Protected Overrides Sub InitializeDialog()

        MyBase.InitializeDialog()

        'show NAVIGATION_FINISH
        tlpNavigationCommands.Visible = False
        tlpNavigationCommands.Enabled = False
        tlpNavigationFinish.Visible = True
        tlpNavigationFinish.Enabled = True

        'set image
        imgInfo.Image = My.Resources.FW_Successful

        'process result: as dlgFirmwareUpdateFinishSuccessful is the final dialog, nothing happens. But in case we want to activate this dialog as fallback, it is nice to know that "NextDialog" is the way out
        DlgResult = UpdateDialogResult.NextDialog

    End Sub

    ''' <summary>
    ''' Raised only when the user stops checking; starting goes through PassEvent instead.
    ''' </summary>
    Public Event StopPolling()

    ''' <summary>
    ''' handles button Check to start polling, or to stop polling if already started
    ''' </summary>
    Private Sub cmdCheck_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCheck.Click

        ' The caption holds the polling state, so it must match these resources exactly; any other
        ' caption makes a click do nothing.
        If My.Resources.IDS_FUP_ACTIVATION_CHECK = cmdCheck.Text Then
            'change button text
            cmdCheck.Text = My.Resources.IDS_FUP_ACTIVATION_STOP

            'disable finish button
            cmdFinish.Enabled = False

            'start device poll event to enable ParamMode switching
            PassEvent(IFirmwareUpdateDialogManager.EventTypes.PollDevice)

        ElseIf My.Resources.IDS_FUP_ACTIVATION_STOP = cmdCheck.Text Then
            'change button text
            cmdCheck.Text = My.Resources.IDS_FUP_ACTIVATION_CHECK

            'enable finish button
            cmdFinish.Enabled = True

            RaiseEvent StopPolling()
        End If

    End Sub

    ''' <summary>
    ''' Finish stays locked while work runs.
    ''' </summary>
    Public Overrides Sub UpdateWorkInProgress(ByVal aIsWorking As Boolean, Optional ByVal aLabel As String = "")

        'Working in progress
        cmdFinish.Enabled = Not aIsWorking

        MyBase.UpdateWorkInProgress(aIsWorking, aLabel)

    End Sub

End Class
