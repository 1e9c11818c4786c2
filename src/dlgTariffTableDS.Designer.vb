Partial Class dlgTariffTableDS
    Inherits System.Windows.Forms.Form

    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents erpTariff As System.Windows.Forms.ErrorProvider
    
    Friend WithEvents dgvCurrentBlockThresholds As dlgTariffTableDS.DgvThreshold
    Friend WithEvents lblCurrentBlockThresholds As System.Windows.Forms.Label
    Friend WithEvents dgvCurrentPriceInfo As dlgTariffTableDS.DgvPriceInfo
    Friend WithEvents lblCurrentPriceInfo As System.Windows.Forms.Label
    Friend WithEvents dgvFutureBlockThresholds As dlgTariffTableDS.DgvThreshold
    Friend WithEvents lblFutureBlockThresholds As System.Windows.Forms.Label
    Friend WithEvents dgvFuturePriceInfo As dlgTariffTableDS.DgvPriceInfo
    Friend WithEvents lblFuturePriceInfo As System.Windows.Forms.Label
   
    Friend WithEvents tcTariff As System.Windows.Forms.TabControl
    Friend WithEvents tpCurrent As System.Windows.Forms.TabPage
    Friend WithEvents tpFuture As System.Windows.Forms.TabPage
    Friend WithEvents mtbCurrentTariffName As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblCurrentTariffName As System.Windows.Forms.Label
    Friend WithEvents lblFutureTariffName As System.Windows.Forms.Label
    Friend WithEvents mtbFutureTariffName As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblFutureActivationDate As System.Windows.Forms.Label
    Friend WithEvents dtpFutureActivationTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCurrentStandingCharge As System.Windows.Forms.Label
    Friend WithEvents mtbCurrentStandingCharge As System.Windows.Forms.MaskedTextBox
    Friend WithEvents lblCurrentStandingChargeUnit As System.Windows.Forms.Label
    Friend WithEvents lblFutureStandingChargeUnit As System.Windows.Forms.Label
    Friend WithEvents lblFutureStandingCharge As System.Windows.Forms.Label
    Friend WithEvents mtbFutureStandingCharge As System.Windows.Forms.MaskedTextBox
    Friend WithEvents tpBlockPeriodBillingPeriod As System.Windows.Forms.TabPage
    Friend WithEvents dtpFutureActivationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents pnlBlockPeriod As System.Windows.Forms.Panel
    Friend WithEvents lblBlockPeriod As System.Windows.Forms.Label
    Friend WithEvents lblBlockPeriodStartDate As System.Windows.Forms.Label
    Friend WithEvents dtpBlockPeriodStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents nudBlockPeriodDuration As System.Windows.Forms.NumericUpDown
    Friend WithEvents dtpCurrentBlockPeriodEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCurrentBlockPeriodEndDate As System.Windows.Forms.Label
    Friend WithEvents dtpCurrentBlockPeriodStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCurrentBlockPeriodStartDate As System.Windows.Forms.Label
    Friend WithEvents cboBlockPeriodDurationType As System.Windows.Forms.ComboBox
    Friend WithEvents lblBlockPeriodDuration As System.Windows.Forms.Label
    Friend WithEvents pnlBlockPeriodDuration As System.Windows.Forms.Panel
    Friend WithEvents lblBillingPeriod As System.Windows.Forms.Label
    Friend WithEvents pnlBillingPeriod As System.Windows.Forms.Panel
    Friend WithEvents pnlBillingPeriodDuration As System.Windows.Forms.Panel
    Friend WithEvents lblBillingPeriodDuration As System.Windows.Forms.Label
    Friend WithEvents nudBillingPeriodDuration As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboBillingPeriodDurationType As System.Windows.Forms.ComboBox
    Friend WithEvents dtpCurrentBillingPeriodEndDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCurrentBillingPeriodEndDate As System.Windows.Forms.Label
    Friend WithEvents dtpCurrentBillingPeriodStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents lblCurrentBillingPeriodStartDate As System.Windows.Forms.Label
    Friend WithEvents lblBillingPeriodStartDate As System.Windows.Forms.Label
    Friend WithEvents dtpBillingPeriodStartDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents tbTariff As System.Windows.Forms.ToolBar
    Friend WithEvents TariffOpenToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents TariffSeparatorToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents TariffSaveToolBarButton As System.Windows.Forms.ToolBarButton
    Friend WithEvents TariffImageList As System.Windows.Forms.ImageList
    Friend WithEvents SaveTariffFileDialog As System.Windows.Forms.SaveFileDialog
    Friend WithEvents OpenTariffFileDialog As System.Windows.Forms.OpenFileDialog
    Private components As System.ComponentModel.IContainer

