Imports System.Windows.Forms
Imports NORLANIA.General.Client.GUILayer.Windows

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class Channel2RS485Control
    Inherits NORLANIA.dMAP110.Client.Forms.Channel2RS232Control

    'Die überschreibende Dispose-Methode dient zum Bereinigen der Komponentenliste.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(Channel2RS485Control))
        Me.lblExternalDevice = New DynLabel(Me.components)
        Me.cboExternalDevice = New DynComboBox(Me.components)
        Me.grpCommSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblMaxBaudRate
        '
        resources.ApplyResources(Me.lblMaxBaudRate, "lblMaxBaudRate")
        '
        'lblOperatingMode2
        '
        resources.ApplyResources(Me.lblOperatingMode2, "lblOperatingMode2")
        '
        'lblCommSpeed
        '
        resources.ApplyResources(Me.lblCommSpeed, "lblCommSpeed")
        '
        'cboOperatingMode2
        '
        resources.ApplyResources(Me.cboOperatingMode2, "cboOperatingMode2")
        '
        'cboCommSpeed
        '
        resources.ApplyResources(Me.cboCommSpeed, "cboCommSpeed")
        '
        'cboMaxBaudRate
        '
        resources.ApplyResources(Me.cboMaxBaudRate, "cboMaxBaudRate")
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
        Me.grpCommSettings.Controls.Add(Me.lblExternalDevice)
        Me.grpCommSettings.Controls.Add(Me.cboExternalDevice)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.SetChildIndex(Me.cboExternalDevice, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblExternalDevice, 0)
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
        'lblExternalDevice
        '
        resources.ApplyResources(Me.lblExternalDevice, "lblExternalDevice")
        Me.lblExternalDevice.LinkedControl = Nothing
        Me.lblExternalDevice.Name = "lblExternalDevice"
        Me.lblExternalDevice.xInitial = 0
        Me.lblExternalDevice.yInitial = 0
        '
        'cboExternalDevice
        '
        Me.cboExternalDevice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboExternalDevice.FormattingEnabled = True
        resources.ApplyResources(Me.cboExternalDevice, "cboExternalDevice")
        Me.cboExternalDevice.Name = "cboExternalDevice"
        Me.cboExternalDevice.xInitial = 0
        Me.cboExternalDevice.yInitial = 0
        '
        'Channel2RS485Control
        '
        Me.Name = "Channel2RS485Control"
        resources.ApplyResources(Me, "$this")
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblExternalDevice As DynLabel
    Friend WithEvents cboExternalDevice As DynComboBox
End Class
