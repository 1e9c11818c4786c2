Imports System.Globalization
Imports System.IO
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing

''' <summary>
''' Emergency readout and load profile analysis and the emergency readout feature, through the
''' main window against the meter stand-in.
''' </summary>
<Collection("Main window")>
Public Class EmergencyReadoutTests

    ''' <summary>
    ''' Starts the main window with the given watcher answering its modal dialogs, then raises the
    ''' user group to Professional before any command runs; each test runs its commands through the
    ''' returned window and closes it in its Finally block.
    ''' </summary>
    Private Shared Function Professional(ByVal aWatcher As ModalFormWatcher) As dMAP110
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        SetUserGroup(main, LicenseClass.UserGroups.Professional)
        Return main
    End Function

    ''' <summary>
    ''' Makes the name unique with a GUID in "N" format (32 hex digits, no hyphens), so repeated
    ''' runs never share files; the folder is only named here, not created, which lets the tests
    ''' check whether a command created it at all.
    ''' </summary>
    Private Shared Function TempFolder() As String
        Return Path.Combine(Path.GetTempPath(), "emergencytests_" & Guid.NewGuid().ToString("N"))
    End Function

    ''' <summary>
    ''' Answers the emergency readout dialog: the folder typed in, the profile ticked in the grid,
    ''' yesterday aFromHour to aToHour (or all entries when aFromHour is negative); OK or Cancel.
    ''' </summary>
    Private Shared Function AnswerEmergencyReadout(ByVal aFolder As String, ByVal aProfile As String, ByVal aFromHour As Integer, ByVal aToHour As Integer, ByVal aOk As Boolean) As Func(Of Form, Boolean)
        ' The watcher's answer: it returns False for any other form so that form is left alone,
        ' and True once it has filled in and answered this dialog.
        Return Function(f As Form)
                   Dim dlg As dlgEmergencyReadout = TryCast(f, dlgEmergencyReadout)
                   If dlg Is Nothing Then Return False
                   dlg.txtWorkingFolder.Text = aFolder
                   ' Ticks exactly one row: Selected is set on every row, True only where ModelID
                   ' equals aProfile, so rows the dialog ticked are cleared and an unknown profile
                   ' leaves none ticked.
                   For Each row As DataGridViewRow In dlg.dgvSelectableData.Rows
                       Dim item As DataRowView = CType(row.DataBoundItem, DataRowView)
                       item("Selected") = (CStr(item("ModelID")) = aProfile)
                   Next
                   Dim dates = dlg.ctrlProfileBufferSelector1.ctrlDateSelector
                   If aFromHour < 0 Then
                       dates.RadioButtonAll_Checked = True
                   Else
                       ' Midnight of the day before the run plus the hours; e.g. aFromHour 6 and
                       ' aToHour 12 give yesterday 06:00 and 12:00.
                       Dim day As Date = Date.Today.AddDays(-1)
                       dates.RadioButtonFromTo_Checked = True
                       dates.DateTimeFrom = day.AddHours(aFromHour)
                       dates.DateTimeTo = day.AddHours(aToHour)
                   End If
                   ' The click is posted with BeginInvoke instead of done here, so it runs from
                   ' the dialog's message loop after this answer has returned True to the watcher
                   ' and after the values above are in place.
                   dlg.BeginInvoke(New MethodInvoker(Sub() If aOk Then dlg.cmdOk.PerformClick() Else dlg.cmdCancel.PerformClick()))
                   Return True
               End Function
    End Function

    ''' <summary>The entries of a profile in a written device description file (buffer or selector response).</summary>
    Private Shared Function ProfileEntries(ByVal aFile As String, ByVal aProfile As String) As List(Of DeviceDescriptionDataSet.FieldsRow)
        Dim data As New DeviceDescriptionDataSet()
        ' The XML is read without its inline schema, into the typed DeviceDescriptionDataSet.
        data.ReadXml(aFile, XmlReadMode.IgnoreSchema)
        ' The object named "DD." plus the profile, and the attribute FindAttributeBy(2) gives
        ' back, treated here as that profile's buffer.
        Dim buffer As DeviceDescriptionDataSet.AttributesRow = data.Objects.FindByObjectName("DD." & aProfile).FindAttributeBy(2)
        ' Flattens two levels: each child field of the buffer is opened and only its children
        ' named "Entry" are kept, so a written profile with no entries gives an empty list, which
        ' the tests use to show that a profile was not chosen.
        Return buffer.ChildFields.ToArray().SelectMany(Function(f) f.ChildFields.ToArray()).Where(Function(f) f.FieldName = "Entry").ToList()
    End Function

    <Fact>
    Public Sub TheEmergencyReadoutWritesTheChosenProfileForTheRangeIntoTheChosenFolder()
        Dim folder As String = TempFolder()
        ' The dialog is answered with the temp folder, the load profile alone and yesterday 06:00
        ' to 12:00, then OK.
        Using watcher As New ModalFormWatcher(AnswerEmergencyReadout(folder, "LoadProfile", 6, 12, True))
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' RunCommand hands back the text logged by the command; the written file's full
                ' path must be part of it.
                Dim logged As String = RunCommand(main, "EmergencyReadout", GuiCmdBase.CommandTypes.ReadCmd)
                ' Single() fails the test if the readout wrote no file or more than one.
                Dim file As String = Directory.GetFiles(folder).Single()
                Assert.StartsWith("EmergencyReadout_", Path.GetFileName(file))
                Assert.Contains(file, logged)
                Dim entries As List(Of DeviceDescriptionDataSet.FieldsRow) = ProfileEntries(file, "LoadProfile")
                ' 06:00 to 12:00 in 15-minute periods, both ends included; the event log was not chosen.
                Assert.Equal(25, entries.Count)
                Dim day As String = Date.Today.AddDays(-1).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                ' The first child field of an entry is its time, in invariant yyyy-MM-dd HH:mm:ss
                ' form, so the range is checked at both ends and not only by the count (6 hours ×
                ' 4 + 1 = 25).
                Assert.Equal(day & " 06:00:00", entries.First().ChildFields(0).FieldValue)
                Assert.Equal(day & " 12:00:00", entries.Last().ChildFields(0).FieldValue)
                Assert.Empty(ProfileEntries(file, "EventLog"))
                ' The folder becomes the next default.
                Assert.Equal(folder, main.DDSubsetInitialDirectory)
            Finally
                ' Closing in Finally keeps a failed assertion from leaving the window open for the
                ' next test in the collection; the folder is removed recursively only if the
                ' readout made it.
                CloseMainWindow(main)
                If Directory.Exists(folder) Then Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ARangeEndingBeforeItsStartIsRefusedByTheDialogAndAllEntriesAreWrittenOtherwise()
        Dim folder As String = TempFolder()
        ' The end before the start: OK stays disabled; the user cancels and nothing is written.
        Dim okEnabled As Boolean = True
        ' Hours 12 to 6 put the end six hours before the start; this answer presses Cancel because
        ' OK cannot be clicked.
        Dim wrongRange As Func(Of Form, Boolean) = AnswerEmergencyReadout(folder, "EventLog", 12, 6, False)
        ' Wraps that answer to read OK's Enabled state just after the range was set, before the
        ' posted Cancel click runs; other forms still get False.
        Dim answer As Func(Of Form, Boolean) = Function(f As Form)
                                                   If Not wrongRange(f) Then Return False
                                                   okEnabled = CType(f, dlgEmergencyReadout).cmdOk.Enabled
                                                   Return True
                                               End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Dim logged As String = RunCommand(main, "EmergencyReadout", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.False(okEnabled)
                ' The log may not mention the folder when the user cancelled.
                Assert.DoesNotContain(folder, logged)
                ' AndAlso keeps GetFiles from running, and throwing, when the folder was never
                ' created.
                Assert.False(Directory.Exists(folder) AndAlso Directory.GetFiles(folder).Any())
            Finally
                CloseMainWindow(main)
            End Try
        End Using
        ' All entries: the whole event log, thirty days of six-hourly events.
        Using watcher As New ModalFormWatcher(AnswerEmergencyReadout(folder, "EventLog", -1, -1, True))
            ' A new main window is needed because the first was closed; the same folder is reused,
            ' and the first half left it absent or empty.
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "EmergencyReadout", GuiCmdBase.CommandTypes.ReadCmd)
                Dim file As String = Directory.GetFiles(folder).Single()
                ' 120 = 30 days × 4 events a day at six-hour spacing, with all entries chosen by
                ' the negative hours.
                Assert.Equal(120, ProfileEntries(file, "EventLog").Count)
                Assert.Empty(ProfileEntries(file, "LoadProfile"))
            Finally
                CloseMainWindow(main)
                If Directory.Exists(folder) Then Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheEmergencyReadoutFeatureEndsInItsErrorInTheLogAndTheProgramGoesOn()
        ' No dialog is expected: the watcher declines every form, so any that opened would not be
        ' answered.
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' The feature's node must be in the command tree before its command is run.
                Assert.Contains(TreeNodes(main), Function(n) n.Text = "Emergency readout (feature)")
                ' It reads the meter's profiles, creates its feature and stops where the WPF view would open.
                Dim logged As String = RunCommand(main, "EmergencyReadoutWPF", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("WPF is not available under Mono", logged)
                Assert.Contains("(EmergencyReadoutFeature)", logged)
                ' The window is still visible, so the error ended only the command, not the
                ' program.
                Assert.True(main.Visible)
                ' The program goes on: the command runs again the same way.
                Assert.Contains("(EmergencyReadoutFeature)", RunCommand(main, "EmergencyReadoutWPF", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>Answers the range dialog of the load profile analysis: yesterday 06:00 to 12:00, OK or Cancel.</summary>
    Private Shared Function AnswerAnalysisRange(ByVal aOk As Boolean) As Func(Of Form, Boolean)
        ' Same answering pattern as the readout dialog, but the range selector has no folder or
        ' profile to choose and always gets yesterday 06:00 to 12:00.
        Return Function(f As Form)
                   Dim selector As dlgProfileBufferSelector1 = TryCast(f, dlgProfileBufferSelector1)
                   If selector Is Nothing Then Return False
                   Dim day As Date = Date.Today.AddDays(-1)
                   Dim dates = selector.ctrlProfileBufferSelector1.ctrlDateSelector
                   dates.RadioButtonFromTo_Checked = True
                   dates.DateTimeFrom = day.AddHours(6)
                   dates.DateTimeTo = day.AddHours(12)
                   selector.BeginInvoke(New MethodInvoker(Sub() If aOk Then selector.cmdOk.PerformClick() Else selector.cmdCancel.PerformClick()))
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub TheLoadProfileAnalysisFillsTheDataSheetOfItsTemplateWithBothBuffersOfTheRange()
        Dim folder As String = TempFolder()
        ' OutputFolder is shared state, so it is pointed at this test's folder and set back to
        ' Nothing in Finally for the tests that follow.
        ExcelStandIn.Application.OutputFolder = folder
        Using watcher As New ModalFormWatcher(AnswerAnalysisRange(True))
            Dim main As dMAP110 = Professional(watcher)
            Try
                Dim logged As String = RunCommand(main, "LoadProfileAnalysis", GuiCmdBase.CommandTypes.ReadCmd)
                Dim day As String = Date.Today.AddDays(-1).ToString("yyyy-MM-dd", CultureInfo.InvariantCulture)
                ' The success text (not the error text), then the range.
                Assert.Contains("Load profile analysis:", logged)
                Assert.DoesNotContain("could not", logged)
                Assert.Contains("From: " & day & " 06:00", logged)

                ' Single() requires exactly one exported file, read as XML Spreadsheet with the
                ' two Office namespaces below.
                Dim doc As XDocument = XDocument.Load(Directory.GetFiles(folder).Single())
                Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
                Dim o As XNamespace = "urn:schemas-microsoft-com:office:office"
                ' The template is named in the o:Template element, not in the worksheet.
                Assert.Equal("EventLogAndLoadProfile.xlt", CStr(doc.Descendants(o + "Template").Single()))
                Dim sheet As XElement = doc.Descendants(ss + "Worksheet").Single()
                Assert.Equal("Data", CStr(sheet.Attribute(ss + "Name")))
                Dim rows As List(Of XElement) = sheet.Descendants(ss + "Row").ToList()
                ' The value of a row's first Data element, i.e. its first cell.
                Dim firstCell = Function(r As XElement) CStr(r.Descendants(ss + "Data").First())
                ' Device in row 1, three header rows, 25 quarter hours of the load profile from
                ' row 5, then the two six-hourly events of the event log.
                Assert.Equal(4 + 25 + 2, rows.Count)
                ' Rows are zero-based: index 4 is row 5, the first quarter hour at 06:00, and
                ' index 4 + 24 = 28 is the last at 12:00; indexes 29 and 30 are the event log's
                ' two events at the same two times.
                Assert.Equal(day & " 06:00:00", firstCell(rows(4)))
                Assert.Equal(day & " 12:00:00", firstCell(rows(28)))
                Assert.Equal(day & " 06:00:00", firstCell(rows(29)))
                Assert.Equal(day & " 12:00:00", firstCell(rows(30)))
            Finally
                CloseMainWindow(main)
                ' Reset before deleting the folder so no later export lands in a removed path.
                ExcelStandIn.Application.OutputFolder = Nothing
                If Directory.Exists(folder) Then Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ACancelledLoadProfileAnalysisLogsTheCancelAndExportsNothing()
        Dim folder As String = TempFolder()
        ExcelStandIn.Application.OutputFolder = folder
        Using watcher As New ModalFormWatcher(AnswerAnalysisRange(False))
            Dim main As dMAP110 = Professional(watcher)
            Try
                Dim logged As String = RunCommand(main, "LoadProfileAnalysis", GuiCmdBase.CommandTypes.ReadCmd)
                ' A cancelled range gives "Cancelled" in the log and no "From:" range line.
                Assert.Contains("Cancelled", logged)
                Assert.DoesNotContain("From:", logged)
                ' The same AndAlso guard: the folder must be absent or empty, so nothing was
                ' exported.
                Assert.False(Directory.Exists(folder) AndAlso Directory.GetFiles(folder).Any())
            Finally
                CloseMainWindow(main)
                ExcelStandIn.Application.OutputFolder = Nothing
                If Directory.Exists(folder) Then Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

End Class
