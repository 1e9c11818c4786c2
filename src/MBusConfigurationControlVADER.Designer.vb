<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MBusConfigurationControlVADER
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
        Me.components = New System.ComponentModel.Container()
        Me.grpReadingPeriod = New System.Windows.Forms.GroupBox()
        Me.lblOffsetInfo = New System.Windows.Forms.Label()
        Me.lblReadingPeriodInfo = New System.Windows.Forms.Label()
        Me.lblOffsetUnit = New System.Windows.Forms.Label()
        Me.tbOffset = New System.Windows.Forms.TextBox()
        Me.lblOffsetHeader = New System.Windows.Forms.Label()
        Me.lblReadingPeriodUnit = New System.Windows.Forms.Label()
        Me.lblReadingPeriodValue = New System.Windows.Forms.Label()
        Me.lblReadingPeriodHeader = New System.Windows.Forms.Label()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.tbMBusAddress = New System.Windows.Forms.TextBox()
        Me.pnlConfig = New System.Windows.Forms.Panel()
        Me.grpConfigMBus = New NORLANIA.General.Client.GUILayer.Windows.CollapsibleGroupBoxSE()
        Me.lblMBusAddress = New System.Windows.Forms.Label()
        Me.lblConfigIDValue = New System.Windows.Forms.Label()
        Me.lblConfigId = New System.Windows.Forms.Label()
        Me.cboPort = New System.Windows.Forms.ComboBox()
        Me.lblPort = New System.Windows.Forms.Label()
        Me.chkDisconnector = New System.Windows.Forms.CheckBox()
        Me.cboClockFormat = New System.Windows.Forms.ComboBox()
        Me.lblClockFormat = New System.Windows.Forms.Label()
        Me.chkRealTimeClock = New System.Windows.Forms.CheckBox()
        Me.cboMedium = New System.Windows.Forms.ComboBox()
        Me.lblMedium = New System.Windows.Forms.Label()
        Me.lblDevice = New System.Windows.Forms.Label()
        Me.btnDevice = New System.Windows.Forms.Button()
        Me.pnlReadingPeriod = New System.Windows.Forms.Panel()
        Me.MBusConfigErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grpReadingPeriod.SuspendLayout()
        Me.pnlConfig.SuspendLayout()
        Me.grpConfigMBus.SuspendLayout()
        Me.pnlReadingPeriod.SuspendLayout()
        CType(Me.MBusConfigErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpReadingPeriod
        '
        Me.grpReadingPeriod.Controls.Add(Me.lblOffsetInfo)
        Me.grpReadingPeriod.Controls.Add(Me.lblReadingPeriodInfo)
        Me.grpReadingPeriod.Controls.Add(Me.lblOffsetUnit)
        Me.grpReadingPeriod.Controls.Add(Me.tbOffset)
        Me.grpReadingPeriod.Controls.Add(Me.lblOffsetHeader)
        Me.grpReadingPeriod.Controls.Add(Me.lblReadingPeriodUnit)
        Me.grpReadingPeriod.Controls.Add(Me.lblReadingPeriodValue)
        Me.grpReadingPeriod.Controls.Add(Me.lblReadingPeriodHeader)
        Me.grpReadingPeriod.Location = New System.Drawing.Point(11, 10)
        Me.grpReadingPeriod.Name = "grpReadingPeriod"
        Me.grpReadingPeriod.Size = New System.Drawing.Size(508, 77)
        Me.grpReadingPeriod.TabIndex = 3
        Me.grpReadingPeriod.TabStop = False
        Me.grpReadingPeriod.Text = "Reading Period"
        '
        'lblOffsetInfo
        '
        Me.lblOffsetInfo.AutoSize = True
        Me.lblOffsetInfo.Location = New System.Drawing.Point(230, 51)
        Me.lblOffsetInfo.Name = "lblOffsetInfo"
        Me.lblOffsetInfo.Size = New System.Drawing.Size(123, 13)
        Me.lblOffsetInfo.TabIndex = 7
        Me.lblOffsetInfo.Text = "HH:MM:SS    [hh:mm:ss]"
        '
        'lblReadingPeriodInfo
        '
        Me.lblReadingPeriodInfo.AutoSize = True
        Me.lblReadingPeriodInfo.Location = New System.Drawing.Point(230, 24)
        Me.lblReadingPeriodInfo.Name = "lblReadingPeriodInfo"
        Me.lblReadingPeriodInfo.Size = New System.Drawing.Size(166, 13)
        Me.lblReadingPeriodInfo.TabIndex = 6
        Me.lblReadingPeriodInfo.Text = "(same as capture period of profile)"
        '
        'lblOffsetUnit
        '
        Me.lblOffsetUnit.AutoSize = True
        Me.lblOffsetUnit.Location = New System.Drawing.Point(210, 51)
        Me.lblOffsetUnit.Name = "lblOffsetUnit"
        Me.lblOffsetUnit.Size = New System.Drawing.Size(12, 13)
        Me.lblOffsetUnit.TabIndex = 5
        Me.lblOffsetUnit.Text = "s"
        '
        'tbOffset
        '
        Me.tbOffset.Location = New System.Drawing.Point(160, 48)
        Me.tbOffset.Name = "tbOffset"
        Me.tbOffset.Size = New System.Drawing.Size(48, 20)
        Me.tbOffset.TabIndex = 4
        Me.tbOffset.Text = "0"
        '
        'lblOffsetHeader
        '
        Me.lblOffsetHeader.AutoSize = True
        Me.lblOffsetHeader.Location = New System.Drawing.Point(13, 51)
        Me.lblOffsetHeader.Name = "lblOffsetHeader"
        Me.lblOffsetHeader.Size = New System.Drawing.Size(35, 13)
        Me.lblOffsetHeader.TabIndex = 3
        Me.lblOffsetHeader.Text = "Offset"
        '
        'lblReadingPeriodUnit
        '
        Me.lblReadingPeriodUnit.AutoSize = True
        Me.lblReadingPeriodUnit.Location = New System.Drawing.Point(210, 24)
        Me.lblReadingPeriodUnit.Name = "lblReadingPeriodUnit"
        Me.lblReadingPeriodUnit.Size = New System.Drawing.Size(13, 13)
        Me.lblReadingPeriodUnit.TabIndex = 2
        Me.lblReadingPeriodUnit.Text = "h"
        '
        'lblReadingPeriodValue
        '
        Me.lblReadingPeriodValue.AutoSize = True
        Me.lblReadingPeriodValue.Location = New System.Drawing.Point(160, 24)
        Me.lblReadingPeriodValue.Name = "lblReadingPeriodValue"
        Me.lblReadingPeriodValue.Size = New System.Drawing.Size(13, 13)
        Me.lblReadingPeriodValue.TabIndex = 1
        Me.lblReadingPeriodValue.Text = "1"
        '
        'lblReadingPeriodHeader
        '
        Me.lblReadingPeriodHeader.AutoSize = True
        Me.lblReadingPeriodHeader.Location = New System.Drawing.Point(13, 24)
        Me.lblReadingPeriodHeader.Name = "lblReadingPeriodHeader"
        Me.lblReadingPeriodHeader.Size = New System.Drawing.Size(80, 13)
        Me.lblReadingPeriodHeader.TabIndex = 0
        Me.lblReadingPeriodHeader.Text = "Reading Period"
        '
        'tbMBusAddress
        '
        Me.tbMBusAddress.Location = New System.Drawing.Point(160, 229)
        Me.tbMBusAddress.Name = "tbMBusAddress"
        Me.tbMBusAddress.Size = New System.Drawing.Size(193, 20)
        Me.tbMBusAddress.TabIndex = 13
        Me.tbMBusAddress.Text = "0"
        Me.ToolTip1.SetToolTip(Me.tbMBusAddress, "-43200..43200")
        '
        'pnlConfig
        '
        Me.pnlConfig.AutoSize = True
        Me.pnlConfig.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.pnlConfig.Controls.Add(Me.grpConfigMBus)
        Me.pnlConfig.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlConfig.Location = New System.Drawing.Point(0, 0)
        Me.pnlConfig.Name = "pnlConfig"
        Me.pnlConfig.Size = New System.Drawing.Size(532, 264)
        Me.pnlConfig.TabIndex = 4
        '
        'grpConfigMBus
        '
        Me.grpConfigMBus.AutoSizeMode = System.Windows.Forms.AutoSizeMode.GrowAndShrink
        Me.grpConfigMBus.Checked = False
        Me.grpConfigMBus.Controls.Add(Me.tbMBusAddress)
        Me.grpConfigMBus.Controls.Add(Me.lblMBusAddress)
        Me.grpConfigMBus.Controls.Add(Me.lblConfigIDValue)
        Me.grpConfigMBus.Controls.Add(Me.lblConfigId)
        Me.grpConfigMBus.Controls.Add(Me.cboPort)
        Me.grpConfigMBus.Controls.Add(Me.lblPort)
        Me.grpConfigMBus.Controls.Add(Me.chkDisconnector)
        Me.grpConfigMBus.Controls.Add(Me.cboClockFormat)
        Me.grpConfigMBus.Controls.Add(Me.lblClockFormat)
        Me.grpConfigMBus.Controls.Add(Me.chkRealTimeClock)
        Me.grpConfigMBus.Controls.Add(Me.cboMedium)
        Me.grpConfigMBus.Controls.Add(Me.lblMedium)
        Me.grpConfigMBus.Controls.Add(Me.lblDevice)
        Me.grpConfigMBus.Controls.Add(Me.btnDevice)
        Me.grpConfigMBus.Location = New System.Drawing.Point(11, 3)
        Me.grpConfigMBus.Name = "grpConfigMBus"
        Me.grpConfigMBus.Size = New System.Drawing.Size(508, 258)
        Me.grpConfigMBus.TabIndex = 2
        Me.grpConfigMBus.TabStop = False
        Me.grpConfigMBus.Text = "Configuration M-Bus"
        '
        'lblMBusAddress
        '
        Me.lblMBusAddress.AutoSize = True
        Me.lblMBusAddress.Location = New System.Drawing.Point(13, 232)
        Me.lblMBusAddress.Name = "lblMBusAddress"
        Me.lblMBusAddress.Size = New System.Drawing.Size(78, 13)
        Me.lblMBusAddress.TabIndex = 12
        Me.lblMBusAddress.Text = "M-Bus Address"
        '
        'lblConfigIDValue
        '
        Me.lblConfigIDValue.AutoSize = True
        Me.lblConfigIDValue.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblConfigIDValue.Location = New System.Drawing.Point(160, 201)
        Me.lblConfigIDValue.Name = "lblConfigIDValue"
        Me.lblConfigIDValue.Size = New System.Drawing.Size(45, 13)
        Me.lblConfigIDValue.TabIndex = 11
        Me.lblConfigIDValue.Text = "Label1"
        '
        'lblConfigId
        '
        Me.lblConfigId.AutoSize = True
        Me.lblConfigId.Location = New System.Drawing.Point(13, 202)
        Me.lblConfigId.Name = "lblConfigId"
        Me.lblConfigId.Size = New System.Drawing.Size(83, 13)
        Me.lblConfigId.TabIndex = 10
        Me.lblConfigId.Text = "Configuration ID"
        '
        'cboPort
        '
        Me.cboPort.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboPort.FormattingEnabled = True
        Me.cboPort.Items.AddRange(New Object() {"wired", "wireless"})
        Me.cboPort.Location = New System.Drawing.Point(160, 166)
        Me.cboPort.Name = "cboPort"
        Me.cboPort.Size = New System.Drawing.Size(193, 21)
        Me.cboPort.TabIndex = 9
        '
        'lblPort
        '
        Me.lblPort.AutoSize = True
        Me.lblPort.Location = New System.Drawing.Point(13, 173)
        Me.lblPort.Name = "lblPort"
        Me.lblPort.Size = New System.Drawing.Size(26, 13)
        Me.lblPort.TabIndex = 8
        Me.lblPort.Text = "Port"
        '
        'chkDisconnector
        '
        Me.chkDisconnector.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkDisconnector.Location = New System.Drawing.Point(13, 140)
        Me.chkDisconnector.Name = "chkDisconnector"
        Me.chkDisconnector.Size = New System.Drawing.Size(161, 17)
        Me.chkDisconnector.TabIndex = 7
        Me.chkDisconnector.Text = "Disconnector"
        Me.chkDisconnector.UseVisualStyleBackColor = True
        '
        'cboClockFormat
        '
        Me.cboClockFormat.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboClockFormat.FormattingEnabled = True
        Me.cboClockFormat.Items.AddRange(New Object() {"Type I", "Type F", "Type G", "Type J"})
        Me.cboClockFormat.Location = New System.Drawing.Point(160, 109)
        Me.cboClockFormat.Name = "cboClockFormat"
        Me.cboClockFormat.Size = New System.Drawing.Size(193, 21)
        Me.cboClockFormat.TabIndex = 6
        '
        'lblClockFormat
        '
        Me.lblClockFormat.AutoSize = True
        Me.lblClockFormat.Location = New System.Drawing.Point(13, 112)
        Me.lblClockFormat.Name = "lblClockFormat"
        Me.lblClockFormat.Size = New System.Drawing.Size(69, 13)
        Me.lblClockFormat.TabIndex = 5
        Me.lblClockFormat.Text = "Clock Format"
        '
        'chkRealTimeClock
        '
        Me.chkRealTimeClock.CheckAlign = System.Drawing.ContentAlignment.MiddleRight
        Me.chkRealTimeClock.Location = New System.Drawing.Point(13, 79)
        Me.chkRealTimeClock.Name = "chkRealTimeClock"
        Me.chkRealTimeClock.Size = New System.Drawing.Size(161, 24)
        Me.chkRealTimeClock.TabIndex = 4
        Me.chkRealTimeClock.Text = "Real Time Clock"
        Me.chkRealTimeClock.UseVisualStyleBackColor = True
        '
        'cboMedium
        '
        Me.cboMedium.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMedium.FormattingEnabled = True
        Me.cboMedium.Items.AddRange(New Object() {"unknown", "gas", "heat", "electricity", "water"})
        Me.cboMedium.Location = New System.Drawing.Point(160, 52)
        Me.cboMedium.Name = "cboMedium"
        Me.cboMedium.Size = New System.Drawing.Size(193, 21)
        Me.cboMedium.TabIndex = 3
        '
        'lblMedium
        '
        Me.lblMedium.AutoSize = True
        Me.lblMedium.Location = New System.Drawing.Point(13, 56)
        Me.lblMedium.Name = "lblMedium"
        Me.lblMedium.Size = New System.Drawing.Size(44, 13)
        Me.lblMedium.TabIndex = 2
        Me.lblMedium.Text = "Medium"
        '
        'lblDevice
        '
        Me.lblDevice.Location = New System.Drawing.Point(160, 20)
        Me.lblDevice.Name = "lblDevice"
        Me.lblDevice.Size = New System.Drawing.Size(292, 23)
        Me.lblDevice.TabIndex = 1
        Me.lblDevice.Text = "000    user defined meter    user defined"
        Me.lblDevice.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'btnDevice
        '
        Me.btnDevice.Enabled = False
        Me.btnDevice.Location = New System.Drawing.Point(13, 20)
        Me.btnDevice.Name = "btnDevice"
        Me.btnDevice.Size = New System.Drawing.Size(75, 23)
        Me.btnDevice.TabIndex = 0
        Me.btnDevice.Text = "Device.."
        Me.btnDevice.UseVisualStyleBackColor = True
        '
        'pnlReadingPeriod
        '
        Me.pnlReadingPeriod.Controls.Add(Me.grpReadingPeriod)
        Me.pnlReadingPeriod.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlReadingPeriod.Location = New System.Drawing.Point(0, 264)
        Me.pnlReadingPeriod.Name = "pnlReadingPeriod"
        Me.pnlReadingPeriod.Size = New System.Drawing.Size(532, 90)
        Me.pnlReadingPeriod.TabIndex = 5
        '
        'MBusConfigErrorProvider
        '
        Me.MBusConfigErrorProvider.ContainerControl = Me
        '
        'MBusConfigurationControlVADER
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlReadingPeriod)
        Me.Controls.Add(Me.pnlConfig)
        Me.Name = "MBusConfigurationControlVADER"
        Me.Size = New System.Drawing.Size(532, 357)
        Me.grpReadingPeriod.ResumeLayout(False)
        Me.grpReadingPeriod.PerformLayout()
        Me.pnlConfig.ResumeLayout(False)
        Me.grpConfigMBus.ResumeLayout(False)
        Me.grpConfigMBus.PerformLayout()
        Me.pnlReadingPeriod.ResumeLayout(False)
        CType(Me.MBusConfigErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpReadingPeriod As System.Windows.Forms.GroupBox
    Friend WithEvents lblOffsetInfo As System.Windows.Forms.Label
    Friend WithEvents lblReadingPeriodInfo As System.Windows.Forms.Label
    Friend WithEvents lblOffsetUnit As System.Windows.Forms.Label
    Friend WithEvents tbOffset As System.Windows.Forms.TextBox
    Friend WithEvents lblOffsetHeader As System.Windows.Forms.Label
    Friend WithEvents lblReadingPeriodUnit As System.Windows.Forms.Label
    Friend WithEvents lblReadingPeriodValue As System.Windows.Forms.Label
    Friend WithEvents lblReadingPeriodHeader As System.Windows.Forms.Label
    Friend WithEvents tbMBusAddress As System.Windows.Forms.TextBox
    Friend WithEvents lblMBusAddress As System.Windows.Forms.Label
    Friend WithEvents lblConfigIDValue As System.Windows.Forms.Label
    Friend WithEvents lblConfigId As System.Windows.Forms.Label
    Friend WithEvents cboPort As System.Windows.Forms.ComboBox
    Friend WithEvents lblPort As System.Windows.Forms.Label
    Friend WithEvents chkDisconnector As System.Windows.Forms.CheckBox
    Friend WithEvents cboClockFormat As System.Windows.Forms.ComboBox
    Friend WithEvents lblClockFormat As System.Windows.Forms.Label
    Friend WithEvents chkRealTimeClock As System.Windows.Forms.CheckBox
    Friend WithEvents cboMedium As System.Windows.Forms.ComboBox
    Friend WithEvents lblMedium As System.Windows.Forms.Label
    Friend WithEvents lblDevice As System.Windows.Forms.Label
    Friend WithEvents btnDevice As System.Windows.Forms.Button
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
    Friend WithEvents pnlConfig As System.Windows.Forms.Panel
    Friend WithEvents pnlReadingPeriod As Panel
    Friend WithEvents grpConfigMBus As General.Client.GUILayer.Windows.CollapsibleGroupBoxSE
    Friend WithEvents MBusConfigErrorProvider As ErrorProvider
End Class
