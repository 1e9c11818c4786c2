<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMBUSDisconnectorState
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMBUSDisconnectorState))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.grpCurrentState = New System.Windows.Forms.GroupBox()
        Me.pnlControl = New System.Windows.Forms.Panel()
        Me.lblControlModeVal = New System.Windows.Forms.Label()
        Me.lblControlStateVal = New System.Windows.Forms.Label()
        Me.lblControlState = New System.Windows.Forms.Label()
        Me.lblControlMode = New System.Windows.Forms.Label()
        Me.pnlPremises = New System.Windows.Forms.Panel()
        Me.lblOutputStateVal = New System.Windows.Forms.Label()
        Me.lblOutputState = New System.Windows.Forms.Label()
        Me.pnlDummy = New System.Windows.Forms.Panel()
        Me.grpRelaisCommand = New System.Windows.Forms.GroupBox()
        Me.rbRemoteConnect = New System.Windows.Forms.RadioButton()
        Me.rbRemoteDisconnect = New System.Windows.Forms.RadioButton()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.grpCurrentState.SuspendLayout()
        Me.pnlControl.SuspendLayout()
        Me.pnlPremises.SuspendLayout()
        Me.grpRelaisCommand.SuspendLayout()
        Me.Panel2.SuspendLayout()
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
        Me.pnlControl.Controls.Add(Me.lblControlModeVal)
        Me.pnlControl.Controls.Add(Me.lblControlStateVal)
        Me.pnlControl.Controls.Add(Me.lblControlState)
        Me.pnlControl.Controls.Add(Me.lblControlMode)
        Me.pnlControl.Name = "pnlControl"
        '
        'lblControlModeVal
        '
        resources.ApplyResources(Me.lblControlModeVal, "lblControlModeVal")
        Me.lblControlModeVal.Name = "lblControlModeVal"
        '
        'lblControlStateVal
        '
        resources.ApplyResources(Me.lblControlStateVal, "lblControlStateVal")
        Me.lblControlStateVal.Name = "lblControlStateVal"
        '
        'lblControlState
        '
        resources.ApplyResources(Me.lblControlState, "lblControlState")
        Me.lblControlState.Name = "lblControlState"
        '
        'lblControlMode
        '
        resources.ApplyResources(Me.lblControlMode, "lblControlMode")
        Me.lblControlMode.Name = "lblControlMode"
        '
        'pnlPremises
        '
        resources.ApplyResources(Me.pnlPremises, "pnlPremises")
        Me.pnlPremises.Controls.Add(Me.lblOutputStateVal)
        Me.pnlPremises.Controls.Add(Me.lblOutputState)
        Me.pnlPremises.Name = "pnlPremises"
        '
        'lblOutputStateVal
        '
        resources.ApplyResources(Me.lblOutputStateVal, "lblOutputStateVal")
        Me.lblOutputStateVal.Name = "lblOutputStateVal"
        '
        'lblOutputState
        '
        resources.ApplyResources(Me.lblOutputState, "lblOutputState")
        Me.lblOutputState.Name = "lblOutputState"
        '
        'pnlDummy
        '
        Me.pnlDummy.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.pnlDummy, "pnlDummy")
        Me.pnlDummy.Name = "pnlDummy"
        '
        'grpRelaisCommand
        '
        Me.grpRelaisCommand.Controls.Add(Me.rbRemoteConnect)
        Me.grpRelaisCommand.Controls.Add(Me.rbRemoteDisconnect)
        resources.ApplyResources(Me.grpRelaisCommand, "grpRelaisCommand")
        Me.grpRelaisCommand.Name = "grpRelaisCommand"
        Me.grpRelaisCommand.TabStop = False
        '
        'rbRemoteConnect
        '
        resources.ApplyResources(Me.rbRemoteConnect, "rbRemoteConnect")
        Me.rbRemoteConnect.Name = "rbRemoteConnect"
        Me.rbRemoteConnect.TabStop = True
        Me.rbRemoteConnect.UseVisualStyleBackColor = True
        '
        'rbRemoteDisconnect
        '
        resources.ApplyResources(Me.rbRemoteDisconnect, "rbRemoteDisconnect")
        Me.rbRemoteDisconnect.Name = "rbRemoteDisconnect"
        Me.rbRemoteDisconnect.TabStop = True
        Me.rbRemoteDisconnect.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.grpRelaisCommand)
        Me.Panel2.Controls.Add(Me.Panel1)
        Me.Panel2.Controls.Add(Me.grpCurrentState)
        Me.Panel2.Name = "Panel2"
        '
        'dlgMBUSDisconnectorState
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMBUSDisconnectorState"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.grpCurrentState.ResumeLayout(False)
        Me.grpCurrentState.PerformLayout()
        Me.pnlControl.ResumeLayout(False)
        Me.pnlControl.PerformLayout()
        Me.pnlPremises.ResumeLayout(False)
        Me.pnlPremises.PerformLayout()
        Me.grpRelaisCommand.ResumeLayout(False)
        Me.grpRelaisCommand.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents grpCurrentState As System.Windows.Forms.GroupBox
    Friend WithEvents pnlControl As System.Windows.Forms.Panel
    Friend WithEvents lblControlState As System.Windows.Forms.Label
    Friend WithEvents lblControlMode As System.Windows.Forms.Label
    Friend WithEvents pnlPremises As System.Windows.Forms.Panel
    Friend WithEvents lblOutputState As System.Windows.Forms.Label
    Friend WithEvents pnlDummy As System.Windows.Forms.Panel
    Friend WithEvents grpRelaisCommand As System.Windows.Forms.GroupBox
    Friend WithEvents rbRemoteConnect As System.Windows.Forms.RadioButton
    Friend WithEvents rbRemoteDisconnect As System.Windows.Forms.RadioButton
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents lblOutputStateVal As System.Windows.Forms.Label
    Friend WithEvents lblControlModeVal As System.Windows.Forms.Label
    Friend WithEvents lblControlStateVal As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel

End Class
