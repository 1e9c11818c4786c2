Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Wizard page with a band across the top (pnlTop: step image and the step's information text)
''' above the page's own controls; base of the step pages.
''' </summary>
Public Class dlgFirmwareUpdateBaseHorizontal
    Inherits dlgFirmwareUpdateBase

    Public Sub New()
        MyBase.New()
        InitializeBand()
    End Sub

    Public Sub New(ByVal aFUPDialogType As FUPDialogTypes, ByVal aSession As dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)
        MyBase.New(aFUPDialogType, aSession, aGuiCmd)
        InitializeBand()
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

    Private Sub InitializeBand()
        Me.pnlTop = New System.Windows.Forms.Panel()
        Me.imgStep = New System.Windows.Forms.PictureBox()
        Me.lblStepInformation = New System.Windows.Forms.Label()
        Me.pnlTop.SuspendLayout()
        Me.SuspendLayout()

        Me.imgStep.Dock = System.Windows.Forms.DockStyle.Left
        Me.imgStep.Width = 64
        Me.imgStep.SizeMode = System.Windows.Forms.PictureBoxSizeMode.CenterImage
        Me.imgStep.Name = "imgStep"

        Me.lblStepInformation.Dock = System.Windows.Forms.DockStyle.Fill
        Me.lblStepInformation.Padding = New System.Windows.Forms.Padding(6)
        Me.lblStepInformation.Name = "lblStepInformation"

        Me.pnlTop.BackColor = System.Drawing.SystemColors.Window
        Me.pnlTop.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlTop.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlTop.Height = 64
        Me.pnlTop.Name = "pnlTop"
        Me.pnlTop.Controls.Add(Me.lblStepInformation)
        Me.pnlTop.Controls.Add(Me.imgStep)

        Me.Controls.Add(Me.pnlTop)
        Me.pnlTop.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents pnlTop As System.Windows.Forms.Panel
    Friend WithEvents imgStep As System.Windows.Forms.PictureBox
    Friend WithEvents lblStepInformation As System.Windows.Forms.Label
End Class