#Region "Windows Form Designer generated code"

    'Required by the Windows Form Designer
    'Do not modify the contents of this method with the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgTariffTableDS))
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.erpTariff = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.dgvCurrentBlockThresholds = New dlgTariffTableDS.DgvThreshold()
        Me.lblCurrentBlockThresholds = New System.Windows.Forms.Label()
        Me.lblCurrentPriceInfo = New System.Windows.Forms.Label()
        Me.dgvCurrentPriceInfo = New dlgTariffTableDS.DgvPriceInfo()
        Me.lblFuturePriceInfo = New System.Windows.Forms.Label()
        Me.dgvFuturePriceInfo = New dlgTariffTableDS.DgvPriceInfo()
        Me.lblFutureBlockThresholds = New System.Windows.Forms.Label()
        Me.dgvFutureBlockThresholds = New dlgTariffTableDS.DgvThreshold()
        Me.tcTariff = New System.Windows.Forms.TabControl()
        Me.tpCurrent = New System.Windows.Forms.TabPage()
        Me.lblCurrentStandingChargeUnit = New System.Windows.Forms.Label()
        Me.lblCurrentStandingCharge = New System.Windows.Forms.Label()
        Me.mtbCurrentStandingCharge = New System.Windows.Forms.MaskedTextBox()
        Me.lblCurrentTariffName = New System.Windows.Forms.Label()
        Me.mtbCurrentTariffName = New System.Windows.Forms.MaskedTextBox()
        Me.tpFuture = New System.Windows.Forms.TabPage()
        Me.dtpFutureActivationDate = New System.Windows.Forms.DateTimePicker()
        Me.lblFutureStandingChargeUnit = New System.Windows.Forms.Label()
        Me.lblFutureStandingCharge = New System.Windows.Forms.Label()
        Me.mtbFutureStandingCharge = New System.Windows.Forms.MaskedTextBox()
        Me.dtpFutureActivationTime = New System.Windows.Forms.DateTimePicker()
        Me.lblFutureActivationDate = New System.Windows.Forms.Label()
        Me.lblFutureTariffName = New System.Windows.Forms.Label()
        Me.mtbFutureTariffName = New System.Windows.Forms.MaskedTextBox()
        Me.tpBlockPeriodBillingPeriod = New System.Windows.Forms.TabPage()
        Me.lblBillingPeriod = New System.Windows.Forms.Label()
        Me.pnlBillingPeriod = New System.Windows.Forms.Panel()
        Me.pnlBillingPeriodDuration = New System.Windows.Forms.Panel()
        Me.lblBillingPeriodDuration = New System.Windows.Forms.Label()
        Me.nudBillingPeriodDuration = New System.Windows.Forms.NumericUpDown()
        Me.cboBillingPeriodDurationType = New System.Windows.Forms.ComboBox()
        Me.dtpCurrentBillingPeriodEndDate = New System.Windows.Forms.DateTimePicker()
        Me.lblCurrentBillingPeriodEndDate = New System.Windows.Forms.Label()
        Me.dtpCurrentBillingPeriodStartDate = New System.Windows.Forms.DateTimePicker()
        Me.lblCurrentBillingPeriodStartDate = New System.Windows.Forms.Label()
        Me.lblBillingPeriodStartDate = New System.Windows.Forms.Label()
        Me.dtpBillingPeriodStartDate = New System.Windows.Forms.DateTimePicker()
        Me.lblBlockPeriod = New System.Windows.Forms.Label()
        Me.pnlBlockPeriod = New System.Windows.Forms.Panel()
        Me.pnlBlockPeriodDuration = New System.Windows.Forms.Panel()
        Me.lblBlockPeriodDuration = New System.Windows.Forms.Label()
        Me.nudBlockPeriodDuration = New System.Windows.Forms.NumericUpDown()
        Me.cboBlockPeriodDurationType = New System.Windows.Forms.ComboBox()
        Me.dtpCurrentBlockPeriodEndDate = New System.Windows.Forms.DateTimePicker()
        Me.lblCurrentBlockPeriodEndDate = New System.Windows.Forms.Label()
        Me.dtpCurrentBlockPeriodStartDate = New System.Windows.Forms.DateTimePicker()
        Me.lblCurrentBlockPeriodStartDate = New System.Windows.Forms.Label()
        Me.lblBlockPeriodStartDate = New System.Windows.Forms.Label()
        Me.dtpBlockPeriodStartDate = New System.Windows.Forms.DateTimePicker()
        Me.tbTariff = New System.Windows.Forms.ToolBar()
        Me.TariffOpenToolBarButton = New System.Windows.Forms.ToolBarButton()
        Me.TariffSaveToolBarButton = New System.Windows.Forms.ToolBarButton()
        Me.TariffSeparatorToolBarButton = New System.Windows.Forms.ToolBarButton()
        Me.TariffImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.SaveTariffFileDialog = New System.Windows.Forms.SaveFileDialog()
        Me.OpenTariffFileDialog = New System.Windows.Forms.OpenFileDialog()
        CType(Me.erpTariff, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCurrentBlockThresholds, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvCurrentPriceInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvFuturePriceInfo, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvFutureBlockThresholds, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tcTariff.SuspendLayout()
        Me.tpCurrent.SuspendLayout()
        Me.tpFuture.SuspendLayout()
        Me.tpBlockPeriodBillingPeriod.SuspendLayout()
        Me.pnlBillingPeriod.SuspendLayout()
        Me.pnlBillingPeriodDuration.SuspendLayout()
        CType(Me.nudBillingPeriodDuration, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlBlockPeriod.SuspendLayout()
        Me.pnlBlockPeriodDuration.SuspendLayout()
        CType(Me.nudBlockPeriodDuration, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'erpTariff
        '
        Me.erpTariff.ContainerControl = Me
        resources.ApplyResources(Me.erpTariff, "erpTariff")
        '
        'dgvCurrentBlockThresholds
        '
        Me.dgvCurrentBlockThresholds.AllowUserToAddRows = False
        Me.dgvCurrentBlockThresholds.AllowUserToDeleteRows = False
        Me.dgvCurrentBlockThresholds.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.dgvCurrentBlockThresholds, "dgvCurrentBlockThresholds")
        Me.dgvCurrentBlockThresholds.Name = "dgvCurrentBlockThresholds"
        Me.dgvCurrentBlockThresholds.RowTemplate.Height = 24
        '
        'lblCurrentBlockThresholds
        '
        resources.ApplyResources(Me.lblCurrentBlockThresholds, "lblCurrentBlockThresholds")
        Me.lblCurrentBlockThresholds.Name = "lblCurrentBlockThresholds"
        '
        'lblCurrentPriceInfo
        '
        resources.ApplyResources(Me.lblCurrentPriceInfo, "lblCurrentPriceInfo")
        Me.lblCurrentPriceInfo.Name = "lblCurrentPriceInfo"
        '
        'dgvCurrentPriceInfo
        '
        Me.dgvCurrentPriceInfo.AllowUserToAddRows = False
        Me.dgvCurrentPriceInfo.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgvCurrentPriceInfo, "dgvCurrentPriceInfo")
        Me.dgvCurrentPriceInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvCurrentPriceInfo.Name = "dgvCurrentPriceInfo"
        Me.dgvCurrentPriceInfo.RowTemplate.Height = 24
        '
        'lblFuturePriceInfo
        '
        resources.ApplyResources(Me.lblFuturePriceInfo, "lblFuturePriceInfo")
        Me.lblFuturePriceInfo.Name = "lblFuturePriceInfo"
        '
        'dgvFuturePriceInfo
        '
        Me.dgvFuturePriceInfo.AllowUserToAddRows = False
        Me.dgvFuturePriceInfo.AllowUserToDeleteRows = False
        resources.ApplyResources(Me.dgvFuturePriceInfo, "dgvFuturePriceInfo")
        Me.dgvFuturePriceInfo.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.dgvFuturePriceInfo.Name = "dgvFuturePriceInfo"
        Me.dgvFuturePriceInfo.RowTemplate.Height = 24
        '
        'lblFutureBlockThresholds
        '
        resources.ApplyResources(Me.lblFutureBlockThresholds, "lblFutureBlockThresholds")
        Me.lblFutureBlockThresholds.Name = "lblFutureBlockThresholds"
        '
        'dgvFutureBlockThresholds
        '
        Me.dgvFutureBlockThresholds.AllowUserToAddRows = False
        Me.dgvFutureBlockThresholds.AllowUserToDeleteRows = False
        Me.dgvFutureBlockThresholds.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        resources.ApplyResources(Me.dgvFutureBlockThresholds, "dgvFutureBlockThresholds")
        Me.dgvFutureBlockThresholds.Name = "dgvFutureBlockThresholds"
        Me.dgvFutureBlockThresholds.RowTemplate.Height = 24
        '
        'tcTariff
        '
        resources.ApplyResources(Me.tcTariff, "tcTariff")
        Me.tcTariff.Controls.Add(Me.tpCurrent)
        Me.tcTariff.Controls.Add(Me.tpFuture)
        Me.tcTariff.Controls.Add(Me.tpBlockPeriodBillingPeriod)
        Me.tcTariff.Name = "tcTariff"
        Me.tcTariff.SelectedIndex = 0
        '
        'tpCurrent
        '
        Me.tpCurrent.Controls.Add(Me.lblCurrentStandingChargeUnit)
        Me.tpCurrent.Controls.Add(Me.lblCurrentStandingCharge)
        Me.tpCurrent.Controls.Add(Me.mtbCurrentStandingCharge)
        Me.tpCurrent.Controls.Add(Me.lblCurrentTariffName)
        Me.tpCurrent.Controls.Add(Me.mtbCurrentTariffName)
        Me.tpCurrent.Controls.Add(Me.dgvCurrentPriceInfo)
        Me.tpCurrent.Controls.Add(Me.lblCurrentBlockThresholds)
        Me.tpCurrent.Controls.Add(Me.dgvCurrentBlockThresholds)
        Me.tpCurrent.Controls.Add(Me.lblCurrentPriceInfo)
        resources.ApplyResources(Me.tpCurrent, "tpCurrent")
        Me.tpCurrent.Name = "tpCurrent"
        Me.tpCurrent.UseVisualStyleBackColor = True
        '
        'lblCurrentStandingChargeUnit
        '
        resources.ApplyResources(Me.lblCurrentStandingChargeUnit, "lblCurrentStandingChargeUnit")
        Me.lblCurrentStandingChargeUnit.Name = "lblCurrentStandingChargeUnit"
        '
        'lblCurrentStandingCharge
        '
        resources.ApplyResources(Me.lblCurrentStandingCharge, "lblCurrentStandingCharge")
        Me.lblCurrentStandingCharge.Name = "lblCurrentStandingCharge"
        '
        'mtbCurrentStandingCharge
        '
        Me.mtbCurrentStandingCharge.HidePromptOnLeave = True
        resources.ApplyResources(Me.mtbCurrentStandingCharge, "mtbCurrentStandingCharge")
        Me.mtbCurrentStandingCharge.Name = "mtbCurrentStandingCharge"
        '
        'lblCurrentTariffName
        '
        resources.ApplyResources(Me.lblCurrentTariffName, "lblCurrentTariffName")
        Me.lblCurrentTariffName.Name = "lblCurrentTariffName"
        '
        'mtbCurrentTariffName
        '
        Me.mtbCurrentTariffName.HidePromptOnLeave = True
        resources.ApplyResources(Me.mtbCurrentTariffName, "mtbCurrentTariffName")
        Me.mtbCurrentTariffName.Name = "mtbCurrentTariffName"
        '
        'tpFuture
        '
        Me.tpFuture.Controls.Add(Me.dtpFutureActivationDate)
        Me.tpFuture.Controls.Add(Me.lblFutureStandingChargeUnit)
        Me.tpFuture.Controls.Add(Me.lblFutureStandingCharge)
        Me.tpFuture.Controls.Add(Me.mtbFutureStandingCharge)
        Me.tpFuture.Controls.Add(Me.dtpFutureActivationTime)
        Me.tpFuture.Controls.Add(Me.lblFutureActivationDate)
        Me.tpFuture.Controls.Add(Me.lblFutureTariffName)
        Me.tpFuture.Controls.Add(Me.mtbFutureTariffName)
        Me.tpFuture.Controls.Add(Me.dgvFuturePriceInfo)
        Me.tpFuture.Controls.Add(Me.lblFuturePriceInfo)
        Me.tpFuture.Controls.Add(Me.dgvFutureBlockThresholds)
        Me.tpFuture.Controls.Add(Me.lblFutureBlockThresholds)
        resources.ApplyResources(Me.tpFuture, "tpFuture")
        Me.tpFuture.Name = "tpFuture"
        Me.tpFuture.UseVisualStyleBackColor = True
        '
        'dtpFutureActivationDate
        '
        resources.ApplyResources(Me.dtpFutureActivationDate, "dtpFutureActivationDate")
        Me.dtpFutureActivationDate.Name = "dtpFutureActivationDate"
        '
        'lblFutureStandingChargeUnit
        '
        resources.ApplyResources(Me.lblFutureStandingChargeUnit, "lblFutureStandingChargeUnit")
        Me.lblFutureStandingChargeUnit.Name = "lblFutureStandingChargeUnit"
        '
        'lblFutureStandingCharge
        '
        resources.ApplyResources(Me.lblFutureStandingCharge, "lblFutureStandingCharge")
        Me.lblFutureStandingCharge.Name = "lblFutureStandingCharge"
        '
        'mtbFutureStandingCharge
        '
        Me.mtbFutureStandingCharge.HidePromptOnLeave = True
        resources.ApplyResources(Me.mtbFutureStandingCharge, "mtbFutureStandingCharge")
        Me.mtbFutureStandingCharge.Name = "mtbFutureStandingCharge"
        '
        'dtpFutureActivationTime
        '
        resources.ApplyResources(Me.dtpFutureActivationTime, "dtpFutureActivationTime")
        Me.dtpFutureActivationTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpFutureActivationTime.Name = "dtpFutureActivationTime"
        Me.dtpFutureActivationTime.ShowUpDown = True
        Me.dtpFutureActivationTime.Value = New Date(2011, 5, 23, 0, 0, 0, 0)
        '
        'lblFutureActivationDate
        '
        resources.ApplyResources(Me.lblFutureActivationDate, "lblFutureActivationDate")
        Me.lblFutureActivationDate.Name = "lblFutureActivationDate"
        '
        'lblFutureTariffName
        '
        resources.ApplyResources(Me.lblFutureTariffName, "lblFutureTariffName")
        Me.lblFutureTariffName.Name = "lblFutureTariffName"
        '
        'mtbFutureTariffName
        '
        Me.mtbFutureTariffName.HidePromptOnLeave = True
        resources.ApplyResources(Me.mtbFutureTariffName, "mtbFutureTariffName")
        Me.mtbFutureTariffName.Name = "mtbFutureTariffName"
        '
        'tpBlockPeriodBillingPeriod
        '
        Me.tpBlockPeriodBillingPeriod.Controls.Add(Me.lblBillingPeriod)
        Me.tpBlockPeriodBillingPeriod.Controls.Add(Me.pnlBillingPeriod)
        Me.tpBlockPeriodBillingPeriod.Controls.Add(Me.lblBlockPeriod)
        Me.tpBlockPeriodBillingPeriod.Controls.Add(Me.pnlBlockPeriod)
        resources.ApplyResources(Me.tpBlockPeriodBillingPeriod, "tpBlockPeriodBillingPeriod")
        Me.tpBlockPeriodBillingPeriod.Name = "tpBlockPeriodBillingPeriod"
        Me.tpBlockPeriodBillingPeriod.UseVisualStyleBackColor = True
        '
        'lblBillingPeriod
        '
        resources.ApplyResources(Me.lblBillingPeriod, "lblBillingPeriod")
        Me.lblBillingPeriod.Name = "lblBillingPeriod"
        '
        'pnlBillingPeriod
        '
        resources.ApplyResources(Me.pnlBillingPeriod, "pnlBillingPeriod")
        Me.pnlBillingPeriod.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBillingPeriod.Controls.Add(Me.pnlBillingPeriodDuration)
        Me.pnlBillingPeriod.Controls.Add(Me.dtpCurrentBillingPeriodEndDate)
        Me.pnlBillingPeriod.Controls.Add(Me.lblCurrentBillingPeriodEndDate)
        Me.pnlBillingPeriod.Controls.Add(Me.dtpCurrentBillingPeriodStartDate)
        Me.pnlBillingPeriod.Controls.Add(Me.lblCurrentBillingPeriodStartDate)
        Me.pnlBillingPeriod.Controls.Add(Me.lblBillingPeriodStartDate)
        Me.pnlBillingPeriod.Controls.Add(Me.dtpBillingPeriodStartDate)
        Me.pnlBillingPeriod.Name = "pnlBillingPeriod"
        '
        'pnlBillingPeriodDuration
        '
        Me.pnlBillingPeriodDuration.Controls.Add(Me.lblBillingPeriodDuration)
        Me.pnlBillingPeriodDuration.Controls.Add(Me.nudBillingPeriodDuration)
        Me.pnlBillingPeriodDuration.Controls.Add(Me.cboBillingPeriodDurationType)
        resources.ApplyResources(Me.pnlBillingPeriodDuration, "pnlBillingPeriodDuration")
        Me.pnlBillingPeriodDuration.Name = "pnlBillingPeriodDuration"
        '
        'lblBillingPeriodDuration
        '
        resources.ApplyResources(Me.lblBillingPeriodDuration, "lblBillingPeriodDuration")
        Me.lblBillingPeriodDuration.Name = "lblBillingPeriodDuration"
        '
        'nudBillingPeriodDuration
        '
        resources.ApplyResources(Me.nudBillingPeriodDuration, "nudBillingPeriodDuration")
        Me.nudBillingPeriodDuration.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudBillingPeriodDuration.Name = "nudBillingPeriodDuration"
        '
        'cboBillingPeriodDurationType
        '
        Me.cboBillingPeriodDurationType.CausesValidation = False
        Me.cboBillingPeriodDurationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBillingPeriodDurationType.FormattingEnabled = True
        resources.ApplyResources(Me.cboBillingPeriodDurationType, "cboBillingPeriodDurationType")
        Me.cboBillingPeriodDurationType.Name = "cboBillingPeriodDurationType"
        '
        'dtpCurrentBillingPeriodEndDate
        '
        resources.ApplyResources(Me.dtpCurrentBillingPeriodEndDate, "dtpCurrentBillingPeriodEndDate")
        Me.dtpCurrentBillingPeriodEndDate.Name = "dtpCurrentBillingPeriodEndDate"
        '
        'lblCurrentBillingPeriodEndDate
        '
        resources.ApplyResources(Me.lblCurrentBillingPeriodEndDate, "lblCurrentBillingPeriodEndDate")
        Me.lblCurrentBillingPeriodEndDate.Name = "lblCurrentBillingPeriodEndDate"
        '
        'dtpCurrentBillingPeriodStartDate
        '
        resources.ApplyResources(Me.dtpCurrentBillingPeriodStartDate, "dtpCurrentBillingPeriodStartDate")
        Me.dtpCurrentBillingPeriodStartDate.Name = "dtpCurrentBillingPeriodStartDate"
        '
        'lblCurrentBillingPeriodStartDate
        '
        resources.ApplyResources(Me.lblCurrentBillingPeriodStartDate, "lblCurrentBillingPeriodStartDate")
        Me.lblCurrentBillingPeriodStartDate.Name = "lblCurrentBillingPeriodStartDate"
        '
        'lblBillingPeriodStartDate
        '
        resources.ApplyResources(Me.lblBillingPeriodStartDate, "lblBillingPeriodStartDate")
        Me.lblBillingPeriodStartDate.Name = "lblBillingPeriodStartDate"
        '
        'dtpBillingPeriodStartDate
        '
        resources.ApplyResources(Me.dtpBillingPeriodStartDate, "dtpBillingPeriodStartDate")
        Me.dtpBillingPeriodStartDate.Name = "dtpBillingPeriodStartDate"
        '
        'lblBlockPeriod
        '
        resources.ApplyResources(Me.lblBlockPeriod, "lblBlockPeriod")
        Me.lblBlockPeriod.Name = "lblBlockPeriod"
        '
        'pnlBlockPeriod
        '
        resources.ApplyResources(Me.pnlBlockPeriod, "pnlBlockPeriod")
        Me.pnlBlockPeriod.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlBlockPeriod.Controls.Add(Me.pnlBlockPeriodDuration)
        Me.pnlBlockPeriod.Controls.Add(Me.dtpCurrentBlockPeriodEndDate)
        Me.pnlBlockPeriod.Controls.Add(Me.lblCurrentBlockPeriodEndDate)
        Me.pnlBlockPeriod.Controls.Add(Me.dtpCurrentBlockPeriodStartDate)
        Me.pnlBlockPeriod.Controls.Add(Me.lblCurrentBlockPeriodStartDate)
        Me.pnlBlockPeriod.Controls.Add(Me.lblBlockPeriodStartDate)
        Me.pnlBlockPeriod.Controls.Add(Me.dtpBlockPeriodStartDate)
        Me.pnlBlockPeriod.Name = "pnlBlockPeriod"
        '
        'pnlBlockPeriodDuration
        '
        Me.pnlBlockPeriodDuration.Controls.Add(Me.lblBlockPeriodDuration)
        Me.pnlBlockPeriodDuration.Controls.Add(Me.nudBlockPeriodDuration)
        Me.pnlBlockPeriodDuration.Controls.Add(Me.cboBlockPeriodDurationType)
        resources.ApplyResources(Me.pnlBlockPeriodDuration, "pnlBlockPeriodDuration")
        Me.pnlBlockPeriodDuration.Name = "pnlBlockPeriodDuration"
        '
        'lblBlockPeriodDuration
        '
        resources.ApplyResources(Me.lblBlockPeriodDuration, "lblBlockPeriodDuration")
        Me.lblBlockPeriodDuration.Name = "lblBlockPeriodDuration"
        '
        'nudBlockPeriodDuration
        '
        resources.ApplyResources(Me.nudBlockPeriodDuration, "nudBlockPeriodDuration")
        Me.nudBlockPeriodDuration.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.nudBlockPeriodDuration.Name = "nudBlockPeriodDuration"
        '
        'cboBlockPeriodDurationType
        '
        Me.cboBlockPeriodDurationType.CausesValidation = False
        Me.cboBlockPeriodDurationType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboBlockPeriodDurationType.FormattingEnabled = True
        resources.ApplyResources(Me.cboBlockPeriodDurationType, "cboBlockPeriodDurationType")
        Me.cboBlockPeriodDurationType.Name = "cboBlockPeriodDurationType"
        '
        'dtpCurrentBlockPeriodEndDate
        '
        resources.ApplyResources(Me.dtpCurrentBlockPeriodEndDate, "dtpCurrentBlockPeriodEndDate")
        Me.dtpCurrentBlockPeriodEndDate.Name = "dtpCurrentBlockPeriodEndDate"
        '
        'lblCurrentBlockPeriodEndDate
        '
        resources.ApplyResources(Me.lblCurrentBlockPeriodEndDate, "lblCurrentBlockPeriodEndDate")
        Me.lblCurrentBlockPeriodEndDate.Name = "lblCurrentBlockPeriodEndDate"
        '
        'dtpCurrentBlockPeriodStartDate
        '
        resources.ApplyResources(Me.dtpCurrentBlockPeriodStartDate, "dtpCurrentBlockPeriodStartDate")
        Me.dtpCurrentBlockPeriodStartDate.Name = "dtpCurrentBlockPeriodStartDate"
        '
        'lblCurrentBlockPeriodStartDate
        '
        resources.ApplyResources(Me.lblCurrentBlockPeriodStartDate, "lblCurrentBlockPeriodStartDate")
        Me.lblCurrentBlockPeriodStartDate.Name = "lblCurrentBlockPeriodStartDate"
        '
        'lblBlockPeriodStartDate
        '
        resources.ApplyResources(Me.lblBlockPeriodStartDate, "lblBlockPeriodStartDate")
        Me.lblBlockPeriodStartDate.Name = "lblBlockPeriodStartDate"
        '
        'dtpBlockPeriodStartDate
        '
        resources.ApplyResources(Me.dtpBlockPeriodStartDate, "dtpBlockPeriodStartDate")
        Me.dtpBlockPeriodStartDate.Name = "dtpBlockPeriodStartDate"
        '
        'tbTariff
        '
        resources.ApplyResources(Me.tbTariff, "tbTariff")
        Me.tbTariff.Buttons.AddRange(New System.Windows.Forms.ToolBarButton() {Me.TariffOpenToolBarButton, Me.TariffSaveToolBarButton, Me.TariffSeparatorToolBarButton})
        Me.tbTariff.Divider = False
        Me.tbTariff.ImageList = Me.TariffImageList
        Me.tbTariff.Name = "tbTariff"
        '
        'TariffOpenToolBarButton
        '
        resources.ApplyResources(Me.TariffOpenToolBarButton, "TariffOpenToolBarButton")
        Me.TariffOpenToolBarButton.Name = "TariffOpenToolBarButton"
        Me.TariffOpenToolBarButton.Tag = "TariffOpenToolBarButton"
        '
        'TariffSaveToolBarButton
        '
        resources.ApplyResources(Me.TariffSaveToolBarButton, "TariffSaveToolBarButton")
        Me.TariffSaveToolBarButton.Name = "TariffSaveToolBarButton"
        Me.TariffSaveToolBarButton.Tag = "TariffSaveToolBarButton"
        '
        'TariffSeparatorToolBarButton
        '
        Me.TariffSeparatorToolBarButton.Name = "TariffSeparatorToolBarButton"
        Me.TariffSeparatorToolBarButton.Style = System.Windows.Forms.ToolBarButtonStyle.Separator
        '
        'TariffImageList
        '
        Me.TariffImageList.ImageStream = CType(resources.GetObject("TariffImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TariffImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TariffImageList.Images.SetKeyName(0, "MAP_File_OpenDocument.png")
        Me.TariffImageList.Images.SetKeyName(1, "save_as.png")
        Me.TariffImageList.Images.SetKeyName(2, "MAP_Copy.png")
        Me.TariffImageList.Images.SetKeyName(3, "MAP_Paste.png")
        Me.TariffImageList.Images.SetKeyName(4, "disk_green.ico")
        Me.TariffImageList.Images.SetKeyName(5, "disk_yellow.ico")
        Me.TariffImageList.Images.SetKeyName(6, "move.ico")
        '
        'SaveTariffFileDialog
        '
        Me.SaveTariffFileDialog.DefaultExt = "xml"
        Me.SaveTariffFileDialog.FileName = "TariffData.xml"
        '
        'OpenTariffFileDialog
        '
        Me.OpenTariffFileDialog.FileName = "TariffData.xml"
        resources.ApplyResources(Me.OpenTariffFileDialog, "OpenTariffFileDialog")
        '
        'dlgTariffTableDS
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.tbTariff)
        Me.Controls.Add(Me.tcTariff)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgTariffTableDS"
        Me.ShowInTaskbar = False
        CType(Me.erpTariff, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCurrentBlockThresholds, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvCurrentPriceInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvFuturePriceInfo, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvFutureBlockThresholds, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tcTariff.ResumeLayout(False)
        Me.tpCurrent.ResumeLayout(False)
        Me.tpCurrent.PerformLayout()
        Me.tpFuture.ResumeLayout(False)
        Me.tpFuture.PerformLayout()
        Me.tpBlockPeriodBillingPeriod.ResumeLayout(False)
        Me.tpBlockPeriodBillingPeriod.PerformLayout()
        Me.pnlBillingPeriod.ResumeLayout(False)
        Me.pnlBillingPeriod.PerformLayout()
        Me.pnlBillingPeriodDuration.ResumeLayout(False)
        Me.pnlBillingPeriodDuration.PerformLayout()
        CType(Me.nudBillingPeriodDuration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlBlockPeriod.ResumeLayout(False)
        Me.pnlBlockPeriod.PerformLayout()
        Me.pnlBlockPeriodDuration.ResumeLayout(False)
        Me.pnlBlockPeriodDuration.PerformLayout()
        CType(Me.nudBlockPeriodDuration, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
