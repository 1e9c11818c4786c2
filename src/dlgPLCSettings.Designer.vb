<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPLCSettings
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPLCSettings))
        Me.lblTransmissionSpeed = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.lblMacAddressInitiatorHex = New System.Windows.Forms.Label()
        Me.lblMacAddressLocalHex = New System.Windows.Forms.Label()
        Me.txtMacAddressInitiator = New System.Windows.Forms.TextBox()
        Me.txtMacAddressLocal = New System.Windows.Forms.TextBox()
        Me.lblMacAddressInitiator = New System.Windows.Forms.Label()
        Me.lblMacAddressLocal = New System.Windows.Forms.Label()
        Me.lblBel = New System.Windows.Forms.Label()
        Me.cboMaxTransmittingGain = New System.Windows.Forms.ComboBox()
        Me.lblMaximumTransmittingGainAttuniation = New System.Windows.Forms.Label()
        Me.cboRepeater = New System.Windows.Forms.ComboBox()
        Me.lblRepeater = New System.Windows.Forms.Label()
        Me.lblBitRate = New System.Windows.Forms.Label()
        Me.cboTransmissionSpeed = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.plcErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBox1.SuspendLayout()
        CType(Me.plcErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblTransmissionSpeed
        '
        resources.ApplyResources(Me.lblTransmissionSpeed, "lblTransmissionSpeed")
        Me.lblTransmissionSpeed.Name = "lblTransmissionSpeed"
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.lblMacAddressInitiatorHex)
        Me.GroupBox1.Controls.Add(Me.lblMacAddressLocalHex)
        Me.GroupBox1.Controls.Add(Me.txtMacAddressInitiator)
        Me.GroupBox1.Controls.Add(Me.txtMacAddressLocal)
        Me.GroupBox1.Controls.Add(Me.lblMacAddressInitiator)
        Me.GroupBox1.Controls.Add(Me.lblMacAddressLocal)
        Me.GroupBox1.Controls.Add(Me.lblBel)
        Me.GroupBox1.Controls.Add(Me.cboMaxTransmittingGain)
        Me.GroupBox1.Controls.Add(Me.lblMaximumTransmittingGainAttuniation)
        Me.GroupBox1.Controls.Add(Me.cboRepeater)
        Me.GroupBox1.Controls.Add(Me.lblRepeater)
        Me.GroupBox1.Controls.Add(Me.lblBitRate)
        Me.GroupBox1.Controls.Add(Me.cboTransmissionSpeed)
        Me.GroupBox1.Controls.Add(Me.lblTransmissionSpeed)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'lblMacAddressInitiatorHex
        '
        resources.ApplyResources(Me.lblMacAddressInitiatorHex, "lblMacAddressInitiatorHex")
        Me.lblMacAddressInitiatorHex.Name = "lblMacAddressInitiatorHex"
        '
        'lblMacAddressLocalHex
        '
        resources.ApplyResources(Me.lblMacAddressLocalHex, "lblMacAddressLocalHex")
        Me.lblMacAddressLocalHex.Name = "lblMacAddressLocalHex"
        '
        'txtMacAddressInitiator
        '
        resources.ApplyResources(Me.txtMacAddressInitiator, "txtMacAddressInitiator")
        Me.txtMacAddressInitiator.Name = "txtMacAddressInitiator"
        Me.txtMacAddressInitiator.ReadOnly = True
        '
        'txtMacAddressLocal
        '
        resources.ApplyResources(Me.txtMacAddressLocal, "txtMacAddressLocal")
        Me.txtMacAddressLocal.Name = "txtMacAddressLocal"
        Me.txtMacAddressLocal.ReadOnly = True
        '
        'lblMacAddressInitiator
        '
        resources.ApplyResources(Me.lblMacAddressInitiator, "lblMacAddressInitiator")
        Me.lblMacAddressInitiator.Name = "lblMacAddressInitiator"
        '
        'lblMacAddressLocal
        '
        resources.ApplyResources(Me.lblMacAddressLocal, "lblMacAddressLocal")
        Me.lblMacAddressLocal.Name = "lblMacAddressLocal"
        '
        'lblBel
        '
        resources.ApplyResources(Me.lblBel, "lblBel")
        Me.lblBel.Name = "lblBel"
        '
        'cboMaxTransmittingGain
        '
        Me.cboMaxTransmittingGain.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxTransmittingGain.FormattingEnabled = True
        resources.ApplyResources(Me.cboMaxTransmittingGain, "cboMaxTransmittingGain")
        Me.cboMaxTransmittingGain.Name = "cboMaxTransmittingGain"
        '
        'lblMaximumTransmittingGainAttuniation
        '
        resources.ApplyResources(Me.lblMaximumTransmittingGainAttuniation, "lblMaximumTransmittingGainAttuniation")
        Me.lblMaximumTransmittingGainAttuniation.Name = "lblMaximumTransmittingGainAttuniation"
        '
        'cboRepeater
        '
        Me.cboRepeater.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboRepeater.FormattingEnabled = True
        resources.ApplyResources(Me.cboRepeater, "cboRepeater")
        Me.cboRepeater.Name = "cboRepeater"
        '
        'lblRepeater
        '
        resources.ApplyResources(Me.lblRepeater, "lblRepeater")
        Me.lblRepeater.Name = "lblRepeater"
        '
        'lblBitRate
        '
        resources.ApplyResources(Me.lblBitRate, "lblBitRate")
        Me.lblBitRate.Name = "lblBitRate"
        '
        'cboTransmissionSpeed
        '
        Me.cboTransmissionSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboTransmissionSpeed.FormattingEnabled = True
        resources.ApplyResources(Me.cboTransmissionSpeed, "cboTransmissionSpeed")
        Me.cboTransmissionSpeed.Name = "cboTransmissionSpeed"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'plcErrorProvider
        '
        Me.plcErrorProvider.ContainerControl = Me
        '
        'dlgPLCSettings
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.GroupBox1)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPLCSettings"
        Me.ShowInTaskbar = False
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        CType(Me.plcErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents lblTransmissionSpeed As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents cboMaxTransmittingGain As System.Windows.Forms.ComboBox
    Friend WithEvents lblMaximumTransmittingGainAttuniation As System.Windows.Forms.Label
    Friend WithEvents cboRepeater As System.Windows.Forms.ComboBox
    Friend WithEvents lblRepeater As System.Windows.Forms.Label
    Friend WithEvents lblBitRate As System.Windows.Forms.Label
    Friend WithEvents cboTransmissionSpeed As System.Windows.Forms.ComboBox
    Friend WithEvents lblBel As System.Windows.Forms.Label
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents txtMacAddressInitiator As System.Windows.Forms.TextBox
    Friend WithEvents txtMacAddressLocal As System.Windows.Forms.TextBox
    Friend WithEvents lblMacAddressInitiator As System.Windows.Forms.Label
    Friend WithEvents lblMacAddressLocal As System.Windows.Forms.Label
    Friend WithEvents lblMacAddressInitiatorHex As System.Windows.Forms.Label
    Friend WithEvents lblMacAddressLocalHex As System.Windows.Forms.Label
    Friend WithEvents plcErrorProvider As System.Windows.Forms.ErrorProvider

End Class
