<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MBusRegisterControlVADER
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpMBusRegister = New NORLANIA.General.Client.GUILayer.Windows.CollapsibleGroupBoxSE()
        Me.lblVIFEInfo = New System.Windows.Forms.Label()
        Me.grpMultiUtilityRegister = New System.Windows.Forms.GroupBox()
        Me.tbResolution = New System.Windows.Forms.TextBox()
        Me.lblResolution = New System.Windows.Forms.Label()
        Me.tbScaler = New System.Windows.Forms.TextBox()
        Me.lblScaler = New System.Windows.Forms.Label()
        Me.cboUnit = New System.Windows.Forms.ComboBox()
        Me.lblUnit = New System.Windows.Forms.Label()
        Me.tbVIFE = New System.Windows.Forms.TextBox()
        Me.lblVIFInfo = New System.Windows.Forms.Label()
        Me.tbVIF = New System.Windows.Forms.TextBox()
        Me.lblVIF = New System.Windows.Forms.Label()
        Me.lblDIF = New System.Windows.Forms.Label()
        Me.tbDIF = New System.Windows.Forms.TextBox()
        Me.lblDIFInfo = New System.Windows.Forms.Label()
        Me.lblMBusValue = New System.Windows.Forms.Label()
        Me.cboMBusValue = New System.Windows.Forms.ComboBox()
        Me.grpMBusRegister.SuspendLayout
        Me.grpMultiUtilityRegister.SuspendLayout
        Me.SuspendLayout
        '
        'grpMBusRegister
        '
        Me.grpMBusRegister.Checked = true
        Me.grpMBusRegister.Controls.Add(Me.lblVIFEInfo)
        Me.grpMBusRegister.Controls.Add(Me.grpMultiUtilityRegister)
        Me.grpMBusRegister.Controls.Add(Me.tbVIFE)
        Me.grpMBusRegister.Controls.Add(Me.lblVIFInfo)
        Me.grpMBusRegister.Controls.Add(Me.tbVIF)
        Me.grpMBusRegister.Controls.Add(Me.lblVIF)
        Me.grpMBusRegister.Controls.Add(Me.lblDIF)
        Me.grpMBusRegister.Controls.Add(Me.tbDIF)
        Me.grpMBusRegister.Controls.Add(Me.lblDIFInfo)
        Me.grpMBusRegister.Controls.Add(Me.lblMBusValue)
        Me.grpMBusRegister.Controls.Add(Me.cboMBusValue)
        Me.grpMBusRegister.Location = New System.Drawing.Point(11, 3)
        Me.grpMBusRegister.Name = "grpMBusRegister"
        Me.grpMBusRegister.Size = New System.Drawing.Size(508, 248)
        Me.grpMBusRegister.TabIndex = 0
        Me.grpMBusRegister.TabStop = false
        Me.grpMBusRegister.Text = "M-Bus Register"
        '
        'lblVIFEInfo
        '
        Me.lblVIFEInfo.AutoSize = true
        Me.lblVIFEInfo.Location = New System.Drawing.Point(268, 91)
        Me.lblVIFEInfo.Name = "lblVIFEInfo"
        Me.lblVIFEInfo.Size = New System.Drawing.Size(18, 13)
        Me.lblVIFEInfo.TabIndex = 10
        Me.lblVIFEInfo.Text = "0x"
        '
        'grpMultiUtilityRegister
        '
        Me.grpMultiUtilityRegister.Controls.Add(Me.tbResolution)
        Me.grpMultiUtilityRegister.Controls.Add(Me.lblResolution)
        Me.grpMultiUtilityRegister.Controls.Add(Me.tbScaler)
        Me.grpMultiUtilityRegister.Controls.Add(Me.lblScaler)
        Me.grpMultiUtilityRegister.Controls.Add(Me.cboUnit)
        Me.grpMultiUtilityRegister.Controls.Add(Me.lblUnit)
        Me.grpMultiUtilityRegister.Location = New System.Drawing.Point(14, 120)
        Me.grpMultiUtilityRegister.Name = "grpMultiUtilityRegister"
        Me.grpMultiUtilityRegister.Size = New System.Drawing.Size(481, 118)
        Me.grpMultiUtilityRegister.TabIndex = 11
        Me.grpMultiUtilityRegister.TabStop = false
        Me.grpMultiUtilityRegister.Text = "Multi Utility Register"
        '
        'tbResolution
        '
        Me.tbResolution.Location = New System.Drawing.Point(100, 84)
        Me.tbResolution.Name = "tbResolution"
        Me.tbResolution.ReadOnly = true
        Me.tbResolution.Size = New System.Drawing.Size(181, 20)
        Me.tbResolution.TabIndex = 5
        '
        'lblResolution
        '
        Me.lblResolution.AutoSize = true
        Me.lblResolution.Location = New System.Drawing.Point(15, 86)
        Me.lblResolution.Name = "lblResolution"
        Me.lblResolution.Size = New System.Drawing.Size(57, 13)
        Me.lblResolution.TabIndex = 4
        Me.lblResolution.Text = "Resolution"
        '
        'tbScaler
        '
        Me.tbScaler.Location = New System.Drawing.Point(100, 56)
        Me.tbScaler.Name = "tbScaler"
        Me.tbScaler.Size = New System.Drawing.Size(181, 20)
        Me.tbScaler.TabIndex = 3
        '
        'lblScaler
        '
        Me.lblScaler.AutoSize = true
        Me.lblScaler.Location = New System.Drawing.Point(15, 58)
        Me.lblScaler.Name = "lblScaler"
        Me.lblScaler.Size = New System.Drawing.Size(37, 13)
        Me.lblScaler.TabIndex = 2
        Me.lblScaler.Text = "Scaler"
        '
        'cboUnit
        '
        Me.cboUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboUnit.FormattingEnabled = true
        Me.cboUnit.Location = New System.Drawing.Point(100, 27)
        Me.cboUnit.Name = "cboUnit"
        Me.cboUnit.Size = New System.Drawing.Size(181, 21)
        Me.cboUnit.TabIndex = 1
        '
        'lblUnit
        '
        Me.lblUnit.AutoSize = true
        Me.lblUnit.Location = New System.Drawing.Point(15, 29)
        Me.lblUnit.Name = "lblUnit"
        Me.lblUnit.Size = New System.Drawing.Size(26, 13)
        Me.lblUnit.TabIndex = 0
        Me.lblUnit.Text = "Unit"
        '
        'tbVIFE
        '
        Me.tbVIFE.Location = New System.Drawing.Point(216, 87)
        Me.tbVIFE.Name = "tbVIFE"
        Me.tbVIFE.Size = New System.Drawing.Size(48, 20)
        Me.tbVIFE.TabIndex = 9
        '
        'lblVIFInfo
        '
        Me.lblVIFInfo.AutoSize = true
        Me.lblVIFInfo.Location = New System.Drawing.Point(165, 91)
        Me.lblVIFInfo.Name = "lblVIFInfo"
        Me.lblVIFInfo.Size = New System.Drawing.Size(18, 13)
        Me.lblVIFInfo.TabIndex = 8
        Me.lblVIFInfo.Text = "0x"
        '
        'tbVIF
        '
        Me.tbVIF.Location = New System.Drawing.Point(114, 87)
        Me.tbVIF.Name = "tbVIF"
        Me.tbVIF.Size = New System.Drawing.Size(48, 20)
        Me.tbVIF.TabIndex = 7
        '
        'lblVIF
        '
        Me.lblVIF.AutoSize = true
        Me.lblVIF.Location = New System.Drawing.Point(12, 91)
        Me.lblVIF.Name = "lblVIF"
        Me.lblVIF.Size = New System.Drawing.Size(57, 13)
        Me.lblVIF.TabIndex = 6
        Me.lblVIF.Text = "VIF / VIFE"
        '
        'lblDIF
        '
        Me.lblDIF.AutoSize = true
        Me.lblDIF.Location = New System.Drawing.Point(12, 64)
        Me.lblDIF.Name = "lblDIF"
        Me.lblDIF.Size = New System.Drawing.Size(24, 13)
        Me.lblDIF.TabIndex = 3
        Me.lblDIF.Text = "DIF"
        '
        'tbDIF
        '
        Me.tbDIF.Location = New System.Drawing.Point(114, 60)
        Me.tbDIF.Name = "tbDIF"
        Me.tbDIF.Size = New System.Drawing.Size(48, 20)
        Me.tbDIF.TabIndex = 4
        '
        'lblDIFInfo
        '
        Me.lblDIFInfo.AutoSize = true
        Me.lblDIFInfo.Location = New System.Drawing.Point(165, 64)
        Me.lblDIFInfo.Name = "lblDIFInfo"
        Me.lblDIFInfo.Size = New System.Drawing.Size(18, 13)
        Me.lblDIFInfo.TabIndex = 5
        Me.lblDIFInfo.Text = "0x"
        '
        'lblMBusValue
        '
        Me.lblMBusValue.AutoSize = true
        Me.lblMBusValue.Location = New System.Drawing.Point(12, 32)
        Me.lblMBusValue.Name = "lblMBusValue"
        Me.lblMBusValue.Size = New System.Drawing.Size(67, 13)
        Me.lblMBusValue.TabIndex = 1
        Me.lblMBusValue.Text = "M-Bus Value"
        '
        'cboMBusValue
        '
        Me.cboMBusValue.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMBusValue.FormattingEnabled = true
        Me.cboMBusValue.Location = New System.Drawing.Point(114, 29)
        Me.cboMBusValue.Name = "cboMBusValue"
        Me.cboMBusValue.Size = New System.Drawing.Size(378, 21)
        Me.cboMBusValue.TabIndex = 2
        '
        'MBusRegisterVADER
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpMBusRegister)
        Me.Name = "MBusRegisterVADER"
        Me.Size = New System.Drawing.Size(532, 260)
        Me.grpMBusRegister.ResumeLayout(false)
        Me.grpMBusRegister.PerformLayout
        Me.grpMultiUtilityRegister.ResumeLayout(false)
        Me.grpMultiUtilityRegister.PerformLayout
        Me.ResumeLayout(false)

