<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRangePicker2
    Inherits RangePickerBaseDialog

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

    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents rbDay As System.Windows.Forms.RadioButton
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents rbWeek As System.Windows.Forms.RadioButton
    Friend WithEvents rbMonth As System.Windows.Forms.RadioButton
    Friend WithEvents cmdcancel As System.Windows.Forms.Button
    Friend WithEvents btm_read As System.Windows.Forms.Button
    Friend WithEvents toTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents fromTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents fromDate As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents toDate As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgRangePicker2))
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.toDate = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl()
        Me.fromDate = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.rbDay = New System.Windows.Forms.RadioButton()
        Me.rbWeek = New System.Windows.Forms.RadioButton()
        Me.rbMonth = New System.Windows.Forms.RadioButton()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.fromTime = New System.Windows.Forms.DateTimePicker()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.toTime = New System.Windows.Forms.DateTimePicker()
        Me.cmdcancel = New System.Windows.Forms.Button()
        Me.btm_read = New System.Windows.Forms.Button()
        Me.GroupBox1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.toDate)
        Me.GroupBox1.Controls.Add(Me.fromDate)
        Me.GroupBox1.Controls.Add(Me.Panel1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.fromTime)
        Me.GroupBox1.Controls.Add(Me.Label2)
        Me.GroupBox1.Controls.Add(Me.toTime)
        resources.ApplyResources(Me.GroupBox1, "GroupBox1")
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.TabStop = False
        '
        'toDate
        '
        Me.toDate.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.toDate.CurrentCalendar = CType(resources.GetObject("toDate.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.toDate, "toDate")
        Me.toDate.Name = "toDate"
        Me.toDate.SupressDay = False
        Me.toDate.SupressYear = False
        Me.toDate.Value = New Date(2006, 3, 21, 16, 14, 12, 15)
        '
        'fromDate
        '
        Me.fromDate.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.fromDate.CurrentCalendar = CType(resources.GetObject("fromDate.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.fromDate, "fromDate")
        Me.fromDate.Name = "fromDate"
        Me.fromDate.SupressDay = False
        Me.fromDate.SupressYear = False
        Me.fromDate.Value = New Date(2006, 3, 21, 16, 13, 41, 523)
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.rbDay)
        Me.Panel1.Controls.Add(Me.rbWeek)
        Me.Panel1.Controls.Add(Me.rbMonth)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'rbDay
        '
        Me.rbDay.Checked = True
        resources.ApplyResources(Me.rbDay, "rbDay")
        Me.rbDay.Name = "rbDay"
        Me.rbDay.TabStop = True
        '
        'rbWeek
        '
        resources.ApplyResources(Me.rbWeek, "rbWeek")
        Me.rbWeek.Name = "rbWeek"
        '
        'rbMonth
        '
        resources.ApplyResources(Me.rbMonth, "rbMonth")
        Me.rbMonth.Name = "rbMonth"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'fromTime
        '
        resources.ApplyResources(Me.fromTime, "fromTime")
        Me.fromTime.Checked = False
        Me.fromTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.fromTime.Name = "fromTime"
        Me.fromTime.ShowCheckBox = True
        Me.fromTime.ShowUpDown = True
        Me.fromTime.Value = New Date(2004, 5, 4, 0, 0, 0, 0)
        '
        'Label2
        '
        resources.ApplyResources(Me.Label2, "Label2")
        Me.Label2.Name = "Label2"
        '
        'toTime
        '
        resources.ApplyResources(Me.toTime, "toTime")
        Me.toTime.Checked = False
        Me.toTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.toTime.Name = "toTime"
        Me.toTime.ShowCheckBox = True
        Me.toTime.ShowUpDown = True
        Me.toTime.Value = New Date(2004, 5, 5, 0, 0, 0, 0)
        '
        'cmdcancel
        '
        Me.cmdcancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdcancel, "cmdcancel")
        Me.cmdcancel.Name = "cmdcancel"
        '
        'btm_read
        '
        Me.btm_read.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.btm_read, "btm_read")
        Me.btm_read.Name = "btm_read"
        '
        'dlgRangePicker2
        '
        Me.AcceptButton = Me.btm_read
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdcancel
        Me.Controls.Add(Me.cmdcancel)
        Me.Controls.Add(Me.btm_read)
        Me.Controls.Add(Me.GroupBox1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRangePicker2"
        Me.ShowInTaskbar = False
        Me.Tag = ""
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
