<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgItpStatus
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgItpStatus))
        Me.IptRedirectTextBox = New IPTextBox()
        Me.IptRedirectLbl = New System.Windows.Forms.Label()
        Me.IptStatusLbl = New System.Windows.Forms.Label()
        Me.IptStatusTextBox = New System.Windows.Forms.TextBox()
        Me.SuspendLayout()
        '
        'IptRedirectTextBox
        '
        Me.IptRedirectTextBox.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.IptRedirectTextBox, "IptRedirectTextBox")
        Me.IptRedirectTextBox.MinimumSize = New System.Drawing.Size(168, 24)
        Me.IptRedirectTextBox.Name = "IptRedirectTextBox"
        '
        'IptRedirectLbl
        '
        resources.ApplyResources(Me.IptRedirectLbl, "IptRedirectLbl")
        Me.IptRedirectLbl.Name = "IptRedirectLbl"
        '
        'IptStatusLbl
        '
        resources.ApplyResources(Me.IptStatusLbl, "IptStatusLbl")
        Me.IptStatusLbl.Name = "IptStatusLbl"
        '
        'IptStatusTextBox
        '
        resources.ApplyResources(Me.IptStatusTextBox, "IptStatusTextBox")
        Me.IptStatusTextBox.Name = "IptStatusTextBox"
        Me.IptStatusTextBox.ReadOnly = True
        '
        'dlgItpStatus
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.IptStatusTextBox)
        Me.Controls.Add(Me.IptStatusLbl)
        Me.Controls.Add(Me.IptRedirectLbl)
        Me.Controls.Add(Me.IptRedirectTextBox)
        Me.Name = "dlgItpStatus"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents IptRedirectTextBox As IPTextBox
    Friend WithEvents IptRedirectLbl As System.Windows.Forms.Label
    Friend WithEvents IptStatusLbl As System.Windows.Forms.Label
    Friend WithEvents IptStatusTextBox As System.Windows.Forms.TextBox
End Class
