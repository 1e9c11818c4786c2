Imports System.Globalization
Imports System.IO
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing

''' <summary>Load profiles, logs and event buffers, through the main window against the meter stand-in.</summary>
<Collection("Main window")>
Public Class ProfileTests

    ''' <summary>The grid of a profile-buffer result control.</summary>
    Private Shared Function ResultGrid(ByVal aControl As Control) As DataGridView
        ' Find searches all nested controls for gvArray; Single fails the test if there is no such
        ' grid or more than one.
        Return CType(aControl.Controls.Find("gvArray", True).Single(), DataGridView)
    End Function

    ''' <summary>
    ''' Every test below starts its window through this helper, and closes it in its own Finally.
    ''' </summary>
    Private Shared Function Professional(ByVal aWatcher As ModalFormWatcher) As dMAP110
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        SetUserGroup(main, LicenseClass.UserGroups.Professional)
        Return main
    End Function

    ''' <summary>Answers the range picker with yesterday 06:00 to 12:00 (or all entries).</summary>
    Private Shared Function PickRange(ByVal aAll As Boolean) As Func(Of Form, Boolean)
        ' The watcher calls this with each modal form. It returns False for any form other than
        ' dlgRangePicker1, and True once it has filled the picker and posted the click.
        Return Function(f As Form)
                   Dim picker As dlgRangePicker1 = TryCast(f, dlgRangePicker1)
                   If picker Is Nothing Then Return False
                   If aAll Then
                       picker.rbAll.Checked = True
                   Else
                       ' Date and time of day are set on separate pickers: the date pickers get
                       ' yesterday, and the time pickers get yesterday plus 6 or 12 hours.
                       Dim day As Date = Date.Today.AddDays(-1)
                       picker.rbFromTo.Checked = True
                       picker.fromDate.Value = day : picker.fromTime.Value = day.AddHours(6)
                       picker.toDate.Value = day : picker.toTime.Value = day.AddHours(12)
                   End If
                   ' The Read click is posted with BeginInvoke, so it runs from the message loop
                   ' after this callback has returned rather than inside it.
                   picker.BeginInvoke(New MethodInvoker(Sub() picker.btnRead.PerformClick()))
                   Return True
               End Function
    End Function

    Private Shared Function Rows(ByVal aChild As frmChild) As DataTable
        ' Results of frmChild are bound to a DataTable; the cast fails the test if DataSource
        ' holds another type.
        Return CType(aChild.DataGrid1.DataSource, DataTable)
    End Function

    Private Shared Function TempFile(ByVal aExtension As String) As String
        ' A new GUID per call keeps runs from sharing a file. The extension decides the format
        ' SaveAs writes.
        Return Path.Combine(Path.GetTempPath(), "profiletests_" & Guid.NewGuid().ToString("N") & aExtension)
    End Function

    <Fact>
    Public Sub LoadProfileForAPickedRangeShowsExactlyTheEntriesOfThatRange()
        Using watcher As New ModalFormWatcher(PickRange(False))
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' RunCommand returns the logged text, which must later mention the first period of
                ' the range.
                Dim logged As String = RunCommand(main, "LoadProfile", GuiCmdBase.CommandTypes.ReadCmd)
                Dim child As frmChild = Assert.IsType(Of frmChild)(ResultWindow(main))
                Dim table As DataTable = Rows(child)
                ' 06:00 to 12:00 in 15-minute periods, both ends included.
                Assert.Equal(25, table.Rows.Count)
                ' Column 0 holds the capture time as invariant yyyy-MM-dd HH:mm:ss text, so the
                ' expected strings are built with InvariantCulture. Trace: 6 hours * 4 periods + 1
                ' = 25 rows.
                Dim day As String = Date.Today.AddDays(-1).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                Assert.Equal(day & " 06:00:00", CStr(table.Rows(0)(0)))
                Assert.Equal(day & " 12:00:00", CStr(table.Rows(24)(0)))
                ' The registers grow with time.
                Assert.True(Double.Parse(CStr(table.Rows(24)(2)), CultureInfo.InvariantCulture) > Double.Parse(CStr(table.Rows(0)(2)), CultureInfo.InvariantCulture))
                Assert.Contains(day & " 06:00", logged)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AllEntriesShowTheWholeBufferAndTheEventLogShowsItsTexts()
        Using watcher As New ModalFormWatcher(PickRange(True))
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "LoadProfile", GuiCmdBase.CommandTypes.ReadCmd)
                ' Ten days of 15-minute periods.
                Assert.Equal(960, Rows(Assert.IsType(Of frmChild)(ResultWindow(main))).Rows.Count)

                ' The event log is read in the same window, right after the load profile.
                RunCommand(main, "EventLog", GuiCmdBase.CommandTypes.ReadCmd)
                Dim events As DataTable = Rows(Assert.IsType(Of frmChild)(ResultWindow(main)))
                ' 120 events are expected. The event text is in the last column, so the column
                ' count is used rather than a fixed index.
                Assert.Equal(120, events.Rows.Count)
                Dim texts As List(Of String) = events.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r(events.Columns.Count - 1))).ToList()
                Assert.Contains("Power down", texts)
                Assert.Contains("Terminal cover opened", texts)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ARangeWhoseEndLiesBeforeItsStartIsRefusedByThePicker()
        ' Set inside the posted callback: true only if Read left the picker visible with no
        ' DialogResult.
        Dim stillOpen As Boolean = False
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim picker As dlgRangePicker1 = TryCast(f, dlgRangePicker1)
                If picker Is Nothing Then Return False
                Dim day As Date = Date.Today.AddDays(-1)
                picker.rbFromTo.Checked = True
                picker.fromDate.Value = day
                ' The end date lies one day before the start date.
                picker.toDate.Value = day.AddDays(-1)
                ' Read, the check and Cancel run in one posted callback. The state is taken after
                ' the refusal, and the dialog is then closed so the command can end.
                picker.BeginInvoke(New MethodInvoker(Sub()
                                                         picker.btnRead.PerformClick()
                                                         stillOpen = picker.Visible AndAlso picker.DialogResult = DialogResult.None
                                                         picker.btnCancel.PerformClick()
                                                     End Sub))
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "LoadProfile", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.True(stillOpen)
                ' Exactly one message is expected. The filter accepts either the message text or
                ' its key.
                Assert.Single(watcher.Messages.Where(Function(m) m.Contains("end") OrElse m.Contains("IDS_RANGE_END_BEFORE_START")))
                ' No frmChild result window may appear after the cancelled range.
                Assert.Null(TryCast(ResultWindow(main), frmChild))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AProfileIsSavedAsTextAndXmlAndOpenedAgainFromTheMainWindow()
        Dim text As String = TempFile(".txt")
        Dim xml As String = TempFile(".xml")
        Using watcher As New ModalFormWatcher(PickRange(False))
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "LoadProfile", GuiCmdBase.CommandTypes.ReadCmd)
                Dim child As frmChild = Assert.IsType(Of frmChild)(ResultWindow(main))
                ' The first register value is kept as text, so both saved files can be compared
                ' with it.
                Dim first As String = CStr(Rows(child).Rows(0)(2))
                ' SaveAs is called once per extension. The text file is checked line by line, and
                ' the XML file is opened again.
                child.SaveAs(text)
                child.SaveAs(xml)
                Dim lines As String() = File.ReadAllLines(text)
                Assert.Contains(lines, Function(l) l.Contains(first))
                ' The text file must hold at least as many lines as the 25 entries.
                Assert.True(lines.Length >= 25)

                ' LoadXmlFile opens a new result window. DoEvents lets it appear before
                ' ResultWindow is asked for it.
                main.LoadXmlFile(xml)
                Application.DoEvents()
                Dim reopened As frmChild = Assert.IsType(Of frmChild)(ResultWindow(main))
                ' NotSame proves the rows come from the reopened file, not from the window that
                ' was read.
                Assert.NotSame(child, reopened)
                Assert.Equal(25, Rows(reopened).Rows.Count)
                Assert.Equal(first, CStr(Rows(reopened).Rows(0)(2)))
            Finally
                CloseMainWindow(main)
                ' The temporary files are deleted even when an assertion fails.
                File.Delete(text)
                File.Delete(xml)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheIecLoadProfileAndEventLogAreShown()
        Using watcher As New ModalFormWatcher(PickRange(False))
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' The IEC commands pass the session protocol to RunCommand as an extra argument.
                RunCommand(main, "IECLoadProfile", GuiCmdBase.CommandTypes.ReadCmd, DeviceCommunicationDataSet.SessionProtocolNames.IEC)
                Dim profile As DataTable = Rows(Assert.IsType(Of frmChild)(ResultWindow(main)))
                ' The same 06:00 to 12:00 range gives the same 25 periods as the load profile
                ' above.
                Assert.Equal(25, profile.Rows.Count)

                RunCommand(main, "IECEventLog", GuiCmdBase.CommandTypes.ReadCmd, DeviceCommunicationDataSet.SessionProtocolNames.IEC)
                Dim events As DataTable = Rows(Assert.IsType(Of frmChild)(ResultWindow(main)))
                ' One 6-hourly event lies between 06:00 and 12:00 ... two with both ends.
                Assert.Equal(2, events.Rows.Count)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>Answers the profile-buffer selector with yesterday 06:00 to 12:00.</summary>
    Private Shared Function PickBufferRange() As Func(Of Form, Boolean)
        Return Function(f As Form)
                   Dim selector As dlgProfileBufferSelector1 = TryCast(f, dlgProfileBufferSelector1)
                   If selector Is Nothing Then Return False
                   Dim day As Date = Date.Today.AddDays(-1)
                   ' dates is the date-selector control inside the buffer selector; its properties
                   ' are set rather than its child pickers.
                   Dim dates = selector.ctrlProfileBufferSelector1.ctrlDateSelector
                   ' The from-to option is ticked before the range is set.
                   dates.RadioButtonFromTo_Checked = True
                   dates.DateTimeFrom = day.AddHours(6)
                   dates.DateTimeTo = day.AddHours(12)
                   selector.BeginInvoke(New MethodInvoker(Sub() selector.cmdOk.PerformClick()))
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub AProfileBufferReadForARangeShowsItsEntriesInKwhAndIsSavedAndOpenedAgain()
        Dim xml As String = TempFile(".xml")
        Dim text As String = TempFile(".txt")
        Using watcher As New ModalFormWatcher(PickBufferRange())
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "ProfileBuffer", GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As dlgProfileBuffer = Assert.IsType(Of dlgProfileBuffer)(ResultWindow(main))
                ' ResultGrid searches ctrlProfileBuffer for its gvArray grid.
                Dim grid As DataGridView = ResultGrid(shown.ctrlProfileBuffer)
                Assert.Equal(25, grid.Rows.Count)
                Dim day As String = Date.Today.AddDays(-1).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                Assert.Equal(day & " 06:00:00", CStr(grid.Rows(0).Cells(1).Value))
                ' The meter counts Wh; the grid shows kWh with three decimals and the unit in the header.
                Assert.Contains("kWh", grid.Columns(3).HeaderText)
                ' The pattern allows either decimal separator, so it holds under any culture.
                ' FormattedValue is the text the grid shows, with its three decimals.
                Assert.Matches("^\d+[.,]\d{3}$", CStr(grid.Rows(0).Cells(3).FormattedValue))

                ' Saving goes through ICommandResultTool, which the result windows here also use
                ' for spreadsheet export and printing.
                CType(shown, ICommandResultTool).SaveAs(text)
                CType(shown, ICommandResultTool).SaveAs(xml)
                ' The text export must contain a line starting with ID:.
                Assert.Contains(File.ReadAllLines(text), Function(l) l.StartsWith("ID:"))
                main.LoadXmlFile(xml)
                Application.DoEvents()
                Dim reopened As dlgProfileBuffer = Assert.IsType(Of dlgProfileBuffer)(ResultWindow(main))
                Assert.NotSame(shown, reopened)
                ' The reopened buffer must show the same 25 rows as the one read.
                Assert.Equal(25, ResultGrid(reopened.ctrlProfileBuffer).Rows.Count)
            Finally
                CloseMainWindow(main)
                File.Delete(text)
                File.Delete(xml)
            End Try
        End Using
    End Sub

    ''' <summary>Answers the profile-buffer selector with all entries.</summary>
    Private Shared Function PickAllEntries() As Func(Of Form, Boolean)
        Return Function(f As Form)
                   Dim selector As dlgProfileBufferSelector1 = TryCast(f, dlgProfileBufferSelector1)
                   If selector Is Nothing Then Return False
                   ' Only the all-entries option is ticked; no dates are set.
                   selector.ctrlProfileBufferSelector1.ctrlDateSelector.RadioButtonAll_Checked = True
                   selector.BeginInvoke(New MethodInvoker(Sub() selector.cmdOk.PerformClick()))
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub TheBreakerFirmwareTransferAndFirmwareUpdateLogsShowTheWholeLog()
        Using watcher As New ModalFormWatcher(PickAllEntries())
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' Each log keeps 120 six-hourly events; "all entries" shows every one, oldest first, with its event code.
                RunCommand(main, "BreakerLog", GuiCmdBase.CommandTypes.ReadCmd)
                Dim breaker As DataGridView = ResultGrid(Assert.IsType(Of dlgProfileBuffer)(ResultWindow(main)).ctrlProfileBuffer)
                Assert.Equal(120, breaker.Rows.Count)
                ' The first row's time must lie before the last row's time.
                Assert.True(CDate(breaker.Rows(0).Cells(1).Value) < CDate(breaker.Rows(119).Cells(1).Value))

                RunCommand(main, "CUFirmwareTransferLog", GuiCmdBase.CommandTypes.ReadCmd)
                ' The transfer log has its own dialog type but the same ctrlProfileBuffer with its
                ' gvArray grid.
                Dim transfer As DataGridView = ResultGrid(Assert.IsType(Of dlgCUFirmwareTransferLogBuffer)(ResultWindow(main)).ctrlProfileBuffer)
                Assert.Equal(120, transfer.Rows.Count)

                Dim log As String = RunCommand(main, "FirmwareUpdateLog", GuiCmdBase.CommandTypes.ReadCmd)
                ' The firmware update log keeps its grid under ctrlProfileFirmware, and that grid
                ' shows row headers.
                Dim update As DataGridView = ResultGrid(Assert.IsType(Of dlgFirmwareUpdateLogVader)(ResultWindow(main)).ctrlProfileFirmware)
                Assert.Equal(120, update.Rows.Count)
                Assert.True(update.RowHeadersVisible)
                Assert.Contains("Firmware update log", log)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AnExportToTheSpreadsheetWritesTheRowsShownIntoTheProfileTemplate()
        ' A new folder per run. The export must write exactly one file there, which Single checks.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "profiletests_excel_" & Guid.NewGuid().ToString("N"))
        ' OutputFolder is a shared setting. It is set before the export and reset in Finally so
        ' other tests are not affected.
        ExcelStandIn.Application.OutputFolder = folder
        Using watcher As New ModalFormWatcher(PickRange(False))
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "LoadProfile", GuiCmdBase.CommandTypes.ReadCmd)
                Dim child As frmChild = Assert.IsType(Of frmChild)(ResultWindow(main))
                CType(child, ICommandResultTool).OpenWithExcel()
                ' The exported file is parsed as XML to compare its rows with the table shown.
                Dim doc As XDocument = XDocument.Load(Directory.GetFiles(folder).Single())
                ' The spreadsheet XML namespaces under which Row, Data and Template elements are
                ' looked up.
                Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
                Dim o As XNamespace = "urn:schemas-microsoft-com:office:office"
                ' The command's ExcelTemplate names the template shipped beside the program.
                Assert.Equal("Profile.xlt", CStr(doc.Descendants(o + "Template").Single()))
                Dim sheetRows As List(Of XElement) = doc.Descendants(ss + "Row").ToList()
                ' Row 1 the column headers, row 2 their full captions, then one row per entry shown.
                Assert.Equal(2 + Rows(child).Rows.Count, sheetRows.Count)
                ' sheetRows(2) is the first entry after the two heading rows. Its first Data cell
                ' must equal column 0 of the table's first row.
                Assert.Equal(CStr(Rows(child).Rows(0)(0)), CStr(sheetRows(2).Descendants(ss + "Data").First()))
                ' The last sheet row must match table row 24, the last of the 25 entries.
                Assert.Equal(CStr(Rows(child).Rows(24)(0)), CStr(sheetRows.Last().Descendants(ss + "Data").First()))
            Finally
                CloseMainWindow(main)
                ExcelStandIn.Application.OutputFolder = Nothing
                ' A recursive delete removes the folder together with the exported file.
                If Directory.Exists(folder) Then Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheSpecialEventLogShowsItsSummaryHeaderAndEventRows()
        ' The handler declines every form, since this command needs no range answer.
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "SpecialEventLog", GuiCmdBase.CommandTypes.ReadCmd)
                Dim child As frmChildSpecialEventLog = Assert.IsType(Of frmChildSpecialEventLog)(ResultWindow(main))
                ' Thirty power failures, numbered from the oldest; the duration column is shown as hh:mm:ss.
                Dim events As DataTable = CType(child.DataGrid1.DataSource, DataTable)
                Assert.Equal(30, events.Rows.Count)
                Assert.Equal("1", CStr(events.Rows(0)(0)))
                Assert.Matches("^\d\d:\d\d:\d\d$", CStr(events.Rows(29)(3)))
                ' Trace: the duration in column 3 must equal the restoration time minus the
                ' occurrence time, both parsed in the table's fixed format.
                Dim occurred As Date = Date.ParseExact(CStr(events.Rows(29)(1)), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                Dim restored As Date = Date.ParseExact(CStr(events.Rows(29)(2)), "yyyy-MM-dd HH:mm:ss", CultureInfo.InvariantCulture)
                Assert.Equal(restored - occurred, TimeSpan.Parse(CStr(events.Rows(29)(3)), CultureInfo.InvariantCulture))
                ' The summary: number of events and their total duration.
                Dim summary As DataRow = CType(child.DataGrid2.DataSource, DataTable).Rows(0)
                ' Summary column 2 counts the 30 rows; column 3 only has to look like a time.
                Assert.Equal("30", CStr(summary(2)))
                Assert.Contains(":", CStr(summary(3)))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheSpecialEventBufferShowsItsHeaderAndItsEventsWithTheirFormats()
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "SpecialEventBuffer", GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As dlgSpecialEventBuffer = Assert.IsType(Of dlgSpecialEventBuffer)(ResultWindow(main))
                ' The meter keeps 120 six-hourly events: the header counts them, the grid shows them oldest first.
                Dim header As DataGridView = ResultGrid(shown.ctrlBufferHeader)
                Assert.Equal("Number of events", header.Columns(2).HeaderText)
                ' Converted with InvariantCulture because the cell may hold a number rather than
                ' text.
                Assert.Equal("120", Convert.ToString(header.Rows(0).Cells(2).Value, CultureInfo.InvariantCulture))
                Dim events As DataGridView = ResultGrid(shown.ctrlBufferData)
                Assert.Equal(120, events.Rows.Count)
                Assert.True(CDate(events.Rows(0).Cells(1).Value) < CDate(events.Rows(119).Cells(1).Value))
                ' The duration is shown as a time span under its substituted caption, the voltage with its unit once.
                Assert.Equal("Duration", events.Columns(3).HeaderText)
                Assert.Matches("^\d\d:\d\d:\d\d$", CStr(events.Rows(0).Cells(3).Value))
                ' The voltage column caption is checked as a whole, object code and unit together.
                Assert.Equal("1-0:32.7.0 [V]", events.Columns(4).HeaderText)
                ' The header's total duration is the sum of the events' durations.
                Dim total As TimeSpan = TimeSpan.Zero
                ' The 120 parsed durations are summed and compared with the header's total, parsed
                ' the same way.
                For Each row As DataGridViewRow In events.Rows
                    total += TimeSpan.Parse(CStr(row.Cells(3).Value), CultureInfo.InvariantCulture)
                Next
                Assert.Equal(total, TimeSpan.Parse(CStr(header.Rows(0).Cells(3).Value), CultureInfo.InvariantCulture))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheSpecialEventBufferOpenedWithTheSpreadsheetHoldsItsHeaderAndAllItsEvents()
        Dim folder As String = Path.Combine(Path.GetTempPath(), "profiletests_excel_" & Guid.NewGuid().ToString("N"))
        ExcelStandIn.Application.OutputFolder = folder
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "SpecialEventBuffer", GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As dlgSpecialEventBuffer = Assert.IsType(Of dlgSpecialEventBuffer)(ResultWindow(main))
                CType(shown, ICommandResultTool).OpenWithExcel()
                Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
                ' All Row elements of the single exported file, in sheet order.
                Dim sheetRows As List(Of XElement) = XDocument.Load(Directory.GetFiles(folder).Single()).Descendants(ss + "Row").ToList()
                ' The header (captions, values), the events' captions and units, then all 120 events, the newest last.
                Assert.Contains("120", sheetRows(1).Descendants(ss + "Data").Select(Function(d) CStr(d)))
                ' 2 header rows + 2 caption and unit rows + 120 event rows = 124.
                Assert.Equal(2 + 2 + 120, sheetRows.Count)
                Dim events As DataGridView = ResultGrid(shown.ctrlBufferData)
                ' The last row's first cell is parsed as a date and must match the newest event's
                ' time in the grid.
                Assert.Equal(CDate(events.Rows(119).Cells(1).Value), CDate(CStr(sheetRows.Last().Descendants(ss + "Data").First())))
            Finally
                CloseMainWindow(main)
                ExcelStandIn.Application.OutputFolder = Nothing
                If Directory.Exists(folder) Then Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheSignalStrengthLogIsShownAndItsPrintingEndsInAnErrorWithoutWpf()
        Using watcher As New ModalFormWatcher(PickAllEntries())
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "CUSignalStrengthLog", GuiCmdBase.CommandTypes.ReadCmd)
                ' Named, not typed: the log's control needs the System.Printing references at compile time.
                Dim shown As Form = ResultWindow(main)
                Assert.Equal("dlgCUSignalStrengthLogBuffer", shown.GetType().Name)
                ' The grid is found by name, because the dialog's type is not referenced here.
                Dim log As DataGridView = CType(shown.Controls.Find("gvArray", True).Single(), DataGridView)
                Assert.Equal(120, log.Rows.Count)
                Assert.True(CDate(log.Rows(0).Cells(1).Value) < CDate(log.Rows(119).Cells(1).Value))
                ' Printing goes through WPF, which Mono lacks: an error, and the log stays shown.
                Dim failure As Exception = Assert.ThrowsAny(Of Exception)(Sub() CType(shown, ICommandResultTool).Print())
                Assert.Contains("Presentation", failure.ToString())
                ' After the failure the window stays open with all its rows.
                Assert.False(shown.IsDisposed)
                Assert.Equal(120, log.Rows.Count)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>Answers the IEC date-range selector with yesterday 06:00 to aToHour:00 (and a block size when given).</summary>
    Private Shared Function PickIecRange(ByVal aToHour As Integer, ByVal aBlockSize As String, ByVal aCancel As Boolean) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   Dim selector As dlgDateRangeSelector = TryCast(f, dlgDateRangeSelector)
                   If selector Is Nothing Then Return False
                   Dim day As Date = Date.Today.AddDays(-1)
                   selector.ctrlDateSelector.RadioButtonFromTo_Checked = True
                   selector.ctrlDateSelector.DateTimeFrom = day.AddHours(6)
                   ' An aToHour below 6 puts the end before the 06:00 start, as the refusal test
                   ' does with 3.
                   selector.ctrlDateSelector.DateTimeTo = day.AddHours(aToHour)
                   ' The block-size box is ticked only when a size is given; Nothing leaves it
                   ' unticked.
                   selector.chkBlockSize.Checked = aBlockSize IsNot Nothing
                   If aBlockSize IsNot Nothing Then selector.txtBlockSize.Text = aBlockSize
                   selector.BeginInvoke(New MethodInvoker(Sub()
                                                              selector.cmdOk.PerformClick()
                                                              ' With aCancel, a selector still visible after OK,
                                                              ' because OK was refused, is closed with Cancel so
                                                              ' the command can end.
                                                              If aCancel AndAlso selector.Visible Then selector.cmdCancel.PerformClick()
                                                          End Sub))
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub TheIecProfileBufferShowsTheEntriesOfThePickedRangeInBlocks()
        Using watcher As New ModalFormWatcher(PickIecRange(12, "8", False))
            Dim main As dMAP110 = Professional(watcher)
            Try
                Dim logged As String = RunCommand(main, "IECProfileBuffer", GuiCmdBase.CommandTypes.ReadCmd, DeviceCommunicationDataSet.SessionProtocolNames.IEC)
                Dim shown As dlgIECProfileBuffer = Assert.IsType(Of dlgIECProfileBuffer)(ResultWindow(main))
                ' The IEC buffer dialog keeps its rows in Model.GridData.Items, a DataTable,
                ' rather than in a grid data source.
                Dim rows As DataTable = shown.Model.GridData.Items
                ' 06:00 to 12:00 in 15-minute periods, both ends included, sent in blocks of 8 entries.
                Assert.Equal(25, rows.Rows.Count)
                Dim day As String = Date.Today.AddDays(-1).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                Assert.Equal(day & " 06:00:00", CStr(rows.Rows(0)(1)))
                ' Entries after a block's first get their time from the capture period (marked).
                Assert.Equal(day & " 06:15:00 *", CStr(rows.Rows(1)(1)))
                ' Row 8 starts the second block of 8 (rows 0 to 7, 8 to 15, 16 to 23, then 24), so
                ' 06:00 + 8 * 15 minutes = 08:00 has no mark. Row 23 closes the third block, and
                ' row 24 starts the fourth.
                Assert.Equal(day & " 08:00:00", CStr(rows.Rows(8)(1)))
                Assert.Equal(day & " 11:45:00 *", CStr(rows.Rows(23)(1)))
                Assert.Equal(day & " 12:00:00", CStr(rows.Rows(24)(1)))
                ' Column 3 holds a register value that must grow over the range.
                Assert.True(Double.Parse(CStr(rows.Rows(24)(3)), CultureInfo.InvariantCulture) > Double.Parse(CStr(rows.Rows(0)(3)), CultureInfo.InvariantCulture))
                Assert.Contains(day & " 06:00:00", logged)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheIecRangeSelectorRefusesAnEndBeforeTheStartAndABadBlockSize()
        ' Two refusal cases, each pairing a selector answer with the message key it should raise:
        ' an end hour of 3 before the 06:00 start, and a block size of 0.
        Dim cases = {Tuple.Create(PickIecRange(3, Nothing, True), "IDS_RANGE_END_BEFORE_START"), Tuple.Create(PickIecRange(12, "0", True), "IDS_BLOCK_SIZE_INVALID")}
        ' Each case starts and closes its own watcher and main window.
        For Each refusal In cases
            Using watcher As New ModalFormWatcher(refusal.Item1)
                Dim main As dMAP110 = Professional(watcher)
                Try
                    Dim logged As String = RunCommand(main, "IECProfileBuffer", GuiCmdBase.CommandTypes.ReadCmd, DeviceCommunicationDataSet.SessionProtocolNames.IEC)
                    ' The key is resolved through MessageCenter, and exactly one recorded message
                    ' must contain that text.
                    Assert.Single(watcher.Messages.Where(Function(m) m.Contains(NORLANIA.dMAP110.Common.MessageCenter.GetMessage(refusal.Item2))))
                    Assert.Null(TryCast(ResultWindow(main), dlgIECProfileBuffer))
                    ' After the refused dialog is cancelled, the logged text must contain the
                    ' cancellation message.
                    Assert.Contains(NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_CANCELLED"), logged)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Next
    End Sub

End Class
