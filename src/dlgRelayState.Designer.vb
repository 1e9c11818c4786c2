<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRelayState
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRelayState))
        Me.tbControlUnit = New System.Windows.Forms.TextBox()
        Me.grpCurrentState = New System.Windows.Forms.GroupBox()
        Me.pnlControl = New System.Windows.Forms.Panel()
        Me.lblControlUnit = New System.Windows.Forms.Label()
        Me.lblControlMode = New System.Windows.Forms.Label()
        Me.tbControlMode = New System.Windows.Forms.TextBox()
        Me.pnlPremises = New System.Windows.Forms.Panel()
        Me.lblPremises = New System.Windows.Forms.Label()
        Me.tbPremises = New System.Windows.Forms.TextBox()
        Me.pnlDummy = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.rbRemoteDisconnect = New System.Windows.Forms.RadioButton()
        Me.rbRemoteConnect = New System.Windows.Forms.RadioButton()
        Me.grpRelaisCommand = New System.Windows.Forms.GroupBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.lblOkButtondisabled = New System.Windows.Forms.Label()
        Me.grpCurrentState.SuspendLayout()
        Me.pnlControl.SuspendLayout()
        Me.pnlPremises.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpRelaisCommand.SuspendLayout()
        Me.SuspendLayout()
        '
        'tbControlUnit
        '
        resources.ApplyResources(Me.tbControlUnit, "tbControlUnit")
        Me.tbControlUnit.Name = "tbControlUnit"
        Me.tbControlUnit.ReadOnly = True
        '
        'grpCurrentState
        '
        resources.ApplyResources(Me.grpCurrentState, "grpCurrentState")
        Me.grpCurrentState.Controls.Add(Me.pnlControl)
        Me.grpCurrentState.Controls.Add(Me.pnlPremises)
        Me.grpCurrentState.Controls.Add(Me.pnlDummy)
        Me.grpCurrentState.Name = "grpCurrentState"
        Me.grpCurrentState.TabStop = False
        '
        'pnlControl
        '
        resources.ApplyResources(Me.pnlControl, "pnlControl")
        Me.pnlControl.Controls.Add(Me.lblControlUnit)
        Me.pnlControl.Controls.Add(Me.tbControlUnit)
        Me.pnlControl.Controls.Add(Me.lblControlMode)
        Me.pnlControl.Controls.Add(Me.tbControlMode)
        Me.pnlControl.Name = "pnlControl"
        '
        'lblControlUnit
        '
        resources.ApplyResources(Me.lblControlUnit, "lblControlUnit")
        Me.lblControlUnit.Name = "lblControlUnit"
        '
        'lblControlMode
        '
        resources.ApplyResources(Me.lblControlMode, "lblControlMode")
        Me.lblControlMode.Name = "lblControlMode"
        '
        'tbControlMode
        '
        resources.ApplyResources(Me.tbControlMode, "tbControlMode")
        Me.tbControlMode.Name = "tbControlMode"
        Me.tbControlMode.ReadOnly = True
        '
        'pnlPremises
        '
        resources.ApplyResources(Me.pnlPremises, "pnlPremises")
        Me.pnlPremises.Controls.Add(Me.lblPremises)
        Me.pnlPremises.Controls.Add(Me.tbPremises)
        Me.pnlPremises.Name = "pnlPremises"
        '
        'lblPremises
        '
        resources.ApplyResources(Me.lblPremises, "lblPremises")
        Me.lblPremises.Name = "lblPremises"
        '
        'tbPremises
        '
        resources.ApplyResources(Me.tbPremises, "tbPremises")
        Me.tbPremises.Name = "tbPremises"
        Me.tbPremises.ReadOnly = True
        '
        'pnlDummy
        '
        Me.pnlDummy.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.pnlDummy, "pnlDummy")
        Me.pnlDummy.Name = "pnlDummy"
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
        'grpRelaisCommand
        '
        resources.ApplyResources(Me.grpRelaisCommand, "grpRelaisCommand")
        Me.grpRelaisCommand.Controls.Add(Me.rbRemoteConnect)
        Me.grpRelaisCommand.Controls.Add(Me.rbRemoteDisconnect)
        Me.grpRelaisCommand.Name = "grpRelaisCommand"
        Me.grpRelaisCommand.TabStop = False
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'lblOkButtondisabled
        '
        resources.ApplyResources(Me.lblOkButtondisabled, "lblOkButtondisabled")
        Me.lblOkButtondisabled.Name = "lblOkButtondisabled"
        '
        'dlgRelayState
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Dpi
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lblOkButtondisabled)
        Me.Controls.Add(Me.grpRelaisCommand)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.grpCurrentState)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRelayState"
        Me.ShowInTaskbar = False
        Me.grpCurrentState.ResumeLayout(False)
        Me.grpCurrentState.PerformLayout()
        Me.pnlControl.ResumeLayout(False)
        Me.pnlControl.PerformLayout()
        Me.pnlPremises.ResumeLayout(False)
        Me.pnlPremises.PerformLayout()
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpRelaisCommand.ResumeLayout(False)
        Me.grpRelaisCommand.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpCurrentState As System.Windows.Forms.GroupBox
    Friend WithEvents lblPremises As System.Windows.Forms.Label
    Friend WithEvents tbPremises As System.Windows.Forms.TextBox
    Friend WithEvents lblControlUnit As System.Windows.Forms.Label
    Friend WithEvents rbRemoteDisconnect As System.Windows.Forms.RadioButton
    Friend WithEvents rbRemoteConnect As System.Windows.Forms.RadioButton
    Friend WithEvents tbControlUnit As System.Windows.Forms.TextBox
    Friend WithEvents tbControlMode As System.Windows.Forms.TextBox
    Friend WithEvents lblControlMode As System.Windows.Forms.Label
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents grpRelaisCommand As GroupBox
    Friend WithEvents pnlPremises As Panel
    Friend WithEvents pnlDummy As Panel
    Friend WithEvents pnlControl As Panel
    Friend WithEvents Panel1 As Panel
    Friend WithEvents lblOkButtondisabled As Label
End Class
