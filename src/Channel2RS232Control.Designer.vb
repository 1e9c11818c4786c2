<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Channel2RS232Control
    Inherits NORLANIA.dMAP110.Client.Forms.ChannelBaseControl

    'Control overrides dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Channel2RS232Control))
        Me.lblMaxBaudRate = New DynLabel(Me.components)
        Me.lblCommSpeed = New DynLabel(Me.components)
        Me.lblOperatingMode2 = New DynLabel(Me.components)
        Me.cboMaxBaudRate = New DynComboBox(Me.components)
        Me.cboCommSpeed = New DynComboBox(Me.components)
        Me.cboOperatingMode2 = New DynComboBox(Me.components)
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
        Me.grpCommSettings.Controls.Add(Me.lblMaxBaudRate)
        Me.grpCommSettings.Controls.Add(Me.lblCommSpeed)
        Me.grpCommSettings.Controls.Add(Me.lblOperatingMode2)
        Me.grpCommSettings.Controls.Add(Me.cboMaxBaudRate)
        Me.grpCommSettings.Controls.Add(Me.cboCommSpeed)
        Me.grpCommSettings.Controls.Add(Me.cboOperatingMode2)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboOperatingMode2, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboCommSpeed, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboMaxBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblOperatingMode2, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblCommSpeed, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblMaxBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboDlmsResponse, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboHDLCAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboIECAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboStartBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboIntecharTimeout, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboInitialProtocol, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblHDLCAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblIECAccessProtection, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblStartBaudRate, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblIntecharTimeout, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblDlmsResponse, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblInitialProtocol, 0)
        '
        'lblMaxBaudRate
        '
        resources.ApplyResources(Me.lblMaxBaudRate, "lblMaxBaudRate")
        Me.lblMaxBaudRate.LinkedControl = Nothing
        Me.lblMaxBaudRate.Name = "lblMaxBaudRate"
        Me.lblMaxBaudRate.xInitial = 0
        Me.lblMaxBaudRate.yInitial = 0
        '
        'lblCommSpeed
        '
        resources.ApplyResources(Me.lblCommSpeed, "lblCommSpeed")
        Me.lblCommSpeed.LinkedControl = Nothing
        Me.lblCommSpeed.Name = "lblCommSpeed"
        Me.lblCommSpeed.xInitial = 0
        Me.lblCommSpeed.yInitial = 0
        '
        'lblOperatingMode2
        '
        resources.ApplyResources(Me.lblOperatingMode2, "lblOperatingMode2")
        Me.lblOperatingMode2.LinkedControl = Nothing
        Me.lblOperatingMode2.Name = "lblOperatingMode2"
        Me.lblOperatingMode2.xInitial = 0
        Me.lblOperatingMode2.yInitial = 0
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
        'cboCommSpeed
        '
        Me.cboCommSpeed.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommSpeed.FormattingEnabled = True
        resources.ApplyResources(Me.cboCommSpeed, "cboCommSpeed")
        Me.cboCommSpeed.Name = "cboCommSpeed"
        Me.cboCommSpeed.xInitial = 0
        Me.cboCommSpeed.yInitial = 0
        '
        'cboOperatingMode2
        '
        Me.cboOperatingMode2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperatingMode2.FormattingEnabled = True
        resources.ApplyResources(Me.cboOperatingMode2, "cboOperatingMode2")
        Me.cboOperatingMode2.Name = "cboOperatingMode2"
        Me.cboOperatingMode2.xInitial = 0
        Me.cboOperatingMode2.yInitial = 0
        '
        'Channel2RS232Control
        '
        Me.Name = "Channel2RS232Control"
        resources.ApplyResources(Me, "$this")
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents lblMaxBaudRate As NORLANIA.dMAP110.Client.Forms.DynLabel
    Public WithEvents lblOperatingMode2 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Public WithEvents lblCommSpeed As NORLANIA.dMAP110.Client.Forms.DynLabel
    Public WithEvents cboOperatingMode2 As NORLANIA.dMAP110.Client.Forms.DynComboBox
    Public WithEvents cboCommSpeed As NORLANIA.dMAP110.Client.Forms.DynComboBox
    Public WithEvents cboMaxBaudRate As NORLANIA.dMAP110.Client.Forms.DynComboBox

End Class
