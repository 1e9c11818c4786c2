<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdvModemConfigurationControl
    Inherits ComSettingsTypeControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvModemConfigurationControl))
        Me.cboModemSettings = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.lblModemSettings = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboMaxConnTime = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblMaxConnTime = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblMaxIdleTime = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboMaxIdleTime = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboModemReset = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblModemReset = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblNetworkID = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboNetworkID = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboTransmitBufferSize = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTransmitBufferSize = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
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
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.lblTransmitBufferSize)
        Me.Panel1.Controls.Add(Me.lblModemSettings)
        Me.Panel1.Controls.Add(Me.lblMaxConnTime)
        Me.Panel1.Controls.Add(Me.lblMaxIdleTime)
        Me.Panel1.Controls.Add(Me.lblModemReset)
        Me.Panel1.Controls.Add(Me.lblNetworkID)
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.cboModemSettings)
        Me.Panel2.Controls.Add(Me.tboMaxConnTime)
        Me.Panel2.Controls.Add(Me.tboMaxIdleTime)
        Me.Panel2.Controls.Add(Me.tboTransmitBufferSize)
        Me.Panel2.Controls.Add(Me.tboModemReset)
        Me.Panel2.Controls.Add(Me.tboNetworkID)
        Me.Panel2.Name = "Panel2"
        '
        'AdvModemConfigurationControl
        '
        resources.ApplyResources(Me, "$this")
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "AdvModemConfigurationControl"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboModemSettings As DynComboBox
    Friend WithEvents lblModemSettings As DynLabel
    Friend WithEvents lblMaxConnTime As DynLabel
    Friend WithEvents tboMaxConnTime As DynTextBox
    Friend WithEvents tboNetworkID As DynTextBox
    Friend WithEvents lblNetworkID As DynLabel
    Friend WithEvents lblModemReset As DynLabel
    Friend WithEvents tboModemReset As DynTextBox
    Friend WithEvents tboMaxIdleTime As DynTextBox
    Friend WithEvents lblMaxIdleTime As DynLabel
    Friend WithEvents lblTransmitBufferSize As DynLabel
    Friend WithEvents tboTransmitBufferSize As DynTextBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
