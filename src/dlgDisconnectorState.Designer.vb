<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDisconnectorState
    Inherits System.Windows.Forms.Form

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDisconnectorState))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.GB_CurrentState = New System.Windows.Forms.GroupBox()
        Me.lblControlUnitVal = New System.Windows.Forms.Label()
        Me.lblControlModeVal = New System.Windows.Forms.Label()
        Me.lblPremisesVal = New System.Windows.Forms.Label()
        Me.lblControlMode = New System.Windows.Forms.Label()
        Me.lblControlUnit = New System.Windows.Forms.Label()
        Me.lblPremises = New System.Windows.Forms.Label()
        Me.pnlState = New System.Windows.Forms.Panel()
        Me.pnlCommand = New System.Windows.Forms.Panel()
        Me.pnlButton = New System.Windows.Forms.Panel()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.GB_Command = New InvisibleGroupBox(Me.components)
        Me.rbEnableLocalConnection = New System.Windows.Forms.RadioButton()
        Me.rbEnableLocalOperation = New System.Windows.Forms.RadioButton()
        Me.rbRemoteOff = New System.Windows.Forms.RadioButton()
        Me.rbRemoteOn = New System.Windows.Forms.RadioButton()
        Me.rbRemoteDisconnect = New System.Windows.Forms.RadioButton()
        Me.rbRemoteConnect = New System.Windows.Forms.RadioButton()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GB_CurrentState.SuspendLayout()
        Me.pnlState.SuspendLayout()
        Me.pnlCommand.SuspendLayout()
        Me.pnlButton.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GB_Command.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.cmdOk, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"

        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.Name = "Cancel_Button"

        '
        'GB_CurrentState
        '
        resources.ApplyResources(Me.GB_CurrentState, "GB_CurrentState")
        Me.GB_CurrentState.Controls.Add(Me.lblControlUnitVal)
        Me.GB_CurrentState.Controls.Add(Me.lblControlModeVal)
        Me.GB_CurrentState.Controls.Add(Me.lblPremisesVal)
        Me.GB_CurrentState.Controls.Add(Me.lblControlMode)
        Me.GB_CurrentState.Controls.Add(Me.lblControlUnit)
        Me.GB_CurrentState.Controls.Add(Me.lblPremises)
        Me.GB_CurrentState.Name = "GB_CurrentState"
        Me.GB_CurrentState.TabStop = False
        '
        'lblControlUnitVal
        '
        resources.ApplyResources(Me.lblControlUnitVal, "lblControlUnitVal")
        Me.lblControlUnitVal.Name = "lblControlUnitVal"
        '
        'lblControlModeVal
        '
        resources.ApplyResources(Me.lblControlModeVal, "lblControlModeVal")
        Me.lblControlModeVal.Name = "lblControlModeVal"
        '
        'lblPremisesVal
        '
        resources.ApplyResources(Me.lblPremisesVal, "lblPremisesVal")
        Me.lblPremisesVal.Name = "lblPremisesVal"
        '
        'lblControlMode
        '
        resources.ApplyResources(Me.lblControlMode, "lblControlMode")
        Me.lblControlMode.Name = "lblControlMode"
        '
        'lblControlUnit
        '
        resources.ApplyResources(Me.lblControlUnit, "lblControlUnit")
        Me.lblControlUnit.Name = "lblControlUnit"
        '
        'lblPremises
        '
        resources.ApplyResources(Me.lblPremises, "lblPremises")
        Me.lblPremises.Name = "lblPremises"
        '
        'pnlState
        '
        resources.ApplyResources(Me.pnlState, "pnlState")
        Me.pnlState.Controls.Add(Me.GB_CurrentState)
        Me.pnlState.Name = "pnlState"
        '
        'pnlCommand
        '
        resources.ApplyResources(Me.pnlCommand, "pnlCommand")
        Me.pnlCommand.Controls.Add(Me.GB_Command)
        Me.pnlCommand.Name = "pnlCommand"
        '
        'pnlButton
        '
        resources.ApplyResources(Me.pnlButton, "pnlButton")
        Me.pnlButton.Controls.Add(Me.TableLayoutPanel1)
        Me.pnlButton.Name = "pnlButton"
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.pnlCommand)
        Me.Panel1.Controls.Add(Me.pnlState)
        Me.Panel1.Name = "Panel1"
        '
        'GB_Command
        '
        resources.ApplyResources(Me.GB_Command, "GB_Command")
        Me.GB_Command.Controls.Add(Me.rbEnableLocalConnection)
        Me.GB_Command.Controls.Add(Me.rbEnableLocalOperation)
        Me.GB_Command.Controls.Add(Me.rbRemoteOff)
        Me.GB_Command.Controls.Add(Me.rbRemoteOn)
        Me.GB_Command.Controls.Add(Me.rbRemoteDisconnect)
        Me.GB_Command.Controls.Add(Me.rbRemoteConnect)
        Me.GB_Command.Name = "GB_Command"
        Me.GB_Command.TabStop = False
        '
        'rbEnableLocalConnection
        '
        resources.ApplyResources(Me.rbEnableLocalConnection, "rbEnableLocalConnection")
        Me.rbEnableLocalConnection.Name = "rbEnableLocalConnection"
        Me.rbEnableLocalConnection.TabStop = True
        Me.rbEnableLocalConnection.UseVisualStyleBackColor = True
        '
        'rbEnableLocalOperation
        '
        resources.ApplyResources(Me.rbEnableLocalOperation, "rbEnableLocalOperation")
        Me.rbEnableLocalOperation.Name = "rbEnableLocalOperation"
        Me.rbEnableLocalOperation.TabStop = True
        Me.rbEnableLocalOperation.UseVisualStyleBackColor = True
        '
        'rbRemoteOff
        '
        resources.ApplyResources(Me.rbRemoteOff, "rbRemoteOff")
        Me.rbRemoteOff.Name = "rbRemoteOff"
        Me.rbRemoteOff.TabStop = True
        Me.rbRemoteOff.UseVisualStyleBackColor = True
        '
        'rbRemoteOn
        '
        resources.ApplyResources(Me.rbRemoteOn, "rbRemoteOn")
        Me.rbRemoteOn.Name = "rbRemoteOn"
        Me.rbRemoteOn.TabStop = True
        Me.rbRemoteOn.UseVisualStyleBackColor = True
        '
        'rbRemoteDisconnect
        '
        resources.ApplyResources(Me.rbRemoteDisconnect, "rbRemoteDisconnect")
        Me.rbRemoteDisconnect.Name = "rbRemoteDisconnect"
        Me.rbRemoteDisconnect.TabStop = True
        Me.rbRemoteDisconnect.UseVisualStyleBackColor = True

        '
        'rbRemoteConnect
        '
        resources.ApplyResources(Me.rbRemoteConnect, "rbRemoteConnect")
        Me.rbRemoteConnect.Name = "rbRemoteConnect"
        Me.rbRemoteConnect.TabStop = True
        Me.rbRemoteConnect.UseVisualStyleBackColor = True

        '
        'dlgDisconnectorState
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.pnlButton)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDisconnectorState"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GB_CurrentState.ResumeLayout(False)
        Me.GB_CurrentState.PerformLayout()
        Me.pnlState.ResumeLayout(False)
        Me.pnlState.PerformLayout()
        Me.pnlCommand.ResumeLayout(False)
        Me.pnlCommand.PerformLayout()
        Me.pnlButton.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GB_Command.ResumeLayout(False)
        Me.GB_Command.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents GB_CurrentState As System.Windows.Forms.GroupBox
    Friend WithEvents lblPremises As System.Windows.Forms.Label
    Friend WithEvents lblControlUnit As System.Windows.Forms.Label
    Friend WithEvents rbEnableLocalConnection As System.Windows.Forms.RadioButton
    Friend WithEvents rbEnableLocalOperation As System.Windows.Forms.RadioButton
    Friend WithEvents rbRemoteOff As System.Windows.Forms.RadioButton
    Friend WithEvents rbRemoteOn As System.Windows.Forms.RadioButton
    Friend WithEvents rbRemoteDisconnect As System.Windows.Forms.RadioButton
    Friend WithEvents rbRemoteConnect As System.Windows.Forms.RadioButton
    Friend WithEvents GB_Command As InvisibleGroupBox
    Friend WithEvents pnlState As System.Windows.Forms.Panel
    Friend WithEvents pnlCommand As System.Windows.Forms.Panel
    Friend WithEvents pnlButton As System.Windows.Forms.Panel
    Friend WithEvents lblControlMode As System.Windows.Forms.Label
    Friend WithEvents lblPremisesVal As System.Windows.Forms.Label
    Friend WithEvents lblControlModeVal As System.Windows.Forms.Label
    Friend WithEvents lblControlUnitVal As System.Windows.Forms.Label
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
