Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>Finish page after a cancellation: the meter keeps its active firmware; only Finish remains.</summary>
Public Class dlgFirmwareUpdateFinishCancellation
    Inherits dlgFirmwareUpdateBaseVertical

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal aSession As dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)
        ' Only this constructor applies the finish layout. The parameterless one leaves the base
        ' page as it is.
        MyBase.New(FUPDialogTypes.FUPDlg_FinishCancellation, aSession, aGuiCmd)
        InitializeDialog()
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        ' Hides and disables the command navigation and shows only the finish navigation.
        ' DlgResult is preset to NextDialog, and the cancellation image and text are set here.
        tlpNavigationCommands.Visible = False
        tlpNavigationCommands.Enabled = False
        tlpNavigationFinish.Visible = True
        tlpNavigationFinish.Enabled = True
        imgInfo.Image = My.Resources.FW_Cancellation
        lblInfo.Text = My.Resources.IDS_FUP_FINISH_CANCELLATION
        DlgResult = UpdateDialogResult.NextDialog
    End Sub
End Class
