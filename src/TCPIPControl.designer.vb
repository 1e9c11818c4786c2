<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TCPIPControl
    Inherits NORLANIA.dMAP110.Client.Forms.ComSettingsTypeControl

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
        components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TCPIPControl))
        Me.lblAliveInterval = New DynLabel(components)
        Me.cboIptPermanentRedirection = New DynComboBox(components)
        Me.cboAliveInterval = New DynComboBox(components)
        Me.lblIptPermanentRedirection = New DynLabel(components)
        Me.tboIptDeviceId = New DynTextBox(components)
        Me.tboIptPassword = New DynTextBox(components)
        Me.cboIDMode = New DynComboBox(components)
        Me.lblIDMode = New DynLabel(components)
        Me.chbIptPassword = New DynCheckBox(components)
        Me.lblModemReset = New DynLabel(components)
        Me.lblSubnetMask = New DynLabel(components)
        Me.tboSubnetMask = New NORLANIA.dMAP110.Client.Forms.IPTextBox()
        Me.tboModemReset = New DynTextBox(components)
        Me.lblAddressCU = New DynLabel(components)
        Me.tboGatewayIpAddress = New NORLANIA.dMAP110.Client.Forms.IPTextBox()
        Me.lblGatewayIpAddress = New DynLabel(components)
        Me.cboIPAddressMode = New DynComboBox(components)
        Me.lblAliveIntervalmin = New DynLabel(components)
        Me.lblNetworkID = New DynLabel(components)
        Me.lblIPAddressMode = New DynLabel(components)
        Me.tboNetworkID = New DynTextBox(components)
        Me.tboAliveIntervalmin = New DynTextBox(components)
        Me.lblAddrCentralStation = New DynLabel(components)
        Me.tboAddrCentralStation = New NORLANIA.dMAP110.Client.Forms.IPTextBox()
        Me.lblIPPort = New DynLabel(components)
        Me.tboIPPort = New DynTextBox(components)
        Me.tboAddressCU = New NORLANIA.dMAP110.Client.Forms.IPTextBox()
        Me.tboIptUsername = New DynTextBox(components)
        Me.cboIptUserName = New DynComboBox(components)
        Me.lblIptUserName = New DynLabel(components)
        Me.lblIptUsernameText = New DynLabel(components)
        Me.lblIptDeviceID = New DynLabel(components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
        Me.grpCommSettings.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.Add(Me.Panel2)
        Me.grpCommSettings.Controls.Add(Me.Panel1)
        Me.grpCommSettings.Controls.SetChildIndex(Me.Panel1, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.Panel2, 0)
        '
        'lblAliveInterval
        '
        resources.ApplyResources(Me.lblAliveInterval, "lblAliveInterval")
        Me.lblAliveInterval.LinkedControl = Nothing
        Me.lblAliveInterval.Name = "lblAliveInterval"
        Me.lblAliveInterval.xInitial = 0
        Me.lblAliveInterval.yInitial = 0
        '
        'cboIptPermanentRedirection
        '
        Me.cboIptPermanentRedirection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIptPermanentRedirection.FormattingEnabled = True
        resources.ApplyResources(Me.cboIptPermanentRedirection, "cboIptPermanentRedirection")
        Me.cboIptPermanentRedirection.Name = "cboIptPermanentRedirection"
        Me.cboIptPermanentRedirection.xInitial = 0
        Me.cboIptPermanentRedirection.yInitial = 0
        '
        'cboAliveInterval
        '
        Me.cboAliveInterval.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAliveInterval.FormattingEnabled = True
        resources.ApplyResources(Me.cboAliveInterval, "cboAliveInterval")
        Me.cboAliveInterval.Name = "cboAliveInterval"
        Me.cboAliveInterval.xInitial = 0
        Me.cboAliveInterval.yInitial = 0
        '
        'lblIptPermanentRedirection
        '
        resources.ApplyResources(Me.lblIptPermanentRedirection, "lblIptPermanentRedirection")
        Me.lblIptPermanentRedirection.LinkedControl = Nothing
        Me.lblIptPermanentRedirection.Name = "lblIptPermanentRedirection"
        Me.lblIptPermanentRedirection.xInitial = 0
        Me.lblIptPermanentRedirection.yInitial = 0
        '
        'tboIptDeviceId
        '
        resources.ApplyResources(Me.tboIptDeviceId, "tboIptDeviceId")
        Me.tboIptDeviceId.Name = "tboIptDeviceId"
        Me.tboIptDeviceId.xInitial = 0
        Me.tboIptDeviceId.yInitial = 0
        '
        'tboIptPassword
        '
        resources.ApplyResources(Me.tboIptPassword, "tboIptPassword")
        Me.tboIptPassword.Name = "tboIptPassword"
        Me.tboIptPassword.xInitial = 0
        Me.tboIptPassword.yInitial = 0
        '
        'cboIDMode
        '
        Me.cboIDMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIDMode.FormattingEnabled = True
        resources.ApplyResources(Me.cboIDMode, "cboIDMode")
        Me.cboIDMode.Name = "cboIDMode"
        Me.cboIDMode.xInitial = 0
        Me.cboIDMode.yInitial = 0
        '
        'lblIDMode
        '
        resources.ApplyResources(Me.lblIDMode, "lblIDMode")
        Me.lblIDMode.LinkedControl = Nothing
        Me.lblIDMode.Name = "lblIDMode"
        Me.lblIDMode.xInitial = 0
        Me.lblIDMode.yInitial = 0
        '
        'chbIptPassword
        '
        resources.ApplyResources(Me.chbIptPassword, "chbIptPassword")
        Me.chbIptPassword.LinkedControl = Nothing
        Me.chbIptPassword.Name = "chbIptPassword"
        Me.chbIptPassword.UseVisualStyleBackColor = True
        Me.chbIptPassword.xInitial = 0
        Me.chbIptPassword.yInitial = 0
        '
        'lblModemReset
        '
        resources.ApplyResources(Me.lblModemReset, "lblModemReset")
        Me.lblModemReset.LinkedControl = Nothing
        Me.lblModemReset.Name = "lblModemReset"
        Me.lblModemReset.xInitial = 0
        Me.lblModemReset.yInitial = 0
        '
        'lblSubnetMask
        '
        resources.ApplyResources(Me.lblSubnetMask, "lblSubnetMask")
        Me.lblSubnetMask.LinkedControl = Nothing
        Me.lblSubnetMask.Name = "lblSubnetMask"
        Me.lblSubnetMask.xInitial = 0
        Me.lblSubnetMask.yInitial = 0
        '
        'tboSubnetMask
        '
        Me.tboSubnetMask.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.tboSubnetMask, "tboSubnetMask")
        Me.tboSubnetMask.Name = "tboSubnetMask"
        '
        'tboModemReset
        '
        resources.ApplyResources(Me.tboModemReset, "tboModemReset")
        Me.tboModemReset.Name = "tboModemReset"
        Me.tboModemReset.xInitial = 0
        Me.tboModemReset.yInitial = 0
        '
        'lblAddressCU
        '
        resources.ApplyResources(Me.lblAddressCU, "lblAddressCU")
        Me.lblAddressCU.LinkedControl = Nothing
        Me.lblAddressCU.Name = "lblAddressCU"
        Me.lblAddressCU.xInitial = 0
        Me.lblAddressCU.yInitial = 0
        '
        'tboGatewayIpAddress
        '
        Me.tboGatewayIpAddress.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.tboGatewayIpAddress, "tboGatewayIpAddress")
        Me.tboGatewayIpAddress.Name = "tboGatewayIpAddress"
        '
        'lblGatewayIpAddress
        '
        resources.ApplyResources(Me.lblGatewayIpAddress, "lblGatewayIpAddress")
        Me.lblGatewayIpAddress.LinkedControl = Nothing
        Me.lblGatewayIpAddress.Name = "lblGatewayIpAddress"
        Me.lblGatewayIpAddress.xInitial = 0
        Me.lblGatewayIpAddress.yInitial = 0
        '
        'cboIPAddressMode
        '
        Me.cboIPAddressMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIPAddressMode.FormattingEnabled = True
        resources.ApplyResources(Me.cboIPAddressMode, "cboIPAddressMode")
        Me.cboIPAddressMode.Name = "cboIPAddressMode"
        Me.cboIPAddressMode.xInitial = 0
        Me.cboIPAddressMode.yInitial = 0
        '
        'lblAliveIntervalmin
        '
        resources.ApplyResources(Me.lblAliveIntervalmin, "lblAliveIntervalmin")
        Me.lblAliveIntervalmin.LinkedControl = Nothing
        Me.lblAliveIntervalmin.Name = "lblAliveIntervalmin"
        Me.lblAliveIntervalmin.xInitial = 0
        Me.lblAliveIntervalmin.yInitial = 0
        '
        'lblNetworkID
        '
        resources.ApplyResources(Me.lblNetworkID, "lblNetworkID")
        Me.lblNetworkID.LinkedControl = Nothing
        Me.lblNetworkID.Name = "lblNetworkID"
        Me.lblNetworkID.xInitial = 0
        Me.lblNetworkID.yInitial = 0
        '
        'lblIPAddressMode
        '
        resources.ApplyResources(Me.lblIPAddressMode, "lblIPAddressMode")
        Me.lblIPAddressMode.LinkedControl = Nothing
        Me.lblIPAddressMode.Name = "lblIPAddressMode"
        Me.lblIPAddressMode.xInitial = 0
        Me.lblIPAddressMode.yInitial = 0
        '
        'tboNetworkID
        '
        resources.ApplyResources(Me.tboNetworkID, "tboNetworkID")
        Me.tboNetworkID.Name = "tboNetworkID"
        Me.tboNetworkID.xInitial = 0
        Me.tboNetworkID.yInitial = 0
        '
        'tboAliveIntervalmin
        '
        resources.ApplyResources(Me.tboAliveIntervalmin, "tboAliveIntervalmin")
        Me.tboAliveIntervalmin.Name = "tboAliveIntervalmin"
        Me.tboAliveIntervalmin.xInitial = 0
        Me.tboAliveIntervalmin.yInitial = 0
        '
        'lblAddrCentralStation
        '
        resources.ApplyResources(Me.lblAddrCentralStation, "lblAddrCentralStation")
        Me.lblAddrCentralStation.LinkedControl = Nothing
        Me.lblAddrCentralStation.Name = "lblAddrCentralStation"
        Me.lblAddrCentralStation.xInitial = 0
        Me.lblAddrCentralStation.yInitial = 0
        '
        'tboAddrCentralStation
        '
        Me.tboAddrCentralStation.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.tboAddrCentralStation, "tboAddrCentralStation")
        Me.tboAddrCentralStation.Name = "tboAddrCentralStation"
        '
        'lblIPPort
        '
        resources.ApplyResources(Me.lblIPPort, "lblIPPort")
        Me.lblIPPort.LinkedControl = Nothing
        Me.lblIPPort.Name = "lblIPPort"
        Me.lblIPPort.xInitial = 0
        Me.lblIPPort.yInitial = 0
        '
        'tboIPPort
        '
        resources.ApplyResources(Me.tboIPPort, "tboIPPort")
        Me.tboIPPort.Name = "tboIPPort"
        Me.tboIPPort.xInitial = 0
        Me.tboIPPort.yInitial = 0
        '
        'tboAddressCU
        '
        Me.tboAddressCU.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.tboAddressCU, "tboAddressCU")
        Me.tboAddressCU.Name = "tboAddressCU"
        '
        'tboIptUsername
        '
        resources.ApplyResources(Me.tboIptUsername, "tboIptUsername")
        Me.tboIptUsername.Name = "tboIptUsername"
        Me.tboIptUsername.xInitial = 0
        Me.tboIptUsername.yInitial = 0
        '
        'cboIptUserName
        '
        Me.cboIptUserName.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIptUserName.FormattingEnabled = True
        Me.cboIptUserName.Items.AddRange(New Object() {resources.GetString("cboIptUserName.Items"), resources.GetString("cboIptUserName.Items1")})
        resources.ApplyResources(Me.cboIptUserName, "cboIptUserName")
        Me.cboIptUserName.Name = "cboIptUserName"
        Me.cboIptUserName.xInitial = 0
        Me.cboIptUserName.yInitial = 0
        '
        'lblIptUserName
        '
        resources.ApplyResources(Me.lblIptUserName, "lblIptUserName")
        Me.lblIptUserName.LinkedControl = Nothing
        Me.lblIptUserName.Name = "lblIptUserName"
        Me.lblIptUserName.xInitial = 0
        Me.lblIptUserName.yInitial = 0
        '
        'lblIptUsernameText
        '
        resources.ApplyResources(Me.lblIptUsernameText, "lblIptUsernameText")
        Me.lblIptUsernameText.LinkedControl = Nothing
        Me.lblIptUsernameText.Name = "lblIptUsernameText"
        Me.lblIptUsernameText.xInitial = 0
        Me.lblIptUsernameText.yInitial = 0
        '
        'lblIptDeviceID
        '
        resources.ApplyResources(Me.lblIptDeviceID, "lblIptDeviceID")
        Me.lblIptDeviceID.LinkedControl = Nothing
        Me.lblIptDeviceID.Name = "lblIptDeviceID"
        Me.lblIptDeviceID.xInitial = 0
        Me.lblIptDeviceID.yInitial = 0
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.lblAddressCU)
        Me.Panel1.Controls.Add(Me.lblIPPort)
        Me.Panel1.Controls.Add(Me.lblIptDeviceID)
        Me.Panel1.Controls.Add(Me.lblAddrCentralStation)
        Me.Panel1.Controls.Add(Me.lblIptUsernameText)
        Me.Panel1.Controls.Add(Me.lblIPAddressMode)
        Me.Panel1.Controls.Add(Me.lblIptUserName)
        Me.Panel1.Controls.Add(Me.lblNetworkID)
        Me.Panel1.Controls.Add(Me.lblAliveIntervalmin)
        Me.Panel1.Controls.Add(Me.lblGatewayIpAddress)
        Me.Panel1.Controls.Add(Me.lblSubnetMask)
        Me.Panel1.Controls.Add(Me.lblAliveInterval)
        Me.Panel1.Controls.Add(Me.lblModemReset)
        Me.Panel1.Controls.Add(Me.chbIptPassword)
        Me.Panel1.Controls.Add(Me.lblIDMode)
        Me.Panel1.Controls.Add(Me.lblIptPermanentRedirection)
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.tboModemReset)
        Me.Panel2.Controls.Add(Me.tboIPPort)
        Me.Panel2.Controls.Add(Me.tboAddrCentralStation)
        Me.Panel2.Controls.Add(Me.cboIptUserName)
        Me.Panel2.Controls.Add(Me.tboAliveIntervalmin)
        Me.Panel2.Controls.Add(Me.tboIptUsername)
        Me.Panel2.Controls.Add(Me.tboNetworkID)
        Me.Panel2.Controls.Add(Me.tboAddressCU)
        Me.Panel2.Controls.Add(Me.cboIPAddressMode)
        Me.Panel2.Controls.Add(Me.cboIptPermanentRedirection)
        Me.Panel2.Controls.Add(Me.tboGatewayIpAddress)
        Me.Panel2.Controls.Add(Me.cboAliveInterval)
        Me.Panel2.Controls.Add(Me.tboSubnetMask)
        Me.Panel2.Controls.Add(Me.tboIptDeviceId)
        Me.Panel2.Controls.Add(Me.cboIDMode)
        Me.Panel2.Controls.Add(Me.tboIptPassword)
        Me.Panel2.Name = "Panel2"
        '
        'TCPIPControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "TCPIPControl"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tboAddrCentralStation As NORLANIA.dMAP110.Client.Forms.IPTextBox
    Friend WithEvents lblIPPort As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboIPPort As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblAddressCU As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboGatewayIpAddress As NORLANIA.dMAP110.Client.Forms.IPTextBox
    Friend WithEvents lblGatewayIpAddress As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents cboIPAddressMode As NORLANIA.dMAP110.Client.Forms.DynComboBox
    Friend WithEvents lblAliveIntervalmin As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblNetworkID As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblIPAddressMode As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboNetworkID As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboAliveIntervalmin As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblAddrCentralStation As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents chbIptPassword As NORLANIA.dMAP110.Client.Forms.DynCheckBox
    Friend WithEvents cboIDMode As NORLANIA.dMAP110.Client.Forms.DynComboBox
    Friend WithEvents lblIDMode As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblModemReset As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblSubnetMask As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboSubnetMask As NORLANIA.dMAP110.Client.Forms.IPTextBox
    Friend WithEvents tboModemReset As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents cboIptPermanentRedirection As NORLANIA.dMAP110.Client.Forms.DynComboBox
    Friend WithEvents lblIptPermanentRedirection As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboIptDeviceId As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboIptPassword As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblAliveInterval As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents cboAliveInterval As NORLANIA.dMAP110.Client.Forms.DynComboBox
    Friend WithEvents tboAddressCU As NORLANIA.dMAP110.Client.Forms.IPTextBox
    Friend WithEvents tboIptUsername As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents cboIptUserName As NORLANIA.dMAP110.Client.Forms.DynComboBox
    Friend WithEvents lblIptUsernameText As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblIptUserName As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblIptDeviceID As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
