<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEnergyReg2LED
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
        Me.lblEnergyRegister = New System.Windows.Forms.Label()
        Me.cboEnergyRegisterChoice = New System.Windows.Forms.ComboBox()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblEnergyRegister
        '
        Me.lblEnergyRegister.AutoSize = True
        Me.lblEnergyRegister.Location = New System.Drawing.Point(12, 15)
        Me.lblEnergyRegister.Name = "lblEnergyRegister"
        Me.lblEnergyRegister.Size = New System.Drawing.Size(150, 13)
        Me.lblEnergyRegister.TabIndex = 0
        Me.lblEnergyRegister.Text = "Energy register of the 2nd LED"
        '
        'cboEnergyRegisterChoice
        '
        Me.cboEnergyRegisterChoice.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboEnergyRegisterChoice.FormattingEnabled = True
        Me.cboEnergyRegisterChoice.Location = New System.Drawing.Point(12, 35)
        Me.cboEnergyRegisterChoice.Name = "cboEnergyRegisterChoice"
        Me.cboEnergyRegisterChoice.Size = New System.Drawing.Size(300, 21)
        Me.cboEnergyRegisterChoice.TabIndex = 1
        '
        'OK_Button
        '
        Me.OK_Button.Enabled = False
        Me.OK_Button.Location = New System.Drawing.Point(156, 72)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(75, 23)
        Me.OK_Button.TabIndex = 2
        Me.OK_Button.Text = "OK"
        '
        'Cancel_Button
        '
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Location = New System.Drawing.Point(237, 72)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(75, 23)
        Me.Cancel_Button.TabIndex = 3
        Me.Cancel_Button.Text = "Cancel"
        '
        'dlgEnergyReg2LED
        '
        Me.AcceptButton = Me.OK_Button
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.ClientSize = New System.Drawing.Size(324, 107)
        Me.Controls.Add(Me.Cancel_Button)
        Me.Controls.Add(Me.OK_Button)
        Me.Controls.Add(Me.cboEnergyRegisterChoice)
        Me.Controls.Add(Me.lblEnergyRegister)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEnergyReg2LED"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Energy register of the 2nd LED"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblEnergyRegister As System.Windows.Forms.Label
    Friend WithEvents cboEnergyRegisterChoice As System.Windows.Forms.ComboBox
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button

End Class
