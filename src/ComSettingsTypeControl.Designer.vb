<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ComSettingsTypeControl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
    Public WithEvents grpCommSettings As System.Windows.Forms.GroupBox
    Friend WithEvents chkCommSettings As System.Windows.Forms.CheckBox

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ComSettingsTypeControl))
        Me.grpCommSettings = New System.Windows.Forms.GroupBox()
        Me.chkCommSettings = New System.Windows.Forms.CheckBox()
        Me.grpCommSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.chkCommSettings)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Name = "grpCommSettings"
        Me.grpCommSettings.TabStop = False
        '
        'chkCommSettings
        '
        resources.ApplyResources(Me.chkCommSettings, "chkCommSettings")
        Me.chkCommSettings.Name = "chkCommSettings"
        Me.chkCommSettings.UseVisualStyleBackColor = True
        '
        'ComSettingsTypeControl
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.grpCommSettings)
        Me.MinimumSize = New System.Drawing.Size(317, 236)
        Me.Name = "ComSettingsTypeControl"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub

End Class
