Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>Finish page after an error; the command puts the reason into lblInfo. Only Finish remains.</summary>
Public Class dlgFirmwareUpdateFinishError
    Inherits dlgFirmwareUpdateBaseVertical

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal aSession As dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)
        ' Only this constructor applies the finish layout. The parameterless one leaves the base
        ' page unchanged.
        MyBase.New(FUPDialogTypes.FUPDlg_FinishError, aSession, aGuiCmd)
        InitializeDialog()
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        ' Same navigation and preset result as the cancellation page, but lblInfo is left empty
        ' for the error text.
        tlpNavigationCommands.Visible = False
        tlpNavigationCommands.Enabled = False
        tlpNavigationFinish.Visible = True
        tlpNavigationFinish.Enabled = True
        imgInfo.Image = My.Resources.FW_Error
        DlgResult = UpdateDialogResult.NextDialog
    End Sub
End Class
