Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Wizard page with an information panel (pnlInfo: image on the left, the page's text in
''' lblInfo); base of the start and finish pages.
''' </summary>
Public Class dlgFirmwareUpdateBaseVertical
    Inherits dlgFirmwareUpdateBase

    Public Sub New()
        MyBase.New()
        InitializeInfoPanel()
    End Sub

    Public Sub New(ByVal aFUPDialogType As FUPDialogTypes, ByVal aSession As dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)
        MyBase.New(aFUPDialogType, aSession, aGuiCmd)
        InitializeInfoPanel()
        ' The command's worker updates pages before they are first shown (Invoke needs a handle).
        Me.CreateHandle()
    End Sub

    ''' <summary>
    ''' Shows the page modally. Mono destroys a form's window when ShowDialog returns, but the
    ''' wizard hides a page and shows it again (Back) and the worker keeps updating hidden pages
    ''' through Invoke: the page gets a new window as soon as it is closed.
    ''' </summary>
    Public Overrides Function ShowUpdateDialog(ByVal owner As System.Windows.Forms.IWin32Window) As UpdateDialogResult
        Dim lResult As UpdateDialogResult = MyBase.ShowUpdateDialog(owner)
        If Not Me.IsDisposed AndAlso Not Me.Disposing AndAlso Not Me.IsHandleCreated Then Me.CreateHandle()
        Return lResult
    End Function

    Private Sub InitializeInfoPanel()
        Me.pnlInfo = New System.Windows.Forms.Panel()
        Me.imgInfo = New System.Windows.Forms.PictureBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()

        Me.imgInfo.Dock = System.Windows.Forms.DockStyle.Left
        Me.imgInfo.Width = 96
        Me.imgInfo.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.imgInfo.Name = "imgInfo"

        Me.lblInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblInfo.Padding = New System.Windows.Forms.Padding(8)
        Me.lblInfo.Name = "lblInfo"

        Me.pnlInfo.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlInfo.Name = "pnlInfo"
        Me.pnlInfo.Controls.Add(Me.lblInfo)
        Me.pnlInfo.Controls.Add(Me.imgInfo)

        Me.Controls.Add(Me.pnlInfo)
        Me.pnlInfo.BringToFront()
        Me.pnlInfo.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlInfo As System.Windows.Forms.Panel
    Friend WithEvents imgInfo As System.Windows.Forms.PictureBox
    Friend WithEvents lblInfo As System.Windows.Forms.Label
End Class
