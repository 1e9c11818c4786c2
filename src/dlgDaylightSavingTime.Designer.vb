<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDaylightSavingTime
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDaylightSavingTime))
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.erpClock = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.dteTimeDSTStart = New System.Windows.Forms.DateTimePicker()
        Me.cboWeekDayDSTStart = New System.Windows.Forms.ComboBox()
        Me.cboWeekDayDSTEnd = New System.Windows.Forms.ComboBox()
        Me.dteTimeDSTEnd = New System.Windows.Forms.DateTimePicker()
        Me.cboDSTDeviation = New System.Windows.Forms.CheckBox()
        Me.lblDSTDeviationUnit = New System.Windows.Forms.Label()
        Me.txtDSTDeviation = New System.Windows.Forms.TextBox()
        Me.dteDateDSTEnd = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControlV2()
        Me.dteDateDSTStart = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControlV2()
        Me.gboDSTStart = New System.Windows.Forms.GroupBox()
        Me.gboDSTEnd = New System.Windows.Forms.GroupBox()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.erpClock, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gboDSTStart.SuspendLayout()
        Me.gboDSTEnd.SuspendLayout()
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
        'erpClock
        '
        Me.erpClock.ContainerControl = Me
        resources.ApplyResources(Me.erpClock, "erpClock")
        '
        'dteTimeDSTStart
        '
        resources.ApplyResources(Me.dteTimeDSTStart, "dteTimeDSTStart")
        Me.dteTimeDSTStart.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dteTimeDSTStart.Name = "dteTimeDSTStart"
        Me.dteTimeDSTStart.ShowUpDown = True
        Me.dteTimeDSTStart.Value = New Date(2004, 5, 4, 13, 0, 0, 0)
        '
        'cboWeekDayDSTStart
        '
        Me.cboWeekDayDSTStart.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeekDayDSTStart.FormattingEnabled = True
        resources.ApplyResources(Me.cboWeekDayDSTStart, "cboWeekDayDSTStart")
        Me.cboWeekDayDSTStart.Name = "cboWeekDayDSTStart"
        '
        'cboWeekDayDSTEnd
        '
        Me.cboWeekDayDSTEnd.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeekDayDSTEnd.FormattingEnabled = True
        resources.ApplyResources(Me.cboWeekDayDSTEnd, "cboWeekDayDSTEnd")
        Me.cboWeekDayDSTEnd.Name = "cboWeekDayDSTEnd"
        '
        'dteTimeDSTEnd
        '
        resources.ApplyResources(Me.dteTimeDSTEnd, "dteTimeDSTEnd")
        Me.dteTimeDSTEnd.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dteTimeDSTEnd.Name = "dteTimeDSTEnd"
        Me.dteTimeDSTEnd.ShowUpDown = True
        Me.dteTimeDSTEnd.Value = New Date(2004, 5, 4, 13, 0, 0, 0)
        '
        'cboDSTDeviation
        '
        resources.ApplyResources(Me.cboDSTDeviation, "cboDSTDeviation")
        Me.cboDSTDeviation.Name = "cboDSTDeviation"
        Me.cboDSTDeviation.UseVisualStyleBackColor = True
        '
        'lblDSTDeviationUnit
        '
        resources.ApplyResources(Me.lblDSTDeviationUnit, "lblDSTDeviationUnit")
        Me.lblDSTDeviationUnit.Name = "lblDSTDeviationUnit"
        '
        'txtDSTDeviation
        '
        resources.ApplyResources(Me.txtDSTDeviation, "txtDSTDeviation")
        Me.txtDSTDeviation.Name = "txtDSTDeviation"
        '
        'dteDateDSTEnd
        '
        Me.dteDateDSTEnd.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.dteDateDSTEnd.CurrentCalendar = CType(resources.GetObject("dteDateDSTEnd.CurrentCalendar"), System.Globalization.Calendar)
        Me.dteDateDSTEnd.FocusedControlType = NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControlV2.FocusedControlTypes.Automatic
        resources.ApplyResources(Me.dteDateDSTEnd, "dteDateDSTEnd")
        Me.dteDateDSTEnd.Name = "dteDateDSTEnd"
        Me.dteDateDSTEnd.SupressDay = False
        Me.dteDateDSTEnd.SupressYear = True
        Me.dteDateDSTEnd.Value = New Date(2008, 11, 14, 14, 38, 24, 599)
        '
        'dteDateDSTStart
        '
        Me.dteDateDSTStart.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.dteDateDSTStart.CurrentCalendar = CType(resources.GetObject("dteDateDSTStart.CurrentCalendar"), System.Globalization.Calendar)
        Me.dteDateDSTStart.FocusedControlType = NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControlV2.FocusedControlTypes.Automatic
        resources.ApplyResources(Me.dteDateDSTStart, "dteDateDSTStart")
        Me.dteDateDSTStart.Name = "dteDateDSTStart"
        Me.dteDateDSTStart.SupressDay = False
        Me.dteDateDSTStart.SupressYear = True
        Me.dteDateDSTStart.Value = New Date(2008, 11, 14, 14, 38, 24, 599)
        '
        'gboDSTStart
        '
        Me.gboDSTStart.Controls.Add(Me.dteDateDSTStart)
        Me.gboDSTStart.Controls.Add(Me.dteTimeDSTStart)
        Me.gboDSTStart.Controls.Add(Me.cboWeekDayDSTStart)
        resources.ApplyResources(Me.gboDSTStart, "gboDSTStart")
        Me.gboDSTStart.Name = "gboDSTStart"
        Me.gboDSTStart.TabStop = False
        '
        'gboDSTEnd
        '
        Me.gboDSTEnd.Controls.Add(Me.dteDateDSTEnd)
        Me.gboDSTEnd.Controls.Add(Me.dteTimeDSTEnd)
        Me.gboDSTEnd.Controls.Add(Me.cboWeekDayDSTEnd)
        resources.ApplyResources(Me.gboDSTEnd, "gboDSTEnd")
        Me.gboDSTEnd.Name = "gboDSTEnd"
        Me.gboDSTEnd.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'dlgDaylightSavingTime
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.gboDSTEnd)
        Me.Controls.Add(Me.gboDSTStart)
        Me.Controls.Add(Me.cboDSTDeviation)
        Me.Controls.Add(Me.lblDSTDeviationUnit)
        Me.Controls.Add(Me.txtDSTDeviation)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDaylightSavingTime"
        Me.ShowInTaskbar = False
        CType(Me.erpClock, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gboDSTStart.ResumeLayout(False)
        Me.gboDSTEnd.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents erpClock As ErrorProvider
    Friend WithEvents dteDateDSTStart As General.Client.GUILayer.Windows.GlobalizedDateControlV2
    Friend WithEvents dteTimeDSTStart As DateTimePicker
    Friend WithEvents cboWeekDayDSTStart As ComboBox
    Friend WithEvents cboWeekDayDSTEnd As ComboBox
    Friend WithEvents dteDateDSTEnd As General.Client.GUILayer.Windows.GlobalizedDateControlV2
    Friend WithEvents dteTimeDSTEnd As DateTimePicker
    Friend WithEvents cboDSTDeviation As CheckBox
    Friend WithEvents lblDSTDeviationUnit As Label
    Friend WithEvents txtDSTDeviation As TextBox
    Friend WithEvents gboDSTStart As GroupBox
    Friend WithEvents gboDSTEnd As GroupBox
    Friend WithEvents Label1 As Label
End Class
