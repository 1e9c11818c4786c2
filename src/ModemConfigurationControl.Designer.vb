<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ModemConfigurationControl
    Inherits NORLANIA.dMAP110.Client.Forms.ComSettingsTypeControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ModemConfigurationControl))
        Me.cboModemSettings = New NORLANIA.General.Client.GUILayer.Windows.DynComboBox(Me.components)
        Me.lblModemSettings = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.lblInitStringDelay = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboInitStringDelay = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.tboMaxConnTime = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblMaxConnTime = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.lblMaxIdleTime = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboMaxIdleTime = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.tboModemReset = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblModemReset = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.lblNetworkID = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboNetworkID = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.tboTransmitBufferSize = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblTransmitBufferSize = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.lblModemResetStartTime = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.dtpModemRestartStartTime = New NORLANIA.General.Client.GUILayer.Windows.DynDateTimePicker(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.grpCommSettings.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.Panel2)
        Me.grpCommSettings.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.SetChildIndex(Me.Panel1, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.Panel2, 0)
        '
        'cboModemSettings
        '
        Me.cboModemSettings.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboModemSettings.FormattingEnabled = True
        resources.ApplyResources(Me.cboModemSettings, "cboModemSettings")
        Me.cboModemSettings.Name = "cboModemSettings"
        Me.cboModemSettings.xInitial = 0
        Me.cboModemSettings.yInitial = 0
        '
        'lblModemSettings
        '
        resources.ApplyResources(Me.lblModemSettings, "lblModemSettings")
        Me.lblModemSettings.LinkedControl = Nothing
        Me.lblModemSettings.Name = "lblModemSettings"
        Me.lblModemSettings.xInitial = 0
        Me.lblModemSettings.yInitial = 0
        '
        'lblInitStringDelay
        '
        resources.ApplyResources(Me.lblInitStringDelay, "lblInitStringDelay")
        Me.lblInitStringDelay.LinkedControl = Nothing
        Me.lblInitStringDelay.Name = "lblInitStringDelay"
        Me.lblInitStringDelay.xInitial = 0
        Me.lblInitStringDelay.yInitial = 0
        '
        'tboInitStringDelay
        '
        resources.ApplyResources(Me.tboInitStringDelay, "tboInitStringDelay")
        Me.tboInitStringDelay.Name = "tboInitStringDelay"
        Me.tboInitStringDelay.xInitial = 0
        Me.tboInitStringDelay.yInitial = 0
        '
        'tboMaxConnTime
        '
        resources.ApplyResources(Me.tboMaxConnTime, "tboMaxConnTime")
        Me.tboMaxConnTime.Name = "tboMaxConnTime"
        Me.tboMaxConnTime.xInitial = 0
        Me.tboMaxConnTime.yInitial = 0
        '
        'lblMaxConnTime
        '
        resources.ApplyResources(Me.lblMaxConnTime, "lblMaxConnTime")
        Me.lblMaxConnTime.LinkedControl = Nothing
        Me.lblMaxConnTime.Name = "lblMaxConnTime"
        Me.lblMaxConnTime.xInitial = 0
        Me.lblMaxConnTime.yInitial = 0
        '
        'lblMaxIdleTime
        '
        resources.ApplyResources(Me.lblMaxIdleTime, "lblMaxIdleTime")
        Me.lblMaxIdleTime.LinkedControl = Nothing
        Me.lblMaxIdleTime.Name = "lblMaxIdleTime"
        Me.lblMaxIdleTime.xInitial = 0
        Me.lblMaxIdleTime.yInitial = 0
        '
        'tboMaxIdleTime
        '
        resources.ApplyResources(Me.tboMaxIdleTime, "tboMaxIdleTime")
        Me.tboMaxIdleTime.Name = "tboMaxIdleTime"
        Me.tboMaxIdleTime.xInitial = 0
        Me.tboMaxIdleTime.yInitial = 0
        '
        'tboModemReset
        '
        resources.ApplyResources(Me.tboModemReset, "tboModemReset")
        Me.tboModemReset.Name = "tboModemReset"
        Me.tboModemReset.xInitial = 0
        Me.tboModemReset.yInitial = 0
        '
        'lblModemReset
        '
        resources.ApplyResources(Me.lblModemReset, "lblModemReset")
        Me.lblModemReset.LinkedControl = Nothing
        Me.lblModemReset.Name = "lblModemReset"
        Me.lblModemReset.xInitial = 0
        Me.lblModemReset.yInitial = 0
        '
        'lblNetworkID
        '
        resources.ApplyResources(Me.lblNetworkID, "lblNetworkID")
        Me.lblNetworkID.LinkedControl = Nothing
        Me.lblNetworkID.Name = "lblNetworkID"
        Me.lblNetworkID.xInitial = 0
        Me.lblNetworkID.yInitial = 0
        '
        'tboNetworkID
        '
        resources.ApplyResources(Me.tboNetworkID, "tboNetworkID")
        Me.tboNetworkID.Name = "tboNetworkID"
        Me.tboNetworkID.xInitial = 0
        Me.tboNetworkID.yInitial = 0
        '
        'tboTransmitBufferSize
        '
        resources.ApplyResources(Me.tboTransmitBufferSize, "tboTransmitBufferSize")
        Me.tboTransmitBufferSize.Name = "tboTransmitBufferSize"
        Me.tboTransmitBufferSize.xInitial = 0
        Me.tboTransmitBufferSize.yInitial = 0
        '
        'lblTransmitBufferSize
        '
        resources.ApplyResources(Me.lblTransmitBufferSize, "lblTransmitBufferSize")
        Me.lblTransmitBufferSize.LinkedControl = Nothing
        Me.lblTransmitBufferSize.Name = "lblTransmitBufferSize"
        Me.lblTransmitBufferSize.xInitial = 0
        Me.lblTransmitBufferSize.yInitial = 0
        '
        'lblModemResetStartTime
        '
        resources.ApplyResources(Me.lblModemResetStartTime, "lblModemResetStartTime")
        Me.lblModemResetStartTime.LinkedControl = Nothing
        Me.lblModemResetStartTime.Name = "lblModemResetStartTime"
        Me.lblModemResetStartTime.xInitial = 0
        Me.lblModemResetStartTime.yInitial = 0
        '
        'dtpModemRestartStartTime
        '
        resources.ApplyResources(Me.dtpModemRestartStartTime, "dtpModemRestartStartTime")
        Me.dtpModemRestartStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpModemRestartStartTime.Name = "dtpModemRestartStartTime"
        Me.dtpModemRestartStartTime.ShowUpDown = True
        Me.dtpModemRestartStartTime.xInitial = 0
        Me.dtpModemRestartStartTime.yInitial = 0
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.lblMaxIdleTime)
        Me.Panel1.Controls.Add(Me.lblModemSettings)
        Me.Panel1.Controls.Add(Me.lblModemResetStartTime)
        Me.Panel1.Controls.Add(Me.lblInitStringDelay)
        Me.Panel1.Controls.Add(Me.lblTransmitBufferSize)
        Me.Panel1.Controls.Add(Me.lblMaxConnTime)
        Me.Panel1.Controls.Add(Me.lblModemReset)
        Me.Panel1.Controls.Add(Me.lblNetworkID)
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cboModemSettings)
        Me.Panel2.Controls.Add(Me.tboInitStringDelay)
        Me.Panel2.Controls.Add(Me.dtpModemRestartStartTime)
        Me.Panel2.Controls.Add(Me.tboMaxConnTime)
        Me.Panel2.Controls.Add(Me.tboTransmitBufferSize)
        Me.Panel2.Controls.Add(Me.tboMaxIdleTime)
        Me.Panel2.Controls.Add(Me.tboNetworkID)
        Me.Panel2.Controls.Add(Me.tboModemReset)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'ModemConfigurationControl
        '
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "ModemConfigurationControl"
        resources.ApplyResources(Me, "$this")
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents cboModemSettings As NORLANIA.General.Client.GUILayer.Windows.DynComboBox
    Friend WithEvents lblModemSettings As NORLANIA.General.Client.GUILayer.Windows.DynLabel
    Friend WithEvents lblMaxConnTime As NORLANIA.General.Client.GUILayer.Windows.DynLabel
    Friend WithEvents tboMaxConnTime As NORLANIA.General.Client.GUILayer.Windows.DynTextBox
    Friend WithEvents tboInitStringDelay As NORLANIA.General.Client.GUILayer.Windows.DynTextBox
    Friend WithEvents lblInitStringDelay As NORLANIA.General.Client.GUILayer.Windows.DynLabel
    Friend WithEvents tboNetworkID As NORLANIA.General.Client.GUILayer.Windows.DynTextBox
    Friend WithEvents lblNetworkID As NORLANIA.General.Client.GUILayer.Windows.DynLabel
    Friend WithEvents lblModemReset As NORLANIA.General.Client.GUILayer.Windows.DynLabel
    Friend WithEvents tboModemReset As NORLANIA.General.Client.GUILayer.Windows.DynTextBox
    Friend WithEvents tboMaxIdleTime As NORLANIA.General.Client.GUILayer.Windows.DynTextBox
    Friend WithEvents lblMaxIdleTime As NORLANIA.General.Client.GUILayer.Windows.DynLabel
    Friend WithEvents lblTransmitBufferSize As NORLANIA.General.Client.GUILayer.Windows.DynLabel
    Friend WithEvents tboTransmitBufferSize As NORLANIA.General.Client.GUILayer.Windows.DynTextBox
    Friend WithEvents lblModemResetStartTime As NORLANIA.General.Client.GUILayer.Windows.DynLabel
    Friend WithEvents dtpModemRestartStartTime As NORLANIA.General.Client.GUILayer.Windows.DynDateTimePicker
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
