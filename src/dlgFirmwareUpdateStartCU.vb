Public Class dlgFirmwareUpdateStartCU
    Inherits dlgFirmwareUpdateBaseVertical

#Region "Constructor"
    Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    Sub New(ByVal aSession As NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)
        MyBase.New(FUPDialogTypes.FUPDlg_Start, aSession, aGuiCmd)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        InitializeDialog()
    End Sub
#End Region

#Region "Methods"
    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()

        ' Step 1 - hide back button and show transfer status
        cmdBack.Enabled = False
        ' This is the first step, so there is no earlier step to go back to.
        cmdBack.Visible = False
        lblImageTransferStatus.Visible = True

        ' Set information text
        lblInfo.Text = My.Resources.IDS_FUP_START_INFO_CU
    End Sub

    Public Overrides Function ShowUpdateDialog(ByVal aOwner As System.Windows.Forms.IWin32Window) As UpdateDialogResult
        ' The ShowDialog return value is ignored. The caller gets the wizard result held in
        ' DlgResult.
        Me.ShowDialog(aOwner)
        Return DlgResult
    End Function

#End Region


End Class
