<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgMeterReset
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgMeterReset))
        Me.PanelButtons = New System.Windows.Forms.Panel
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.PanelMain = New System.Windows.Forms.Panel
        Me.cbenableall = New System.Windows.Forms.CheckBox
        Me.EnabledGroupBox = New System.Windows.Forms.GroupBox
        Me.grpMaxResetsPerMonth = New System.Windows.Forms.GroupBox
        Me.cboMaxNumOfResetsPerMonth = New System.Windows.Forms.ComboBox
        Me.cbPerformDemandReset = New System.Windows.Forms.CheckBox
        Me.rbBeginOfMonthAndOnFollowingDates = New System.Windows.Forms.RadioButton
        Me.GroupBoxResetRecovery = New System.Windows.Forms.GroupBox
        Me.cboResetRecovery = New System.Windows.Forms.ComboBox
        Me.DateTimePicker8 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.DateTimePicker9 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.DateTimePicker10 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.DateTimePicker1 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.GroupBox2 = New System.Windows.Forms.GroupBox
        Me.Label1 = New System.Windows.Forms.Label
        Me.cbotime = New System.Windows.Forms.ComboBox
        Me.rbYearly = New System.Windows.Forms.RadioButton
        Me.rbAtDaylight = New System.Windows.Forms.RadioButton
        Me.rbEveryDay = New System.Windows.Forms.RadioButton
        Me.rbWeekly = New System.Windows.Forms.RadioButton
        Me.rbFollowingDays = New System.Windows.Forms.RadioButton
        Me.rbBeginOfMonth = New System.Windows.Forms.RadioButton
        Me.DateTimePicker2 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.cbdate1 = New System.Windows.Forms.CheckBox
        Me.DateTimePicker3 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.DateTimePicker4 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.DateTimePicker5 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.DateTimePicker6 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.cbdate4 = New System.Windows.Forms.CheckBox
        Me.cbdate5 = New System.Windows.Forms.CheckBox
        Me.cbdate6 = New System.Windows.Forms.CheckBox
        Me.cbdate3 = New System.Windows.Forms.CheckBox
        Me.cbdate2 = New System.Windows.Forms.CheckBox
        Me.cbday2 = New System.Windows.Forms.CheckBox
        Me.cboday1 = New System.Windows.Forms.ComboBox
        Me.cbday1 = New System.Windows.Forms.CheckBox
        Me.cboday6 = New System.Windows.Forms.ComboBox
        Me.cboday5 = New System.Windows.Forms.ComboBox
        Me.cboday4 = New System.Windows.Forms.ComboBox
        Me.cboday3 = New System.Windows.Forms.ComboBox
        Me.cboday2 = New System.Windows.Forms.ComboBox
        Me.cbday4 = New System.Windows.Forms.CheckBox
        Me.cbday5 = New System.Windows.Forms.CheckBox
        Me.cbday6 = New System.Windows.Forms.CheckBox
        Me.cbday3 = New System.Windows.Forms.CheckBox
        Me.lbinfo = New System.Windows.Forms.Label
        Me.cboweekdays = New System.Windows.Forms.ComboBox
        Me.DateTimePicker11 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.DateTimePicker12 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.cbdate10 = New System.Windows.Forms.CheckBox
        Me.cbdate11 = New System.Windows.Forms.CheckBox
        Me.cbdate12 = New System.Windows.Forms.CheckBox
        Me.cbdate9 = New System.Windows.Forms.CheckBox
        Me.cbdate8 = New System.Windows.Forms.CheckBox
        Me.DateTimePicker7 = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.cbdate7 = New System.Windows.Forms.CheckBox
        Me.DisabledGroupBox = New System.Windows.Forms.GroupBox
        Me.lbdisabled = New System.Windows.Forms.Label
        Me.PanelButtons.SuspendLayout()
        Me.PanelMain.SuspendLayout()
        Me.EnabledGroupBox.SuspendLayout()
        Me.grpMaxResetsPerMonth.SuspendLayout()
        Me.GroupBoxResetRecovery.SuspendLayout()
        Me.GroupBox2.SuspendLayout()
        Me.DisabledGroupBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'PanelButtons
        '
        Me.PanelButtons.Controls.Add(Me.cmdOk)
        Me.PanelButtons.Controls.Add(Me.cmdCancel)
        resources.ApplyResources(Me.PanelButtons, "PanelButtons")
        Me.PanelButtons.Name = "PanelButtons"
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
        'PanelMain
        '
        resources.ApplyResources(Me.PanelMain, "PanelMain")
        Me.PanelMain.Controls.Add(Me.cbenableall)
        Me.PanelMain.Controls.Add(Me.EnabledGroupBox)
        Me.PanelMain.Controls.Add(Me.DisabledGroupBox)
        Me.PanelMain.Name = "PanelMain"
        '
        'cbenableall
        '
        resources.ApplyResources(Me.cbenableall, "cbenableall")
        Me.cbenableall.Name = "cbenableall"
        '
        'EnabledGroupBox
        '
        resources.ApplyResources(Me.EnabledGroupBox, "EnabledGroupBox")
        Me.EnabledGroupBox.Controls.Add(Me.grpMaxResetsPerMonth)
        Me.EnabledGroupBox.Controls.Add(Me.cbPerformDemandReset)
        Me.EnabledGroupBox.Controls.Add(Me.rbBeginOfMonthAndOnFollowingDates)
        Me.EnabledGroupBox.Controls.Add(Me.GroupBoxResetRecovery)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker8)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker9)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker10)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker1)
        Me.EnabledGroupBox.Controls.Add(Me.GroupBox2)
        Me.EnabledGroupBox.Controls.Add(Me.rbYearly)
        Me.EnabledGroupBox.Controls.Add(Me.rbAtDaylight)
        Me.EnabledGroupBox.Controls.Add(Me.rbEveryDay)
        Me.EnabledGroupBox.Controls.Add(Me.rbWeekly)
        Me.EnabledGroupBox.Controls.Add(Me.rbFollowingDays)
        Me.EnabledGroupBox.Controls.Add(Me.rbBeginOfMonth)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker2)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate1)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker3)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker4)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker5)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker6)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate4)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate5)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate6)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate3)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate2)
        Me.EnabledGroupBox.Controls.Add(Me.cbday2)
        Me.EnabledGroupBox.Controls.Add(Me.cboday1)
        Me.EnabledGroupBox.Controls.Add(Me.cbday1)
        Me.EnabledGroupBox.Controls.Add(Me.cboday6)
        Me.EnabledGroupBox.Controls.Add(Me.cboday5)
        Me.EnabledGroupBox.Controls.Add(Me.cboday4)
        Me.EnabledGroupBox.Controls.Add(Me.cboday3)
        Me.EnabledGroupBox.Controls.Add(Me.cboday2)
        Me.EnabledGroupBox.Controls.Add(Me.cbday4)
        Me.EnabledGroupBox.Controls.Add(Me.cbday5)
        Me.EnabledGroupBox.Controls.Add(Me.cbday6)
        Me.EnabledGroupBox.Controls.Add(Me.cbday3)
        Me.EnabledGroupBox.Controls.Add(Me.lbinfo)
        Me.EnabledGroupBox.Controls.Add(Me.cboweekdays)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker11)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker12)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate10)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate11)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate12)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate9)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate8)
        Me.EnabledGroupBox.Controls.Add(Me.DateTimePicker7)
        Me.EnabledGroupBox.Controls.Add(Me.cbdate7)
        Me.EnabledGroupBox.Name = "EnabledGroupBox"
        Me.EnabledGroupBox.TabStop = False
        '
        'grpMaxResetsPerMonth
        '
        Me.grpMaxResetsPerMonth.Controls.Add(Me.cboMaxNumOfResetsPerMonth)
        resources.ApplyResources(Me.grpMaxResetsPerMonth, "grpMaxResetsPerMonth")
        Me.grpMaxResetsPerMonth.Name = "grpMaxResetsPerMonth"
        Me.grpMaxResetsPerMonth.TabStop = False
        '
        'cboMaxNumOfResetsPerMonth
        '
        Me.cboMaxNumOfResetsPerMonth.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMaxNumOfResetsPerMonth.FormattingEnabled = True
        Me.cboMaxNumOfResetsPerMonth.Items.AddRange(New Object() {resources.GetString("cboMaxNumOfResetsPerMonth.Items"), resources.GetString("cboMaxNumOfResetsPerMonth.Items1"), resources.GetString("cboMaxNumOfResetsPerMonth.Items2"), resources.GetString("cboMaxNumOfResetsPerMonth.Items3"), resources.GetString("cboMaxNumOfResetsPerMonth.Items4"), resources.GetString("cboMaxNumOfResetsPerMonth.Items5"), resources.GetString("cboMaxNumOfResetsPerMonth.Items6"), resources.GetString("cboMaxNumOfResetsPerMonth.Items7")})
        resources.ApplyResources(Me.cboMaxNumOfResetsPerMonth, "cboMaxNumOfResetsPerMonth")
        Me.cboMaxNumOfResetsPerMonth.Name = "cboMaxNumOfResetsPerMonth"
        '
        'cbPerformDemandReset
        '
        resources.ApplyResources(Me.cbPerformDemandReset, "cbPerformDemandReset")
        Me.cbPerformDemandReset.Name = "cbPerformDemandReset"
        Me.cbPerformDemandReset.UseVisualStyleBackColor = True
        '
        'rbBeginOfMonthAndOnFollowingDates
        '
        resources.ApplyResources(Me.rbBeginOfMonthAndOnFollowingDates, "rbBeginOfMonthAndOnFollowingDates")
        Me.rbBeginOfMonthAndOnFollowingDates.Name = "rbBeginOfMonthAndOnFollowingDates"
        '
        'GroupBoxResetRecovery
        '
        Me.GroupBoxResetRecovery.Controls.Add(Me.cboResetRecovery)
        resources.ApplyResources(Me.GroupBoxResetRecovery, "GroupBoxResetRecovery")
        Me.GroupBoxResetRecovery.Name = "GroupBoxResetRecovery"
        Me.GroupBoxResetRecovery.TabStop = False
        '
        'cboResetRecovery
        '
        Me.cboResetRecovery.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboResetRecovery, "cboResetRecovery")
        Me.cboResetRecovery.Items.AddRange(New Object() {resources.GetString("cboResetRecovery.Items"), resources.GetString("cboResetRecovery.Items1")})
        Me.cboResetRecovery.Name = "cboResetRecovery"
        '
        'DateTimePicker8
        '
        Me.DateTimePicker8.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker8.CurrentCalendar = CType(resources.GetObject("DateTimePicker8.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker8, "DateTimePicker8")
        Me.DateTimePicker8.Name = "DateTimePicker8"
        Me.DateTimePicker8.SupressDay = False
        Me.DateTimePicker8.SupressYear = True
        Me.DateTimePicker8.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'DateTimePicker9
        '
        Me.DateTimePicker9.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker9.CurrentCalendar = CType(resources.GetObject("DateTimePicker9.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker9, "DateTimePicker9")
        Me.DateTimePicker9.Name = "DateTimePicker9"
        Me.DateTimePicker9.SupressDay = False
        Me.DateTimePicker9.SupressYear = True
        Me.DateTimePicker9.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'DateTimePicker10
        '
        Me.DateTimePicker10.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker10.CurrentCalendar = CType(resources.GetObject("DateTimePicker10.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker10, "DateTimePicker10")
        Me.DateTimePicker10.Name = "DateTimePicker10"
        Me.DateTimePicker10.SupressDay = False
        Me.DateTimePicker10.SupressYear = True
        Me.DateTimePicker10.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'DateTimePicker1
        '
        Me.DateTimePicker1.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker1.CurrentCalendar = CType(resources.GetObject("DateTimePicker1.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker1, "DateTimePicker1")
        Me.DateTimePicker1.Name = "DateTimePicker1"
        Me.DateTimePicker1.SupressDay = False
        Me.DateTimePicker1.SupressYear = True
        Me.DateTimePicker1.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.Label1)
        Me.GroupBox2.Controls.Add(Me.cbotime)
        resources.ApplyResources(Me.GroupBox2, "GroupBox2")
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.TabStop = False
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'cbotime
        '
        Me.cbotime.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cbotime, "cbotime")
        Me.cbotime.Items.AddRange(New Object() {resources.GetString("cbotime.Items"), resources.GetString("cbotime.Items1"), resources.GetString("cbotime.Items2"), resources.GetString("cbotime.Items3"), resources.GetString("cbotime.Items4"), resources.GetString("cbotime.Items5"), resources.GetString("cbotime.Items6"), resources.GetString("cbotime.Items7"), resources.GetString("cbotime.Items8"), resources.GetString("cbotime.Items9"), resources.GetString("cbotime.Items10"), resources.GetString("cbotime.Items11"), resources.GetString("cbotime.Items12"), resources.GetString("cbotime.Items13"), resources.GetString("cbotime.Items14"), resources.GetString("cbotime.Items15"), resources.GetString("cbotime.Items16"), resources.GetString("cbotime.Items17"), resources.GetString("cbotime.Items18"), resources.GetString("cbotime.Items19"), resources.GetString("cbotime.Items20"), resources.GetString("cbotime.Items21"), resources.GetString("cbotime.Items22"), resources.GetString("cbotime.Items23")})
        Me.cbotime.Name = "cbotime"
        '
        'rbYearly
        '
        resources.ApplyResources(Me.rbYearly, "rbYearly")
        Me.rbYearly.Name = "rbYearly"
        '
        'rbAtDaylight
        '
        resources.ApplyResources(Me.rbAtDaylight, "rbAtDaylight")
        Me.rbAtDaylight.Name = "rbAtDaylight"
        '
        'rbEveryDay
        '
        resources.ApplyResources(Me.rbEveryDay, "rbEveryDay")
        Me.rbEveryDay.Name = "rbEveryDay"
        '
        'rbWeekly
        '
        resources.ApplyResources(Me.rbWeekly, "rbWeekly")
        Me.rbWeekly.Name = "rbWeekly"
        '
        'rbFollowingDays
        '
        resources.ApplyResources(Me.rbFollowingDays, "rbFollowingDays")
        Me.rbFollowingDays.Name = "rbFollowingDays"
        '
        'rbBeginOfMonth
        '
        resources.ApplyResources(Me.rbBeginOfMonth, "rbBeginOfMonth")
        Me.rbBeginOfMonth.Name = "rbBeginOfMonth"
        '
        'DateTimePicker2
        '
        Me.DateTimePicker2.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker2.CurrentCalendar = CType(resources.GetObject("DateTimePicker2.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker2, "DateTimePicker2")
        Me.DateTimePicker2.Name = "DateTimePicker2"
        Me.DateTimePicker2.SupressDay = False
        Me.DateTimePicker2.SupressYear = True
        Me.DateTimePicker2.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'cbdate1
        '
        Me.cbdate1.Checked = True
        Me.cbdate1.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.cbdate1, "cbdate1")
        Me.cbdate1.Name = "cbdate1"
        '
        'DateTimePicker3
        '
        Me.DateTimePicker3.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker3.CurrentCalendar = CType(resources.GetObject("DateTimePicker3.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker3, "DateTimePicker3")
        Me.DateTimePicker3.Name = "DateTimePicker3"
        Me.DateTimePicker3.SupressDay = False
        Me.DateTimePicker3.SupressYear = True
        Me.DateTimePicker3.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'DateTimePicker4
        '
        Me.DateTimePicker4.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker4.CurrentCalendar = CType(resources.GetObject("DateTimePicker4.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker4, "DateTimePicker4")
        Me.DateTimePicker4.Name = "DateTimePicker4"
        Me.DateTimePicker4.SupressDay = False
        Me.DateTimePicker4.SupressYear = True
        Me.DateTimePicker4.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'DateTimePicker5
        '
        Me.DateTimePicker5.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker5.CurrentCalendar = CType(resources.GetObject("DateTimePicker5.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker5, "DateTimePicker5")
        Me.DateTimePicker5.Name = "DateTimePicker5"
        Me.DateTimePicker5.SupressDay = False
        Me.DateTimePicker5.SupressYear = True
        Me.DateTimePicker5.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'DateTimePicker6
        '
        Me.DateTimePicker6.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker6.CurrentCalendar = CType(resources.GetObject("DateTimePicker6.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker6, "DateTimePicker6")
        Me.DateTimePicker6.Name = "DateTimePicker6"
        Me.DateTimePicker6.SupressDay = False
        Me.DateTimePicker6.SupressYear = True
        Me.DateTimePicker6.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'cbdate4
        '
        resources.ApplyResources(Me.cbdate4, "cbdate4")
        Me.cbdate4.Name = "cbdate4"
        '
        'cbdate5
        '
        resources.ApplyResources(Me.cbdate5, "cbdate5")
        Me.cbdate5.Name = "cbdate5"
        '
        'cbdate6
        '
        resources.ApplyResources(Me.cbdate6, "cbdate6")
        Me.cbdate6.Name = "cbdate6"
        '
        'cbdate3
        '
        resources.ApplyResources(Me.cbdate3, "cbdate3")
        Me.cbdate3.Name = "cbdate3"
        '
        'cbdate2
        '
        resources.ApplyResources(Me.cbdate2, "cbdate2")
        Me.cbdate2.Name = "cbdate2"
        '
        'cbday2
        '
        resources.ApplyResources(Me.cbday2, "cbday2")
        Me.cbday2.Name = "cbday2"
        '
        'cboday1
        '
        Me.cboday1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboday1, "cboday1")
        Me.cboday1.Items.AddRange(New Object() {resources.GetString("cboday1.Items"), resources.GetString("cboday1.Items1"), resources.GetString("cboday1.Items2"), resources.GetString("cboday1.Items3"), resources.GetString("cboday1.Items4"), resources.GetString("cboday1.Items5"), resources.GetString("cboday1.Items6"), resources.GetString("cboday1.Items7"), resources.GetString("cboday1.Items8"), resources.GetString("cboday1.Items9"), resources.GetString("cboday1.Items10"), resources.GetString("cboday1.Items11"), resources.GetString("cboday1.Items12"), resources.GetString("cboday1.Items13"), resources.GetString("cboday1.Items14"), resources.GetString("cboday1.Items15"), resources.GetString("cboday1.Items16"), resources.GetString("cboday1.Items17"), resources.GetString("cboday1.Items18"), resources.GetString("cboday1.Items19"), resources.GetString("cboday1.Items20"), resources.GetString("cboday1.Items21"), resources.GetString("cboday1.Items22"), resources.GetString("cboday1.Items23"), resources.GetString("cboday1.Items24"), resources.GetString("cboday1.Items25"), resources.GetString("cboday1.Items26"), resources.GetString("cboday1.Items27"), resources.GetString("cboday1.Items28"), resources.GetString("cboday1.Items29"), resources.GetString("cboday1.Items30")})
        Me.cboday1.Name = "cboday1"
        '
        'cbday1
        '
        Me.cbday1.Checked = True
        Me.cbday1.CheckState = System.Windows.Forms.CheckState.Checked
        resources.ApplyResources(Me.cbday1, "cbday1")
        Me.cbday1.Name = "cbday1"
        '
        'cboday6
        '
        Me.cboday6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboday6, "cboday6")
        Me.cboday6.Items.AddRange(New Object() {resources.GetString("cboday6.Items"), resources.GetString("cboday6.Items1"), resources.GetString("cboday6.Items2"), resources.GetString("cboday6.Items3"), resources.GetString("cboday6.Items4"), resources.GetString("cboday6.Items5"), resources.GetString("cboday6.Items6"), resources.GetString("cboday6.Items7"), resources.GetString("cboday6.Items8"), resources.GetString("cboday6.Items9"), resources.GetString("cboday6.Items10"), resources.GetString("cboday6.Items11"), resources.GetString("cboday6.Items12"), resources.GetString("cboday6.Items13"), resources.GetString("cboday6.Items14"), resources.GetString("cboday6.Items15"), resources.GetString("cboday6.Items16"), resources.GetString("cboday6.Items17"), resources.GetString("cboday6.Items18"), resources.GetString("cboday6.Items19"), resources.GetString("cboday6.Items20"), resources.GetString("cboday6.Items21"), resources.GetString("cboday6.Items22"), resources.GetString("cboday6.Items23"), resources.GetString("cboday6.Items24"), resources.GetString("cboday6.Items25"), resources.GetString("cboday6.Items26"), resources.GetString("cboday6.Items27"), resources.GetString("cboday6.Items28"), resources.GetString("cboday6.Items29"), resources.GetString("cboday6.Items30")})
        Me.cboday6.Name = "cboday6"
        '
        'cboday5
        '
        Me.cboday5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboday5, "cboday5")
        Me.cboday5.Items.AddRange(New Object() {resources.GetString("cboday5.Items"), resources.GetString("cboday5.Items1"), resources.GetString("cboday5.Items2"), resources.GetString("cboday5.Items3"), resources.GetString("cboday5.Items4"), resources.GetString("cboday5.Items5"), resources.GetString("cboday5.Items6"), resources.GetString("cboday5.Items7"), resources.GetString("cboday5.Items8"), resources.GetString("cboday5.Items9"), resources.GetString("cboday5.Items10"), resources.GetString("cboday5.Items11"), resources.GetString("cboday5.Items12"), resources.GetString("cboday5.Items13"), resources.GetString("cboday5.Items14"), resources.GetString("cboday5.Items15"), resources.GetString("cboday5.Items16"), resources.GetString("cboday5.Items17"), resources.GetString("cboday5.Items18"), resources.GetString("cboday5.Items19"), resources.GetString("cboday5.Items20"), resources.GetString("cboday5.Items21"), resources.GetString("cboday5.Items22"), resources.GetString("cboday5.Items23"), resources.GetString("cboday5.Items24"), resources.GetString("cboday5.Items25"), resources.GetString("cboday5.Items26"), resources.GetString("cboday5.Items27"), resources.GetString("cboday5.Items28"), resources.GetString("cboday5.Items29"), resources.GetString("cboday5.Items30")})
        Me.cboday5.Name = "cboday5"
        '
        'cboday4
        '
        Me.cboday4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboday4, "cboday4")
        Me.cboday4.Items.AddRange(New Object() {resources.GetString("cboday4.Items"), resources.GetString("cboday4.Items1"), resources.GetString("cboday4.Items2"), resources.GetString("cboday4.Items3"), resources.GetString("cboday4.Items4"), resources.GetString("cboday4.Items5"), resources.GetString("cboday4.Items6"), resources.GetString("cboday4.Items7"), resources.GetString("cboday4.Items8"), resources.GetString("cboday4.Items9"), resources.GetString("cboday4.Items10"), resources.GetString("cboday4.Items11"), resources.GetString("cboday4.Items12"), resources.GetString("cboday4.Items13"), resources.GetString("cboday4.Items14"), resources.GetString("cboday4.Items15"), resources.GetString("cboday4.Items16"), resources.GetString("cboday4.Items17"), resources.GetString("cboday4.Items18"), resources.GetString("cboday4.Items19"), resources.GetString("cboday4.Items20"), resources.GetString("cboday4.Items21"), resources.GetString("cboday4.Items22"), resources.GetString("cboday4.Items23"), resources.GetString("cboday4.Items24"), resources.GetString("cboday4.Items25"), resources.GetString("cboday4.Items26"), resources.GetString("cboday4.Items27"), resources.GetString("cboday4.Items28"), resources.GetString("cboday4.Items29"), resources.GetString("cboday4.Items30")})
        Me.cboday4.Name = "cboday4"
        '
        'cboday3
        '
        Me.cboday3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboday3, "cboday3")
        Me.cboday3.Items.AddRange(New Object() {resources.GetString("cboday3.Items"), resources.GetString("cboday3.Items1"), resources.GetString("cboday3.Items2"), resources.GetString("cboday3.Items3"), resources.GetString("cboday3.Items4"), resources.GetString("cboday3.Items5"), resources.GetString("cboday3.Items6"), resources.GetString("cboday3.Items7"), resources.GetString("cboday3.Items8"), resources.GetString("cboday3.Items9"), resources.GetString("cboday3.Items10"), resources.GetString("cboday3.Items11"), resources.GetString("cboday3.Items12"), resources.GetString("cboday3.Items13"), resources.GetString("cboday3.Items14"), resources.GetString("cboday3.Items15"), resources.GetString("cboday3.Items16"), resources.GetString("cboday3.Items17"), resources.GetString("cboday3.Items18"), resources.GetString("cboday3.Items19"), resources.GetString("cboday3.Items20"), resources.GetString("cboday3.Items21"), resources.GetString("cboday3.Items22"), resources.GetString("cboday3.Items23"), resources.GetString("cboday3.Items24"), resources.GetString("cboday3.Items25"), resources.GetString("cboday3.Items26"), resources.GetString("cboday3.Items27"), resources.GetString("cboday3.Items28"), resources.GetString("cboday3.Items29"), resources.GetString("cboday3.Items30")})
        Me.cboday3.Name = "cboday3"
        '
        'cboday2
        '
        Me.cboday2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboday2, "cboday2")
        Me.cboday2.Items.AddRange(New Object() {resources.GetString("cboday2.Items"), resources.GetString("cboday2.Items1"), resources.GetString("cboday2.Items2"), resources.GetString("cboday2.Items3"), resources.GetString("cboday2.Items4"), resources.GetString("cboday2.Items5"), resources.GetString("cboday2.Items6"), resources.GetString("cboday2.Items7"), resources.GetString("cboday2.Items8"), resources.GetString("cboday2.Items9"), resources.GetString("cboday2.Items10"), resources.GetString("cboday2.Items11"), resources.GetString("cboday2.Items12"), resources.GetString("cboday2.Items13"), resources.GetString("cboday2.Items14"), resources.GetString("cboday2.Items15"), resources.GetString("cboday2.Items16"), resources.GetString("cboday2.Items17"), resources.GetString("cboday2.Items18"), resources.GetString("cboday2.Items19"), resources.GetString("cboday2.Items20"), resources.GetString("cboday2.Items21"), resources.GetString("cboday2.Items22"), resources.GetString("cboday2.Items23"), resources.GetString("cboday2.Items24"), resources.GetString("cboday2.Items25"), resources.GetString("cboday2.Items26"), resources.GetString("cboday2.Items27"), resources.GetString("cboday2.Items28"), resources.GetString("cboday2.Items29"), resources.GetString("cboday2.Items30")})
        Me.cboday2.Name = "cboday2"
        '
        'cbday4
        '
        resources.ApplyResources(Me.cbday4, "cbday4")
        Me.cbday4.Name = "cbday4"
        '
        'cbday5
        '
        resources.ApplyResources(Me.cbday5, "cbday5")
        Me.cbday5.Name = "cbday5"
        '
        'cbday6
        '
        resources.ApplyResources(Me.cbday6, "cbday6")
        Me.cbday6.Name = "cbday6"
        '
        'cbday3
        '
        resources.ApplyResources(Me.cbday3, "cbday3")
        Me.cbday3.Name = "cbday3"
        '
        'lbinfo
        '
        resources.ApplyResources(Me.lbinfo, "lbinfo")
        Me.lbinfo.Name = "lbinfo"
        '
        'cboweekdays
        '
        Me.cboweekdays.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboweekdays, "cboweekdays")
        Me.cboweekdays.Items.AddRange(New Object() {resources.GetString("cboweekdays.Items"), resources.GetString("cboweekdays.Items1"), resources.GetString("cboweekdays.Items2"), resources.GetString("cboweekdays.Items3"), resources.GetString("cboweekdays.Items4"), resources.GetString("cboweekdays.Items5"), resources.GetString("cboweekdays.Items6")})
        Me.cboweekdays.Name = "cboweekdays"
        '
        'DateTimePicker11
        '
        Me.DateTimePicker11.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker11.CurrentCalendar = CType(resources.GetObject("DateTimePicker11.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker11, "DateTimePicker11")
        Me.DateTimePicker11.Name = "DateTimePicker11"
        Me.DateTimePicker11.SupressDay = False
        Me.DateTimePicker11.SupressYear = True
        Me.DateTimePicker11.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'DateTimePicker12
        '
        Me.DateTimePicker12.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker12.CurrentCalendar = CType(resources.GetObject("DateTimePicker12.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker12, "DateTimePicker12")
        Me.DateTimePicker12.Name = "DateTimePicker12"
        Me.DateTimePicker12.SupressDay = False
        Me.DateTimePicker12.SupressYear = True
        Me.DateTimePicker12.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'cbdate10
        '
        resources.ApplyResources(Me.cbdate10, "cbdate10")
        Me.cbdate10.Name = "cbdate10"
        '
        'cbdate11
        '
        resources.ApplyResources(Me.cbdate11, "cbdate11")
        Me.cbdate11.Name = "cbdate11"
        '
        'cbdate12
        '
        resources.ApplyResources(Me.cbdate12, "cbdate12")
        Me.cbdate12.Name = "cbdate12"
        '
        'cbdate9
        '
        resources.ApplyResources(Me.cbdate9, "cbdate9")
        Me.cbdate9.Name = "cbdate9"
        '
        'cbdate8
        '
        resources.ApplyResources(Me.cbdate8, "cbdate8")
        Me.cbdate8.Name = "cbdate8"
        '
        'DateTimePicker7
        '
        Me.DateTimePicker7.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.DateTimePicker7.CurrentCalendar = CType(resources.GetObject("DateTimePicker7.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.DateTimePicker7, "DateTimePicker7")
        Me.DateTimePicker7.Name = "DateTimePicker7"
        Me.DateTimePicker7.SupressDay = False
        Me.DateTimePicker7.SupressYear = True
        Me.DateTimePicker7.Value = New Date(1900, 1, 1, 0, 0, 0, 0)
        '
        'cbdate7
        '
        resources.ApplyResources(Me.cbdate7, "cbdate7")
        Me.cbdate7.Name = "cbdate7"
        '
        'DisabledGroupBox
        '
        Me.DisabledGroupBox.Controls.Add(Me.lbdisabled)
        resources.ApplyResources(Me.DisabledGroupBox, "DisabledGroupBox")
        Me.DisabledGroupBox.Name = "DisabledGroupBox"
        Me.DisabledGroupBox.TabStop = False
        '
        'lbdisabled
        '
        resources.ApplyResources(Me.lbdisabled, "lbdisabled")
        Me.lbdisabled.Name = "lbdisabled"
        '
        'dlgMeterReset
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.PanelButtons)
        Me.Controls.Add(Me.PanelMain)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgMeterReset"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.PanelButtons.ResumeLayout(False)
        Me.PanelMain.ResumeLayout(False)
        Me.PanelMain.PerformLayout()
        Me.EnabledGroupBox.ResumeLayout(False)
        Me.EnabledGroupBox.PerformLayout()
        Me.grpMaxResetsPerMonth.ResumeLayout(False)
        Me.GroupBoxResetRecovery.ResumeLayout(False)
        Me.GroupBox2.ResumeLayout(False)
        Me.DisabledGroupBox.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents PanelButtons As System.Windows.Forms.Panel
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents PanelMain As System.Windows.Forms.Panel
    Friend WithEvents cbenableall As System.Windows.Forms.CheckBox
    Friend WithEvents EnabledGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents grpMaxResetsPerMonth As System.Windows.Forms.GroupBox
    Friend WithEvents cboMaxNumOfResetsPerMonth As System.Windows.Forms.ComboBox
    Friend WithEvents cbPerformDemandReset As System.Windows.Forms.CheckBox
    Friend WithEvents rbBeginOfMonthAndOnFollowingDates As System.Windows.Forms.RadioButton
    Friend WithEvents GroupBoxResetRecovery As System.Windows.Forms.GroupBox
    Friend WithEvents cboResetRecovery As System.Windows.Forms.ComboBox
    Friend WithEvents DateTimePicker8 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents DateTimePicker9 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents DateTimePicker10 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents DateTimePicker1 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents cbotime As System.Windows.Forms.ComboBox
    Friend WithEvents rbYearly As System.Windows.Forms.RadioButton
    Friend WithEvents rbAtDaylight As System.Windows.Forms.RadioButton
    Friend WithEvents rbEveryDay As System.Windows.Forms.RadioButton
    Friend WithEvents rbWeekly As System.Windows.Forms.RadioButton
    Friend WithEvents rbFollowingDays As System.Windows.Forms.RadioButton
    Friend WithEvents rbBeginOfMonth As System.Windows.Forms.RadioButton
    Friend WithEvents DateTimePicker2 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents cbdate1 As System.Windows.Forms.CheckBox
    Friend WithEvents DateTimePicker3 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents DateTimePicker4 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents DateTimePicker5 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents DateTimePicker6 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents cbdate4 As System.Windows.Forms.CheckBox
    Friend WithEvents cbdate5 As System.Windows.Forms.CheckBox
    Friend WithEvents cbdate6 As System.Windows.Forms.CheckBox
    Friend WithEvents cbdate3 As System.Windows.Forms.CheckBox
    Friend WithEvents cbdate2 As System.Windows.Forms.CheckBox
    Friend WithEvents cbday2 As System.Windows.Forms.CheckBox
    Friend WithEvents cboday1 As System.Windows.Forms.ComboBox
    Friend WithEvents cbday1 As System.Windows.Forms.CheckBox
    Friend WithEvents cboday6 As System.Windows.Forms.ComboBox
    Friend WithEvents cboday5 As System.Windows.Forms.ComboBox
    Friend WithEvents cboday4 As System.Windows.Forms.ComboBox
    Friend WithEvents cboday3 As System.Windows.Forms.ComboBox
    Friend WithEvents cboday2 As System.Windows.Forms.ComboBox
    Friend WithEvents cbday4 As System.Windows.Forms.CheckBox
    Friend WithEvents cbday5 As System.Windows.Forms.CheckBox
    Friend WithEvents cbday6 As System.Windows.Forms.CheckBox
    Friend WithEvents cbday3 As System.Windows.Forms.CheckBox
    Friend WithEvents lbinfo As System.Windows.Forms.Label
    Friend WithEvents cboweekdays As System.Windows.Forms.ComboBox
    Friend WithEvents DateTimePicker11 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents DateTimePicker12 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents cbdate10 As System.Windows.Forms.CheckBox
    Friend WithEvents cbdate11 As System.Windows.Forms.CheckBox
    Friend WithEvents cbdate12 As System.Windows.Forms.CheckBox
    Friend WithEvents cbdate9 As System.Windows.Forms.CheckBox
    Friend WithEvents cbdate8 As System.Windows.Forms.CheckBox
    Friend WithEvents DateTimePicker7 As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents cbdate7 As System.Windows.Forms.CheckBox
    Friend WithEvents DisabledGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents lbdisabled As System.Windows.Forms.Label
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
End Class
