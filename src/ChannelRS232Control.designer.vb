<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChannelRS232Control
    Inherits NORLANIA.dMAP110.Client.Forms.ChannelBaseControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChannelRS232Control))
        Me.lblExtDevice = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblDTRLine = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCTSLine = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCommSpeed = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblMaxBaudRate = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblModemCommSpeed = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboExtDevice = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboDTRLine = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboCTSLine = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboCommSpeed = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboMaxBaudRate = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboModemCommSpeed = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.grpCommSettings.SuspendLayout()
        Me.SuspendLayout()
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
        Me.grpCommSettings.Controls.Add(Me.cboModemCommSpeed)
        Me.grpCommSettings.Controls.Add(Me.cboMaxBaudRate)
        Me.grpCommSettings.Controls.Add(Me.cboCommSpeed)
        Me.grpCommSettings.Controls.Add(Me.cboCTSLine)
        Me.grpCommSettings.Controls.Add(Me.cboDTRLine)
        Me.grpCommSettings.Controls.Add(Me.cboExtDevice)
        Me.grpCommSettings.Controls.Add(Me.lblModemCommSpeed)
        Me.grpCommSettings.Controls.Add(Me.lblMaxBaudRate)
        Me.grpCommSettings.Controls.Add(Me.lblCommSpeed)
        Me.grpCommSettings.Controls.Add(Me.lblCTSLine)
        Me.grpCommSettings.Controls.Add(Me.lblDTRLine)
        Me.grpCommSettings.Controls.Add(Me.lblExtDevice)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblExtDevice, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblDTRLine, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblCTSLine, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblCommSpeed, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblMaxBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblModemCommSpeed, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboExtDevice, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboDTRLine, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboCTSLine, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboCommSpeed, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboMaxBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboModemCommSpeed, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblInitialProtocol, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblDlmsResponse, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblIntecharTimeout, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblStartBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblIECAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblHDLCAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboInitialProtocol, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboIntecharTimeout, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboStartBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboIECAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboHDLCAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboDlmsResponse, 0)
        '
        'lblExtDevice
        '
        resources.ApplyResources(Me.lblExtDevice, "lblExtDevice")
        Me.lblExtDevice.LinkedControl = Nothing
        Me.lblExtDevice.Name = "lblExtDevice"
        Me.lblExtDevice.xInitial = 0
        Me.lblExtDevice.yInitial = 0
        '
        'lblDTRLine
        '
        resources.ApplyResources(Me.lblDTRLine, "lblDTRLine")
        Me.lblDTRLine.LinkedControl = Nothing
        Me.lblDTRLine.Name = "lblDTRLine"
        Me.lblDTRLine.xInitial = 0
        Me.lblDTRLine.yInitial = 0
        '
        'lblCTSLine
        '
        resources.ApplyResources(Me.lblCTSLine, "lblCTSLine")
        Me.lblCTSLine.LinkedControl = Nothing
        Me.lblCTSLine.Name = "lblCTSLine"
        Me.lblCTSLine.xInitial = 0
        Me.lblCTSLine.yInitial = 0
        '
        'lblCommSpeed
        '
        resources.ApplyResources(Me.lblCommSpeed, "lblCommSpeed")
        Me.lblCommSpeed.LinkedControl = Nothing
        Me.lblCommSpeed.Name = "lblCommSpeed"
        Me.lblCommSpeed.xInitial = 0
        Me.lblCommSpeed.yInitial = 0
        '
        'lblMaxBaudRate
        '
        resources.ApplyResources(Me.lblMaxBaudRate, "lblMaxBaudRate")
        Me.lblMaxBaudRate.LinkedControl = Nothing
        Me.lblMaxBaudRate.Name = "lblMaxBaudRate"
        Me.lblMaxBaudRate.xInitial = 0
        Me.lblMaxBaudRate.yInitial = 0
        '
        'lblModemCommSpeed
        '
        resources.ApplyResources(Me.lblModemCommSpeed, "lblModemCommSpeed")
        Me.lblModemCommSpeed.LinkedControl = Nothing
        Me.lblModemCommSpeed.Name = "lblModemCommSpeed"
        Me.lblModemCommSpeed.xInitial = 0
        Me.lblModemCommSpeed.yInitial = 0
        '
        'cboExtDevice
        '
        Me.cboExtDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExtDevice.FormattingEnabled = True
        resources.ApplyResources(Me.cboExtDevice, "cboExtDevice")
        Me.cboExtDevice.Name = "cboExtDevice"
        Me.cboExtDevice.xInitial = 0
        Me.cboExtDevice.yInitial = 0
        '
        'cboDTRLine
        '
        Me.cboDTRLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboDTRLine.FormattingEnabled = True
        resources.ApplyResources(Me.cboDTRLine, "cboDTRLine")
        Me.cboDTRLine.Name = "cboDTRLine"
        Me.cboDTRLine.xInitial = 0
        Me.cboDTRLine.yInitial = 0
        '
        'cboCTSLine
        '
        Me.cboCTSLine.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCTSLine.FormattingEnabled = True
        resources.ApplyResources(Me.cboCTSLine, "cboCTSLine")
        Me.cboCTSLine.Name = "cboCTSLine"
        Me.cboCTSLine.xInitial = 0
        Me.cboCTSLine.yInitial = 0
        '
        'cboCommSpeed
        '
        Me.cboCommSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommSpeed.FormattingEnabled = True
        resources.ApplyResources(Me.cboCommSpeed, "cboCommSpeed")
        Me.cboCommSpeed.Name = "cboCommSpeed"
        Me.cboCommSpeed.xInitial = 0
        Me.cboCommSpeed.yInitial = 0
        '
        'cboMaxBaudRate
        '
        Me.cboMaxBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxBaudRate.FormattingEnabled = True
        resources.ApplyResources(Me.cboMaxBaudRate, "cboMaxBaudRate")
        Me.cboMaxBaudRate.Name = "cboMaxBaudRate"
        Me.cboMaxBaudRate.xInitial = 0
        Me.cboMaxBaudRate.yInitial = 0
        '
        'cboModemCommSpeed
        '
        Me.cboModemCommSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModemCommSpeed.FormattingEnabled = True
        resources.ApplyResources(Me.cboModemCommSpeed, "cboModemCommSpeed")
        Me.cboModemCommSpeed.Name = "cboModemCommSpeed"
        Me.cboModemCommSpeed.xInitial = 0
        Me.cboModemCommSpeed.yInitial = 0
        '
        'ChannelRS232Control
        '
        Me.Name = "ChannelRS232Control"
        resources.ApplyResources(Me, "$this")
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents lblExtDevice As DynLabel
    Protected WithEvents lblCommSpeed As DynLabel
    Protected WithEvents lblCTSLine As DynLabel
    Protected WithEvents lblDTRLine As DynLabel
    Protected WithEvents lblModemCommSpeed As DynLabel
    Protected WithEvents lblMaxBaudRate As DynLabel
    Protected WithEvents cboModemCommSpeed As DynComboBox
    Protected WithEvents cboMaxBaudRate As DynComboBox
    Protected WithEvents cboCommSpeed As DynComboBox
    Protected WithEvents cboCTSLine As DynComboBox
    Protected WithEvents cboDTRLine As DynComboBox
    Protected WithEvents cboExtDevice As DynComboBox
End Class