End Sub
    Friend WithEvents grpMBusRegister As NORLANIA.General.Client.GUILayer.Windows.CollapsibleGroupBoxSE
    Friend WithEvents lblVIFEInfo As System.Windows.Forms.Label
    Friend WithEvents grpMultiUtilityRegister As System.Windows.Forms.GroupBox
    Friend WithEvents tbResolution As System.Windows.Forms.TextBox
    Friend WithEvents lblResolution As System.Windows.Forms.Label
    Friend WithEvents tbScaler As System.Windows.Forms.TextBox
    Friend WithEvents lblScaler As System.Windows.Forms.Label
    Friend WithEvents cboUnit As System.Windows.Forms.ComboBox
    Friend WithEvents lblUnit As System.Windows.Forms.Label
    Friend WithEvents tbVIFE As System.Windows.Forms.TextBox
    Friend WithEvents lblVIFInfo As System.Windows.Forms.Label
    Friend WithEvents tbVIF As System.Windows.Forms.TextBox
    Friend WithEvents lblVIF As System.Windows.Forms.Label
    Friend WithEvents lblDIF As System.Windows.Forms.Label
    Friend WithEvents tbDIF As System.Windows.Forms.TextBox
    Friend WithEvents lblDIFInfo As System.Windows.Forms.Label
    Friend WithEvents lblMBusValue As System.Windows.Forms.Label
    Friend WithEvents cboMBusValue As System.Windows.Forms.ComboBox

End Class
