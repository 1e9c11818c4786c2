<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgTOUActivate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents rbNotActivate As System.Windows.Forms.RadioButton
    Friend WithEvents rbActivate As System.Windows.Forms.RadioButton
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents toDate As General.Client.GUILayer.Windows.GlobalizedDateControlV3
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgTOUActivate))
        Me.rbNotActivate = New System.Windows.Forms.RadioButton()
        Me.rbActivate = New System.Windows.Forms.RadioButton()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.toDate = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControlV3()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'rbNotActivate
        '
        resources.ApplyResources(Me.rbNotActivate, "rbNotActivate")
        Me.rbNotActivate.Name = "rbNotActivate"
        '
        'rbActivate
        '
        resources.ApplyResources(Me.rbActivate, "rbActivate")
        Me.rbActivate.Name = "rbActivate"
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
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.toDate)
        Me.Panel1.Controls.Add(Me.rbNotActivate)
        Me.Panel1.Controls.Add(Me.rbActivate)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'toDate
        '
        Me.toDate.BackColor = System.Drawing.SystemColors.Control
        Me.toDate.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.toDate.CurrentCalendar = CType(resources.GetObject("toDate.CurrentCalendar"), System.Globalization.Calendar)
        Me.toDate.FocusedControlType = General.Client.GUILayer.Windows.GlobalizedDateControlV3.CurrentControlFocusTypes.None
        resources.ApplyResources(Me.toDate, "toDate")
        Me.toDate.Name = "toDate"
        Me.toDate.SupressDay = False
        Me.toDate.SupressYear = False
        Me.toDate.Value = New Date(2015, 5, 22, 9, 51, 47, 453)
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.cmdOk)
        Me.Panel2.Controls.Add(Me.cmdCancel)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'dlgTOUActivate
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.Panel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgTOUActivate"
        Me.ShowInTaskbar = False
        Me.Panel1.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub


End Class
