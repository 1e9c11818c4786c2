<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgRangePicker1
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

    Friend WithEvents grpRange As System.Windows.Forms.GroupBox
    Friend WithEvents rbAll As System.Windows.Forms.RadioButton
    Friend WithEvents rbFromTo As System.Windows.Forms.RadioButton
    Friend WithEvents rbFrom As System.Windows.Forms.RadioButton
    Friend WithEvents rbTo As System.Windows.Forms.RadioButton
    Friend WithEvents lblFrom As System.Windows.Forms.Label
    Friend WithEvents lblTo As System.Windows.Forms.Label
    Friend WithEvents fromDate As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents toDate As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents fromTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents toTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents chkBlockSize As System.Windows.Forms.CheckBox
    Friend WithEvents nudBlockSize As System.Windows.Forms.NumericUpDown
    Friend WithEvents btnRead As System.Windows.Forms.Button
    Friend WithEvents btnCancel As System.Windows.Forms.Button

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.grpRange = New System.Windows.Forms.GroupBox()
        Me.rbAll = New System.Windows.Forms.RadioButton()
        Me.rbFromTo = New System.Windows.Forms.RadioButton()
        Me.rbFrom = New System.Windows.Forms.RadioButton()
        Me.rbTo = New System.Windows.Forms.RadioButton()
        Me.lblFrom = New System.Windows.Forms.Label()
        Me.lblTo = New System.Windows.Forms.Label()
        Me.fromDate = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl()
        Me.toDate = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl()
        Me.fromTime = New System.Windows.Forms.DateTimePicker()
        Me.toTime = New System.Windows.Forms.DateTimePicker()
        Me.chkBlockSize = New System.Windows.Forms.CheckBox()
        Me.nudBlockSize = New System.Windows.Forms.NumericUpDown()
        Me.btnRead = New System.Windows.Forms.Button()
        Me.btnCancel = New System.Windows.Forms.Button()
        Me.grpRange.SuspendLayout()
        CType(Me.nudBlockSize, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpRange
        '
        Me.grpRange.Controls.Add(Me.rbAll)
        Me.grpRange.Controls.Add(Me.rbFromTo)
        Me.grpRange.Controls.Add(Me.rbFrom)
        Me.grpRange.Controls.Add(Me.rbTo)
        Me.grpRange.Controls.Add(Me.lblFrom)
        Me.grpRange.Controls.Add(Me.fromDate)
        Me.grpRange.Controls.Add(Me.fromTime)
        Me.grpRange.Controls.Add(Me.lblTo)
        Me.grpRange.Controls.Add(Me.toDate)
        Me.grpRange.Controls.Add(Me.toTime)
        Me.grpRange.Location = New System.Drawing.Point(8, 8)
        Me.grpRange.Name = "grpRange"
        Me.grpRange.Size = New System.Drawing.Size(384, 150)
        Me.grpRange.TabStop = False
        Me.grpRange.Text = "Range"
        '
        'rbAll
        '
        Me.rbAll.Location = New System.Drawing.Point(12, 20)
        Me.rbAll.Name = "rbAll"
        Me.rbAll.Size = New System.Drawing.Size(170, 22)
        Me.rbAll.Text = "All entries"
        '
        'rbFromTo
        '
        Me.rbFromTo.Location = New System.Drawing.Point(190, 20)
        Me.rbFromTo.Name = "rbFromTo"
        Me.rbFromTo.Size = New System.Drawing.Size(170, 22)
        Me.rbFromTo.Text = "From - to"
        '
        'rbFrom
        '
        Me.rbFrom.Location = New System.Drawing.Point(12, 44)
        Me.rbFrom.Name = "rbFrom"
        Me.rbFrom.Size = New System.Drawing.Size(170, 22)
        Me.rbFrom.Text = "From (up to now)"
        '
        'rbTo
        '
        Me.rbTo.Location = New System.Drawing.Point(190, 44)
        Me.rbTo.Name = "rbTo"
        Me.rbTo.Size = New System.Drawing.Size(170, 22)
        Me.rbTo.Text = "Up to"
        '
        'lblFrom
        '
        Me.lblFrom.Location = New System.Drawing.Point(12, 80)
        Me.lblFrom.Name = "lblFrom"
        Me.lblFrom.Size = New System.Drawing.Size(60, 18)
        Me.lblFrom.Text = "From:"
        '
        'fromDate
        '
        Me.fromDate.Location = New System.Drawing.Point(76, 76)
        Me.fromDate.Name = "fromDate"
        Me.fromDate.Size = New System.Drawing.Size(210, 24)
        '
        'fromTime
        '
        Me.fromTime.CustomFormat = "HH:mm"
        Me.fromTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.fromTime.Location = New System.Drawing.Point(294, 76)
        Me.fromTime.Name = "fromTime"
        Me.fromTime.ShowUpDown = True
        Me.fromTime.Size = New System.Drawing.Size(76, 22)
        '
        'lblTo
        '
        Me.lblTo.Location = New System.Drawing.Point(12, 112)
        Me.lblTo.Name = "lblTo"
        Me.lblTo.Size = New System.Drawing.Size(60, 18)
        Me.lblTo.Text = "To:"
        '
        'toDate
        '
        Me.toDate.Location = New System.Drawing.Point(76, 108)
        Me.toDate.Name = "toDate"
        Me.toDate.Size = New System.Drawing.Size(210, 24)
        '
        'toTime
        '
        Me.toTime.CustomFormat = "HH:mm"
        Me.toTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.toTime.Location = New System.Drawing.Point(294, 108)
        Me.toTime.Name = "toTime"
        Me.toTime.ShowUpDown = True
        Me.toTime.Size = New System.Drawing.Size(76, 22)
        '
        'chkBlockSize
        '
        Me.chkBlockSize.Location = New System.Drawing.Point(12, 166)
        Me.chkBlockSize.Name = "chkBlockSize"
        Me.chkBlockSize.Size = New System.Drawing.Size(120, 22)
        Me.chkBlockSize.Text = "Block size:"
        '
        'nudBlockSize
        '
        Me.nudBlockSize.Location = New System.Drawing.Point(136, 166)
        Me.nudBlockSize.Maximum = New Decimal(New Integer() {9999, 0, 0, 0})
        Me.nudBlockSize.Minimum = New Decimal(New Integer() {1, 0, 0, 0})
        Me.nudBlockSize.Name = "nudBlockSize"
        Me.nudBlockSize.Size = New System.Drawing.Size(70, 22)
        Me.nudBlockSize.Value = New Decimal(New Integer() {10, 0, 0, 0})
        '
        'btnRead
        '
        Me.btnRead.Location = New System.Drawing.Point(224, 198)
        Me.btnRead.Name = "btnRead"
        Me.btnRead.Size = New System.Drawing.Size(80, 26)
        Me.btnRead.Text = "Read"
        '
        'btnCancel
        '
        Me.btnCancel.Location = New System.Drawing.Point(312, 198)
        Me.btnCancel.Name = "btnCancel"
        Me.btnCancel.Size = New System.Drawing.Size(80, 26)
        Me.btnCancel.Text = "Cancel"
        '
        'dlgRangePicker1
        '
        Me.AcceptButton = Me.btnRead
        Me.CancelButton = Me.btnCancel
        Me.ClientSize = New System.Drawing.Size(400, 232)
        Me.Controls.Add(Me.grpRange)
        Me.Controls.Add(Me.chkBlockSize)
        Me.Controls.Add(Me.nudBlockSize)
        Me.Controls.Add(Me.btnRead)
        Me.Controls.Add(Me.btnCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgRangePicker1"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Range"
        Me.grpRange.ResumeLayout(False)
        CType(Me.nudBlockSize, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
