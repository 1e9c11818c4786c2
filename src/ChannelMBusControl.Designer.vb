<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChannelMBusControl
    Inherits ChannelRS232Control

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

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChannelMBusControl))
        Me.lblOperatingMode = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboOperatingMode = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboParity = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.lblParity = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.grpCommSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblExtDevice
        '
        resources.ApplyResources(Me.lblExtDevice, "lblExtDevice")
        '
        'lblCommSpeed
        '
        resources.ApplyResources(Me.lblCommSpeed, "lblCommSpeed")
        '
        'lblCTSLine
        '
        resources.ApplyResources(Me.lblCTSLine, "lblCTSLine")
        '
        'lblDTRLine
        '
        resources.ApplyResources(Me.lblDTRLine, "lblDTRLine")
        '
        'lblModemCommSpeed
        '
        resources.ApplyResources(Me.lblModemCommSpeed, "lblModemCommSpeed")
        '
        'lblMaxBaudRate
        '
        resources.ApplyResources(Me.lblMaxBaudRate, "lblMaxBaudRate")
        '
        'cboModemCommSpeed
        '
        resources.ApplyResources(Me.cboModemCommSpeed, "cboModemCommSpeed")
        '
        'cboMaxBaudRate
        '
        resources.ApplyResources(Me.cboMaxBaudRate, "cboMaxBaudRate")
        '
        'cboCommSpeed
        '
        resources.ApplyResources(Me.cboCommSpeed, "cboCommSpeed")
        '
        'cboCTSLine
        '
        resources.ApplyResources(Me.cboCTSLine, "cboCTSLine")
        '
        'cboDTRLine
        '
        resources.ApplyResources(Me.cboDTRLine, "cboDTRLine")
        '
        'cboExtDevice
        '
        resources.ApplyResources(Me.cboExtDevice, "cboExtDevice")
        '
        'tboDlmsResponse
        '
        resources.ApplyResources(Me.tboDlmsResponse, "tboDlmsResponse")
        '
        'cboHDLCAccessProtection
        '
        resources.ApplyResources(Me.cboHDLCAccessProtection, "cboHDLCAccessProtection")
        '
        'cboIECAccessProtection
        '
        resources.ApplyResources(Me.cboIECAccessProtection, "cboIECAccessProtection")
        '
        'cboStartBaudRate
        '
        resources.ApplyResources(Me.cboStartBaudRate, "cboStartBaudRate")
        '
        'cboIntecharTimeout
        '
        resources.ApplyResources(Me.cboIntecharTimeout, "cboIntecharTimeout")
        '
        'cboInitialProtocol
        '
        resources.ApplyResources(Me.cboInitialProtocol, "cboInitialProtocol")
        '
        'lblInitialProtocol
        '
        resources.ApplyResources(Me.lblInitialProtocol, "lblInitialProtocol")
        '
        'lblDlmsResponse
        '
        resources.ApplyResources(Me.lblDlmsResponse, "lblDlmsResponse")
        '
        'lblHDLCAccessProtection
        '
        resources.ApplyResources(Me.lblHDLCAccessProtection, "lblHDLCAccessProtection")
        '
        'lblIECAccessProtection
        '
        resources.ApplyResources(Me.lblIECAccessProtection, "lblIECAccessProtection")
        '
        'lblStartBaudRate
        '
        resources.ApplyResources(Me.lblStartBaudRate, "lblStartBaudRate")
        '
        'lblIntecharTimeout
        '
        resources.ApplyResources(Me.lblIntecharTimeout, "lblIntecharTimeout")
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.cboParity)
        Me.grpCommSettings.Controls.Add(Me.lblParity)
        Me.grpCommSettings.Controls.Add(Me.cboOperatingMode)
        Me.grpCommSettings.Controls.Add(Me.lblOperatingMode)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboDTRLine, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboCTSLine, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboCommSpeed, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboMaxBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboExtDevice, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblMaxBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblCommSpeed, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblCTSLine, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblDTRLine, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboDlmsResponse, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboHDLCAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboIECAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboStartBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboIntecharTimeout, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboInitialProtocol, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblExtDevice, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblHDLCAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblIECAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblStartBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblIntecharTimeout, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblDlmsResponse, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblInitialProtocol, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboModemCommSpeed, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblModemCommSpeed, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblOperatingMode, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboOperatingMode, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblParity, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboParity, 0)
        '
        'lblOperatingMode
        '
        resources.ApplyResources(Me.lblOperatingMode, "lblOperatingMode")
        Me.lblOperatingMode.LinkedControl = Nothing
        Me.lblOperatingMode.Name = "lblOperatingMode"
        Me.lblOperatingMode.xInitial = 0
        Me.lblOperatingMode.yInitial = 0
        '
        'cboOperatingMode
        '
        Me.cboOperatingMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperatingMode.FormattingEnabled = True
        resources.ApplyResources(Me.cboOperatingMode, "cboOperatingMode")
        Me.cboOperatingMode.Name = "cboOperatingMode"
        Me.cboOperatingMode.xInitial = 0
        Me.cboOperatingMode.yInitial = 0
        '
        'cboParity
        '
        Me.cboParity.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboParity.FormattingEnabled = True
        resources.ApplyResources(Me.cboParity, "cboParity")
        Me.cboParity.Name = "cboParity"
        Me.cboParity.xInitial = 0
        Me.cboParity.yInitial = 0
        '
        'lblParity
        '
        resources.ApplyResources(Me.lblParity, "lblParity")
        Me.lblParity.LinkedControl = Nothing
        Me.lblParity.Name = "lblParity"
        Me.lblParity.xInitial = 0
        Me.lblParity.yInitial = 0
        '
        'ChannelMBusControl
        '
        Me.Name = "ChannelMBusControl"
        resources.ApplyResources(Me, "$this")
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboOperatingMode As DynComboBox
    Friend WithEvents lblOperatingMode As DynLabel
    Friend WithEvents cboParity As DynComboBox
    Friend WithEvents lblParity As DynLabel

End Class
