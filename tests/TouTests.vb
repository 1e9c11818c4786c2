Imports NORLANIA.MAP.Client.GUILayer.Windows.TimeOfUse
Imports NORLANIA.MAP.Licensing

''' <summary>Time-of-use, tariff tables and the billing-reset schedule.</summary>
<Collection("Main window")>
Public Class TouTests

    ''' <summary>
    ''' Searches the whole control tree below the form for the name and casts the match. Single
    ''' throws when the name is missing or appears more than once, so a renamed or duplicated
    ''' control fails the test at this call and not at a later, less clear assertion.
    ''' </summary>
    Private Shared Function Control(Of T As Control)(ByVal aForm As Form, ByVal aName As String) As T
        Return CType(aForm.Controls.Find(aName, True).Single(), T)
    End Function

    ''' <summary>
    ''' Each test starts through this helper. The watcher answers the modal dialogs the main window
    ''' opens, and the switch to the Professional user group comes before any command runs, so every
    ''' command below runs under that group.
    ''' </summary>
    Private Shared Function Professional(ByVal aWatcher As ModalFormWatcher) As dMAP110
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        SetUserGroup(main, LicenseClass.UserGroups.Professional)
        Return main
    End Function

    <Fact>
    Public Sub AWeeklyBillingResetIsWrittenAndReadBack()
        ' Holds the weekday text the reset dialog shows each time it opens, taken before the
        ' answer changes it. The second opening can then be checked for what the dialog decoded
        ' from the meter.
        Dim shownDays As New List(Of String)
        ' The watcher offers modal forms to this function. It declines anything but the reset
        ' dialog by returning False. For the reset dialog it records the shown weekday, chooses a
        ' weekly reset on Thursday and closes with OK.
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                If TypeOf f IsNot dlgMeterReset Then Return False
                Dim weekdays As ComboBox = Control(Of ComboBox)(f, "cboweekdays")
                shownDays.Add(weekdays.Text)
                Control(Of RadioButton)(f, "rbWeekly").Checked = True
                ' FindStringExact gives the index of the item whose text is exactly "Thursday". If
                ' that item were missing it would return -1, which clears the selection, and the
                ' register check below would fail.
                weekdays.SelectedIndex = weekdays.FindStringExact("Thursday")
                f.DialogResult = DialogResult.OK
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' The read before any write must report a monthly schedule. This proves the
                ' simulated meter starts from a state different from the weekly one this test
                ' writes.
                Assert.Contains("month", RunCommand(main, "MeterReset", GuiCmdBase.CommandTypes.ReadCmd))
                RunCommand(main, "MeterReset", GuiCmdBase.CommandTypes.WriteCmd)
                ' The raw register is read from the simulated meter behind the command manager, so
                ' the coded value can be checked and not only the GUI text. The CType throws if
                ' the command manager is not that controller.
                Dim unit As NORLANIA.dMAP110.Server.SimulatedMeter = CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter
                ' DLMS weekday 4 = Thursday.
                Assert.Equal("FFFFFFFF04", unit.GetValue("MeterReset", "TimeDateArray_Date_0"))
                ' Reading back through the same command shows that the coded register is decoded
                ' again as a weekly reset on Thursday.
                Dim readBack As String = RunCommand(main, "MeterReset", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("week", readBack)
                Assert.Contains("Thursday", readBack)
                ' The dialog opened again shows the weekday read from the meter.
                RunCommand(main, "MeterReset", GuiCmdBase.CommandTypes.WriteCmd)
                ' Last() is the second opening of the dialog. Its combo text was recorded before
                ' the answer selected Thursday again.
                Assert.Equal("Thursday", shownDays.Last())
            Finally
                ' Closing the window in Finally keeps a failed assertion from leaving it open for
                ' the next test. The tests of one xUnit collection run one after another and share
                ' this main window setup.
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheDailyResetTimeIsWrittenAndReadBack()
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                If TypeOf f IsNot dlgDailyReset Then Return False
                ' Index 5 is written, and after the read it must be selected again. The dialog
                ' opened by the read is found through Application.OpenForms and checked there.
                Control(Of ComboBox)(f, "cboTime").SelectedIndex = 5
                f.DialogResult = DialogResult.OK
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "EnergySnapshot", GuiCmdBase.CommandTypes.WriteCmd)
                RunCommand(main, "EnergySnapshot", GuiCmdBase.CommandTypes.ReadCmd)
                ' Last() picks the reset dialog opened most recently among those still open after
                ' the read.
                Dim shown As dlgDailyReset = Application.OpenForms.OfType(Of dlgDailyReset)().Last()
                Assert.Equal(5, Control(Of ComboBox)(shown, "cboTime").SelectedIndex)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ASwitchingTimeOfTheCalendarIsWrittenAndAnOutOfOrderOneIsRefused()
        ' The lambda captures newTime by reference. Changing it later changes what the next write
        ' enters, without a second answer function.
        Dim newTime As String = "07:30"
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim editor As TOUForm = TryCast(f, TOUForm)
                If editor Is Nothing Then Return False
                ' The start time is set in the second row of the editor's bound data, not typed
                ' into a grid. Only the data is changed.
                editor.TimeOfUseControl.Data.DayTable(1).StartTime = newTime
                f.DialogResult = DialogResult.OK
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "TimeOfUseDS", GuiCmdBase.CommandTypes.WriteCmd)
                RunCommand(main, "TimeOfUseDS", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Equal("07:30", Application.OpenForms.OfType(Of TOUForm)().Last().TimeOfUseControl.Data.DayTable(1).StartTime)

                newTime = "23:30"
                ' The write with 23:30 must be refused with an out-of-order message. The read
                ' after it must still show 07:30, which proves the refused write left the meter's
                ' table unchanged.
                Assert.Contains("out of order", RunCommand(main, "TimeOfUseDS", GuiCmdBase.CommandTypes.WriteCmd))
                RunCommand(main, "TimeOfUseDS", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Equal("07:30", Application.OpenForms.OfType(Of TOUForm)().Last().TimeOfUseControl.Data.DayTable(1).StartTime)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The calendar name and a day table's script, typed into the first rows while Write is pressed
    ''' (the rows are not left), are written and read back.
    ''' </summary>
    <Fact>
    Public Sub FirstRowEditsPendingAtWriteAreWrittenAndReadBack()
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim editor As TOUForm = TryCast(f, TOUForm)
                If editor Is Nothing Then Return False
                ' Each entry holds the suffix of the tab page and grid names, the column to edit
                ' and the text to type. The first entry edits the calendar name and the second a
                ' day table's script, both in row 0.
                For Each edit As String() In {({"TOUProperties", "CalendarNameActive", "ELLA31"}), ({"DayTable", "Script", "3"})}
                    Dim page As TabPage = Control(Of TabPage)(f, "tab" & edit(0))
                    ' The page is brought to the front before its grid is edited. Each edit is
                    ' then made as a user would make it: current cell set, edit mode started, text
                    ' placed in the editing control and not committed.
                    CType(page.Parent, TabControl).SelectedTab = page
                    Dim grid As DataGridView = Control(Of DataGridView)(f, "grd" & edit(0))
                    grid.CurrentCell = grid.Rows(0).Cells(edit(1))
                    grid.BeginEdit(True)
                    grid.EditingControl.Text = edit(2)
                Next
                ' Write is clicked while both edits are still open in their editing controls. The
                ' values can only reach the meter if the form itself commits the pending edits
                ' before it writes.
                Control(Of Button)(f, "cmdWrite").PerformClick()
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Assert.Contains("written", RunCommand(main, "TimeOfUseDS", GuiCmdBase.CommandTypes.WriteCmd))
                RunCommand(main, "TimeOfUseDS", GuiCmdBase.CommandTypes.ReadCmd)
                ' The data of the editor opened by the read is taken from the last open TOUForm.
                Dim read As NORLANIA.MAP.Common.TOUDataSet = Application.OpenForms.OfType(Of TOUForm)().Last().TimeOfUseControl.Data
                Assert.Equal("ELLA31", read.TOUProperties(0).CalendarNameActive)
                ' Script was typed as the text "3" and is compared here as the number 3 in the
                ' data set.
                Assert.Equal(3, read.DayTable(0).Script)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>The calendar as TouDlg writes it (the TOU text of the command).</summary>
    Private Shared Function CalendarText(ByVal aDialog As TouDlg) As String
        ' The calendar is written through the dialog's own writeTouData into an XmlTextWriter over
        ' a StringWriter. The inner Using disposes the XML writer first, which flushes it, so the
        ' full text is there before ToString. A StringWriter still returns its text after it is
        ' closed.
        Using sw As New IO.StringWriter()
            Using xw As New Xml.XmlTextWriter(sw)
                aDialog.writeTouData(xw)
            End Using
            Return sw.ToString()
        End Using
    End Function

    <Fact>
    Public Sub TheTouCalendarIsEditedInTouDlgWrittenAndReadBack()
        Dim shown As New List(Of String)
        ' Switches the answer between two modes. When True it edits the calendar and confirms;
        ' after the first write it is set to False, and the dialog is then only recorded and
        ' cancelled.
        Dim edit As Boolean = True
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                ' Confirmation dialogs are accepted at once, so the writes go ahead without
                ' further answers.
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                If edit Then
                    Dim data As NORLANIA.MAP.Common.TOUData = dlg.TouData
                    ' Single throws unless exactly one active row of day number 0 begins at hour
                    ' 6. That row moves to 07:15, and the check below expects it as the second
                    ' TIME_SPAN of DAY ID 1, so number 0 is written as ID 1.
                    data.DAY.Single(Function(r) r.ActivePassive = "ACTIVE" AndAlso r.Number = 0 AndAlso r.Valid_from.Hour = 6).Valid_from = New Date(2000, 1, 1, 7, 15, 0)
                    ' The active season with the latest Begin gets Sun = 1. The text check expects
                    ' SU="1" on the last week written before ACTIVE_WEEK_TABLE closes.
                    data.SEASON.Where(Function(r) r.ActivePassive = "ACTIVE").OrderBy(Function(r) r.Begin).Last().Sun = 1
                    ' The first special day is pointed at day table 1, and the text check expects
                    ' DAY_TABLE="1" on it.
                    data.SPECIAL_DAY(0).DayTable = 1
                    f.DialogResult = DialogResult.OK
                Else
                    shown.Add(CalendarText(dlg))
                    f.DialogResult = DialogResult.Cancel
                End If
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Assert.Contains("written", RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd))
                ' The second write opens the dialog with the calendar read back from the meter.
                ' With edit False, the answer only records it and cancels.
                edit = False
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
                ' A count of 1 shows the second write opened the dialog exactly once. The first
                ' opening recorded nothing.
                Assert.Equal(1, shown.Count)
                Assert.Contains("<DAY ID=""1""><TIME_SPAN FROM=""00:00"" SCRIPT=""1"" /><TIME_SPAN FROM=""07:15"" SCRIPT=""2"" />", shown(0))
                Assert.Contains("<SPEC_DAY DATE=""FFFF0C19FFFFFFFFFF8000FF"" DAY_TABLE=""1"" />", shown(0))
                Assert.Contains("SU=""1"" /></ACTIVE_WEEK_TABLE>", shown(0))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>Answers a file dialog (a form under Mono) with a file name, once its folder listing had time to finish.</summary>
    Private Shared Function AnswerFileDialog(ByVal aForm As Form, ByVal aFileName As String, ByVal aFirstSeen As Dictionary(Of Form, DateTime)) As Boolean
        ' Under Mono the file dialog is a Form. It is recognised by a type name that contains
        ' "CommonDialog"; any other form is declined.
        If Not aForm.GetType().FullName.Contains("CommonDialog") Then Return False
        ' The first combo box in drop-down style, found in the depth-first order of AllControls,
        ' is taken as the file-name box. Without one the form is declined.
        Dim nameBox As ComboBox = AllControls(aForm).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        If nameBox Is Nothing Then Return False
        ' The first time each form is offered is recorded. The form is declined until 500 ms have
        ' passed, so the answer depends on the same form being offered again after that delay.
        If Not aFirstSeen.ContainsKey(aForm) Then aFirstSeen(aForm) = DateTime.Now
        If (DateTime.Now - aFirstSeen(aForm)).TotalMilliseconds < 500 Then Return False
        nameBox.Text = aFileName
        ' The button pressed is the first one in control-tree order whose text is neither empty
        ' nor "Cancel". First throws if there is none.
        AllControls(aForm).OfType(Of Button)().First(Function(b) b.Text <> "Cancel" AndAlso b.Text.Length > 0).PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' Builds a depth-first list in which each control is followed by all its descendants. A panel
    ''' P holding buttons B1 and B2, followed by button C, gives P, B1, B2, C.
    ''' </summary>
    Private Shared Function AllControls(ByVal aParent As Control) As List(Of Control)
        Dim result As New List(Of Control)
        For Each c As Control In aParent.Controls
            result.Add(c)
            result.AddRange(AllControls(c))
        Next
        Return result
    End Function

    <Fact>
    Public Sub TheCalendarSavedByTouDlgOpensAgainAsTouDocument()
        ' A GUID in "N" format, 32 hex digits with no hyphens, makes the temp file name unique for
        ' each run.
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "toutests_" & Guid.NewGuid().ToString("N") & ".xml")
        Dim saved As String = Nothing
        Dim firstSeen As New Dictionary(Of Form, DateTime)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                ' Any form other than TouDlg goes to the file-dialog answer with this test's file
                ' name and first-seen times.
                If dlg Is Nothing Then Return AnswerFileDialog(f, file, firstSeen)
                ' The first passive row that starts at hour 7 is moved to 08:45. The saved file
                ' must then contain that time.
                dlg.TouData.DAY.First(Function(r) r.ActivePassive = "PASSIVE" AndAlso r.Valid_from.Hour = 7).Valid_from = New Date(2000, 1, 1, 8, 45, 0)
                ' BeginInvoke lets the answer return first. The Save click, which opens its own
                ' file dialog, then runs from the dialog's message loop, and the calendar text is
                ' recorded after the save, before the dialog is cancelled.
                dlg.BeginInvoke(Sub()
                                    dlg.cmdSave.PerformClick()
                                    saved = CalendarText(dlg)
                                    dlg.DialogResult = DialogResult.Cancel
                                End Sub)
                Return True
            End Function
        ' Mono's file dialog now and then fails to paint its file list (GDI+ GenericError); unhandled,
        ' that ends in Application.Exit, which closes the open dialog unanswered. Such paint errors
        ' are collected here; any other error of the window thread fails the test.
        Dim threadErrors As New List(Of Exception)
        Dim onThreadError As Threading.ThreadExceptionEventHandler = Sub(o, ev) threadErrors.Add(ev.Exception)
        ' Application.ThreadException is a shared static event. The handler is removed in Finally
        ' so later tests do not add to this list.
        AddHandler Application.ThreadException, onThreadError
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
                ' The file written by Save must hold the moved start time.
                Assert.Contains("FROM=""08:45""", IO.File.ReadAllText(file))
                ' The menu opens the saved calendar into a TouDlg placed in pnlCmdResult, not
                ' shown as a modal dialog. DoEvents processes the pending messages so the dialog
                ' is there before Single looks for it.
                main.OpenTOUToolStripMenuItem.PerformClick()
                Application.DoEvents()
                Dim opened As TouDlg = main.pnlCmdResult.Controls.OfType(Of TouDlg)().Single()
                ' The reopened document must give the same calendar text that was recorded right
                ' after the save.
                Assert.Equal(saved, CalendarText(opened))
            Finally
                CloseMainWindow(main)
                IO.File.Delete(file)
                RemoveHandler Application.ThreadException, onThreadError
            End Try
        End Using
        ' This check comes after the Using, so errors raised while closing are included. An empty
        ' list passes, and any error without "GDI+" in its message fails.
        Assert.All(threadErrors, Sub(ex) Assert.Contains("GDI+", ex.Message))
    End Sub

    <Fact>
    Public Sub ACalendarWithAnOverSizeDayTableIsRefusedAndTheCalendarStaysAsItWas()
        ' Holds the calendar text of each opening. The first opening is the meter's calendar and
        ' the second is the calendar read back after the refused write.
        Dim shown As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                shown.Add(CalendarText(dlg))
                ' On the first opening eight active rows of day number 0 are added at 12:05
                ' through 12:40 (minute times 5 for 1 to 8). With the three existing rows that
                ' makes 11, one above the limit named in the expected message.
                If shown.Count = 1 Then
                    ' Day table 1 has 3 switching times; the meter takes at most 10.
                    For minute As Integer = 1 To 8
                        Dim row As NORLANIA.MAP.Common.TOUData.DAYRow = dlg.TouData.DAY.NewDAYRow()
                        row.ActivePassive = "ACTIVE"
                        row.Number = 0
                        row.Valid_from = New Date(2000, 1, 1, 12, minute * 5, 0)
                        dlg.TouData.DAY.AddDAYRow(row)
                    Next
                    f.DialogResult = DialogResult.OK
                Else
                    f.DialogResult = DialogResult.Cancel
                End If
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Assert.Contains("11 switching times, at most 10", RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd))
                ' The second write opens the dialog with what the meter now holds. The answer
                ' records it and cancels.
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Equal(2, shown.Count)
                ' The calendar read back, through the TOU text and TouDlg, is the one first shown.
                Assert.Equal(shown(0), shown(1))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A TOU document loaded with TouDlg's Load button (the meter's calendar with day table 1
    ''' switching at 05:30 and the active calendar named LOADED) leaves OK enabled; OK writes it,
    ''' and the calendar read back is the loaded one.
    ''' </summary>
    <Fact>
    Public Sub ATouDocumentLoadedIntoTouDlgIsWrittenAndReadBack()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "toutests_" & Guid.NewGuid().ToString("N") & ".xml")
        ' A hand-written TOU document that differs from the meter's calendar in day table 1, which
        ' switches at 05:30, and in the active name LOADED. After loading, these two values show
        ' that Load replaced the calendar.
        IO.File.WriteAllText(file, "<TOU><ACTIVE_SEASON_TABLE><SEASON START_DATE=""01.01 - 31.03"" WEEK_TABLE=""00"" /><SEASON START_DATE=""01.04 - 31.12"" WEEK_TABLE=""01"" /></ACTIVE_SEASON_TABLE><PASSIVE_SEASON_TABLE><SEASON START_DATE=""01.01 - 31.12"" WEEK_TABLE=""00"" /></PASSIVE_SEASON_TABLE><ACTIVE_WEEK_TABLE><WEEK NAME=""00"" MO=""1"" TU=""1"" WD=""1"" TH=""1"" FR=""1"" SA=""2"" SU=""2"" /><WEEK NAME=""01"" MO=""1"" TU=""1"" WD=""1"" TH=""1"" FR=""1"" SA=""2"" SU=""2"" /></ACTIVE_WEEK_TABLE><PASSIVE_WEEK_TABLE><WEEK NAME=""00"" MO=""1"" TU=""1"" WD=""1"" TH=""1"" FR=""1"" SA=""2"" SU=""2"" /></PASSIVE_WEEK_TABLE><ACTIVE_DAY_TABLE><DAY ID=""1""><TIME_SPAN FROM=""00:00"" SCRIPT=""1"" /><TIME_SPAN FROM=""05:30"" SCRIPT=""2"" /><TIME_SPAN FROM=""22:00"" SCRIPT=""1"" /></DAY><DAY ID=""2""><TIME_SPAN FROM=""00:00"" SCRIPT=""1"" /></DAY></ACTIVE_DAY_TABLE><PASSIVE_DAY_TABLE><DAY ID=""1""><TIME_SPAN FROM=""00:00"" SCRIPT=""1"" /><TIME_SPAN FROM=""07:00"" SCRIPT=""2"" /><TIME_SPAN FROM=""21:00"" SCRIPT=""1"" /></DAY><DAY ID=""2""><TIME_SPAN FROM=""00:00"" SCRIPT=""1"" /></DAY></PASSIVE_DAY_TABLE><SPECIAL_DAY_TABLE><SPEC_DAY DATE=""FFFF0C19FFFFFFFFFF8000FF"" DAY_TABLE=""2"" /></SPECIAL_DAY_TABLE><CALENDAR_NAME_ACTIVE>LOADED</CALENDAR_NAME_ACTIVE><CALENDAR_NAME_PASSIVE>STD2025</CALENDAR_NAME_PASSIVE><ACTIVATION_TIME>07E9010103000000FF8000FF</ACTIVATION_TIME><EMERGENCY_SCRIPT>0</EMERGENCY_SCRIPT></TOU>")
        Dim firstSeen As New Dictionary(Of Form, DateTime)
        Dim okEnabled As Boolean = False
        Dim shown As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return AnswerFileDialog(f, file, firstSeen)
                ' On the first opening, the Load click, which opens a file dialog, is deferred
                ' with BeginInvoke so the watcher can answer that dialog. OK is pressed only after
                ' its enabled state and the loaded text have been recorded.
                If shown.Count = 0 Then
                    dlg.BeginInvoke(Sub()
                                        dlg.cmdLoad.PerformClick()
                                        okEnabled = dlg.cmdOk.Enabled
                                        shown.Add(CalendarText(dlg))
                                        dlg.cmdOk.PerformClick()
                                    End Sub)
                Else
                    ' The second opening shows the calendar read back after the write. It is
                    ' recorded and the dialog is cancelled.
                    shown.Add(CalendarText(dlg))
                    dlg.DialogResult = DialogResult.Cancel
                End If
                Return True
            End Function
        ' Mono's file dialog now and then fails to paint its file list (see above).
        Dim threadErrors As New List(Of Exception)
        Dim onThreadError As Threading.ThreadExceptionEventHandler = Sub(o, ev) threadErrors.Add(ev.Exception)
        AddHandler Application.ThreadException, onThreadError
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Assert.Contains("written", RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd))
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
            Finally
                CloseMainWindow(main)
                IO.File.Delete(file)
                RemoveHandler Application.ThreadException, onThreadError
            End Try
        End Using
        Assert.All(threadErrors, Sub(ex) Assert.Contains("GDI+", ex.Message))
        ' These checks come after the window is closed because the values are set in deferred
        ' code. A step that never ran leaves okEnabled False or shown short.
        Assert.True(okEnabled)
        Assert.Equal(2, shown.Count)
        Assert.Contains("<TIME_SPAN FROM=""05:30"" SCRIPT=""2"" />", shown(0))
        Assert.Contains("<CALENDAR_NAME_ACTIVE>LOADED</CALENDAR_NAME_ACTIVE>", shown(0))
        ' Equal texts mean the calendar written and read back is exactly the one that was loaded.
        Assert.Equal(shown(0), shown(1))
    End Sub

    ''' <summary>The price grid of the current tariff (rates by blocks, in currency units).</summary>
    Private Shared Function CurrentPrices(ByVal aDialog As dlgTariffTableDS) As DataTable
        ' The grid is bound through a BindingSource to a DataTable. Changes to the returned table
        ' go straight into the dialog's bound data, and the CType calls throw if the binding is
        ' set up differently.
        Return CType(CType(aDialog.dgvCurrentPriceInfo.DataSource, BindingSource).DataSource, DataTable)
    End Function

    <Fact>
    Public Sub APriceEditedInTheTariffDialogIsWrittenAndReadBack()
        Dim shownPrices As New List(Of Double)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As dlgTariffTableDS = TryCast(f, dlgTariffTableDS)
                If dlg Is Nothing Then Return False
                ' Block2 of the first row is recorded before the change. The first opening shows
                ' the meter's price and the second shows the 150.25 written by the first.
                shownPrices.Add(CDbl(CurrentPrices(dlg).Rows(0)("Block2")))
                CurrentPrices(dlg).Rows(0)("Block2") = 150.25
                f.DialogResult = DialogResult.OK
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "TariffTableDS", GuiCmdBase.CommandTypes.WriteCmd)
                ' The second write opens the dialog with the prices read back. It also writes
                ' 150.25 again, which leaves the recorded value unchanged.
                RunCommand(main, "TariffTableDS", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Equal({140.0, 150.25}, shownPrices)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    Private Shared Sub ClickToolBarButton(ByVal aDialog As dlgTariffTableDS, ByVal aButton As ToolBarButton)
        ' ToolBar has no public click method, so its protected OnButtonClick is called by
        ' reflection with the button. This raises ButtonClick as a user's click would.
        GetType(ToolBar).GetMethod("OnButtonClick", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(aDialog.tbTariff, {New ToolBarButtonClickEventArgs(aButton)})
    End Sub

    <Fact>
    Public Sub TheTariffTableSavedToAFileLoadsAgainInTheDialog()
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "tarifftests_" & Guid.NewGuid().ToString("N") & ".xml")
        Dim firstSeen As New Dictionary(Of Form, DateTime)
        Dim loaded As Double = 0
        Dim loadedName As String = Nothing
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dlg As dlgTariffTableDS = TryCast(f, dlgTariffTableDS)
                If dlg Is Nothing Then Return AnswerFileDialog(f, file, firstSeen)
                ' Deferred with BeginInvoke so the save and open file dialogs started by the
                ' toolbar buttons can be answered by the watcher.
                dlg.BeginInvoke(Sub()
                                    ' The price and name are changed before Save. The saved file
                                    ' must then contain them.
                                    CurrentPrices(dlg).Rows(1)("Block1") = 99.5
                                    dlg.mtbCurrentTariffName.Text = "Saved"
                                    ClickToolBarButton(dlg, dlg.TariffSaveToolBarButton)
                                    ' Saved again by an XML editor, which writes the declaration first.
                                    XDocument.Load(file).Save(file)
                                    ' Clearing the first-seen times makes the open dialog wait its
                                    ' full 500 ms again, even if the same dialog object is reused.
                                    firstSeen.Clear()
                                    ' Price and name are set to other values before Open. A load
                                    ' that did nothing would leave 1.0 and "Changed", and the
                                    ' checks would fail.
                                    CurrentPrices(dlg).Rows(1)("Block1") = 1.0
                                    dlg.mtbCurrentTariffName.Text = "Changed"
                                    ClickToolBarButton(dlg, dlg.TariffOpenToolBarButton)
                                    loaded = CDbl(CurrentPrices(dlg).Rows(1)("Block1"))
                                    loadedName = dlg.mtbCurrentTariffName.Text
                                    dlg.DialogResult = DialogResult.Cancel
                                End Sub)
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' No new message may appear during save and load. A loader that rejected the
                ' resaved file, which has a declaration, would be caught here if it reported
                ' through a message.
                Dim messagesBefore As Integer = watcher.Messages.Count
                RunCommand(main, "TariffTableDS", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Equal(messagesBefore, watcher.Messages.Count)
                ' The declaration at the start shows the file was resaved in the other format
                ' before it was loaded.
                Assert.StartsWith("<?xml", IO.File.ReadAllText(file))
                Assert.Contains("<TariffName>Saved", IO.File.ReadAllText(file))
                Assert.Equal(99.5, loaded)
                ' Trim allows for padding in the masked text box.
                Assert.Equal("Saved", loadedName.Trim())
            Finally
                CloseMainWindow(main)
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ATariffWithoutANameIsRefusedAndTheMeterKeepsItsName()
        Dim names As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As dlgTariffTableDS = TryCast(f, dlgTariffTableDS)
                If dlg Is Nothing Then Return False
                ' Records the future tariff name the dialog shows and then blanks it. Only the
                ' first opening confirms with OK; the second only records the name and cancels.
                names.Add(dlg.mtbFutureTariffName.Text)
                dlg.mtbFutureTariffName.Text = ""
                f.DialogResult = If(names.Count = 1, DialogResult.OK, DialogResult.Cancel)
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Assert.Contains("tariff 1 has no name", RunCommand(main, "TariffTableDS", GuiCmdBase.CommandTypes.WriteCmd))
                RunCommand(main, "TariffTableDS", GuiCmdBase.CommandTypes.WriteCmd)
                ' Both openings show the same name, so the refused write did not change the name
                ' on the meter.
                Assert.Equal({"Standard 2025", "Standard 2025"}, names)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub APriceEditedInTheDeviceDescriptionTariffDialogIsWrittenAndReadBack()
        Dim shown As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As dlgTariffTable = TryCast(f, dlgTariffTable)
                If dlg Is Nothing Then Return False
                ' This dialog binds its future prices the same way the other tariff dialog binds
                ' its current prices: a grid over a BindingSource over a DataTable.
                Dim prices As DataTable = CType(CType(dlg.dgvFuturePriceInfo.DataSource, BindingSource).DataSource, DataTable)
                ' The recorded string holds the name, Block2 of row 0 and Block1 of row 1.
                ' Invariant culture gives "87.5" in every locale, which the expected strings
                ' depend on.
                shown.Add(String.Format(Globalization.CultureInfo.InvariantCulture, "{0} {1} {2}", dlg.mtbFutureTariffName.Text.Trim(), prices.Rows(0)("Block2"), prices.Rows(1)("Block1")))
                prices.Rows(1)("Block1") = 87.5
                dlg.mtbFutureTariffName.Text = "Winter"
                f.DialogResult = DialogResult.OK
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "TariffTable", GuiCmdBase.CommandTypes.WriteCmd)
                RunCommand(main, "TariffTable", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Equal({"Standard 2025 145 0", "Winter 145 87.5"}, shown)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>The rows of one day table (time and signals), in time order.</summary>
    Private Shared Function DayText(ByVal aData As NORLANIA.MAP.Common.TOUData, ByVal aType As String, ByVal aNumber As Integer) As String
        ' Selects the rows of one day table by type and number, sorted by Valid_from. Each row's
        ' columns from the third on are joined with "|", and rows are joined with ";". Two rows
        ' a,b and c,d give "a|b;c|d".
        Return String.Join(";", aData.DAY.Where(Function(r) r.ActivePassive = aType AndAlso r.Number = aNumber).OrderBy(Function(r) r.Valid_from).Select(Function(r) String.Join("|", r.ItemArray.Skip(2).Select(Function(o) Convert.ToString(o, Globalization.CultureInfo.InvariantCulture)))))
    End Function

    ''' <summary>The seasons of the active or passive calendar, in order of their begin.</summary>
    Private Shared Function SeasonText(ByVal aData As NORLANIA.MAP.Common.TOUData, ByVal aType As String) As String
        ' Same scheme as DayText for seasons: rows of one type sorted by Begin, with every column
        ' after the first.
        Return String.Join(";", aData.SEASON.Where(Function(r) r.ActivePassive = aType).OrderBy(Function(r) r.Begin).Select(Function(r) String.Join("|", r.ItemArray.Skip(1).Select(Function(o) Convert.ToString(o, Globalization.CultureInfo.InvariantCulture)))))
    End Function

    ''' <summary>Opens a context menu's items as the right mouse button does (its Popup).</summary>
    Private Shared Sub Popup(ByVal aMenu As ContextMenu)
        ' Calls the protected OnPopup by reflection so the menu's Popup handlers run. The tests
        ' read MenuItemPaste.Enabled only after this has run.
        GetType(ContextMenu).GetMethod("OnPopup", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(aMenu, {EventArgs.Empty})
    End Sub

    ''' <summary>
    ''' Copy and paste through the tables' context menus: day table 1 into day table 3, the active
    ''' seasons into the passive calendar; paste is offered only for a table of the same kind. The
    ''' pasted tables are written and read back.
    ''' </summary>
    <Fact>
    Public Sub RowsCopiedAndPastedBetweenTouTablesAreWrittenAndReadBack()
        ' Counts the openings of TouDlg. The first opening copies and pastes; later ones record
        ' what was read back.
        Dim runs As Integer = 0
        Dim copied As New List(Of String)
        Dim offered As New List(Of Boolean)
        Dim readBack As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                runs += 1
                Dim data As NORLANIA.MAP.Common.TOUData = dlg.TouData
                If runs = 1 Then
                    Dim days As DayTablesCtrl = dlg.DayTablesCtrl
                    ' The day table tab is selected before Copy because Copy takes the table on
                    ' the selected tab. Index 0 is day table 1 and index 2 is day table 3.
                    days.DayTableTC.SelectedIndex = 0
                    ' The source and target tables are recorded before the paste. The final checks
                    ' show they differed and that the target became the source.
                    copied.Add(DayText(data, "ACTIVE", 0))
                    copied.Add(DayText(data, "ACTIVE", 2))
                    copied.Add(SeasonText(data, "ACTIVE"))
                    copied.Add(SeasonText(data, "PASSIVE"))
                    days.MenuItemCopy.PerformClick()
                    days.DayTableTC.SelectedIndex = 2
                    Popup(days.ContextMenuDayTable)
                    ' Paste must be offered here, because a day table was copied and a day table
                    ' is the target.
                    offered.Add(days.MenuItemPaste.Enabled)
                    days.MenuItemPaste.PerformClick()

                    ' Copying the active season table replaces the copied data. Day table paste
                    ' must then be off, and season paste into the passive tab (index 1) must be
                    ' on.
                    dlg.SeasonTableCtrl.MenuItemCopy.PerformClick()
                    ' A season table is no day table.
                    Popup(days.ContextMenuDayTable)
                    offered.Add(days.MenuItemPaste.Enabled)
                    dlg.SeasonTabCtrl.SelectedIndex = 1
                    Popup(dlg.SeasonTableCtrl.ContextMenuSeasonTable)
                    offered.Add(dlg.SeasonTableCtrl.MenuItemPaste.Enabled)
                    dlg.SeasonTableCtrl.MenuItemPaste.PerformClick()
                    f.DialogResult = DialogResult.OK
                Else
                    readBack.Add(DayText(data, "ACTIVE", 2))
                    readBack.Add(SeasonText(data, "PASSIVE"))
                    f.DialogResult = DialogResult.Cancel
                End If
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Assert.Contains("written", RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd))
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
        ' The three values come from the three Popup checks in order: day table after a day table
        ' copy, day table after a season copy, and season table after a season copy.
        Assert.Equal({True, False, True}, offered)
        ' The tables differed before; after the paste the target holds the copied rows.
        Assert.NotEqual(copied(0), copied(1))
        Assert.NotEqual(copied(2), copied(3))
        ' After writing and reading back, day table 3 holds day table 1's rows and the passive
        ' seasons hold the active ones.
        Assert.Equal({copied(0), copied(2)}, readBack)
    End Sub

    ''' <summary>Presses the left mouse button on a grid (its MouseDown), above the rows.</summary>
    Private Shared Sub ClickInto(ByVal aGrid As DataGrid)
        ' Calls the protected OnMouseDown by reflection with one left click at point (5, 5) in the
        ' grid's top-left corner. The mouse-down handlers run; no MouseUp is sent.
        GetType(Control).GetMethod("OnMouseDown", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(aGrid, {New MouseEventArgs(MouseButtons.Left, 1, 5, 5, 0)})
    End Sub

    ''' <summary>
    ''' The meter's day table 4 follows the empty day table 3: clicked into, it is refused and OK
    ''' goes off. Day table 1 pasted into day table 3 fills the gap; day table 4 clicked into again
    ''' is accepted, and OK is on again.
    ''' </summary>
    <Fact>
    Public Sub ADayTableAfterAnEmptyOneIsRefusedUntilTheEmptyOneIsFilled()
        Dim okEnabled As New List(Of Boolean)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                Dim days As DayTablesCtrl = dlg.DayTablesCtrl
                ' OK is recorded three times: when the dialog opens, after clicking into day table
                ' 4 while table 3 is empty, and after table 3 is filled and table 4 is clicked
                ' into again.
                okEnabled.Add(dlg.cmdOk.Enabled)
                ' Tab index 3 is day table 4. The click into its grid triggers the check against
                ' the empty table 3 before it.
                days.DayTableTC.SelectedIndex = 3
                ClickInto(days.DayTableDG)
                okEnabled.Add(dlg.cmdOk.Enabled)
                days.DayTableTC.SelectedIndex = 0
                days.MenuItemCopy.PerformClick()
                days.DayTableTC.SelectedIndex = 2
                ' Day table 1 is pasted into tab index 2, day table 3, which fills the gap before
                ' table 4.
                days.MenuItemPaste.PerformClick()
                days.DayTableTC.SelectedIndex = 3
                ClickInto(days.DayTableDG)
                okEnabled.Add(dlg.cmdOk.Enabled)
                f.DialogResult = DialogResult.Cancel
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' Content is put into day table 4 of the simulated meter before the dialog opens,
                ' so the dialog starts with an empty table 3 followed by a filled table 4.
                CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter.SetValue("TimeOfUseDS", "ACTIVE.DayTable.4", "00:00=1;08:00=2")
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
        Assert.Equal({True, False, True}, okEnabled)
    End Sub

    ''' <summary>
    ''' The meter's special days have no year, one of them is 29 February; copied and pasted through
    ''' the context menu, they are all kept.
    ''' </summary>
    <Fact>
    Public Sub SpecialDaysWithoutAYearCopiedAndPastedAreKept()
        Dim shown As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                Dim days As NORLANIA.MAP.Common.TOUData.SPECIAL_DAYDataTable = dlg.TouData.SPECIAL_DAY
                ' Each special day is shown as month-day, day table and whether its year is null.
                ' The same function is used before and after the paste so the two strings can be
                ' compared directly.
                Dim text As Func(Of String) = Function() String.Join(";", days.Select(Function(r) r.DayMonth.ToString("MM-dd") & "|" & r.DayTable & "|" & r.IsYearNull()))
                shown.Add(text())
                dlg.SpecialDayTableCtrl.MenuItemCopy.PerformClick()
                ' The table is copied and then pasted into itself. All rows must survive,
                ' including 29 February, which has no year.
                dlg.SpecialDayTableCtrl.MenuItemPaste.PerformClick()
                shown.Add(text())
                f.DialogResult = DialogResult.Cancel
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' Special day 2 on the simulated meter is set to 29 February with day table 1
                ' before the dialog opens.
                CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter.SetValue("TimeOfUseDS", "SpecialDay.2", "02-29;1")
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
        Assert.Equal(2, shown.Count)
        Assert.Contains("02-29|1|True", shown(0))
        ' Every row must have a null year: "|True" must appear and "|False" must not.
        Assert.Contains("|True", shown(0))
        Assert.DoesNotContain("|False", shown(0))
        Assert.Equal(shown(0), shown(1))
    End Sub

    ''' <summary>
    ''' Special days edited by hand on the clipboard, with a date that does not exist (30 February):
    ''' paste is offered, the pasted rows cannot be added, and a message says so.
    ''' </summary>
    <Fact>
    Public Sub APasteOfRowsThatCannotBeAddedIsReported()
        Dim offered As Boolean = False
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                dlg.BeginInvoke(Sub()
                                    ' The clipboard text follows the element layout of the
                                    ' special-day rows but holds a 30 February date. It is set
                                    ' from the dialog's message loop, right before the menu is
                                    ' opened.
                                    Clipboard.SetDataObject("<SPECIAL_DAY><SPECIAL_DAY><DayMonth>2026-02-30T00:00:00</DayMonth><DayTable>1</DayTable></SPECIAL_DAY></SPECIAL_DAY>")
                                    Popup(dlg.SpecialDayTableCtrl.ContextMenuSpecialDayTable)
                                    offered = dlg.SpecialDayTableCtrl.MenuItemPaste.Enabled
                                    dlg.SpecialDayTableCtrl.MenuItemPaste.PerformClick()
                                    dlg.DialogResult = DialogResult.Cancel
                                End Sub)
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Dim messagesBefore As Integer = watcher.Messages.Count
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.True(offered)
                ' Assert.Single requires exactly one message after the count taken before the
                ' write, and that message must name the date that could not be added.
                Assert.Contains("2026-02-30", Assert.Single(watcher.Messages.Skip(messagesBefore)))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' An emptied standing charge of the tariff dialog is refused on leaving the field: it is marked
    ''' with the error, and the charge written and read back is the one before.
    ''' </summary>
    <Fact>
    Public Sub AnEmptyStandingChargeIsRefusedInTheTariffDialogAndTheChargeStays()
        Dim seen As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As dlgTariffTableDS = TryCast(f, dlgTariffTableDS)
                If dlg Is Nothing Then Return False
                Dim charge As MaskedTextBox = dlg.mtbCurrentStandingCharge
                ' Records the charge on every opening. The first opening also adds the validation
                ' result, so the list ends as the first charge, "False/True" and the second
                ' charge.
                seen.Add(charge.Text.Trim())
                If seen.Count = 1 Then
                    Dim before As String = charge.Text
                    charge.Text = ""
                    ' ValidateChildren returns False when a child's Validating handler cancels.
                    ' GetError being non-empty shows the field was marked, so the expected result
                    ' is "False/True".
                    seen.Add(dlg.ValidateChildren().ToString() & "/" & (dlg.erpTariff.GetError(charge) <> ""))
                    ' The old text is put back before OK. The write then carries the original
                    ' charge, and the second opening must show it again.
                    charge.Text = before
                    f.DialogResult = DialogResult.OK
                Else
                    f.DialogResult = DialogResult.Cancel
                End If
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "TariffTableDS", GuiCmdBase.CommandTypes.WriteCmd)
                RunCommand(main, "TariffTableDS", GuiCmdBase.CommandTypes.WriteCmd)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
        Assert.Equal("False/True", seen(1))
        Assert.Equal(seen(0), seen(2))
        Assert.NotEqual("", seen(0))
    End Sub

    ''' <summary>
    ''' The reset-date codes: every day at 14:00 is "FFFFFFFFFF" with time "0E000000", the 15th of
    ''' each month "FFFFFF0FFF", a disabled schedule all zeros; each code is read back into the
    ''' dialog as the same choice.
    ''' </summary>
    <Fact>
    Public Sub ResetDatesAreCodedForTheMeterAndDecodedBackIntoTheDialog()
        Dim opened As Integer = 0
        Dim shown As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dlg As dlgMeterReset = TryCast(f, dlgMeterReset)
                If dlg Is Nothing Then Return False
                opened += 1
                ' Records the dialog state on each opening: enabled, every day, following days,
                ' time index and first day index. Each opening shows what the write before it
                ' coded.
                shown.Add(dlg.cbenableall.Checked & "/" & dlg.rbEveryDay.Checked & "/" & dlg.rbFollowingDays.Checked & "/" & dlg.cbotime.SelectedIndex & "/" & dlg.cboday1.SelectedIndex)
                ' The first opening writes every day at time index 14, the second a reset on the
                ' 15th through cboday1 index 14 with day 2 off, and the third turns the schedule
                ' off.
                Select Case opened
                    Case 1
                        dlg.rbEveryDay.Checked = True
                        dlg.cbotime.SelectedIndex = 14
                    Case 2
                        dlg.rbFollowingDays.Checked = True
                        dlg.cbday1.Checked = True
                        dlg.cboday1.SelectedIndex = 14
                        dlg.cbday2.Checked = False
                    Case 3
                        dlg.cbenableall.Checked = False
                End Select
                ' The fourth opening cancels, so the fourth write sends nothing. Its register pair
                ' stays at the zeros written by the third.
                f.DialogResult = If(opened < 4, DialogResult.OK, DialogResult.Cancel)
                Return True
            End Function
        Dim codes As New List(Of String)
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Dim unit As NORLANIA.dMAP110.Server.SimulatedMeter = CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter
                For run As Integer = 1 To 4
                    RunCommand(main, "MeterReset", GuiCmdBase.CommandTypes.WriteCmd)
                    codes.Add(unit.GetValue("MeterReset", "TimeDateArray_Date_0") & "/" & unit.GetValue("MeterReset", "TimeDateArray_Time_0"))
                Next
            Finally
                CloseMainWindow(main)
            End Try
        End Using
        Assert.Equal({"FFFFFFFFFF/0E000000", "FFFFFF0FFF/0E000000", "0000000000/00000000", "0000000000/00000000"}, codes)
        ' Only the part up to the last "/" is compared. The day index that follows is not part of
        ' the every-day choice and is left out of the check.
        Assert.Equal("True/True/False/14/", shown(1).Substring(0, shown(1).LastIndexOf("/"c) + 1))
        Assert.Equal("True/False/True/14/14", shown(2))
        ' After the disabled schedule, the fourth opening shows the enable box unchecked.
        Assert.Equal("False", shown(3).Split("/"c)(0))
    End Sub

    ''' <summary>
    ''' The activation time of the passive calendar: the meter's date (1 January 2025) is shown; a
    ''' date chosen is written as a DLMS date and time (year, month, day, weekday) and read back as
    ''' that date; switched off it is written open (FFFF...) and read back as not used with
    ''' 1 January 2037.
    ''' </summary>
    <Fact>
    Public Sub ThePassiveCalendarsActivationDateIsCodedAsDlmsDateAndReadBack()
        Dim opened As Integer = 0
        Dim shown As New List(Of String)
        Dim written As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                opened += 1
                ' Records the activation checkbox and date shown on each opening. The date is
                ' formatted in invariant culture so the strings do not depend on the locale.
                shown.Add(dlg.activatePassiveTOUcb.Checked & "/" & dlg.ActivationDate.Value.ToString("yyyy-MM-dd", Globalization.CultureInfo.InvariantCulture))
                Select Case opened
                    Case 1
                        dlg.activatePassiveTOUcb.Checked = True
                        dlg.ActivationDate.Value = New Date(2027, 3, 1)
                    Case 2
                        dlg.activatePassiveTOUcb.Checked = False
                End Select
                Dim text As String = CalendarText(dlg)
                ' The text between the ACTIVATION_TIME tags is taken from the calendar the dialog
                ' would write. The value is recorded even on the cancelled third opening.
                Dim start As Integer = text.IndexOf("<ACTIVATION_TIME>") + "<ACTIVATION_TIME>".Length
                written.Add(text.Substring(start, text.IndexOf("</ACTIVATION_TIME>") - start))
                ' The third opening only shows the result of the second write and cancels.
                f.DialogResult = If(opened < 3, DialogResult.OK, DialogResult.Cancel)
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                For run As Integer = 1 To 3
                    RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
                Next
            Finally
                CloseMainWindow(main)
            End Try
        End Using
        Assert.Equal({"True/2025-01-01", "True/2027-03-01", "False/2037-01-01"}, shown)
        ' 2027 = 07EB, March 1st, a Monday (weekday 1).
        Assert.StartsWith("07EB030101", written(0))
        Assert.Equal("FFFFFFFFFFFFFFFFFF8000FF", written(1))
    End Sub

    ''' <summary>A calendar written with another active name: the activation time read names that calendar, active since the write.</summary>
    <Fact>
    Public Sub TheActivationTimeReadNamesTheActiveCalendarWritten()
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                dlg.IDactive.Text = "NRL2027"
                ' WriteValue pushes the new name into the bound data at once instead of waiting
                ' for validation, so OK writes it.
                dlg.IDactive.DataBindings("Text").WriteValue()
                f.DialogResult = DialogResult.OK
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Assert.Contains("written", RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd))
                ' The activation time is read with a separate command, after the write, to check
                ' the calendar it names.
                Dim read As String = RunCommand(main, "ReadActivationTimeActiveTOU", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("NRL2027", read)
                Assert.DoesNotContain("2024-01-01", read)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>On an Advantis unit an active calendar name out of 0..255 keeps OK off, also after a valid passive name.</summary>
    <Fact>
    Public Sub AnInvalidActiveNameKeepsOkOffAfterAValidPassiveName()
        Dim okEnabled As New List(Of Boolean)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                ' OnValidating is the protected method that raises Validating, so invoking it
                ' checks each field as leaving it would.
                Dim validate As Reflection.MethodInfo = GetType(Control).GetMethod("OnValidating", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
                ' 300 is above 255, so the active name is invalid and OK must go off.
                dlg.IDactive.Text = "300"
                validate.Invoke(dlg.IDactive, {New ComponentModel.CancelEventArgs()})
                okEnabled.Add(dlg.cmdOk.Enabled)
                ' The passive name 5 is valid, but its validation must not turn OK on again while
                ' the active name is still invalid.
                dlg.IDpassive.Text = "5"
                validate.Invoke(dlg.IDpassive, {New ComponentModel.CancelEventArgs()})
                okEnabled.Add(dlg.cmdOk.Enabled)
                f.DialogResult = DialogResult.Cancel
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' The simulated meter's model is changed before the write opens the dialog, so the
                ' dialog applies the name range check of that unit.
                CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter.ModelId = "T23"
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
        Assert.Equal({False, False}, okEnabled)
    End Sub

End Class
