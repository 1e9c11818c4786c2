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
    ''' A page is hidden and shown again while the wizard runs, and the worker keeps updating it
    ''' through Invoke: a page whose window is destroyed while it still lives gets a new one.
    ''' </summary>
    Protected Overrides Sub OnHandleDestroyed(ByVal e As EventArgs)
        MyBase.OnHandleDestroyed(e)
        If Not Me.IsDisposed AndAlso Not Me.Disposing AndAlso Not Me.RecreatingHandle Then Me.CreateHandle()
    End Sub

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
