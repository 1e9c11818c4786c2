<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class AdvGPRSControl
    Inherits NORLANIA.dMAP110.Client.Forms.ComSettingsTypeControl

    'Das Bindemodul überschreibt den Löschvorgang der Komponentenliste.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvGPRSControl))
        Me.lblGPRSMode = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboGPRSMode = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.lblIdentMode = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblAliveInterval = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblAliveMode = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboIdentMode = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.tboAliveInterval = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.cboAliveMode = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.lblPingCommand = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboPingCommand = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblRepetitions = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblRepetitionDelay = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboRepetitions = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRepetitionsDelay = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblProtocolSelection = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblTimeout = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblTransmitBufferSize = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboProtocolSelection = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.tboTimeout = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboTransmitBufferSize = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboNetworkID = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblNetworkID = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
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
        'lblGPRSMode
        '
        resources.ApplyResources(Me.lblGPRSMode, "lblGPRSMode")
        Me.lblGPRSMode.LinkedControl = Nothing
        Me.lblGPRSMode.Name = "lblGPRSMode"
        Me.lblGPRSMode.xInitial = 0
        Me.lblGPRSMode.yInitial = 0
        '
        'cboGPRSMode
        '
        Me.cboGPRSMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboGPRSMode.FormattingEnabled = True
        resources.ApplyResources(Me.cboGPRSMode, "cboGPRSMode")
        Me.cboGPRSMode.Name = "cboGPRSMode"
        Me.cboGPRSMode.xInitial = 0
        Me.cboGPRSMode.yInitial = 0
        '
        'lblIdentMode
        '
        resources.ApplyResources(Me.lblIdentMode, "lblIdentMode")
        Me.lblIdentMode.LinkedControl = Nothing
        Me.lblIdentMode.Name = "lblIdentMode"
        Me.lblIdentMode.xInitial = 0
        Me.lblIdentMode.yInitial = 0
        '
        'lblAliveInterval
        '
        resources.ApplyResources(Me.lblAliveInterval, "lblAliveInterval")
        Me.lblAliveInterval.LinkedControl = Nothing
        Me.lblAliveInterval.Name = "lblAliveInterval"
        Me.lblAliveInterval.xInitial = 0
        Me.lblAliveInterval.yInitial = 0
        '
        'lblAliveMode
        '
        resources.ApplyResources(Me.lblAliveMode, "lblAliveMode")
        Me.lblAliveMode.LinkedControl = Nothing
        Me.lblAliveMode.Name = "lblAliveMode"
        Me.lblAliveMode.xInitial = 0
        Me.lblAliveMode.yInitial = 0
        '
        'cboIdentMode
        '
        Me.cboIdentMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIdentMode.FormattingEnabled = True
        resources.ApplyResources(Me.cboIdentMode, "cboIdentMode")
        Me.cboIdentMode.Name = "cboIdentMode"
        Me.cboIdentMode.xInitial = 0
        Me.cboIdentMode.yInitial = 0
        '
        'tboAliveInterval
        '
        resources.ApplyResources(Me.tboAliveInterval, "tboAliveInterval")
        Me.tboAliveInterval.Name = "tboAliveInterval"
        Me.tboAliveInterval.xInitial = 0
        Me.tboAliveInterval.yInitial = 0
        '
        'cboAliveMode
        '
        Me.cboAliveMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboAliveMode.FormattingEnabled = True
        resources.ApplyResources(Me.cboAliveMode, "cboAliveMode")
        Me.cboAliveMode.Name = "cboAliveMode"
        Me.cboAliveMode.xInitial = 0
        Me.cboAliveMode.yInitial = 0
        '
        'lblPingCommand
        '
        resources.ApplyResources(Me.lblPingCommand, "lblPingCommand")
        Me.lblPingCommand.LinkedControl = Nothing
        Me.lblPingCommand.Name = "lblPingCommand"
        Me.lblPingCommand.xInitial = 0
        Me.lblPingCommand.yInitial = 0
        '
        'tboPingCommand
        '
        resources.ApplyResources(Me.tboPingCommand, "tboPingCommand")
        Me.tboPingCommand.Name = "tboPingCommand"
        Me.tboPingCommand.xInitial = 0
        Me.tboPingCommand.yInitial = 0
        '
        'lblRepetitions
        '
        resources.ApplyResources(Me.lblRepetitions, "lblRepetitions")
        Me.lblRepetitions.LinkedControl = Nothing
        Me.lblRepetitions.Name = "lblRepetitions"
        Me.lblRepetitions.xInitial = 0
        Me.lblRepetitions.yInitial = 0
        '
        'lblRepetitionDelay
        '
        resources.ApplyResources(Me.lblRepetitionDelay, "lblRepetitionDelay")
        Me.lblRepetitionDelay.LinkedControl = Nothing
        Me.lblRepetitionDelay.Name = "lblRepetitionDelay"
        Me.lblRepetitionDelay.xInitial = 0
        Me.lblRepetitionDelay.yInitial = 0
        '
        'tboRepetitions
        '
        resources.ApplyResources(Me.tboRepetitions, "tboRepetitions")
        Me.tboRepetitions.Name = "tboRepetitions"
        Me.tboRepetitions.xInitial = 0
        Me.tboRepetitions.yInitial = 0
        '
        'tboRepetitionsDelay
        '
        resources.ApplyResources(Me.tboRepetitionsDelay, "tboRepetitionsDelay")
        Me.tboRepetitionsDelay.Name = "tboRepetitionsDelay"
        Me.tboRepetitionsDelay.xInitial = 0
        Me.tboRepetitionsDelay.yInitial = 0
        '
        'lblProtocolSelection
        '
        resources.ApplyResources(Me.lblProtocolSelection, "lblProtocolSelection")
        Me.lblProtocolSelection.LinkedControl = Nothing
        Me.lblProtocolSelection.Name = "lblProtocolSelection"
        Me.lblProtocolSelection.xInitial = 0
        Me.lblProtocolSelection.yInitial = 0
        '
        'lblTimeout
        '
        resources.ApplyResources(Me.lblTimeout, "lblTimeout")
        Me.lblTimeout.LinkedControl = Nothing
        Me.lblTimeout.Name = "lblTimeout"
        Me.lblTimeout.xInitial = 0
        Me.lblTimeout.yInitial = 0
        '
        'lblTransmitBufferSize
        '
        resources.ApplyResources(Me.lblTransmitBufferSize, "lblTransmitBufferSize")
        Me.lblTransmitBufferSize.LinkedControl = Nothing
        Me.lblTransmitBufferSize.Name = "lblTransmitBufferSize"
        Me.lblTransmitBufferSize.xInitial = 0
        Me.lblTransmitBufferSize.yInitial = 0
        '
        'cboProtocolSelection
        '
        Me.cboProtocolSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboProtocolSelection.FormattingEnabled = True
        resources.ApplyResources(Me.cboProtocolSelection, "cboProtocolSelection")
        Me.cboProtocolSelection.Name = "cboProtocolSelection"
        Me.cboProtocolSelection.xInitial = 0
        Me.cboProtocolSelection.yInitial = 0
        '
        'tboTimeout
        '
        resources.ApplyResources(Me.tboTimeout, "tboTimeout")
        Me.tboTimeout.Name = "tboTimeout"
        Me.tboTimeout.xInitial = 0
        Me.tboTimeout.yInitial = 0
        '
        'tboTransmitBufferSize
        '
        resources.ApplyResources(Me.tboTransmitBufferSize, "tboTransmitBufferSize")
        Me.tboTransmitBufferSize.Name = "tboTransmitBufferSize"
        Me.tboTransmitBufferSize.xInitial = 0
        Me.tboTransmitBufferSize.yInitial = 0
        '
        'tboNetworkID
        '
        resources.ApplyResources(Me.tboNetworkID, "tboNetworkID")
        Me.tboNetworkID.Name = "tboNetworkID"
        Me.tboNetworkID.xInitial = 0
        Me.tboNetworkID.yInitial = 0
        '
        'lblNetworkID
        '
        resources.ApplyResources(Me.lblNetworkID, "lblNetworkID")
        Me.lblNetworkID.LinkedControl = Nothing
        Me.lblNetworkID.Name = "lblNetworkID"
        Me.lblNetworkID.xInitial = 0
        Me.lblNetworkID.yInitial = 0
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.lblGPRSMode)
        Me.Panel1.Controls.Add(Me.lblIdentMode)
        Me.Panel1.Controls.Add(Me.lblAliveInterval)
        Me.Panel1.Controls.Add(Me.lblNetworkID)
        Me.Panel1.Controls.Add(Me.lblAliveMode)
        Me.Panel1.Controls.Add(Me.lblPingCommand)
        Me.Panel1.Controls.Add(Me.lblRepetitions)
        Me.Panel1.Controls.Add(Me.lblRepetitionDelay)
        Me.Panel1.Controls.Add(Me.lblTransmitBufferSize)
        Me.Panel1.Controls.Add(Me.lblProtocolSelection)
        Me.Panel1.Controls.Add(Me.lblTimeout)
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.tboTimeout)
        Me.Panel2.Controls.Add(Me.cboGPRSMode)
        Me.Panel2.Controls.Add(Me.cboIdentMode)
        Me.Panel2.Controls.Add(Me.tboNetworkID)
        Me.Panel2.Controls.Add(Me.tboAliveInterval)
        Me.Panel2.Controls.Add(Me.tboTransmitBufferSize)
        Me.Panel2.Controls.Add(Me.cboAliveMode)
        Me.Panel2.Controls.Add(Me.tboPingCommand)
        Me.Panel2.Controls.Add(Me.cboProtocolSelection)
        Me.Panel2.Controls.Add(Me.tboRepetitions)
        Me.Panel2.Controls.Add(Me.tboRepetitionsDelay)
        Me.Panel2.Name = "Panel2"
        '
        'AdvGPRSControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "AdvGPRSControl"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblGPRSMode As DynLabel
    Friend WithEvents cboIdentMode As DynComboBox
    Friend WithEvents lblAliveMode As DynLabel
    Friend WithEvents lblAliveInterval As DynLabel
    Friend WithEvents lblIdentMode As DynLabel
    Friend WithEvents cboGPRSMode As DynComboBox
    Friend WithEvents tboRepetitionsDelay As DynTextBox
    Friend WithEvents tboRepetitions As DynTextBox
    Friend WithEvents lblRepetitionDelay As DynLabel
    Friend WithEvents lblRepetitions As DynLabel
    Friend WithEvents tboPingCommand As DynTextBox
    Friend WithEvents lblPingCommand As DynLabel
    Friend WithEvents cboAliveMode As DynComboBox
    Friend WithEvents tboAliveInterval As DynTextBox
    Friend WithEvents tboTransmitBufferSize As DynTextBox
    Friend WithEvents tboTimeout As DynTextBox
    Friend WithEvents cboProtocolSelection As DynComboBox
    Friend WithEvents lblTransmitBufferSize As DynLabel
    Friend WithEvents lblTimeout As DynLabel
    Friend WithEvents lblProtocolSelection As DynLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents tboNetworkID As DynTextBox
    Friend WithEvents lblNetworkID As DynLabel
End Class
