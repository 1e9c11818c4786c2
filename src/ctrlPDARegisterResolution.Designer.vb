<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlPDARegisterResolution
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlPDARegisterResolution))
        Me.GroupBoxCumulatedEnergy = New System.Windows.Forms.GroupBox
        Me.ComboBoxPosActiveTestmode = New System.Windows.Forms.ComboBox
        Me.LabelTestmodePosActiveDigits = New System.Windows.Forms.Label
        Me.LabelTestmodePosActiveDigitsValue = New System.Windows.Forms.Label
        Me.LabelPosActiveDigits = New System.Windows.Forms.Label
        Me.LabelPosActiveDigitsValue = New System.Windows.Forms.Label
        Me.ComboBoxPosActive = New System.Windows.Forms.ComboBox
        Me.LabelPosActiveDisplayScaleFactor = New System.Windows.Forms.Label
        Me.LabelTestmodePosActiveDisplayScaleFactor = New System.Windows.Forms.Label
        Me.ElementHostEnergyTest = New NORLANIA.dMAP110.Common.ElementHostSingleElement
        Me.CtrlDigitEnergyTest = New NORLANIA.dMAP.WPF.DigitalDisplay
        Me.ElementHostEnergyNormal = New NORLANIA.dMAP110.Common.ElementHostSingleElement
        Me.CtrlDigitEnergyNormal = New NORLANIA.dMAP.WPF.DigitalDisplay
        Me.LabelPosActive = New System.Windows.Forms.Label
        Me.LabelTestmodePosActive = New System.Windows.Forms.Label
        Me.ComboBoxScalerEnergy = New System.Windows.Forms.ComboBox
        Me.LabelScalerEnergy = New System.Windows.Forms.Label
        Me.LabelLossesAndTHD = New System.Windows.Forms.Label
        Me.GroupBoxDeltaEnergy = New System.Windows.Forms.GroupBox
        Me.ComboBoxDeltaEnergyTestmode = New System.Windows.Forms.ComboBox
        Me.LabelTestmodeDeltaEnergyDigits = New System.Windows.Forms.Label
        Me.LabelTestmodeDeltaEnergyDigitsValue = New System.Windows.Forms.Label
        Me.LabelDeltaEnergyDigits = New System.Windows.Forms.Label
        Me.LabelDeltaEnergyDigitsValue = New System.Windows.Forms.Label
        Me.ComboBoxDeltaEnergy = New System.Windows.Forms.ComboBox
        Me.LabelDeltaEnergyDisplayScalerFactor = New System.Windows.Forms.Label
        Me.LabelTestmodeDeltaEnergyDisplayScalerFactor = New System.Windows.Forms.Label
        Me.ElementHostDeltaNormal = New NORLANIA.dMAP110.Common.ElementHostSingleElement
        Me.CtrlDigitDeltaNormal = New NORLANIA.dMAP.WPF.DigitalDisplay
        Me.ElementHostDeltaTest = New NORLANIA.dMAP110.Common.ElementHostSingleElement
        Me.CtrlDigitDeltaTest = New NORLANIA.dMAP.WPF.DigitalDisplay
        Me.LabelDeltaEnergy = New System.Windows.Forms.Label
        Me.LabelTestmodeDeltaEnergy = New System.Windows.Forms.Label
        Me.GroupBoxMaximumDemand = New System.Windows.Forms.GroupBox
        Me.LabelCumMaxDemandDigits = New System.Windows.Forms.Label
        Me.LabelCumMaxDemandDigitsValue = New System.Windows.Forms.Label
        Me.LabelCurrentDemandDigits = New System.Windows.Forms.Label
        Me.LabelCurrentDemandDigitsValue = New System.Windows.Forms.Label
        Me.LabelCumMaxDemandDisplayScaleFactor = New System.Windows.Forms.Label
        Me.LabelCurrentDemandDisplayScaleFactor = New System.Windows.Forms.Label
        Me.ElementHostDemandMaximum = New NORLANIA.dMAP110.Common.ElementHostSingleElement
        Me.CtrlDigitDemandMaximum = New NORLANIA.dMAP.WPF.DigitalDisplay
        Me.ElementHostDemandAverage = New NORLANIA.dMAP110.Common.ElementHostSingleElement
        Me.CtrlDigitDemandAverage = New NORLANIA.dMAP.WPF.DigitalDisplay
        Me.LabelCumMaxDemand = New System.Windows.Forms.Label
        Me.ComboBoxCurrentDemand = New System.Windows.Forms.ComboBox
        Me.LabelCurrentDemand = New System.Windows.Forms.Label
        Me.ComboBoxScalerDemand = New System.Windows.Forms.ComboBox
        Me.LabelScalerDemand = New System.Windows.Forms.Label
        Me.GroupBoxLossesAndTHD = New System.Windows.Forms.GroupBox
        Me.LabelLossesAndThdTestmodeDigits = New System.Windows.Forms.Label
        Me.LabelLossesAndThdTestmodeDigitsValue = New System.Windows.Forms.Label
        Me.ComboBoxLossesAndTHDTestmode = New System.Windows.Forms.ComboBox
        Me.LabelLossesAndThdDigits = New System.Windows.Forms.Label
        Me.LabelLossesAndThdDigitsValue = New System.Windows.Forms.Label
        Me.ComboBoxLossesAndTHD = New System.Windows.Forms.ComboBox
        Me.LabelLossesAndTHDDisplayScalerFactor = New System.Windows.Forms.Label
        Me.LabelTestmodeLossesAndTHDDisplayScalerFactor = New System.Windows.Forms.Label
        Me.ElementHostThdAndLossesNormal = New NORLANIA.dMAP110.Common.ElementHostSingleElement
        Me.CtrlDigitLossesAndThdNormal = New NORLANIA.dMAP.WPF.DigitalDisplay
        Me.ElementHostThdAndLossesTest = New NORLANIA.dMAP110.Common.ElementHostSingleElement
        Me.CtrlDigitLossesAndThdTest = New NORLANIA.dMAP.WPF.DigitalDisplay
        Me.LabelTestmodeLossesAndTHD = New System.Windows.Forms.Label
        Me.errorProviderPDARegisterResolution = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBoxEnergy = New System.Windows.Forms.GroupBox
        Me.pnlScalerEnergy = New System.Windows.Forms.Panel
        Me.lblMaxPrimaryPowerEnergyValue = New System.Windows.Forms.Label
        Me.lblMaxPrimaryPowerEnergy = New System.Windows.Forms.Label
        Me.GroupBoxDemand = New System.Windows.Forms.GroupBox
        Me.pnlScalerDemand = New System.Windows.Forms.Panel
        Me.lblMaxPrimaryPowerDemandValue = New System.Windows.Forms.Label
        Me.lblMaxPrimaryPowerDemand = New System.Windows.Forms.Label
        Me.GroupBoxCumulatedEnergy.SuspendLayout()
        Me.GroupBoxDeltaEnergy.SuspendLayout()
        Me.GroupBoxMaximumDemand.SuspendLayout()
        Me.GroupBoxLossesAndTHD.SuspendLayout()
        CType(Me.errorProviderPDARegisterResolution, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBoxEnergy.SuspendLayout()
        Me.pnlScalerEnergy.SuspendLayout()
        Me.GroupBoxDemand.SuspendLayout()
        Me.pnlScalerDemand.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBoxCumulatedEnergy
        '
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.ComboBoxPosActiveTestmode)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelTestmodePosActiveDigits)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelTestmodePosActiveDigitsValue)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelPosActiveDigits)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelPosActiveDigitsValue)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.ComboBoxPosActive)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelPosActiveDisplayScaleFactor)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelTestmodePosActiveDisplayScaleFactor)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.ElementHostEnergyTest)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.ElementHostEnergyNormal)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelPosActive)
        Me.GroupBoxCumulatedEnergy.Controls.Add(Me.LabelTestmodePosActive)
        resources.ApplyResources(Me.GroupBoxCumulatedEnergy, "GroupBoxCumulatedEnergy")
        Me.GroupBoxCumulatedEnergy.Name = "GroupBoxCumulatedEnergy"
        Me.GroupBoxCumulatedEnergy.TabStop = False
        '
        'ComboBoxPosActiveTestmode
        '
        Me.ComboBoxPosActiveTestmode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPosActiveTestmode.DropDownWidth = 75
        resources.ApplyResources(Me.ComboBoxPosActiveTestmode, "ComboBoxPosActiveTestmode")
        Me.ComboBoxPosActiveTestmode.Name = "ComboBoxPosActiveTestmode"
        Me.ComboBoxPosActiveTestmode.Tag = ""
        '
        'LabelTestmodePosActiveDigits
        '
        resources.ApplyResources(Me.LabelTestmodePosActiveDigits, "LabelTestmodePosActiveDigits")
        Me.LabelTestmodePosActiveDigits.Name = "LabelTestmodePosActiveDigits"
        '
        'LabelTestmodePosActiveDigitsValue
        '
        resources.ApplyResources(Me.LabelTestmodePosActiveDigitsValue, "LabelTestmodePosActiveDigitsValue")
        Me.LabelTestmodePosActiveDigitsValue.Name = "LabelTestmodePosActiveDigitsValue"
        '
        'LabelPosActiveDigits
        '
        resources.ApplyResources(Me.LabelPosActiveDigits, "LabelPosActiveDigits")
        Me.LabelPosActiveDigits.Name = "LabelPosActiveDigits"
        '
        'LabelPosActiveDigitsValue
        '
        resources.ApplyResources(Me.LabelPosActiveDigitsValue, "LabelPosActiveDigitsValue")
        Me.LabelPosActiveDigitsValue.Name = "LabelPosActiveDigitsValue"
        '
        'ComboBoxPosActive
        '
        Me.ComboBoxPosActive.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPosActive.DropDownWidth = 75
        resources.ApplyResources(Me.ComboBoxPosActive, "ComboBoxPosActive")
        Me.ComboBoxPosActive.Name = "ComboBoxPosActive"
        Me.ComboBoxPosActive.Tag = ""
        '
        'LabelPosActiveDisplayScaleFactor
        '
        resources.ApplyResources(Me.LabelPosActiveDisplayScaleFactor, "LabelPosActiveDisplayScaleFactor")
        Me.LabelPosActiveDisplayScaleFactor.Name = "LabelPosActiveDisplayScaleFactor"
        '
        'LabelTestmodePosActiveDisplayScaleFactor
        '
        resources.ApplyResources(Me.LabelTestmodePosActiveDisplayScaleFactor, "LabelTestmodePosActiveDisplayScaleFactor")
        Me.LabelTestmodePosActiveDisplayScaleFactor.Name = "LabelTestmodePosActiveDisplayScaleFactor"
        '
        'ElementHostEnergyTest
        '
        resources.ApplyResources(Me.ElementHostEnergyTest, "ElementHostEnergyTest")
        Me.ElementHostEnergyTest.Name = "ElementHostEnergyTest"
        Me.ElementHostEnergyTest.Child = Me.CtrlDigitEnergyTest
        '
        'ElementHostEnergyNormal
        '
        resources.ApplyResources(Me.ElementHostEnergyNormal, "ElementHostEnergyNormal")
        Me.ElementHostEnergyNormal.Name = "ElementHostEnergyNormal"
        Me.ElementHostEnergyNormal.Child = Me.CtrlDigitEnergyNormal
        '
        'LabelPosActive
        '
        resources.ApplyResources(Me.LabelPosActive, "LabelPosActive")
        Me.LabelPosActive.Name = "LabelPosActive"
        '
        'LabelTestmodePosActive
        '
        resources.ApplyResources(Me.LabelTestmodePosActive, "LabelTestmodePosActive")
        Me.LabelTestmodePosActive.Name = "LabelTestmodePosActive"
        '
        'ComboBoxScalerEnergy
        '
        Me.ComboBoxScalerEnergy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxScalerEnergy.Items.AddRange(New Object() {resources.GetString("ComboBoxScalerEnergy.Items")})
        resources.ApplyResources(Me.ComboBoxScalerEnergy, "ComboBoxScalerEnergy")
        Me.ComboBoxScalerEnergy.Name = "ComboBoxScalerEnergy"
        Me.ComboBoxScalerEnergy.TabStop = False
        Me.ComboBoxScalerEnergy.Tag = ""
        '
        'LabelScalerEnergy
        '
        resources.ApplyResources(Me.LabelScalerEnergy, "LabelScalerEnergy")
        Me.LabelScalerEnergy.Name = "LabelScalerEnergy"
        '
        'LabelLossesAndTHD
        '
        resources.ApplyResources(Me.LabelLossesAndTHD, "LabelLossesAndTHD")
        Me.LabelLossesAndTHD.Name = "LabelLossesAndTHD"
        '
        'GroupBoxDeltaEnergy
        '
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.ComboBoxDeltaEnergyTestmode)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelTestmodeDeltaEnergyDigits)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelTestmodeDeltaEnergyDigitsValue)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelDeltaEnergyDigits)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelDeltaEnergyDigitsValue)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.ComboBoxDeltaEnergy)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelDeltaEnergyDisplayScalerFactor)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelTestmodeDeltaEnergyDisplayScalerFactor)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.ElementHostDeltaNormal)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.ElementHostDeltaTest)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelDeltaEnergy)
        Me.GroupBoxDeltaEnergy.Controls.Add(Me.LabelTestmodeDeltaEnergy)
        resources.ApplyResources(Me.GroupBoxDeltaEnergy, "GroupBoxDeltaEnergy")
        Me.GroupBoxDeltaEnergy.Name = "GroupBoxDeltaEnergy"
        Me.GroupBoxDeltaEnergy.TabStop = False
        '
        'ComboBoxDeltaEnergyTestmode
        '
        Me.ComboBoxDeltaEnergyTestmode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDeltaEnergyTestmode.DropDownWidth = 75
        resources.ApplyResources(Me.ComboBoxDeltaEnergyTestmode, "ComboBoxDeltaEnergyTestmode")
        Me.ComboBoxDeltaEnergyTestmode.Name = "ComboBoxDeltaEnergyTestmode"
        Me.ComboBoxDeltaEnergyTestmode.Tag = ""
        '
        'LabelTestmodeDeltaEnergyDigits
        '
        resources.ApplyResources(Me.LabelTestmodeDeltaEnergyDigits, "LabelTestmodeDeltaEnergyDigits")
        Me.LabelTestmodeDeltaEnergyDigits.Name = "LabelTestmodeDeltaEnergyDigits"
        '
        'LabelTestmodeDeltaEnergyDigitsValue
        '
        resources.ApplyResources(Me.LabelTestmodeDeltaEnergyDigitsValue, "LabelTestmodeDeltaEnergyDigitsValue")
        Me.LabelTestmodeDeltaEnergyDigitsValue.Name = "LabelTestmodeDeltaEnergyDigitsValue"
        '
        'LabelDeltaEnergyDigits
        '
        resources.ApplyResources(Me.LabelDeltaEnergyDigits, "LabelDeltaEnergyDigits")
        Me.LabelDeltaEnergyDigits.Name = "LabelDeltaEnergyDigits"
        '
        'LabelDeltaEnergyDigitsValue
        '
        resources.ApplyResources(Me.LabelDeltaEnergyDigitsValue, "LabelDeltaEnergyDigitsValue")
        Me.LabelDeltaEnergyDigitsValue.Name = "LabelDeltaEnergyDigitsValue"
        '
        'ComboBoxDeltaEnergy
        '
        Me.ComboBoxDeltaEnergy.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxDeltaEnergy.DropDownWidth = 75
        resources.ApplyResources(Me.ComboBoxDeltaEnergy, "ComboBoxDeltaEnergy")
        Me.ComboBoxDeltaEnergy.Name = "ComboBoxDeltaEnergy"
        Me.ComboBoxDeltaEnergy.Tag = ""
        '
        'LabelDeltaEnergyDisplayScalerFactor
        '
        resources.ApplyResources(Me.LabelDeltaEnergyDisplayScalerFactor, "LabelDeltaEnergyDisplayScalerFactor")
        Me.LabelDeltaEnergyDisplayScalerFactor.Name = "LabelDeltaEnergyDisplayScalerFactor"
        '
        'LabelTestmodeDeltaEnergyDisplayScalerFactor
        '
        resources.ApplyResources(Me.LabelTestmodeDeltaEnergyDisplayScalerFactor, "LabelTestmodeDeltaEnergyDisplayScalerFactor")
        Me.LabelTestmodeDeltaEnergyDisplayScalerFactor.Name = "LabelTestmodeDeltaEnergyDisplayScalerFactor"
        '
        'ElementHostDeltaNormal
        '
        resources.ApplyResources(Me.ElementHostDeltaNormal, "ElementHostDeltaNormal")
        Me.ElementHostDeltaNormal.Name = "ElementHostDeltaNormal"
        Me.ElementHostDeltaNormal.Child = Me.CtrlDigitDeltaNormal
        '
        'ElementHostDeltaTest
        '
        resources.ApplyResources(Me.ElementHostDeltaTest, "ElementHostDeltaTest")
        Me.ElementHostDeltaTest.Name = "ElementHostDeltaTest"
        Me.ElementHostDeltaTest.Child = Me.CtrlDigitDeltaTest
        '
        'LabelDeltaEnergy
        '
        resources.ApplyResources(Me.LabelDeltaEnergy, "LabelDeltaEnergy")
        Me.LabelDeltaEnergy.Name = "LabelDeltaEnergy"
        '
        'LabelTestmodeDeltaEnergy
        '
        resources.ApplyResources(Me.LabelTestmodeDeltaEnergy, "LabelTestmodeDeltaEnergy")
        Me.LabelTestmodeDeltaEnergy.Name = "LabelTestmodeDeltaEnergy"
        '
        'GroupBoxMaximumDemand
        '
        resources.ApplyResources(Me.GroupBoxMaximumDemand, "GroupBoxMaximumDemand")
        Me.GroupBoxMaximumDemand.Controls.Add(Me.LabelCumMaxDemandDigits)
        Me.GroupBoxMaximumDemand.Controls.Add(Me.LabelCumMaxDemandDigitsValue)
        Me.GroupBoxMaximumDemand.Controls.Add(Me.LabelCurrentDemandDigits)
        Me.GroupBoxMaximumDemand.Controls.Add(Me.LabelCurrentDemandDigitsValue)
        Me.GroupBoxMaximumDemand.Controls.Add(Me.LabelCumMaxDemandDisplayScaleFactor)
        Me.GroupBoxMaximumDemand.Controls.Add(Me.LabelCurrentDemandDisplayScaleFactor)
        Me.GroupBoxMaximumDemand.Controls.Add(Me.ElementHostDemandMaximum)
        Me.GroupBoxMaximumDemand.Controls.Add(Me.ElementHostDemandAverage)
        Me.GroupBoxMaximumDemand.Controls.Add(Me.LabelCumMaxDemand)
        Me.GroupBoxMaximumDemand.Controls.Add(Me.ComboBoxCurrentDemand)
        Me.GroupBoxMaximumDemand.Controls.Add(Me.LabelCurrentDemand)
        Me.GroupBoxMaximumDemand.Name = "GroupBoxMaximumDemand"
        Me.GroupBoxMaximumDemand.TabStop = False
        '
        'LabelCumMaxDemandDigits
        '
        resources.ApplyResources(Me.LabelCumMaxDemandDigits, "LabelCumMaxDemandDigits")
        Me.LabelCumMaxDemandDigits.Name = "LabelCumMaxDemandDigits"
        '
        'LabelCumMaxDemandDigitsValue
        '
        resources.ApplyResources(Me.LabelCumMaxDemandDigitsValue, "LabelCumMaxDemandDigitsValue")
        Me.LabelCumMaxDemandDigitsValue.Name = "LabelCumMaxDemandDigitsValue"
        '
        'LabelCurrentDemandDigits
        '
        resources.ApplyResources(Me.LabelCurrentDemandDigits, "LabelCurrentDemandDigits")
        Me.LabelCurrentDemandDigits.Name = "LabelCurrentDemandDigits"
        '
        'LabelCurrentDemandDigitsValue
        '
        resources.ApplyResources(Me.LabelCurrentDemandDigitsValue, "LabelCurrentDemandDigitsValue")
        Me.LabelCurrentDemandDigitsValue.Name = "LabelCurrentDemandDigitsValue"
        '
        'LabelCumMaxDemandDisplayScaleFactor
        '
        resources.ApplyResources(Me.LabelCumMaxDemandDisplayScaleFactor, "LabelCumMaxDemandDisplayScaleFactor")
        Me.LabelCumMaxDemandDisplayScaleFactor.Name = "LabelCumMaxDemandDisplayScaleFactor"
        '
        'LabelCurrentDemandDisplayScaleFactor
        '
        resources.ApplyResources(Me.LabelCurrentDemandDisplayScaleFactor, "LabelCurrentDemandDisplayScaleFactor")
        Me.LabelCurrentDemandDisplayScaleFactor.Name = "LabelCurrentDemandDisplayScaleFactor"
        '
        'ElementHostDemandMaximum
        '
        resources.ApplyResources(Me.ElementHostDemandMaximum, "ElementHostDemandMaximum")
        Me.ElementHostDemandMaximum.Name = "ElementHostDemandMaximum"
        Me.ElementHostDemandMaximum.Child = Me.CtrlDigitDemandMaximum
        '
        'ElementHostDemandAverage
        '
        resources.ApplyResources(Me.ElementHostDemandAverage, "ElementHostDemandAverage")
        Me.ElementHostDemandAverage.Name = "ElementHostDemandAverage"
        Me.ElementHostDemandAverage.Child = Me.CtrlDigitDemandAverage
        '
        'LabelCumMaxDemand
        '
        resources.ApplyResources(Me.LabelCumMaxDemand, "LabelCumMaxDemand")
        Me.LabelCumMaxDemand.Name = "LabelCumMaxDemand"
        '
        'ComboBoxCurrentDemand
        '
        Me.ComboBoxCurrentDemand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxCurrentDemand.DropDownWidth = 75
        resources.ApplyResources(Me.ComboBoxCurrentDemand, "ComboBoxCurrentDemand")
        Me.ComboBoxCurrentDemand.Name = "ComboBoxCurrentDemand"
        Me.ComboBoxCurrentDemand.Tag = ""
        '
        'LabelCurrentDemand
        '
        resources.ApplyResources(Me.LabelCurrentDemand, "LabelCurrentDemand")
        Me.LabelCurrentDemand.Name = "LabelCurrentDemand"
        '
        'ComboBoxScalerDemand
        '
        Me.ComboBoxScalerDemand.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxScalerDemand.Items.AddRange(New Object() {resources.GetString("ComboBoxScalerDemand.Items")})
        resources.ApplyResources(Me.ComboBoxScalerDemand, "ComboBoxScalerDemand")
        Me.ComboBoxScalerDemand.Name = "ComboBoxScalerDemand"
        Me.ComboBoxScalerDemand.TabStop = False
        Me.ComboBoxScalerDemand.Tag = ""
        '
        'LabelScalerDemand
        '
        resources.ApplyResources(Me.LabelScalerDemand, "LabelScalerDemand")
        Me.LabelScalerDemand.Name = "LabelScalerDemand"
        '
        'GroupBoxLossesAndTHD
        '
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.LabelLossesAndThdTestmodeDigits)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.LabelLossesAndThdTestmodeDigitsValue)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.ComboBoxLossesAndTHDTestmode)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.LabelLossesAndThdDigits)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.LabelLossesAndThdDigitsValue)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.ComboBoxLossesAndTHD)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.LabelLossesAndTHDDisplayScalerFactor)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.LabelTestmodeLossesAndTHDDisplayScalerFactor)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.ElementHostThdAndLossesNormal)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.ElementHostThdAndLossesTest)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.LabelTestmodeLossesAndTHD)
        Me.GroupBoxLossesAndTHD.Controls.Add(Me.LabelLossesAndTHD)
        resources.ApplyResources(Me.GroupBoxLossesAndTHD, "GroupBoxLossesAndTHD")
        Me.GroupBoxLossesAndTHD.Name = "GroupBoxLossesAndTHD"
        Me.GroupBoxLossesAndTHD.TabStop = False
        '
        'LabelLossesAndThdTestmodeDigits
        '
        resources.ApplyResources(Me.LabelLossesAndThdTestmodeDigits, "LabelLossesAndThdTestmodeDigits")
        Me.LabelLossesAndThdTestmodeDigits.Name = "LabelLossesAndThdTestmodeDigits"
        '
        'LabelLossesAndThdTestmodeDigitsValue
        '
        resources.ApplyResources(Me.LabelLossesAndThdTestmodeDigitsValue, "LabelLossesAndThdTestmodeDigitsValue")
        Me.LabelLossesAndThdTestmodeDigitsValue.Name = "LabelLossesAndThdTestmodeDigitsValue"
        '
        'ComboBoxLossesAndTHDTestmode
        '
        Me.ComboBoxLossesAndTHDTestmode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLossesAndTHDTestmode.DropDownWidth = 75
        resources.ApplyResources(Me.ComboBoxLossesAndTHDTestmode, "ComboBoxLossesAndTHDTestmode")
        Me.ComboBoxLossesAndTHDTestmode.Name = "ComboBoxLossesAndTHDTestmode"
        Me.ComboBoxLossesAndTHDTestmode.Tag = ""
        '
        'LabelLossesAndThdDigits
        '
        resources.ApplyResources(Me.LabelLossesAndThdDigits, "LabelLossesAndThdDigits")
        Me.LabelLossesAndThdDigits.Name = "LabelLossesAndThdDigits"
        '
        'LabelLossesAndThdDigitsValue
        '
        resources.ApplyResources(Me.LabelLossesAndThdDigitsValue, "LabelLossesAndThdDigitsValue")
        Me.LabelLossesAndThdDigitsValue.Name = "LabelLossesAndThdDigitsValue"
        '
        'ComboBoxLossesAndTHD
        '
        Me.ComboBoxLossesAndTHD.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxLossesAndTHD.DropDownWidth = 75
        resources.ApplyResources(Me.ComboBoxLossesAndTHD, "ComboBoxLossesAndTHD")
        Me.ComboBoxLossesAndTHD.Name = "ComboBoxLossesAndTHD"
        Me.ComboBoxLossesAndTHD.Tag = ""
        '
        'LabelLossesAndTHDDisplayScalerFactor
        '
        resources.ApplyResources(Me.LabelLossesAndTHDDisplayScalerFactor, "LabelLossesAndTHDDisplayScalerFactor")
        Me.LabelLossesAndTHDDisplayScalerFactor.Name = "LabelLossesAndTHDDisplayScalerFactor"
        '
        'LabelTestmodeLossesAndTHDDisplayScalerFactor
        '
        resources.ApplyResources(Me.LabelTestmodeLossesAndTHDDisplayScalerFactor, "LabelTestmodeLossesAndTHDDisplayScalerFactor")
        Me.LabelTestmodeLossesAndTHDDisplayScalerFactor.Name = "LabelTestmodeLossesAndTHDDisplayScalerFactor"
        '
        'ElementHostThdAndLossesNormal
        '
        resources.ApplyResources(Me.ElementHostThdAndLossesNormal, "ElementHostThdAndLossesNormal")
        Me.ElementHostThdAndLossesNormal.Name = "ElementHostThdAndLossesNormal"
        Me.ElementHostThdAndLossesNormal.Child = Me.CtrlDigitLossesAndThdNormal
        '
        'ElementHostThdAndLossesTest
        '
        resources.ApplyResources(Me.ElementHostThdAndLossesTest, "ElementHostThdAndLossesTest")
        Me.ElementHostThdAndLossesTest.Name = "ElementHostThdAndLossesTest"
        Me.ElementHostThdAndLossesTest.Child = Me.CtrlDigitLossesAndThdTest
        '
        'LabelTestmodeLossesAndTHD
        '
        resources.ApplyResources(Me.LabelTestmodeLossesAndTHD, "LabelTestmodeLossesAndTHD")
        Me.LabelTestmodeLossesAndTHD.Name = "LabelTestmodeLossesAndTHD"
        '
        'errorProviderPDARegisterResolution
        '
        Me.errorProviderPDARegisterResolution.ContainerControl = Me
        '
        'GroupBoxEnergy
        '
        resources.ApplyResources(Me.GroupBoxEnergy, "GroupBoxEnergy")
        Me.GroupBoxEnergy.Controls.Add(Me.GroupBoxDeltaEnergy)
        Me.GroupBoxEnergy.Controls.Add(Me.GroupBoxCumulatedEnergy)
        Me.GroupBoxEnergy.Controls.Add(Me.pnlScalerEnergy)
        Me.GroupBoxEnergy.Name = "GroupBoxEnergy"
        Me.GroupBoxEnergy.TabStop = False
        '
        'pnlScalerEnergy
        '
        Me.pnlScalerEnergy.Controls.Add(Me.lblMaxPrimaryPowerEnergyValue)
        Me.pnlScalerEnergy.Controls.Add(Me.lblMaxPrimaryPowerEnergy)
        Me.pnlScalerEnergy.Controls.Add(Me.LabelScalerEnergy)
        Me.pnlScalerEnergy.Controls.Add(Me.ComboBoxScalerEnergy)
        resources.ApplyResources(Me.pnlScalerEnergy, "pnlScalerEnergy")
        Me.pnlScalerEnergy.Name = "pnlScalerEnergy"
        '
        'lblMaxPrimaryPowerEnergyValue
        '
        resources.ApplyResources(Me.lblMaxPrimaryPowerEnergyValue, "lblMaxPrimaryPowerEnergyValue")
        Me.lblMaxPrimaryPowerEnergyValue.Name = "lblMaxPrimaryPowerEnergyValue"
        '
        'lblMaxPrimaryPowerEnergy
        '
        resources.ApplyResources(Me.lblMaxPrimaryPowerEnergy, "lblMaxPrimaryPowerEnergy")
        Me.lblMaxPrimaryPowerEnergy.Name = "lblMaxPrimaryPowerEnergy"
        '
        'GroupBoxDemand
        '
        resources.ApplyResources(Me.GroupBoxDemand, "GroupBoxDemand")
        Me.GroupBoxDemand.Controls.Add(Me.GroupBoxMaximumDemand)
        Me.GroupBoxDemand.Controls.Add(Me.pnlScalerDemand)
        Me.GroupBoxDemand.Name = "GroupBoxDemand"
        Me.GroupBoxDemand.TabStop = False
        '
        'pnlScalerDemand
        '
        Me.pnlScalerDemand.Controls.Add(Me.lblMaxPrimaryPowerDemandValue)
        Me.pnlScalerDemand.Controls.Add(Me.lblMaxPrimaryPowerDemand)
        Me.pnlScalerDemand.Controls.Add(Me.LabelScalerDemand)
        Me.pnlScalerDemand.Controls.Add(Me.ComboBoxScalerDemand)
        resources.ApplyResources(Me.pnlScalerDemand, "pnlScalerDemand")
        Me.pnlScalerDemand.Name = "pnlScalerDemand"
        '
        'lblMaxPrimaryPowerDemandValue
        '
        resources.ApplyResources(Me.lblMaxPrimaryPowerDemandValue, "lblMaxPrimaryPowerDemandValue")
        Me.lblMaxPrimaryPowerDemandValue.Name = "lblMaxPrimaryPowerDemandValue"
        '
        'lblMaxPrimaryPowerDemand
        '
        resources.ApplyResources(Me.lblMaxPrimaryPowerDemand, "lblMaxPrimaryPowerDemand")
        Me.lblMaxPrimaryPowerDemand.Name = "lblMaxPrimaryPowerDemand"
        '
        'ctrlPDARegisterResolution
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.GroupBoxLossesAndTHD)
        Me.Controls.Add(Me.GroupBoxDemand)
        Me.Controls.Add(Me.GroupBoxEnergy)
        Me.Name = "ctrlPDARegisterResolution"
        Me.GroupBoxCumulatedEnergy.ResumeLayout(False)
        Me.GroupBoxDeltaEnergy.ResumeLayout(False)
        Me.GroupBoxMaximumDemand.ResumeLayout(False)
        Me.GroupBoxLossesAndTHD.ResumeLayout(False)
        CType(Me.errorProviderPDARegisterResolution, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBoxEnergy.ResumeLayout(False)
        Me.pnlScalerEnergy.ResumeLayout(False)
        Me.GroupBoxDemand.ResumeLayout(False)
        Me.GroupBoxDemand.PerformLayout()
        Me.pnlScalerDemand.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents GroupBoxCumulatedEnergy As System.Windows.Forms.GroupBox
    Friend WithEvents LabelTestmodePosActive As System.Windows.Forms.Label
    Friend WithEvents LabelPosActive As System.Windows.Forms.Label
    Friend WithEvents LabelLossesAndTHD As System.Windows.Forms.Label
    Friend WithEvents GroupBoxDeltaEnergy As System.Windows.Forms.GroupBox
    Friend WithEvents LabelDeltaEnergy As System.Windows.Forms.Label
    Friend WithEvents LabelTestmodeDeltaEnergy As System.Windows.Forms.Label
    Friend WithEvents GroupBoxMaximumDemand As System.Windows.Forms.GroupBox
    Friend WithEvents LabelCumMaxDemand As System.Windows.Forms.Label
    Friend WithEvents ComboBoxCurrentDemand As System.Windows.Forms.ComboBox
    Friend WithEvents LabelCurrentDemand As System.Windows.Forms.Label
    Friend WithEvents GroupBoxLossesAndTHD As System.Windows.Forms.GroupBox
    Friend WithEvents LabelTestmodeLossesAndTHD As System.Windows.Forms.Label
    Friend WithEvents ComboBoxScalerEnergy As System.Windows.Forms.ComboBox
    Friend WithEvents LabelScalerEnergy As System.Windows.Forms.Label
    Friend WithEvents ComboBoxScalerDemand As System.Windows.Forms.ComboBox
    Friend WithEvents LabelScalerDemand As System.Windows.Forms.Label
    Friend errorProviderPDARegisterResolution As System.Windows.Forms.ErrorProvider
    Friend ElementHostEnergyNormal As NORLANIA.dMAP110.Common.ElementHostSingleElement
    Friend WithEvents CtrlDigitEnergyNormal As NORLANIA.dMAP.WPF.DigitalDisplay
    Friend ElementHostEnergyTest As NORLANIA.dMAP110.Common.ElementHostSingleElement
    Friend WithEvents CtrlDigitEnergyTest As NORLANIA.dMAP.WPF.DigitalDisplay
    Friend ElementHostDeltaNormal As NORLANIA.dMAP110.Common.ElementHostSingleElement
    Friend WithEvents CtrlDigitDeltaNormal As NORLANIA.dMAP.WPF.DigitalDisplay
    Friend ElementHostDeltaTest As NORLANIA.dMAP110.Common.ElementHostSingleElement
    Friend WithEvents CtrlDigitDeltaTest As NORLANIA.dMAP.WPF.DigitalDisplay
    Friend ElementHostThdAndLossesNormal As NORLANIA.dMAP110.Common.ElementHostSingleElement
    Friend WithEvents CtrlDigitLossesAndThdNormal As NORLANIA.dMAP.WPF.DigitalDisplay
    Friend ElementHostThdAndLossesTest As NORLANIA.dMAP110.Common.ElementHostSingleElement
    Friend WithEvents CtrlDigitLossesAndThdTest As NORLANIA.dMAP.WPF.DigitalDisplay
    Friend ElementHostDemandAverage As NORLANIA.dMAP110.Common.ElementHostSingleElement
    Friend WithEvents CtrlDigitDemandAverage As NORLANIA.dMAP.WPF.DigitalDisplay
    Friend ElementHostDemandMaximum As NORLANIA.dMAP110.Common.ElementHostSingleElement
    Friend CtrlDigitDemandMaximum As NORLANIA.dMAP.WPF.DigitalDisplay
    Friend WithEvents GroupBoxEnergy As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxDemand As System.Windows.Forms.GroupBox
    Friend WithEvents pnlScalerDemand As System.Windows.Forms.Panel
    Friend WithEvents pnlScalerEnergy As System.Windows.Forms.Panel
    Friend WithEvents lblMaxPrimaryPowerDemand As System.Windows.Forms.Label
    Friend WithEvents lblMaxPrimaryPowerEnergy As System.Windows.Forms.Label
    Friend WithEvents lblMaxPrimaryPowerDemandValue As System.Windows.Forms.Label
    Friend WithEvents lblMaxPrimaryPowerEnergyValue As System.Windows.Forms.Label
    Friend WithEvents LabelTestmodePosActiveDisplayScaleFactor As System.Windows.Forms.Label
    Friend WithEvents LabelPosActiveDisplayScaleFactor As System.Windows.Forms.Label
    Friend WithEvents LabelDeltaEnergyDisplayScalerFactor As System.Windows.Forms.Label
    Friend WithEvents LabelTestmodeDeltaEnergyDisplayScalerFactor As System.Windows.Forms.Label
    Friend WithEvents LabelCumMaxDemandDisplayScaleFactor As System.Windows.Forms.Label
    Friend WithEvents LabelCurrentDemandDisplayScaleFactor As System.Windows.Forms.Label
    Friend WithEvents LabelLossesAndTHDDisplayScalerFactor As System.Windows.Forms.Label
    Friend WithEvents LabelTestmodeLossesAndTHDDisplayScalerFactor As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPosActive As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxDeltaEnergy As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxLossesAndTHD As System.Windows.Forms.ComboBox
    Friend WithEvents LabelDeltaEnergyDigits As System.Windows.Forms.Label
    Friend WithEvents LabelDeltaEnergyDigitsValue As System.Windows.Forms.Label
    Friend WithEvents LabelCumMaxDemandDigits As System.Windows.Forms.Label
    Friend WithEvents LabelCumMaxDemandDigitsValue As System.Windows.Forms.Label
    Friend WithEvents LabelCurrentDemandDigits As System.Windows.Forms.Label
    Friend WithEvents LabelCurrentDemandDigitsValue As System.Windows.Forms.Label
    Friend WithEvents LabelPosActiveDigits As System.Windows.Forms.Label
    Friend WithEvents LabelPosActiveDigitsValue As System.Windows.Forms.Label
    Friend WithEvents LabelLossesAndThdDigits As System.Windows.Forms.Label
    Friend WithEvents LabelLossesAndThdDigitsValue As System.Windows.Forms.Label
    Friend WithEvents LabelLossesAndThdTestmodeDigits As System.Windows.Forms.Label
    Friend WithEvents LabelLossesAndThdTestmodeDigitsValue As System.Windows.Forms.Label
    Friend WithEvents ComboBoxLossesAndTHDTestmode As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBoxPosActiveTestmode As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTestmodePosActiveDigits As System.Windows.Forms.Label
    Friend WithEvents LabelTestmodePosActiveDigitsValue As System.Windows.Forms.Label
    Friend WithEvents ComboBoxDeltaEnergyTestmode As System.Windows.Forms.ComboBox
    Friend WithEvents LabelTestmodeDeltaEnergyDigits As System.Windows.Forms.Label
    Friend WithEvents LabelTestmodeDeltaEnergyDigitsValue As System.Windows.Forms.Label

End Class
