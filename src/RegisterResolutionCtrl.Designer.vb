<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class RegisterResolutionCtrl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents GroupBoxCumulatedEnergy As System.Windows.Forms.GroupBox
    Friend WithEvents LabelTestmode As System.Windows.Forms.Label
    Friend WithEvents LabelPosActive As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPosActive As System.Windows.Forms.ComboBox
    Friend WithEvents LabelPosActiveDigits As System.Windows.Forms.Label
    Friend WithEvents LabelNegActiveDigits As System.Windows.Forms.Label
    Friend WithEvents LabelReactiveDigits As System.Windows.Forms.Label
    Friend WithEvents LabelLossesDigits As System.Windows.Forms.Label
    Friend WithEvents LabelLossesDigitsTxt As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLossesAndTHD As System.Windows.Forms.ComboBox
    Friend WithEvents LabelLossesAndTHD As System.Windows.Forms.Label
    Friend WithEvents LabelReactiveDigitsTxt As System.Windows.Forms.Label
    Friend WithEvents ComboBoxReactive As System.Windows.Forms.ComboBox
    Friend WithEvents LabelReactiveEnergy As System.Windows.Forms.Label
    Friend WithEvents LabelNegActiveDigitsTxt As System.Windows.Forms.Label
    Friend WithEvents ComboBoxNegActive As System.Windows.Forms.ComboBox
    Friend WithEvents LabelNegActive As System.Windows.Forms.Label
    Friend WithEvents LabelPosActiveDigitsTxt As System.Windows.Forms.Label
    Friend WithEvents TextBoxTestmode As System.Windows.Forms.TextBox
    Friend WithEvents GroupBoxDeltaEnergy As System.Windows.Forms.GroupBox
    Friend WithEvents TextBoxTestmodeDelta As System.Windows.Forms.TextBox
    Friend WithEvents LabelDeltaDigits As System.Windows.Forms.Label
    Friend WithEvents LabelDeltaDigitsTxt As System.Windows.Forms.Label
    Friend WithEvents ComboBoxDeltaEnergy As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDeltaEnergy As System.Windows.Forms.Label
    Friend WithEvents LabelTestmodeDelta As System.Windows.Forms.Label
    Friend WithEvents GroupBoxDemand As System.Windows.Forms.GroupBox
    Friend WithEvents LabelCumDemandDigitsTxt As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCumDemand As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCumMaxDemand As System.Windows.Forms.Label
    Friend WithEvents LabelDemandDigitsTxt As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCurrentDemand As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCurrentDemand As System.Windows.Forms.Label
    Friend WithEvents LabelCumDemandDigits As System.Windows.Forms.Label
    Friend WithEvents ErrorProviderResolution As System.Windows.Forms.ErrorProvider
    Friend WithEvents LabelDemandDigits As System.Windows.Forms.Label

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(RegisterResolutionCtrl))
        Me.GroupBoxCumulatedEnergy = New System.Windows.Forms.GroupBox()
        Me.TextBoxTestmode = New System.Windows.Forms.TextBox()
        Me.LabelLossesDigits = New System.Windows.Forms.Label()
        Me.LabelLossesDigitsTxt = New System.Windows.Forms.Label()
        Me.ComboBoxLossesAndTHD = New System.Windows.Forms.ComboBox()
        Me.LabelLossesAndTHD = New System.Windows.Forms.Label()
        Me.LabelReactiveDigits = New System.Windows.Forms.Label()
        Me.LabelReactiveDigitsTxt = New System.Windows.Forms.Label()
        Me.ComboBoxReactive = New System.Windows.Forms.ComboBox()
        Me.LabelReactiveEnergy = New System.Windows.Forms.Label()
        Me.LabelNegActiveDigits = New System.Windows.Forms.Label()
        Me.LabelNegActiveDigitsTxt = New System.Windows.Forms.Label()
        Me.ComboBoxNegActive = New System.Windows.Forms.ComboBox()
        Me.LabelNegActive = New System.Windows.Forms.Label()
        Me.LabelPosActiveDigits = New System.Windows.Forms.Label()
        Me.LabelPosActiveDigitsTxt = New System.Windows.Forms.Label()
        Me.ComboBoxPosActive = New System.Windows.Forms.ComboBox()
        Me.LabelPosActive = New System.Windows.Forms.Label()
        Me.LabelTestmode = New System.Windows.Forms.Label()
        Me.GroupBoxDeltaEnergy = New System.Windows.Forms.GroupBox()
        Me.TextBoxTestmodeDelta = New System.Windows.Forms.TextBox()
        Me.LabelDeltaDigits = New System.Windows.Forms.Label()
        Me.LabelDeltaDigitsTxt = New System.Windows.Forms.Label()
        Me.ComboBoxDeltaEnergy = New System.Windows.Forms.ComboBox()
        Me.LabelDeltaEnergy = New System.Windows.Forms.Label()
        Me.LabelTestmodeDelta = New System.Windows.Forms.Label()
        Me.GroupBoxDemand = New System.Windows.Forms.GroupBox()
        Me.LabelCumDemandDigits = New System.Windows.Forms.Label()
        Me.LabelCumDemandDigitsTxt = New System.Windows.Forms.Label()
        Me.ComboBoxCumDemand = New System.Windows.Forms.ComboBox()
        Me.LabelCumMaxDemand = New System.Windows.Forms.Label()
        Me.LabelDemandDigits = New System.Windows.Forms.Label()
        Me.LabelDemandDigitsTxt = New System.Windows.Forms.Label()
        Me.ComboBoxCurrentDemand = New System.Windows.Forms.ComboBox()
        Me.LabelCurrentDemand = New System.Windows.Forms.Label()
        Me.ErrorProviderResolution = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBoxCumulatedEnergy.SuspendLayout
        Me.GroupBoxDeltaEnergy.SuspendLayout
        Me.GroupBoxDemand.SuspendLayout
        CType(Me.ErrorProviderResolution,System.ComponentModel.ISupportInitialize).BeginInit
        Me.SuspendLayout
        '
        'GroupBoxCumulatedEnergy
        '
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.TextBoxTestmode)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelLossesDigits)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelLossesDigitsTxt)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.ComboBoxLossesAndTHD)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelLossesAndTHD)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelReactiveDigits)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelReactiveDigitsTxt)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.ComboBoxReactive)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelReactiveEnergy)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelNegActiveDigits)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelNegActiveDigitsTxt)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.ComboBoxNegActive)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelNegActive)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelPosActiveDigits)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelPosActiveDigitsTxt)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.ComboBoxPosActive)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelPosActive)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelTestmode)
        resources.ApplyResources(Me.GroupBoxCumulatedEnergy, "GroupBoxCumulatedEnergy")
        Me.GroupBoxCumulatedEnergy.Name = "GroupBoxCumulatedEnergy"
        Me.GroupBoxCumulatedEnergy.TabStop = false
        '
        'TextBoxTestmode
        '
        resources.ApplyResources(Me.TextBoxTestmode, "TextBoxTestmode")
        Me.TextBoxTestmode.Name = "TextBoxTestmode"
        Me.TextBoxTestmode.ReadOnly = true
        '
        'LabelLossesDigits
        '
        resources.ApplyResources(Me.LabelLossesDigits, "LabelLossesDigits")
        Me.LabelLossesDigits.Name = "LabelLossesDigits"
        '
        'LabelLossesDigitsTxt
        '
        resources.ApplyResources(Me.LabelLossesDigitsTxt, "LabelLossesDigitsTxt")
        Me.LabelLossesDigitsTxt.Name = "LabelLossesDigitsTxt"
        '
        'ComboBoxLossesAndTHD
        '
        Me.ComboBoxLossesAndTHD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLossesAndTHD.Items.AddRange(New Object() {resources.GetString("ComboBoxLossesAndTHD.Items"), resources.GetString("ComboBoxLossesAndTHD.Items1"), resources.GetString("ComboBoxLossesAndTHD.Items2")})
        resources.ApplyResources(Me.ComboBoxLossesAndTHD, "ComboBoxLossesAndTHD")
        Me.ComboBoxLossesAndTHD.Name = "ComboBoxLossesAndTHD"
        Me.ComboBoxLossesAndTHD.Tag = "m_sRes4"
        '
        'LabelLossesAndTHD
        '
        resources.ApplyResources(Me.LabelLossesAndTHD, "LabelLossesAndTHD")
        Me.LabelLossesAndTHD.Name = "LabelLossesAndTHD"
        '
        'LabelReactiveDigits
        '
        resources.ApplyResources(Me.LabelReactiveDigits, "LabelReactiveDigits")
        Me.LabelReactiveDigits.Name = "LabelReactiveDigits"
        '
        'LabelReactiveDigitsTxt
        '
        resources.ApplyResources(Me.LabelReactiveDigitsTxt, "LabelReactiveDigitsTxt")
        Me.LabelReactiveDigitsTxt.Name = "LabelReactiveDigitsTxt"
        '
        'ComboBoxReactive
        '
        Me.ComboBoxReactive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxReactive.Items.AddRange(New Object() {resources.GetString("ComboBoxReactive.Items"), resources.GetString("ComboBoxReactive.Items1"), resources.GetString("ComboBoxReactive.Items2")})
        resources.ApplyResources(Me.ComboBoxReactive, "ComboBoxReactive")
        Me.ComboBoxReactive.Name = "ComboBoxReactive"
        Me.ComboBoxReactive.Tag = "m_sRes3"
        '
        'LabelReactiveEnergy
        '
        resources.ApplyResources(Me.LabelReactiveEnergy, "LabelReactiveEnergy")
        Me.LabelReactiveEnergy.Name = "LabelReactiveEnergy"
        '
        'LabelNegActiveDigits
        '
        resources.ApplyResources(Me.LabelNegActiveDigits, "LabelNegActiveDigits")
        Me.LabelNegActiveDigits.Name = "LabelNegActiveDigits"
        '
        'LabelNegActiveDigitsTxt
        '
        resources.ApplyResources(Me.LabelNegActiveDigitsTxt, "LabelNegActiveDigitsTxt")
        Me.LabelNegActiveDigitsTxt.Name = "LabelNegActiveDigitsTxt"
        '
        'ComboBoxNegActive
        '
        Me.ComboBoxNegActive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxNegActive.Items.AddRange(New Object() {resources.GetString("ComboBoxNegActive.Items"), resources.GetString("ComboBoxNegActive.Items1"), resources.GetString("ComboBoxNegActive.Items2")})
        resources.ApplyResources(Me.ComboBoxNegActive, "ComboBoxNegActive")
        Me.ComboBoxNegActive.Name = "ComboBoxNegActive"
        Me.ComboBoxNegActive.Tag = "m_sRes2"
        '
        'LabelNegActive
        '
        resources.ApplyResources(Me.LabelNegActive, "LabelNegActive")
        Me.LabelNegActive.Name = "LabelNegActive"
        '
        'LabelPosActiveDigits
        '
        resources.ApplyResources(Me.LabelPosActiveDigits, "LabelPosActiveDigits")
        Me.LabelPosActiveDigits.Name = "LabelPosActiveDigits"
        '
        'LabelPosActiveDigitsTxt
        '
        resources.ApplyResources(Me.LabelPosActiveDigitsTxt, "LabelPosActiveDigitsTxt")
        Me.LabelPosActiveDigitsTxt.Name = "LabelPosActiveDigitsTxt"
        '
        'ComboBoxPosActive
        '
        Me.ComboBoxPosActive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPosActive.Items.AddRange(New Object() {resources.GetString("ComboBoxPosActive.Items"), resources.GetString("ComboBoxPosActive.Items1"), resources.GetString("ComboBoxPosActive.Items2")})
        resources.ApplyResources(Me.ComboBoxPosActive, "ComboBoxPosActive")
        Me.ComboBoxPosActive.Name = "ComboBoxPosActive"
        Me.ComboBoxPosActive.TabStop = true
        Me.ComboBoxPosActive.Tag = "m_sRes1"
        '
        'LabelPosActive
        '
        resources.ApplyResources(Me.LabelPosActive, "LabelPosActive")
        Me.LabelPosActive.Name = "LabelPosActive"
        '
        'LabelTestmode
        '
        resources.ApplyResources(Me.LabelTestmode, "LabelTestmode")
        Me.LabelTestmode.Name = "LabelTestmode"
        '
        'GroupBoxDeltaEnergy
        '
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.TextBoxTestmodeDelta)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelDeltaDigits)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelDeltaDigitsTxt)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.ComboBoxDeltaEnergy)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelDeltaEnergy)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelTestmodeDelta)
        resources.ApplyResources(Me.GroupBoxDeltaEnergy, "GroupBoxDeltaEnergy")
        Me.GroupBoxDeltaEnergy.Name = "GroupBoxDeltaEnergy"
        Me.GroupBoxDeltaEnergy.TabStop = false
        '
        'TextBoxTestmodeDelta
        '
        resources.ApplyResources(Me.TextBoxTestmodeDelta, "TextBoxTestmodeDelta")
        Me.TextBoxTestmodeDelta.Name = "TextBoxTestmodeDelta"
        Me.TextBoxTestmodeDelta.ReadOnly = true
        '
        'LabelDeltaDigits
        '
        resources.ApplyResources(Me.LabelDeltaDigits, "LabelDeltaDigits")
        Me.LabelDeltaDigits.Name = "LabelDeltaDigits"
        '
        'LabelDeltaDigitsTxt
        '
        resources.ApplyResources(Me.LabelDeltaDigitsTxt, "LabelDeltaDigitsTxt")
        Me.LabelDeltaDigitsTxt.Name = "LabelDeltaDigitsTxt"
        '
        'ComboBoxDeltaEnergy
        '
        Me.ComboBoxDeltaEnergy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDeltaEnergy.Items.AddRange(New Object() {resources.GetString("ComboBoxDeltaEnergy.Items"), resources.GetString("ComboBoxDeltaEnergy.Items1"), resources.GetString("ComboBoxDeltaEnergy.Items2")})
        resources.ApplyResources(Me.ComboBoxDeltaEnergy, "ComboBoxDeltaEnergy")
        Me.ComboBoxDeltaEnergy.Name = "ComboBoxDeltaEnergy"
        Me.ComboBoxDeltaEnergy.Tag = "m_sRes5"
        '
        'LabelDeltaEnergy
        '
        resources.ApplyResources(Me.LabelDeltaEnergy, "LabelDeltaEnergy")
        Me.LabelDeltaEnergy.Name = "LabelDeltaEnergy"
        '
        'LabelTestmodeDelta
        '
        resources.ApplyResources(Me.LabelTestmodeDelta, "LabelTestmodeDelta")
        Me.LabelTestmodeDelta.Name = "LabelTestmodeDelta"
        '
        'GroupBoxDemand
        '
        Me.GroupBoxDemand.Controls.Add(Me.LabelCumDemandDigits)
        Me.GroupBoxDemand.Controls.Add(Me.LabelCumDemandDigitsTxt)
        Me.GroupBoxDemand.Controls.Add(Me.ComboBoxCumDemand)
        Me.GroupBoxDemand.Controls.Add(Me.LabelCumMaxDemand)
        Me.GroupBoxDemand.Controls.Add(Me.LabelDemandDigits)
        Me.GroupBoxDemand.Controls.Add(Me.LabelDemandDigitsTxt)
        Me.GroupBoxDemand.Controls.Add(Me.ComboBoxCurrentDemand)
        Me.GroupBoxDemand.Controls.Add(Me.LabelCurrentDemand)
        resources.ApplyResources(Me.GroupBoxDemand, "GroupBoxDemand")
        Me.GroupBoxDemand.Name = "GroupBoxDemand"
        Me.GroupBoxDemand.TabStop = false
        '
        'LabelCumDemandDigits
        '
        resources.ApplyResources(Me.LabelCumDemandDigits, "LabelCumDemandDigits")
        Me.LabelCumDemandDigits.Name = "LabelCumDemandDigits"
        '
        'LabelCumDemandDigitsTxt
        '
        resources.ApplyResources(Me.LabelCumDemandDigitsTxt, "LabelCumDemandDigitsTxt")
        Me.LabelCumDemandDigitsTxt.Name = "LabelCumDemandDigitsTxt"
        '
        'ComboBoxCumDemand
        '
        Me.ComboBoxCumDemand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.ComboBoxCumDemand, "ComboBoxCumDemand")
        Me.ComboBoxCumDemand.Items.AddRange(New Object() {resources.GetString("ComboBoxCumDemand.Items"), resources.GetString("ComboBoxCumDemand.Items1"), resources.GetString("ComboBoxCumDemand.Items2")})
        Me.ComboBoxCumDemand.Name = "ComboBoxCumDemand"
        Me.ComboBoxCumDemand.Tag = "m_sResPcum"
        '
        'LabelCumMaxDemand
        '
        resources.ApplyResources(Me.LabelCumMaxDemand, "LabelCumMaxDemand")
        Me.LabelCumMaxDemand.Name = "LabelCumMaxDemand"
        '
        'LabelDemandDigits
        '
        resources.ApplyResources(Me.LabelDemandDigits, "LabelDemandDigits")
        Me.LabelDemandDigits.Name = "LabelDemandDigits"
        '
        'LabelDemandDigitsTxt
        '
        resources.ApplyResources(Me.LabelDemandDigitsTxt, "LabelDemandDigitsTxt")
        Me.LabelDemandDigitsTxt.Name = "LabelDemandDigitsTxt"
        '
        'ComboBoxCurrentDemand
        '
        Me.ComboBoxCurrentDemand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCurrentDemand.Items.AddRange(New Object() {resources.GetString("ComboBoxCurrentDemand.Items"), resources.GetString("ComboBoxCurrentDemand.Items1"), resources.GetString("ComboBoxCurrentDemand.Items2")})
        resources.ApplyResources(Me.ComboBoxCurrentDemand, "ComboBoxCurrentDemand")
        Me.ComboBoxCurrentDemand.Name = "ComboBoxCurrentDemand"
        Me.ComboBoxCurrentDemand.Tag = "m_sResPmax"
        '
        'LabelCurrentDemand
        '
        resources.ApplyResources(Me.LabelCurrentDemand, "LabelCurrentDemand")
        Me.LabelCurrentDemand.Name = "LabelCurrentDemand"
        '
        'ErrorProviderResolution
        '
        Me.ErrorProviderResolution.BlinkStyle = System.Windows.Forms.ErrorBlinkStyle.NeverBlink
        Me.ErrorProviderResolution.ContainerControl = Me
        '
        'RegisterResolutionCtrl
        '
        Me.Controls.Add(Me.GroupBoxDemand)
        Me.Controls.Add(Me.GroupBoxDeltaEnergy)
        Me.Controls.Add(Me.GroupBoxCumulatedEnergy)
        Me.Name = "RegisterResolutionCtrl"
        resources.ApplyResources(Me, "$this")
        Me.GroupBoxCumulatedEnergy.ResumeLayout(false)
        Me.GroupBoxCumulatedEnergy.PerformLayout
        Me.GroupBoxDeltaEnergy.ResumeLayout(false)
        Me.GroupBoxDeltaEnergy.PerformLayout
        Me.GroupBoxDemand.ResumeLayout(false)
        CType(Me.ErrorProviderResolution,System.ComponentModel.ISupportInitialize).EndInit
        Me.ResumeLayout(false)

End Sub
End Class
