<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEngMenuMaxRetriesRetryTimeout
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents erpEngMenuMaxRetriesRtryTimeout As System.Windows.Forms.ErrorProvider
    Friend WithEvents mtbMaximumRetries As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblMaximumRetries As System.Windows.Forms.Label
    Friend WithEvents lblMinutes As System.Windows.Forms.Label
    Friend WithEvents mtbRetryTimeout As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblRetryTimeout As System.Windows.Forms.Label

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgEngMenuMaxRetriesRetryTimeout))
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.erpEngMenuMaxRetriesRtryTimeout = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.mtbMaximumRetries = New System.Windows.Forms.MaskedTextBox
        Me.lblMaximumRetries = New System.Windows.Forms.Label
        Me.lblRetryTimeout = New System.Windows.Forms.Label
        Me.mtbRetryTimeout = New System.Windows.Forms.MaskedTextBox
        Me.lblMinutes = New System.Windows.Forms.Label
        CType(Me.erpEngMenuMaxRetriesRtryTimeout, System.ComponentModel.ISupportInitialize).BeginInit()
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
        Me.cmdCancel.CausesValidation = False
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'erpEngMenuMaxRetriesRtryTimeout
        '
        Me.erpEngMenuMaxRetriesRtryTimeout.ContainerControl = Me
        '
        'mtbMaximumRetries
        '
        Me.mtbMaximumRetries.HidePromptOnLeave = True
        resources.ApplyResources(Me.mtbMaximumRetries, "mtbMaximumRetries")
        Me.mtbMaximumRetries.Name = "mtbMaximumRetries"
        '
        'lblMaximumRetries
        '
        resources.ApplyResources(Me.lblMaximumRetries, "lblMaximumRetries")
        Me.lblMaximumRetries.Name = "lblMaximumRetries"
        '
        'lblRetryTimeout
        '
        resources.ApplyResources(Me.lblRetryTimeout, "lblRetryTimeout")
        Me.lblRetryTimeout.Name = "lblRetryTimeout"
        '
        'mtbRetryTimeout
        '
        Me.mtbRetryTimeout.HidePromptOnLeave = True
        resources.ApplyResources(Me.mtbRetryTimeout, "mtbRetryTimeout")
        Me.mtbRetryTimeout.Name = "mtbRetryTimeout"
        '
        'lblMinutes
        '
        resources.ApplyResources(Me.lblMinutes, "lblMinutes")
        Me.lblMinutes.Name = "lblMinutes"
        '
        'dlgEngMenuMaxRetriesRetryTimeout
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblMaximumRetries)
        Me.Controls.Add(Me.lblMinutes)
        Me.Controls.Add(Me.mtbMaximumRetries)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.mtbRetryTimeout)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lblRetryTimeout)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEngMenuMaxRetriesRetryTimeout"
        Me.ShowInTaskbar = False
        CType(Me.erpEngMenuMaxRetriesRtryTimeout, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
