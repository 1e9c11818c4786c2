Partial Class EmergencySettingsCtrl
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents EmergencySettingsDG As System.Windows.Forms.DataGrid
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EmergencySettingsCtrl))
        Me.EmergencySettingsDG = New System.Windows.Forms.DataGrid()
        CType(Me.EmergencySettingsDG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'EmergencySettingsDG
        '
        Me.EmergencySettingsDG.AllowNavigation = False
        resources.ApplyResources(Me.EmergencySettingsDG, "EmergencySettingsDG")
        Me.EmergencySettingsDG.DataMember = ""
        Me.EmergencySettingsDG.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.EmergencySettingsDG.Name = "EmergencySettingsDG"
        '
        'EmergencySettingsCtrl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.EmergencySettingsDG)
        Me.Name = "EmergencySettingsCtrl"
        CType(Me.EmergencySettingsDG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
End Class
