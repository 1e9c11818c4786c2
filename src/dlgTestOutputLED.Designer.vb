Partial Class dlgTestOutputLED
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents erpTestOutputLED As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblImp As System.Windows.Forms.Label
    Friend WithEvents lblPulseConstant As System.Windows.Forms.Label
    Friend WithEvents txtPulseConstant As System.Windows.Forms.TextBox
    Friend WithEvents txtEnergyShown As System.Windows.Forms.TextBox
    Friend WithEvents lblEnergyShown As System.Windows.Forms.Label
    Friend WithEvents lblMs As System.Windows.Forms.Label
    Friend WithEvents txtPulseLength As System.Windows.Forms.TextBox
    Friend WithEvents lblPulseLength As System.Windows.Forms.Label
    Friend WithEvents lblMin As System.Windows.Forms.Label
    Friend WithEvents txtReturnToActiveTimeout As System.Windows.Forms.TextBox
    Friend WithEvents lblReturnToActiveTimeout As System.Windows.Forms.Label
    Friend WithEvents cboEnabled As System.Windows.Forms.CheckBox
    Friend WithEvents lblEnabled As System.Windows.Forms.Label
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgTestOutputLED))
        Me.erpTestOutputLED = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblPulseConstant = New System.Windows.Forms.Label()
        Me.lblImp = New System.Windows.Forms.Label()
        Me.txtPulseConstant = New System.Windows.Forms.TextBox()
        Me.lblEnergyShown = New System.Windows.Forms.Label()
        Me.txtEnergyShown = New System.Windows.Forms.TextBox()
        Me.lblPulseLength = New System.Windows.Forms.Label()
        Me.txtPulseLength = New System.Windows.Forms.TextBox()
        Me.lblMs = New System.Windows.Forms.Label()
        Me.lblReturnToActiveTimeout = New System.Windows.Forms.Label()
        Me.txtReturnToActiveTimeout = New System.Windows.Forms.TextBox()
        Me.lblMin = New System.Windows.Forms.Label()
        Me.lblEnabled = New System.Windows.Forms.Label()
        Me.cboEnabled = New System.Windows.Forms.CheckBox()
        CType(Me.erpTestOutputLED, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'erpTestOutputLED
        '
        Me.erpTestOutputLED.ContainerControl = Me
        '
        'lblPulseConstant
        '
        resources.ApplyResources(Me.lblPulseConstant, "lblPulseConstant")
        Me.lblPulseConstant.Name = "lblPulseConstant"
        '
        'lblImp
        '
        resources.ApplyResources(Me.lblImp, "lblImp")
        Me.lblImp.Name = "lblImp"
        '
        'txtPulseConstant
        '
        resources.ApplyResources(Me.txtPulseConstant, "txtPulseConstant")
        Me.txtPulseConstant.Name = "txtPulseConstant"
        '
        'lblEnergyShown
        '
        resources.ApplyResources(Me.lblEnergyShown, "lblEnergyShown")
        Me.lblEnergyShown.Name = "lblEnergyShown"
        '
        'txtEnergyShown
        '
        resources.ApplyResources(Me.txtEnergyShown, "txtEnergyShown")
        Me.txtEnergyShown.Name = "txtEnergyShown"
        '
        'lblPulseLength
        '
        resources.ApplyResources(Me.lblPulseLength, "lblPulseLength")
        Me.lblPulseLength.Name = "lblPulseLength"
        '
        'txtPulseLength
        '
        resources.ApplyResources(Me.txtPulseLength, "txtPulseLength")
        Me.txtPulseLength.Name = "txtPulseLength"
        '
        'lblMs
        '
        resources.ApplyResources(Me.lblMs, "lblMs")
        Me.lblMs.Name = "lblMs"
        '
        'lblReturnToActiveTimeout
        '
        resources.ApplyResources(Me.lblReturnToActiveTimeout, "lblReturnToActiveTimeout")
        Me.lblReturnToActiveTimeout.Name = "lblReturnToActiveTimeout"
        '
        'txtReturnToActiveTimeout
        '
        resources.ApplyResources(Me.txtReturnToActiveTimeout, "txtReturnToActiveTimeout")
        Me.txtReturnToActiveTimeout.Name = "txtReturnToActiveTimeout"
        '
        'lblMin
        '
        resources.ApplyResources(Me.lblMin, "lblMin")
        Me.lblMin.Name = "lblMin"
        '
        'lblEnabled
        '
        resources.ApplyResources(Me.lblEnabled, "lblEnabled")
        Me.lblEnabled.Name = "lblEnabled"
        '
        'cboEnabled
        '
        resources.ApplyResources(Me.cboEnabled, "cboEnabled")
        Me.cboEnabled.Name = "cboEnabled"
        Me.cboEnabled.UseVisualStyleBackColor = True
        '
        'dlgTestOutputLED
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.cboEnabled)
        Me.Controls.Add(Me.lblEnabled)
        Me.Controls.Add(Me.lblMin)
        Me.Controls.Add(Me.txtReturnToActiveTimeout)
        Me.Controls.Add(Me.lblReturnToActiveTimeout)
        Me.Controls.Add(Me.lblMs)
        Me.Controls.Add(Me.txtPulseLength)
        Me.Controls.Add(Me.lblPulseLength)
        Me.Controls.Add(Me.txtEnergyShown)
        Me.Controls.Add(Me.lblEnergyShown)
        Me.Controls.Add(Me.txtPulseConstant)
        Me.Controls.Add(Me.lblImp)
        Me.Controls.Add(Me.lblPulseConstant)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgTestOutputLED"
        Me.ShowInTaskbar = False
        CType(Me.erpTestOutputLED, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
