Imports NORLANIA.MAP.Client.GUILayer.Windows.TimeOfUse
Imports NORLANIA.MAP.Licensing

''' <summary>Time-of-use, tariff tables and the billing-reset schedule (issue 5).</summary>
<Collection("Main window")>
Public Class TouTests

    Private Shared Function Control(Of T As Control)(ByVal aForm As Form, ByVal aName As String) As T
        Return CType(aForm.Controls.Find(aName, True).Single(), T)
    End Function

    Private Shared Function Professional(ByVal aWatcher As ModalFormWatcher) As dMAP110
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        SetUserGroup(main, LicenseClass.UserGroups.Professional)
        Return main
    End Function

    <Fact>
    Public Sub AWeeklyBillingResetIsWrittenAndReadBack()
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                If TypeOf f IsNot dlgMeterReset Then Return False
                Control(Of RadioButton)(f, "rbWeekly").Checked = True
                f.DialogResult = DialogResult.OK
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                Assert.Contains("month", RunCommand(main, "MeterReset", GuiCmdBase.CommandTypes.ReadCmd))
                RunCommand(main, "MeterReset", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Contains("week", RunCommand(main, "MeterReset", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheDailyResetTimeIsWrittenAndReadBack()
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                If TypeOf f IsNot dlgDailyReset Then Return False
                Control(Of ComboBox)(f, "cboTime").SelectedIndex = 5
                f.DialogResult = DialogResult.OK
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "EnergySnapshot", GuiCmdBase.CommandTypes.WriteCmd)
                RunCommand(main, "EnergySnapshot", GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As dlgDailyReset = Application.OpenForms.OfType(Of dlgDailyReset)().Last()
                Assert.Equal(5, Control(Of ComboBox)(shown, "cboTime").SelectedIndex)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ASwitchingTimeOfTheCalendarIsWrittenAndAnOutOfOrderOneIsRefused()
        Dim newTime As String = "07:30"
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim editor As TOUForm = TryCast(f, TOUForm)
                If editor Is Nothing Then Return False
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
                Assert.Contains("out of order", RunCommand(main, "TimeOfUseDS", GuiCmdBase.CommandTypes.WriteCmd))
                RunCommand(main, "TimeOfUseDS", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Equal("07:30", Application.OpenForms.OfType(Of TOUForm)().Last().TimeOfUseControl.Data.DayTable(1).StartTime)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>The calendar as TouDlg writes it (the TOU text of the command).</summary>
    Private Shared Function CalendarText(ByVal aDialog As TouDlg) As String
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
        Dim edit As Boolean = True
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                If edit Then
                    Dim data As NORLANIA.MAP.Common.TOUData = dlg.TouData
                    data.DAY.Single(Function(r) r.ActivePassive = "ACTIVE" AndAlso r.Number = 0 AndAlso r.Valid_from.Hour = 6).Valid_from = New Date(2000, 1, 1, 7, 15, 0)
                    data.SEASON.Where(Function(r) r.ActivePassive = "ACTIVE").OrderBy(Function(r) r.Begin).Last().Sun = 1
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
                edit = False
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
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
        If Not aForm.GetType().FullName.Contains("CommonDialog") Then Return False
        Dim nameBox As ComboBox = AllControls(aForm).OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        If nameBox Is Nothing Then Return False
        If Not aFirstSeen.ContainsKey(aForm) Then aFirstSeen(aForm) = DateTime.Now
        If (DateTime.Now - aFirstSeen(aForm)).TotalMilliseconds < 500 Then Return False
        nameBox.Text = aFileName
        AllControls(aForm).OfType(Of Button)().First(Function(b) b.Text <> "Cancel" AndAlso b.Text.Length > 0).PerformClick()
        Return True
    End Function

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
        Dim file As String = IO.Path.Combine(IO.Path.GetTempPath(), "toutests_" & Guid.NewGuid().ToString("N") & ".xml")
        Dim saved As String = Nothing
        Dim firstSeen As New Dictionary(Of Form, DateTime)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return AnswerFileDialog(f, file, firstSeen)
                dlg.TouData.DAY.First(Function(r) r.ActivePassive = "PASSIVE" AndAlso r.Valid_from.Hour = 7).Valid_from = New Date(2000, 1, 1, 8, 45, 0)
                dlg.BeginInvoke(Sub()
                                    dlg.cmdSave.PerformClick()
                                    saved = CalendarText(dlg)
                                    dlg.DialogResult = DialogResult.Cancel
                                End Sub)
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Contains("FROM=""08:45""", IO.File.ReadAllText(file))
                main.OpenTOUToolStripMenuItem.PerformClick()
                Application.DoEvents()
                Dim opened As TouDlg = main.pnlCmdResult.Controls.OfType(Of TouDlg)().Single()
                Assert.Equal(saved, CalendarText(opened))
            Finally
                CloseMainWindow(main)
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ACalendarWithAnOverSizeDayTableIsRefusedAndTheCalendarStaysAsItWas()
        Dim shown As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                If confirmation IsNot Nothing Then confirmation.OK_Button.PerformClick() : Return True
                Dim dlg As TouDlg = TryCast(f, TouDlg)
                If dlg Is Nothing Then Return False
                shown.Add(CalendarText(dlg))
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
                RunCommand(main, "TimeOfUse", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Equal(2, shown.Count)
                ' The calendar read back, through the TOU text and TouDlg, is the one first shown.
                Assert.Equal(shown(0), shown(1))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>The price grid of the current tariff (rates by blocks, in currency units).</summary>
    Private Shared Function CurrentPrices(ByVal aDialog As dlgTariffTableDS) As DataTable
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
                shownPrices.Add(CDbl(CurrentPrices(dlg).Rows(0)("Block2")))
                CurrentPrices(dlg).Rows(0)("Block2") = 150.25
                f.DialogResult = DialogResult.OK
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "TariffTableDS", GuiCmdBase.CommandTypes.WriteCmd)
                RunCommand(main, "TariffTableDS", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Equal({140.0, 150.25}, shownPrices)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    Private Shared Sub ClickToolBarButton(ByVal aDialog As dlgTariffTableDS, ByVal aButton As ToolBarButton)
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
                dlg.BeginInvoke(Sub()
                                    CurrentPrices(dlg).Rows(1)("Block1") = 99.5
                                    dlg.mtbCurrentTariffName.Text = "Saved"
                                    ClickToolBarButton(dlg, dlg.TariffSaveToolBarButton)
                                    firstSeen.Clear()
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
                Dim messagesBefore As Integer = watcher.Messages.Count
                RunCommand(main, "TariffTableDS", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Equal(messagesBefore, watcher.Messages.Count)
                Assert.Contains("<TariffName>Saved", IO.File.ReadAllText(file))
                Assert.Equal(99.5, loaded)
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
                Dim prices As DataTable = CType(CType(dlg.dgvFuturePriceInfo.DataSource, BindingSource).DataSource, DataTable)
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

End Class
