<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ChannelBaseControl
    Inherits NORLANIA.dMAP110.Client.Forms.ComSettingsTypeControl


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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ChannelBaseControl))
        Me.lblInitialProtocol = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblDlmsResponse = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblIntecharTimeout = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblStartBaudRate = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblIECAccessProtection = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblHDLCAccessProtection = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboInitialProtocol = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboIntecharTimeout = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboStartBaudRate = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboIECAccessProtection = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboHDLCAccessProtection = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.tboDlmsResponse = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.grpCommSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.lblInitialProtocol)
        Me.grpCommSettings.Controls.Add(Me.lblDlmsResponse)
        Me.grpCommSettings.Controls.Add(Me.lblIntecharTimeout)
        Me.grpCommSettings.Controls.Add(Me.lblStartBaudRate)
        Me.grpCommSettings.Controls.Add(Me.lblIECAccessProtection)
        Me.grpCommSettings.Controls.Add(Me.lblHDLCAccessProtection)
        Me.grpCommSettings.Controls.Add(Me.cboInitialProtocol)
        Me.grpCommSettings.Controls.Add(Me.cboIntecharTimeout)
        Me.grpCommSettings.Controls.Add(Me.cboStartBaudRate)
        Me.grpCommSettings.Controls.Add(Me.cboIECAccessProtection)
        Me.grpCommSettings.Controls.Add(Me.cboHDLCAccessProtection)
        Me.grpCommSettings.Controls.Add(Me.tboDlmsResponse)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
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
        'lblInitialProtocol
        '
        resources.ApplyResources(Me.lblInitialProtocol, "lblInitialProtocol")
        Me.lblInitialProtocol.LinkedControl = Nothing
        Me.lblInitialProtocol.Name = "lblInitialProtocol"
        Me.lblInitialProtocol.xInitial = 0
        Me.lblInitialProtocol.yInitial = 0
        '
        'lblDlmsResponse
        '
        resources.ApplyResources(Me.lblDlmsResponse, "lblDlmsResponse")
        Me.lblDlmsResponse.LinkedControl = Nothing
        Me.lblDlmsResponse.Name = "lblDlmsResponse"
        Me.lblDlmsResponse.xInitial = 0
        Me.lblDlmsResponse.yInitial = 0
        '
        'lblIntecharTimeout
        '
        resources.ApplyResources(Me.lblIntecharTimeout, "lblIntecharTimeout")
        Me.lblIntecharTimeout.LinkedControl = Nothing
        Me.lblIntecharTimeout.Name = "lblIntecharTimeout"
        Me.lblIntecharTimeout.xInitial = 0
        Me.lblIntecharTimeout.yInitial = 0
        '
        'lblStartBaudRate
        '
        resources.ApplyResources(Me.lblStartBaudRate, "lblStartBaudRate")
        Me.lblStartBaudRate.LinkedControl = Nothing
        Me.lblStartBaudRate.Name = "lblStartBaudRate"
        Me.lblStartBaudRate.UseMnemonic = False
        Me.lblStartBaudRate.xInitial = 0
        Me.lblStartBaudRate.yInitial = 0
        '
        'lblIECAccessProtection
        '
        resources.ApplyResources(Me.lblIECAccessProtection, "lblIECAccessProtection")
        Me.lblIECAccessProtection.LinkedControl = Nothing
        Me.lblIECAccessProtection.Name = "lblIECAccessProtection"
        Me.lblIECAccessProtection.xInitial = 0
        Me.lblIECAccessProtection.yInitial = 0
        '
        'lblHDLCAccessProtection
        '
        resources.ApplyResources(Me.lblHDLCAccessProtection, "lblHDLCAccessProtection")
        Me.lblHDLCAccessProtection.LinkedControl = Nothing
        Me.lblHDLCAccessProtection.Name = "lblHDLCAccessProtection"
        Me.lblHDLCAccessProtection.xInitial = 0
        Me.lblHDLCAccessProtection.yInitial = 0
        '
        'cboInitialProtocol
        '
        Me.cboInitialProtocol.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboInitialProtocol.FormattingEnabled = True
        resources.ApplyResources(Me.cboInitialProtocol, "cboInitialProtocol")
        Me.cboInitialProtocol.Name = "cboInitialProtocol"
        Me.cboInitialProtocol.xInitial = 0
        Me.cboInitialProtocol.yInitial = 0
        '
        'cboIntecharTimeout
        '
        Me.cboIntecharTimeout.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIntecharTimeout.FormattingEnabled = True
        resources.ApplyResources(Me.cboIntecharTimeout, "cboIntecharTimeout")
        Me.cboIntecharTimeout.Name = "cboIntecharTimeout"
        Me.cboIntecharTimeout.xInitial = 0
        Me.cboIntecharTimeout.yInitial = 0
        '
        'cboStartBaudRate
        '
        Me.cboStartBaudRate.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboStartBaudRate.FormattingEnabled = True
        resources.ApplyResources(Me.cboStartBaudRate, "cboStartBaudRate")
        Me.cboStartBaudRate.Name = "cboStartBaudRate"
        Me.cboStartBaudRate.xInitial = 0
        Me.cboStartBaudRate.yInitial = 0
        '
        'cboIECAccessProtection
        '
        Me.cboIECAccessProtection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIECAccessProtection.FormattingEnabled = True
        resources.ApplyResources(Me.cboIECAccessProtection, "cboIECAccessProtection")
        Me.cboIECAccessProtection.Name = "cboIECAccessProtection"
        Me.cboIECAccessProtection.xInitial = 0
        Me.cboIECAccessProtection.yInitial = 0
        '
        'cboHDLCAccessProtection
        '
        Me.cboHDLCAccessProtection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboHDLCAccessProtection.FormattingEnabled = True
        resources.ApplyResources(Me.cboHDLCAccessProtection, "cboHDLCAccessProtection")
        Me.cboHDLCAccessProtection.Name = "cboHDLCAccessProtection"
        Me.cboHDLCAccessProtection.xInitial = 0
        Me.cboHDLCAccessProtection.yInitial = 0
        '
        'tboDlmsResponse
        '
        resources.ApplyResources(Me.tboDlmsResponse, "tboDlmsResponse")
        Me.tboDlmsResponse.Name = "tboDlmsResponse"
        Me.tboDlmsResponse.xInitial = 0
        Me.tboDlmsResponse.yInitial = 0
        '
        'ChannelBaseControl
        '
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "ChannelBaseControl"
        resources.ApplyResources(Me, "$this")
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents tboDlmsResponse As DynTextBox
    Public WithEvents cboHDLCAccessProtection As DynComboBox
    Public WithEvents cboIECAccessProtection As DynComboBox
    Public WithEvents cboStartBaudRate As DynComboBox
    Public WithEvents cboIntecharTimeout As DynComboBox
    Public WithEvents cboInitialProtocol As DynComboBox
    Public WithEvents lblInitialProtocol As DynLabel
    Public WithEvents lblDlmsResponse As DynLabel
    Public WithEvents lblHDLCAccessProtection As DynLabel
    Public WithEvents lblIECAccessProtection As DynLabel
    Public WithEvents lblStartBaudRate As DynLabel
    Public WithEvents lblIntecharTimeout As DynLabel

End Class
