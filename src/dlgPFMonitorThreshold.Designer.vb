Partial Class dlgPFMonitorThreshold
    Inherits System.Windows.Forms.Form

    'Windows Form Designer requires the following procedure
    'It can be modified using the Windows Form Designer.
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPFMonitorThreshold))
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.lblCmdTitle = New System.Windows.Forms.Label
        Me.lblCmdInfo = New System.Windows.Forms.Label
        Me.tbThreshold = New System.Windows.Forms.TextBox
        Me.PFMonitorErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.PFMonitorErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lblCmdTitle
        '
        resources.ApplyResources(Me.lblCmdTitle, "lblCmdTitle")
        Me.lblCmdTitle.Name = "lblCmdTitle"
        '
        'lblCmdInfo
        '
        resources.ApplyResources(Me.lblCmdInfo, "lblCmdInfo")
        Me.lblCmdInfo.Name = "lblCmdInfo"
        '
        'tbThreshold
        '
        resources.ApplyResources(Me.tbThreshold, "tbThreshold")
        Me.tbThreshold.Name = "tbThreshold"
        '
        'PFMonitorErrorProvider
        '
        Me.PFMonitorErrorProvider.ContainerControl = Me
        '
        'dlgPFMonitorThreshold
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tbThreshold)
        Me.Controls.Add(Me.lblCmdInfo)
        Me.Controls.Add(Me.lblCmdTitle)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPFMonitorThreshold"
        Me.ShowInTaskbar = False
        CType(Me.PFMonitorErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents lblCmdTitle As System.Windows.Forms.Label
    Friend WithEvents lblCmdInfo As System.Windows.Forms.Label
    Friend WithEvents tbThreshold As System.Windows.Forms.TextBox
    Friend WithEvents PFMonitorErrorProvider As System.Windows.Forms.ErrorProvider

    Private components As System.ComponentModel.IContainer

End Class
