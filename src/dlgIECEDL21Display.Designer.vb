<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgIECEDL21Display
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgIECEDL21Display))
        Me.grpEDL21DisplayStatus = New System.Windows.Forms.GroupBox()
        Me.lblEDL21AllInfo = New System.Windows.Forms.Label()
        Me.rbEDL21noP = New System.Windows.Forms.RadioButton()
        Me.rbEDL21POnly = New System.Windows.Forms.RadioButton()
        Me.rbEDL21On = New System.Windows.Forms.RadioButton()
        Me.rbEDL21Off = New System.Windows.Forms.RadioButton()
        Me.pnlEDL21OkCancel = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.grpEDL21DisplayStatus.SuspendLayout()
        Me.pnlEDL21OkCancel.SuspendLayout()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpEDL21DisplayStatus
        '
        resources.ApplyResources(Me.grpEDL21DisplayStatus, "grpEDL21DisplayStatus")
        Me.grpEDL21DisplayStatus.Controls.Add(Me.lblEDL21AllInfo)
        Me.grpEDL21DisplayStatus.Controls.Add(Me.rbEDL21noP)
        Me.grpEDL21DisplayStatus.Controls.Add(Me.rbEDL21POnly)
        Me.grpEDL21DisplayStatus.Controls.Add(Me.rbEDL21On)
        Me.grpEDL21DisplayStatus.Controls.Add(Me.rbEDL21Off)
        Me.grpEDL21DisplayStatus.Name = "grpEDL21DisplayStatus"
        Me.grpEDL21DisplayStatus.TabStop = False
        '
        'lblEDL21AllInfo
        '
        resources.ApplyResources(Me.lblEDL21AllInfo, "lblEDL21AllInfo")
        Me.lblEDL21AllInfo.Name = "lblEDL21AllInfo"
        '
        'rbEDL21noP
        '
        resources.ApplyResources(Me.rbEDL21noP, "rbEDL21noP")
        Me.rbEDL21noP.Name = "rbEDL21noP"
        Me.rbEDL21noP.TabStop = True
        Me.rbEDL21noP.UseVisualStyleBackColor = True
        '
        'rbEDL21POnly
        '
        resources.ApplyResources(Me.rbEDL21POnly, "rbEDL21POnly")
        Me.rbEDL21POnly.Name = "rbEDL21POnly"
        Me.rbEDL21POnly.TabStop = True
        Me.rbEDL21POnly.UseVisualStyleBackColor = True
        '
        'rbEDL21On
        '
        resources.ApplyResources(Me.rbEDL21On, "rbEDL21On")
        Me.rbEDL21On.Name = "rbEDL21On"
        Me.rbEDL21On.TabStop = True
        Me.rbEDL21On.UseVisualStyleBackColor = True
        '
        'rbEDL21Off
        '
        resources.ApplyResources(Me.rbEDL21Off, "rbEDL21Off")
        Me.rbEDL21Off.Name = "rbEDL21Off"
        Me.rbEDL21Off.TabStop = True
        Me.rbEDL21Off.UseVisualStyleBackColor = True
        '
        'pnlEDL21OkCancel
        '
        Me.pnlEDL21OkCancel.Controls.Add(Me.TableLayoutPanel1)
        resources.ApplyResources(Me.pnlEDL21OkCancel, "pnlEDL21OkCancel")
        Me.pnlEDL21OkCancel.Name = "pnlEDL21OkCancel"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'dlgIECEDL21Display
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpEDL21DisplayStatus)
        Me.Controls.Add(Me.pnlEDL21OkCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgIECEDL21Display"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.grpEDL21DisplayStatus.ResumeLayout(False)
        Me.grpEDL21DisplayStatus.PerformLayout()
        Me.pnlEDL21OkCancel.ResumeLayout(False)
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents grpEDL21DisplayStatus As System.Windows.Forms.GroupBox
    Friend WithEvents lblEDL21AllInfo As System.Windows.Forms.Label
    Friend WithEvents rbEDL21noP As System.Windows.Forms.RadioButton
    Friend WithEvents rbEDL21POnly As System.Windows.Forms.RadioButton
    Friend WithEvents rbEDL21On As System.Windows.Forms.RadioButton
    Friend WithEvents rbEDL21Off As System.Windows.Forms.RadioButton
    Friend WithEvents pnlEDL21OkCancel As System.Windows.Forms.Panel
    Protected WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Protected WithEvents OK_Button As System.Windows.Forms.Button
    Protected WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
