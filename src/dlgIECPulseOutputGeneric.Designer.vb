<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgIECPulseOutputGeneric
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
        Me.pnlOkCancel = New System.Windows.Forms.Panel()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.pnlCurrentValue = New System.Windows.Forms.Panel()
        Me.grpCurrentValue = New System.Windows.Forms.GroupBox()
        Me.lblCurrentValue = New System.Windows.Forms.Label()
        Me.pnlNewValue = New System.Windows.Forms.Panel()
        Me.grpNewValue = New System.Windows.Forms.GroupBox()
        Me.rb_F = New System.Windows.Forms.RadioButton()
        Me.rb_A = New System.Windows.Forms.RadioButton()
        Me.rb_9 = New System.Windows.Forms.RadioButton()
        Me.rb_8 = New System.Windows.Forms.RadioButton()
        Me.rb_7 = New System.Windows.Forms.RadioButton()
        Me.rb_6 = New System.Windows.Forms.RadioButton()
        Me.rb_5 = New System.Windows.Forms.RadioButton()
        Me.rb_4 = New System.Windows.Forms.RadioButton()
        Me.rb_3 = New System.Windows.Forms.RadioButton()
        Me.rb_2 = New System.Windows.Forms.RadioButton()
        Me.rb_1 = New System.Windows.Forms.RadioButton()
        Me.rbDisabled = New System.Windows.Forms.RadioButton()
        Me.pnlOkCancel.SuspendLayout
        Me.TableLayoutPanel1.SuspendLayout
        Me.pnlCurrentValue.SuspendLayout
        Me.grpCurrentValue.SuspendLayout
        Me.pnlNewValue.SuspendLayout
        Me.grpNewValue.SuspendLayout
        Me.SuspendLayout
        '
        'pnlOkCancel
        '
        Me.pnlOkCancel.Controls.Add(Me.TableLayoutPanel1)
        Me.pnlOkCancel.Dock = System.Windows.Forms.DockStyle.Bottom
        Me.pnlOkCancel.Location = New System.Drawing.Point(0, 388)
        Me.pnlOkCancel.Name = "pnlOkCancel"
        Me.pnlOkCancel.Size = New System.Drawing.Size(710, 40)
        Me.pnlOkCancel.TabIndex = 9
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(560, 8)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 0
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'pnlCurrentValue
        '
        Me.pnlCurrentValue.Controls.Add(Me.grpCurrentValue)
        Me.pnlCurrentValue.Dock = System.Windows.Forms.DockStyle.Top
        Me.pnlCurrentValue.Location = New System.Drawing.Point(0, 0)
        Me.pnlCurrentValue.Name = "pnlCurrentValue"
        Me.pnlCurrentValue.Size = New System.Drawing.Size(710, 71)
        Me.pnlCurrentValue.TabIndex = 10
        '
        'grpCurrentValue
        '
        Me.grpCurrentValue.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right),System.Windows.Forms.AnchorStyles)
        Me.grpCurrentValue.Controls.Add(Me.lblCurrentValue)
        Me.grpCurrentValue.Location = New System.Drawing.Point(5, 13)
        Me.grpCurrentValue.Name = "grpCurrentValue"
        Me.grpCurrentValue.Padding = New System.Windows.Forms.Padding(3, 3, 5, 3)
        Me.grpCurrentValue.Size = New System.Drawing.Size(700, 48)
        Me.grpCurrentValue.TabIndex = 0
        Me.grpCurrentValue.TabStop = false
        Me.grpCurrentValue.Text = "Current Value"
        '
        'lblCurrentValue
        '
        Me.lblCurrentValue.AutoSize = true
        Me.lblCurrentValue.Location = New System.Drawing.Point(17, 24)
        Me.lblCurrentValue.Name = "lblCurrentValue"
        Me.lblCurrentValue.Size = New System.Drawing.Size(78, 13)
        Me.lblCurrentValue.TabIndex = 0
        Me.lblCurrentValue.Text = "lblCurrentValue"
        '
        'pnlNewValue
        '
        Me.pnlNewValue.AutoSize = true
        Me.pnlNewValue.Controls.Add(Me.grpNewValue)
        Me.pnlNewValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.pnlNewValue.Location = New System.Drawing.Point(0, 71)
        Me.pnlNewValue.MinimumSize = New System.Drawing.Size(710, 317)
        Me.pnlNewValue.Name = "pnlNewValue"
        Me.pnlNewValue.Padding = New System.Windows.Forms.Padding(5, 3, 5, 3)
        Me.pnlNewValue.Size = New System.Drawing.Size(710, 317)
        Me.pnlNewValue.TabIndex = 11
        '
        'grpNewValue
        '
        Me.grpNewValue.Controls.Add(Me.rb_F)
        Me.grpNewValue.Controls.Add(Me.rb_A)
        Me.grpNewValue.Controls.Add(Me.rb_9)
        Me.grpNewValue.Controls.Add(Me.rb_8)
        Me.grpNewValue.Controls.Add(Me.rb_7)
        Me.grpNewValue.Controls.Add(Me.rb_6)
        Me.grpNewValue.Controls.Add(Me.rb_5)
        Me.grpNewValue.Controls.Add(Me.rb_4)
        Me.grpNewValue.Controls.Add(Me.rb_3)
        Me.grpNewValue.Controls.Add(Me.rb_2)
        Me.grpNewValue.Controls.Add(Me.rb_1)
        Me.grpNewValue.Controls.Add(Me.rbDisabled)
        Me.grpNewValue.Dock = System.Windows.Forms.DockStyle.Fill
        Me.grpNewValue.Location = New System.Drawing.Point(5, 3)
        Me.grpNewValue.MinimumSize = New System.Drawing.Size(700, 311)
        Me.grpNewValue.Name = "grpNewValue"
        Me.grpNewValue.Size = New System.Drawing.Size(700, 311)
        Me.grpNewValue.TabIndex = 0
        Me.grpNewValue.TabStop = false
        Me.grpNewValue.Text = "New Value"
        '
        'rb_F
        '
        Me.rb_F.AutoSize = true
        Me.rb_F.Location = New System.Drawing.Point(20, 283)
        Me.rb_F.Name = "rb_F"
        Me.rb_F.Size = New System.Drawing.Size(196, 17)
        Me.rb_F.TabIndex = 12
        Me.rb_F.TabStop = true
        Me.rb_F.Tag = "F"
        Me.rb_F.Text = "(F) disabled – display button enabled"
        Me.rb_F.UseVisualStyleBackColor = true
        '
        'rb_A
        '
        Me.rb_A.AutoSize = true
        Me.rb_A.Location = New System.Drawing.Point(20, 259)
        Me.rb_A.Name = "rb_A"
        Me.rb_A.Size = New System.Drawing.Size(170, 17)
        Me.rb_A.TabIndex = 11
        Me.rb_A.TabStop = true
        Me.rb_A.Tag = "A"
        Me.rb_A.Text = "(A) 100 units/imp - width 20 ms"
        Me.rb_A.UseVisualStyleBackColor = true
        '
        'rb_9
        '
        Me.rb_9.AutoSize = true
        Me.rb_9.Location = New System.Drawing.Point(20, 235)
        Me.rb_9.Name = "rb_9"
        Me.rb_9.Size = New System.Drawing.Size(169, 17)
        Me.rb_9.TabIndex = 10
        Me.rb_9.TabStop = true
        Me.rb_9.Tag = "9"
        Me.rb_9.Text = "(9) 100 units/imp - width 40 ms"
        Me.rb_9.UseVisualStyleBackColor = true
        '
        'rb_8
        '
        Me.rb_8.AutoSize = true
        Me.rb_8.Location = New System.Drawing.Point(20, 211)
        Me.rb_8.Name = "rb_8"
        Me.rb_8.Size = New System.Drawing.Size(169, 17)
        Me.rb_8.TabIndex = 9
        Me.rb_8.TabStop = true
        Me.rb_8.Tag = "8"
        Me.rb_8.Text = "(8) 100 units/imp - width 80 ms"
        Me.rb_8.UseVisualStyleBackColor = true
        '
        'rb_7
        '
        Me.rb_7.AutoSize = true
        Me.rb_7.Location = New System.Drawing.Point(20, 187)
        Me.rb_7.Name = "rb_7"
        Me.rb_7.Size = New System.Drawing.Size(169, 17)
        Me.rb_7.TabIndex = 8
        Me.rb_7.TabStop = true
        Me.rb_7.Tag = "7"
        Me.rb_7.Text = "(7) 250 units/imp - width 20 ms"
        Me.rb_7.UseVisualStyleBackColor = true
        '
        'rb_6
        '
        Me.rb_6.AutoSize = true
        Me.rb_6.Location = New System.Drawing.Point(20, 164)
        Me.rb_6.Name = "rb_6"
        Me.rb_6.Size = New System.Drawing.Size(169, 17)
        Me.rb_6.TabIndex = 6
        Me.rb_6.TabStop = true
        Me.rb_6.Tag = "6"
        Me.rb_6.Text = "(6) 250 units/imp - width 40 ms"
        Me.rb_6.UseVisualStyleBackColor = true
        '
        'rb_5
        '
        Me.rb_5.AutoSize = true
        Me.rb_5.Location = New System.Drawing.Point(20, 140)
        Me.rb_5.Name = "rb_5"
        Me.rb_5.Size = New System.Drawing.Size(169, 17)
        Me.rb_5.TabIndex = 5
        Me.rb_5.TabStop = true
        Me.rb_5.Tag = "5"
        Me.rb_5.Text = "(5) 250 units/imp - width 80 ms"
        Me.rb_5.UseVisualStyleBackColor = true
        '
        'rb_4
        '
        Me.rb_4.AutoSize = true
        Me.rb_4.Location = New System.Drawing.Point(20, 116)
        Me.rb_4.Name = "rb_4"
        Me.rb_4.Size = New System.Drawing.Size(169, 17)
        Me.rb_4.TabIndex = 4
        Me.rb_4.TabStop = true
        Me.rb_4.Tag = "4"
        Me.rb_4.Text = "(4) 500 units/imp - width 20 ms"
        Me.rb_4.UseVisualStyleBackColor = true
        '
        'rb_3
        '
        Me.rb_3.AutoSize = true
        Me.rb_3.Location = New System.Drawing.Point(20, 92)
        Me.rb_3.Name = "rb_3"
        Me.rb_3.Size = New System.Drawing.Size(169, 17)
        Me.rb_3.TabIndex = 3
        Me.rb_3.TabStop = true
        Me.rb_3.Tag = "3"
        Me.rb_3.Text = "(3) 500 units/imp - width 40 ms"
        Me.rb_3.UseVisualStyleBackColor = true
        '
        'rb_2
        '
        Me.rb_2.AutoSize = true
        Me.rb_2.Location = New System.Drawing.Point(20, 68)
        Me.rb_2.Name = "rb_2"
        Me.rb_2.Size = New System.Drawing.Size(175, 17)
        Me.rb_2.TabIndex = 2
        Me.rb_2.TabStop = true
        Me.rb_2.Tag = "2"
        Me.rb_2.Text = "(2) 1000 units/imp - width 20 ms"
        Me.rb_2.UseVisualStyleBackColor = true
        '
        'rb_1
        '
        Me.rb_1.AutoSize = true
        Me.rb_1.Location = New System.Drawing.Point(20, 44)
        Me.rb_1.Name = "rb_1"
        Me.rb_1.Size = New System.Drawing.Size(175, 17)
        Me.rb_1.TabIndex = 1
        Me.rb_1.TabStop = true
        Me.rb_1.Tag = "1"
        Me.rb_1.Text = "(1) 10000 units/imp - width 2 ms"
        Me.rb_1.UseVisualStyleBackColor = true
        '
        'rbDisabled
        '
        Me.rbDisabled.AutoSize = true
        Me.rbDisabled.Location = New System.Drawing.Point(20, 20)
        Me.rbDisabled.Name = "rbDisabled"
        Me.rbDisabled.Size = New System.Drawing.Size(79, 17)
        Me.rbDisabled.TabIndex = 0
        Me.rbDisabled.TabStop = true
        Me.rbDisabled.Tag = "0"
        Me.rbDisabled.Text = "(0) disabled"
        Me.rbDisabled.UseVisualStyleBackColor = true
        '
        'dlgIECPulseOutputGeneric
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6!, 13!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.AutoSize = true
        Me.ClientSize = New System.Drawing.Size(710, 428)
        Me.Controls.Add(Me.pnlNewValue)
        Me.Controls.Add(Me.pnlCurrentValue)
        Me.Controls.Add(Me.pnlOkCancel)
        Me.MaximizeBox = false
        Me.MinimizeBox = false
        Me.Name = "dlgIECPulseOutputGeneric"
        Me.ShowIcon = false
        Me.ShowInTaskbar = false
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Pulse Output"
        Me.pnlOkCancel.ResumeLayout(false)
        Me.TableLayoutPanel1.ResumeLayout(false)
        Me.pnlCurrentValue.ResumeLayout(false)
        Me.grpCurrentValue.ResumeLayout(false)
        Me.grpCurrentValue.PerformLayout
        Me.pnlNewValue.ResumeLayout(false)
        Me.grpNewValue.ResumeLayout(false)
        Me.grpNewValue.PerformLayout
        Me.ResumeLayout(false)
        Me.PerformLayout

End Sub

    Friend WithEvents pnlOkCancel As Panel
    Protected WithEvents TableLayoutPanel1 As TableLayoutPanel
    Protected WithEvents OK_Button As Button
    Protected WithEvents Cancel_Button As Button
    Friend WithEvents pnlCurrentValue As Panel
    Friend WithEvents grpCurrentValue As GroupBox
    Friend WithEvents lblCurrentValue As Label
    Friend WithEvents pnlNewValue As Panel
    Friend WithEvents grpNewValue As GroupBox
    Friend WithEvents rb_F As RadioButton
    Friend WithEvents rb_A As RadioButton
    Friend WithEvents rb_9 As RadioButton
    Friend WithEvents rb_8 As RadioButton
    Friend WithEvents rb_7 As RadioButton
    Friend WithEvents rb_6 As RadioButton
    Friend WithEvents rb_5 As RadioButton
    Friend WithEvents rb_4 As RadioButton
    Friend WithEvents rb_3 As RadioButton
    Friend WithEvents rb_2 As RadioButton
    Friend WithEvents rb_1 As RadioButton
    Friend WithEvents rbDisabled As RadioButton
End Class
