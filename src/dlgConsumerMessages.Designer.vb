<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgConsumerMessages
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgConsumerMessages))
        Me.lblTextMessage = New System.Windows.Forms.Label()
        Me.txtMessage = New System.Windows.Forms.TextBox()
        Me.lblCurrentLength = New System.Windows.Forms.Label()
        Me.lblLength = New System.Windows.Forms.Label()
        Me.tlpCommand = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.tlpCommand.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblTextMessage
        '
        resources.ApplyResources(Me.lblTextMessage, "lblTextMessage")
        Me.lblTextMessage.Name = "lblTextMessage"
        '
        'txtMessage
        '
        resources.ApplyResources(Me.txtMessage, "txtMessage")
        Me.txtMessage.Name = "txtMessage"
        '
        'lblCurrentLength
        '
        resources.ApplyResources(Me.lblCurrentLength, "lblCurrentLength")
        Me.lblCurrentLength.Name = "lblCurrentLength"
        '
        'lblLength
        '
        resources.ApplyResources(Me.lblLength, "lblLength")
        Me.lblLength.Name = "lblLength"
        '
        'tlpCommand
        '
        resources.ApplyResources(Me.tlpCommand, "tlpCommand")
        Me.tlpCommand.Controls.Add(Me.cmdOk, 0, 0)
        Me.tlpCommand.Controls.Add(Me.cmdCancel, 1, 0)
        Me.tlpCommand.Name = "tlpCommand"
        '
        'cmdOk
        '
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Name = "cmdOk"
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'dlgConsumerMessages
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.tlpCommand)
        Me.Controls.Add(Me.lblLength)
        Me.Controls.Add(Me.lblCurrentLength)
        Me.Controls.Add(Me.txtMessage)
        Me.Controls.Add(Me.lblTextMessage)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgConsumerMessages"
        Me.ShowInTaskbar = False
        Me.tlpCommand.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTextMessage As System.Windows.Forms.Label
    Friend WithEvents txtMessage As System.Windows.Forms.TextBox
    Friend WithEvents lblCurrentLength As System.Windows.Forms.Label
    Friend WithEvents lblLength As System.Windows.Forms.Label
    Friend WithEvents tlpCommand As TableLayoutPanel
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As Button
End Class
