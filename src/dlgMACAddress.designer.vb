<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMACAddress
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
        Me.tbMAC6 = New System.Windows.Forms.TextBox
        Me.lblMAC5 = New System.Windows.Forms.Label
        Me.tbMAC5 = New System.Windows.Forms.TextBox
        Me.lblMAC4 = New System.Windows.Forms.Label
        Me.tbMAC4 = New System.Windows.Forms.TextBox
        Me.lblMAC3 = New System.Windows.Forms.Label
        Me.tbMAC3 = New System.Windows.Forms.TextBox
        Me.lblMAC2 = New System.Windows.Forms.Label
        Me.tbMAC2 = New System.Windows.Forms.TextBox
        Me.lblMAC1 = New System.Windows.Forms.Label
        Me.lblCommandInfo = New System.Windows.Forms.Label
        Me.tbMAC1 = New System.Windows.Forms.TextBox
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'tbMAC6
        '
        Me.tbMAC6.Location = New System.Drawing.Point(228, 49)
        Me.tbMAC6.MaxLength = 2
        Me.tbMAC6.Name = "tbMAC6"
        Me.tbMAC6.Size = New System.Drawing.Size(25, 20)
        Me.tbMAC6.TabIndex = 24
        '
        'lblMAC5
        '
        Me.lblMAC5.Location = New System.Drawing.Point(216, 49)
        Me.lblMAC5.Name = "lblMAC5"
        Me.lblMAC5.Size = New System.Drawing.Size(10, 20)
        Me.lblMAC5.TabIndex = 23
        Me.lblMAC5.Text = "-"
        Me.lblMAC5.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbMAC5
        '
        Me.tbMAC5.Location = New System.Drawing.Point(190, 49)
        Me.tbMAC5.MaxLength = 2
        Me.tbMAC5.Name = "tbMAC5"
        Me.tbMAC5.Size = New System.Drawing.Size(25, 20)
        Me.tbMAC5.TabIndex = 22
        '
        'lblMAC4
        '
        Me.lblMAC4.Location = New System.Drawing.Point(178, 49)
        Me.lblMAC4.Name = "lblMAC4"
        Me.lblMAC4.Size = New System.Drawing.Size(10, 20)
        Me.lblMAC4.TabIndex = 21
        Me.lblMAC4.Text = "-"
        Me.lblMAC4.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbMAC4
        '
        Me.tbMAC4.Location = New System.Drawing.Point(152, 49)
        Me.tbMAC4.MaxLength = 2
        Me.tbMAC4.Name = "tbMAC4"
        Me.tbMAC4.ReadOnly = True
        Me.tbMAC4.Size = New System.Drawing.Size(25, 20)
        Me.tbMAC4.TabIndex = 20
        '
        'lblMAC3
        '
        Me.lblMAC3.Location = New System.Drawing.Point(140, 49)
        Me.lblMAC3.Name = "lblMAC3"
        Me.lblMAC3.Size = New System.Drawing.Size(10, 20)
        Me.lblMAC3.TabIndex = 19
        Me.lblMAC3.Text = "-"
        Me.lblMAC3.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbMAC3
        '
        Me.tbMAC3.Location = New System.Drawing.Point(114, 49)
        Me.tbMAC3.MaxLength = 2
        Me.tbMAC3.Name = "tbMAC3"
        Me.tbMAC3.ReadOnly = True
        Me.tbMAC3.Size = New System.Drawing.Size(25, 20)
        Me.tbMAC3.TabIndex = 18
        '
        'lblMAC2
        '
        Me.lblMAC2.Location = New System.Drawing.Point(102, 49)
        Me.lblMAC2.Name = "lblMAC2"
        Me.lblMAC2.Size = New System.Drawing.Size(10, 20)
        Me.lblMAC2.TabIndex = 17
        Me.lblMAC2.Text = "-"
        Me.lblMAC2.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'tbMAC2
        '
        Me.tbMAC2.Location = New System.Drawing.Point(76, 49)
        Me.tbMAC2.MaxLength = 2
        Me.tbMAC2.Name = "tbMAC2"
        Me.tbMAC2.ReadOnly = True
        Me.tbMAC2.Size = New System.Drawing.Size(25, 20)
        Me.tbMAC2.TabIndex = 16
        '
        'lblMAC1
        '
        Me.lblMAC1.Location = New System.Drawing.Point(64, 49)
        Me.lblMAC1.Name = "lblMAC1"
        Me.lblMAC1.Size = New System.Drawing.Size(10, 20)
        Me.lblMAC1.TabIndex = 15
        Me.lblMAC1.Text = "-"
        Me.lblMAC1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblCommandInfo
        '
        Me.lblCommandInfo.AutoSize = True
        Me.lblCommandInfo.Location = New System.Drawing.Point(38, 19)
        Me.lblCommandInfo.Name = "lblCommandInfo"
        Me.lblCommandInfo.Size = New System.Drawing.Size(114, 13)
        Me.lblCommandInfo.TabIndex = 14
        Me.lblCommandInfo.Text = "Ethernet MAC Address"
        '
        'tbMAC1
        '
        Me.tbMAC1.Location = New System.Drawing.Point(38, 49)
        Me.tbMAC1.MaxLength = 2
        Me.tbMAC1.Name = "tbMAC1"
        Me.tbMAC1.ReadOnly = True
        Me.tbMAC1.Size = New System.Drawing.Size(25, 20)
        Me.tbMAC1.TabIndex = 13
        '
        'cmdOk
        '
        Me.cmdOk.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdOk.Location = New System.Drawing.Point(113, 107)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(67, 23)
        Me.cmdOk.TabIndex = 25
        Me.cmdOk.Text = "&OK"
        '
        'cmdCancel
        '
        Me.cmdCancel.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.cmdCancel.Location = New System.Drawing.Point(186, 107)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(67, 23)
        Me.cmdCancel.TabIndex = 26
        Me.cmdCancel.Text = "&Cancel"
        '
        'dlgMACAddress
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(278, 148)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.tbMAC6)
        Me.Controls.Add(Me.lblMAC5)
        Me.Controls.Add(Me.tbMAC5)
        Me.Controls.Add(Me.lblMAC4)
        Me.Controls.Add(Me.tbMAC4)
        Me.Controls.Add(Me.lblMAC3)
        Me.Controls.Add(Me.tbMAC3)
        Me.Controls.Add(Me.lblMAC2)
        Me.Controls.Add(Me.tbMAC2)
        Me.Controls.Add(Me.lblMAC1)
        Me.Controls.Add(Me.lblCommandInfo)
        Me.Controls.Add(Me.tbMAC1)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMACAddress"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Ethernet MAC Address"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tbMAC6 As System.Windows.Forms.TextBox
    Friend WithEvents lblMAC5 As System.Windows.Forms.Label
    Friend WithEvents tbMAC5 As System.Windows.Forms.TextBox
    Friend WithEvents lblMAC4 As System.Windows.Forms.Label
    Friend WithEvents tbMAC4 As System.Windows.Forms.TextBox
    Friend WithEvents lblMAC3 As System.Windows.Forms.Label
    Friend WithEvents tbMAC3 As System.Windows.Forms.TextBox
    Friend WithEvents lblMAC2 As System.Windows.Forms.Label
    Friend WithEvents tbMAC2 As System.Windows.Forms.TextBox
    Friend WithEvents lblMAC1 As System.Windows.Forms.Label
    Friend WithEvents lblCommandInfo As System.Windows.Forms.Label
    Friend WithEvents tbMAC1 As System.Windows.Forms.TextBox
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
