Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>First page of the firmware update wizard: what the wizard does; the status bar shows the device's name.</summary>
Public Class dlgFirmwareUpdateStart
    Inherits dlgFirmwareUpdateBaseVertical

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal aSession As dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)
        MyBase.New(FUPDialogTypes.FUPDlg_Start, aSession, aGuiCmd)
        InitializeDialog()
    End Sub

    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        ' The first page has nothing to go back to.
        cmdBack.Enabled = False
        cmdBack.Visible = False
        lblImageTransferStatus.Visible = True
        tlpNavigationCommands.Visible = True
        tlpNavigationFinish.Visible = False
        lblInfo.Text = My.Resources.IDS_FUP_START_INFO
    End Sub

    ''' <summary>The device's name set into the status bar before showing stays there.</summary>
    Public Overrides Function ShowUpdateDialog(ByVal aOwner As System.Windows.Forms.IWin32Window) As UpdateDialogResult
        Me.ShowDialog(aOwner)
        Return DlgResult
    End Function
End Class
