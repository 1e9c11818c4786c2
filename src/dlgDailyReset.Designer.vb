<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDailyReset
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents lbTime As System.Windows.Forms.Label
    Friend WithEvents cboTime As System.Windows.Forms.ComboBox
    Friend WithEvents lbInfo As System.Windows.Forms.Label


    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDailyReset))
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.lbInfo = New System.Windows.Forms.Label()
        Me.lbTime = New System.Windows.Forms.Label()
        Me.cboTime = New System.Windows.Forms.ComboBox()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'lbInfo
        '
        resources.ApplyResources(Me.lbInfo, "lbInfo")
        Me.lbInfo.Name = "lbInfo"
        '
        'lbTime
        '
        resources.ApplyResources(Me.lbTime, "lbTime")
        Me.lbTime.Name = "lbTime"
        '
        'cboTime
        '
        Me.cboTime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboTime, "cboTime")
        Me.cboTime.Items.AddRange(New Object() {resources.GetString("cboTime.Items"), resources.GetString("cboTime.Items1"), resources.GetString("cboTime.Items2"), resources.GetString("cboTime.Items3"), resources.GetString("cboTime.Items4"), resources.GetString("cboTime.Items5"), resources.GetString("cboTime.Items6"), resources.GetString("cboTime.Items7"), resources.GetString("cboTime.Items8"), resources.GetString("cboTime.Items9"), resources.GetString("cboTime.Items10"), resources.GetString("cboTime.Items11"), resources.GetString("cboTime.Items12"), resources.GetString("cboTime.Items13"), resources.GetString("cboTime.Items14"), resources.GetString("cboTime.Items15"), resources.GetString("cboTime.Items16"), resources.GetString("cboTime.Items17"), resources.GetString("cboTime.Items18"), resources.GetString("cboTime.Items19"), resources.GetString("cboTime.Items20"), resources.GetString("cboTime.Items21"), resources.GetString("cboTime.Items22"), resources.GetString("cboTime.Items23")})
        Me.cboTime.Name = "cboTime"
        '
        'dlgDailyReset
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.lbInfo)
        Me.Controls.Add(Me.cboTime)
        Me.Controls.Add(Me.lbTime)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDailyReset"
        Me.ShowInTaskbar = False
        Me.ResumeLayout(False)

    End Sub
End Class
