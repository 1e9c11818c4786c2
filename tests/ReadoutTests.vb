Imports NORLANIA.dMAP110.Server
Imports NORLANIA.MAP.Licensing

''' <summary>
''' Readouts, current values, status and value-to-log commands: each job through the
''' main window (values to the log, a grid or a dialog as the meter holds them; the writes without
''' a dialog; the payment-mode branch; the vector cockpit), then the rules they rest on.
''' </summary>
<Collection("Main window")>
Public Class ReadoutTests

    ''' <summary>Starts the main window as a professional user, runs aJob and closes the window.</summary>
    Private Shared Sub WithMainWindow(ByVal aWatcher As ModalFormWatcher, ByVal aJob As Action(Of dMAP110))
        ' The window is started before the Try, so if starting fails there is no window for the
        ' Finally to close.
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        Try
            ' The user group is set before aJob runs, so every command in a test runs as a
            ' Professional user.
            SetUserGroup(main, LicenseClass.UserGroups.Professional)
            aJob(main)
        Finally
            ' Closing in the Finally means the window is closed even when an assertion inside aJob
            ' fails, so later tests in the same collection do not find it still open.
            CloseMainWindow(main)
        End Try
    End Sub

    ''' <summary>
    ''' Gets the meter the commands talk to by converting the window's command manager to
    ''' BlController; CType throws if the window holds another kind of manager, so there is no
    ''' silent Nothing.
    ''' </summary>
    Private Shared Function Meter(ByVal aMain As dMAP110) As SimulatedMeter
        Return CType(aMain.BlCommandManager, BlController).Meter
    End Function

    ''' <summary>
    ''' Flattens the result grid into one string per row with the fields joined by "|", so tests
    ''' compare rows as text. A DBNull field becomes an empty string through Convert.ToString; the
    ''' IEC test relies on this, since its third column is empty and each expected row ends in "|".
    ''' </summary>
    Private Shared Function GridRows(ByVal aMain As dMAP110) As List(Of String)
        ' Both casts are DirectCast, so a result window that is not frmChild, or a grid bound to
        ' anything but a DataTable, throws instead of giving an empty list.
        Dim table As DataTable = DirectCast(DirectCast(ResultWindow(aMain), frmChild).DataGrid1.DataSource, DataTable)
        Return table.Rows.Cast(Of DataRow)().Select(Function(r) String.Join("|", r.ItemArray.Select(Function(o) Convert.ToString(o)))).ToList()
    End Function

    <Fact>
    Public Sub KeyValueReadWritesTheMetersValuesAndTheirTextsToTheLog()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        ' The returned log text is kept so several lines of one
                                        ' read can be checked against it.
                                        Dim logged As String = RunCommand(main, "P160CustomerInterfaceUnit", GuiCmdBase.CommandTypes.ReadCmd)
                                        ' The labels keep their trailing blanks because the match
                                        ' is on the raw text. Each label and its value are
                                        ' separated by a tab.
                                        Assert.Contains("Customer interface unit read." & vbTab & "Logical Device Name:" & vbTab & "CIU0001", logged)
                                        Assert.Contains("Short Address:     " & vbTab & "17", logged)
                                        Assert.Contains("Pairing Status:    " & vbTab & "Paired", logged)
                                        ' Changing the meter's value between reads shows the text
                                        ' comes from the value at each read. "False" gives "NOT
                                        ' Alive".
                                        Meter(main).SetValue("P160CustomerInterfaceUnit", "KeepAliveStatus", "False")
                                        Assert.Contains("Alive Status:      " & vbTab & "NOT Alive", RunCommand(main, "P160CustomerInterfaceUnit", GuiCmdBase.CommandTypes.ReadCmd))
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub CurrentValuesShowOneGridRowPerRegisterWithItsGroupAndTheEnergyGrowsWithTheClock()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        ' The clock is fixed so the energy register starts from a
                                        ' known point for the comparison after the second read.
                                        Meter(main).Clock = New DateTime(2024, 6, 1, 12, 0, 0)
                                        Assert.Contains("Current values read.", RunCommand(main, "CurrentValue", GuiCmdBase.CommandTypes.ReadCmd))
                                        Dim first As List(Of String) = GridRows(main)
                                        ' There is one row per register. The tail of each row,
                                        ' from the unit to the group name, is compared literally,
                                        ' so any change in column order fails here.
                                        Assert.Equal(6, first.Count)
                                        ' The register code comes before the first "|", so the
                                        ' reading is in field 1, which is the field parsed below.
                                        Assert.StartsWith("1-0:1.8.0;2|", first(0))
                                        Assert.EndsWith("|kWh|0|Active energy import (+A)|3|2|Energy", first(0))
                                        Assert.EndsWith("|V|0|Voltage L1|3|2|Installation Control", first(2))

                                        ' Moving the clock two hours forward before the second
                                        ' read must make the energy import grow.
                                        Meter(main).Clock = New DateTime(2024, 6, 1, 14, 0, 0)
                                        RunCommand(main, "CurrentValue", GuiCmdBase.CommandTypes.ReadCmd)
                                        ' first still holds the rows of the first read because
                                        ' GridRows builds a new list each time. The invariant
                                        ' culture makes "." parse as the decimal point whatever
                                        ' the machine's culture is.
                                        Dim before As Double = Double.Parse(first(0).Split("|"c)(1), Globalization.CultureInfo.InvariantCulture)
                                        Dim after As Double = Double.Parse(GridRows(main)(0).Split("|"c)(1), Globalization.CultureInfo.InvariantCulture)
                                        ' The message shows both numbers if the energy did not
                                        ' grow.
                                        Assert.True(after > before, after & " <= " & before)
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub IecReadoutShowsCodeAndValueWithUnitPerLine()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        Assert.Contains("IEC readout read.", RunCommand(main, "IECReadout", GuiCmdBase.CommandTypes.ReadCmd))
                                        ' Each IEC line becomes a row of code, then value with its
                                        ' unit, then an empty field. The rows must come in the
                                        ' readout's order.
                                        Assert.Equal({"0.0.0|NLA0012345678901|", "1.8.0|004711.25 kWh|", "2.8.0|000123.50 kWh|", "32.7.0|231.2 V|", "31.7.0|004.87 A|"}, GridRows(main))
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ReadoutGridsOpenWithTheSpreadsheetHoldingTheRowsShown()
        ' A new folder named with a GUID holds nothing from other runs. This matters because each
        ' pass expects exactly one file in it.
        Dim folder As String = IO.Path.Combine(IO.Path.GetTempPath(), "readouttests_excel_" & Guid.NewGuid().ToString("N"))
        Dim ss As XNamespace = "urn:schemas-microsoft-com:office:spreadsheet"
        ' The spreadsheet output goes to that folder for the whole test. The Finally resets it so
        ' later tests do not write there.
        ExcelStandIn.Application.OutputFolder = folder
        Try
            Using watcher As New ModalFormWatcher()
                WithMainWindow(watcher, Sub(main)
                                            ' The same check runs for four readout commands, each
                                            ' against its own grid.
                                            For Each command As String In {"CurrentValue", "CurrentPrepaymentValue", "IECReadout", "IECShortReadout"}
                                                RunCommand(main, command, GuiCmdBase.CommandTypes.ReadCmd)
                                                Dim shown As List(Of String) = GridRows(main)
                                                ' Clicking the button writes the grid shown to a
                                                ' file in the folder.
                                                main.cmdOpenResultWithExcel.PerformClick()
                                                ' Rows 1 and 2 are for the captions; from row 3 one row per grid row.
                                                Dim written As String = IO.Directory.GetFiles(folder).Single()
                                                ' Only rows whose Index attribute is above 2 are
                                                ' kept, which skips the caption rows. CInt on a row
                                                ' without an Index attribute would throw.
                                                Dim entries As IEnumerable(Of XElement) = XDocument.Load(written).Descendants(ss + "Row").Where(Function(r) CInt(r.Attribute(ss + "Index")) > 2)
                                                ' Grid field 0 is compared with each row's first
                                                ' Data cell, in order. A missing, extra or reordered
                                                ' row fails.
                                                Assert.Equal(shown.Select(Function(r) r.Split("|"c)(0)), entries.Select(Function(r) CStr(r.Descendants(ss + "Data").First())))
                                                ' Deleting the file keeps Single valid for the next
                                                ' command. Without it, the second pass would find
                                                ' two files and throw.
                                                IO.File.Delete(written)
                                            Next
                                        End Sub)
            End Using
        Finally
            ' This cleanup runs even after a failed assertion. The recursive delete removes
            ' whatever the last pass left behind.
            ExcelStandIn.Application.OutputFolder = Nothing
            If IO.Directory.Exists(folder) Then IO.Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub RegisterStatusDecodesEachSetBitIntoItsText()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        Assert.Contains("Register status read.", RunCommand(main, "RegisterStatus", GuiCmdBase.CommandTypes.ReadCmd))
                                        ' The register status opens a dialog, not a grid, so the
                                        ' result window is cast to dlgRegisterStatus.
                                        Dim dialog As dlgRegisterStatus = DirectCast(ResultWindow(main), dlgRegisterStatus)
                                        ' 0x1025: bits 0, 2, 5 and 12.
                                        Dim boxes As CheckBox() = {dialog.cboState0, dialog.cboState1, dialog.cboState2, dialog.cboState5, dialog.cboState12, dialog.cboState31}
                                        ' Bits 1 and 31 are included as clear to show that only
                                        ' the set bits are ticked, not every box.
                                        Assert.Equal({True, False, True, True, True, False}, boxes.Select(Function(b) b.Checked).ToArray())
                                        ' Bits 0 and 5 use their bit-description labels. Bit 12
                                        ' uses a state label that says what its set state means.
                                        Assert.Equal("Critical error", dialog.lblBitDescription0.Text)
                                        Assert.Equal("Clock adjusted", dialog.lblBitDescription5.Text)
                                        Assert.Equal("Terminal cover (set: opened)", dialog.lblStateDescription12.Text)
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ReadToLogWritesTheMetersTextsOneALine()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        ' The two meter texts come back on separate lines, with a
                                        ' line feed after the first.
                                        Assert.Contains("Meter texts to log read." & vbTab & "NORLANIA" & vbLf & "D12 core", RunCommand(main, "ReadToLog", GuiCmdBase.CommandTypes.ReadCmd))
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub CiiClientAndClearAllProfilesWriteWithoutADialog()
        ' The filter passed to the watcher names only CommandExecutionDialog. The assertion after
        ' the window closes checks that no other form appeared.
        Using watcher As New ModalFormWatcher(Function(f) f.GetType().Name = "CommandExecutionDialog")
            WithMainWindow(watcher, Sub(main)
                                        Assert.Contains("CII client written.", RunCommand(main, "CIIClient", GuiCmdBase.CommandTypes.WriteCmd))
                                        Assert.Contains("All profiles cleared.", RunCommand(main, "ClearAllProfiles", GuiCmdBase.CommandTypes.WriteCmd))
                                    End Sub)
            ' This runs after WithMainWindow returns, so it covers every form seen during both
            ' writes. The message lists the form names if any other form showed up.
            Assert.True(watcher.FormsSeen.All(Function(n) n = "CommandExecutionDialog"), String.Join(",", watcher.FormsSeen))
        End Using
    End Sub

    <Fact>
    Public Sub PaymentModeClearsTheTamperAlarmOnlyInCreditMode()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        ' AccountMode 0 is not credit mode, so the write below
                                        ' must be refused.
                                        Meter(main).SetValue("PaymentMode", "AccountMode", "0")
                                        Dim refused As String = RunCommand(main, "PaymentMode", GuiCmdBase.CommandTypes.WriteCmd)
                                        ' The refusal text may be in the log or in a message the
                                        ' watcher recorded, so both are searched as one string.
                                        Assert.Contains("not in credit mode", refused & String.Join(" ", watcher.Messages))
                                        ' AlarmDescriptor is still 1 after the refusal, so nothing
                                        ' was written.
                                        Assert.Equal("1", Meter(main).GetValue("PaymentMode", "AlarmDescriptor"))

                                        Meter(main).SetValue("PaymentMode", "AccountMode", "1")
                                        ' With AccountMode 1 the same write clears the alarm, and
                                        ' the descriptor drops from 1 to 0.
                                        Assert.Contains("Tamper alarm cleared.", RunCommand(main, "PaymentMode", GuiCmdBase.CommandTypes.WriteCmd))
                                        Assert.Equal("0", Meter(main).GetValue("PaymentMode", "AlarmDescriptor"))
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub VectorCockpitRefreshesWhileRunningAndStopsOnRequest()
        ' counts and shownVoltage are filled by the timer handler and checked after the window has
        ' closed.
        Dim counts As New List(Of Integer)
        Dim shownVoltage As Double = 0
        ' The refresh interval is shortened so three refreshes come quickly. It is shared by every
        ' cockpit, so the Finally sets it back to 500.
        GuiCmdCockpitBase.RefreshInterval = 100
        Try
            ' The filter acts only on the vector cockpit: it arms a timer and returns True. Every
            ' other form gets False.
            Using watcher As New ModalFormWatcher(Function(f)
                                                      Dim cockpit As dlgVector2 = TryCast(f, dlgVector2)
                                                      If cockpit Is Nothing Then Return False
                                                      ' The running command is reached through the
                                                      ' dialog's owner, the main window, so its
                                                      ' RefreshCount can be read.
                                                      Dim command As GuiCmdCockpitBase = DirectCast(DirectCast(cockpit.Owner, dMAP110).ActiveGuiCmd, GuiCmdCockpitBase)
                                                      ' A 50 ms timer polls the dialog's state and drives
                                                      ' Stop and Close from outside.
                                                      Dim timer As New Timer With {.Interval = 50}
                                                      AddHandler timer.Tick, Sub()
                                                                                 ' Once at least three refreshes have happened while
                                                                                 ' reading, the count and the U1 value shown are
                                                                                 ' recorded and Stop is pressed.
                                                                                 If cockpit.Status = ICmdCockpitBase.CmdStates.Reading AndAlso command.RefreshCount >= 3 Then
                                                                                     counts.Add(command.RefreshCount)
                                                                                     shownVoltage = cockpit.ctrlVector.U1_Value
                                                                                     cockpit.cmdStop_Click(Nothing, Nothing)
                                                                                 ElseIf cockpit.Status = ICmdCockpitBase.CmdStates.Stopped Then
                                                                                     Threading.Thread.Sleep(300)
                                                                                     counts.Add(command.RefreshCount)
                                                                                     cockpit.cmdClose_Click(Nothing, Nothing)
                                                                                     ' Stopping the timer ends the polling, so counts
                                                                                     ' gets exactly two entries, one from each branch.
                                                                                     timer.Stop()
                                                                                 End If
                                                                             End Sub
                                                      timer.Start()
                                                      Return True
                                                  End Function)
                WithMainWindow(watcher, Sub(main)
                                            ' RunCommand returns after the handler has closed the
                                            ' cockpit, and the log must report the read and the
                                            ' close.
                                            Assert.Contains("Vector diagram read and closed.", RunCommand(main, "ReadVector2", GuiCmdBase.CommandTypes.ReadCmd))
                                        End Sub)
            End Using
        Finally
            GuiCmdCockpitBase.RefreshInterval = 500
        End Try
        ' Two entries mean that both branches of the handler ran.
        Assert.Equal(2, counts.Count)
        ' At most one refresh may land after the stop. Counts of 3 then 4 pass; 3 then 5 fail.
        Assert.InRange(counts(1) - counts(0), 0, 1)
        ' The voltage shown must lie between 225 and 235, so the display took a measured value and
        ' did not stay at 0.
        Assert.InRange(shownVoltage, 225.0, 235.0)
    End Sub

    <Fact>
    Public Sub DipTableShowsTheCountsByValueAndDurationBand()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        Meter(main).SetValue("ReadDIPTable", "DIP_2_4", "7")
                                        Assert.Contains("Voltage dip table read.", RunCommand(main, "ReadDIPTable", GuiCmdBase.CommandTypes.ReadCmd))
                                        ' Splitting on both CR and LF and dropping empty entries
                                        ' gives one entry per line with either line ending.
                                        Dim lines As String() = DirectCast(ResultWindow(main), dlgDIPTable).GetTableText().Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries)
                                        ' The header starts with a tab, so its first cell, above
                                        ' the row labels, is empty.
                                        Assert.Equal(vbTab & "10-200 ms" & vbTab & "0.2-0.5 s" & vbTab & "0.5-1 s" & vbTab & "1-5 s" & vbTab & "5-60 s", lines(0))
                                        ' Cells with no count are empty, so the row ends in a run
                                        ' of tabs.
                                        Assert.Equal("90-80 %" & vbTab & "12" & vbTab & "4" & vbTab & vbTab & vbTab, lines(1))
                                        Assert.Equal("80-70 %" & vbTab & "3" & vbTab & vbTab & vbTab & "7" & vbTab, lines(2))
                                    End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' M-Bus device texts: the manufacturer code is three letters of five bits each (14721 =
    ''' "NLA"); a code outside the letters gives no text; the medium is named by its code, an
    ''' unknown one shows "?".
    ''' </summary>
    <Fact>
    Public Sub MBusManufacturerAndMediumTextsFollowTheirCodes()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        Dim logged As String = RunCommand(main, "ReadMBusInterface", GuiCmdBase.CommandTypes.ReadCmd)
                                        ' Assert.Matches takes a regex. " *" allows any padding
                                        ' before the tab, and "\n" makes the value end the line.
                                        ' 14721 splits into 5-bit groups as 14, 12 and 1: 14*1024
                                        ' + 12*32 + 1 = 14721, which gives N, L, A.
                                        Assert.Matches("Manufacturer ID *" & vbTab & "NLA\n", logged)
                                        Assert.Matches("Device Type *" & vbTab & "\(7\) Water\n", logged)

                                        ' Code 1 splits as 0, 0 and 1, so the first two groups
                                        ' fall outside the letters and the value after the tab is
                                        ' empty.
                                        Meter(main).SetValue("ReadMBusInterface", "Manufacturer", "1")
                                        ' The code is still shown in parentheses. The parentheses
                                        ' and "?" are escaped in the regex so they match
                                        ' literally.
                                        Meter(main).SetValue("ReadMBusInterface", "DeviceType", "32")
                                        logged = RunCommand(main, "ReadMBusInterface", GuiCmdBase.CommandTypes.ReadCmd)
                                        Assert.Matches("Manufacturer ID *" & vbTab & "\n", logged)
                                        Assert.Matches("Device Type *" & vbTab & "\(32\) \?\n", logged)

                                        ' This read still gives "NLA" after the wired interface's
                                        ' manufacturer was set to 1, so the two commands take
                                        ' their manufacturer from separate values.
                                        Assert.Matches("Manufacturer ID *" & vbTab & "NLA\n", RunCommand(main, "ReadWirelessMBusSetup", GuiCmdBase.CommandTypes.ReadCmd))
                                    End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Texts the meter sends as hex-coded characters are shown as text (firmware version, meter
    ''' texts); the top status bit is decoded like the others.
    ''' </summary>
    <Fact>
    Public Sub HexTextsAndStatusBit31FollowTheirRules()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        ' The version arrives hex-coded and is logged as plain
                                        ' text.
                                        Assert.Contains("FW Version" & vbTab & "D12.03", RunCommand(main, "FirmwareInformation", GuiCmdBase.CommandTypes.ReadCmd))
                                        ' Non-ASCII letters, a hyphen and a blank must come back
                                        ' unchanged. The line feeds on both sides show the text
                                        ' fills a whole line.
                                        Meter(main).SetValue("ReadToLog", "FirmwareName", "x-1 ÄÖ")
                                        Assert.Contains(vbLf & "x-1 ÄÖ" & vbLf, RunCommand(main, "ReadToLog", GuiCmdBase.CommandTypes.ReadCmd))

                                        ' 0x80000001 sets only bits 31 and 0. As a signed 32-bit
                                        ' value it is negative.
                                        Meter(main).SetValue("RegisterStatus", "StatusValue", "0x80000001")
                                        RunCommand(main, "RegisterStatus", GuiCmdBase.CommandTypes.ReadCmd)
                                        Dim dialog As dlgRegisterStatus = DirectCast(ResultWindow(main), dlgRegisterStatus)
                                        ' Bit 2, set in the default status, must be clear here, so
                                        ' the whole value was replaced.
                                        Assert.True(dialog.cboState31.Checked AndAlso dialog.cboState0.Checked AndAlso Not dialog.cboState2.Checked)

                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub IdisFunctionControlReadShowsEachFunctionEnabledOrDisabled()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        ' Only the exact text "True" counts as enabled; headers are padded to the longest.
                                        Meter(main).SetValue("ReadIDISFunctionControl", "LPCAP_1", "true")
                                        Dim logged As String = RunCommand(main, "ReadIDISFunctionControl", GuiCmdBase.CommandTypes.ReadCmd)
                                        ' Lowercase "true" shows as Disabled. Every header is 20
                                        ' characters wide: "Load Profile 1" has 14 letters plus 6
                                        ' blanks, and "2 Way Communication" has 19 plus 1.
                                        Assert.Contains("Function control read." & vbTab & "Load Profile 1      " & vbTab & "Disabled", logged)
                                        Assert.Contains("Load Profile 2      " & vbTab & "Disabled", logged)
                                        Assert.Contains("2 Way Communication " & vbTab & "Enabled", logged)
                                    End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' The device description: the read shows the meter's objects in the explorer without the
    ''' variant buttons; the execute item offers them, and a variant chosen reads the description
    ''' again and shows it once more, until the explorer is closed.
    ''' </summary>
    <Fact>
    Public Sub DeviceDescriptionShowsTheMetersObjectsAndReadsAgainInTheVariantChosen()
        ' Each explorer shown adds one entry: the object names, the time zone field value and
        ' whether the variant commands are allowed.
        Dim shown As New List(Of String)
        ' unit is set inside the job, before any explorer opens, so the filter can change the
        ' meter's value.
        Dim unit As SimulatedMeter = Nothing
        Using watcher As New ModalFormWatcher(Function(f)
                                                  Dim view As NORLANIA.MAP.Client.GUILayer.Windows.DeviceModel.DeviceDescriptionExplorerForm = TryCast(f, NORLANIA.MAP.Client.GUILayer.Windows.DeviceModel.DeviceDescriptionExplorerForm)
                                                  If view Is Nothing Then Return False
                                                  Dim data As NORLANIA.MAP.Common.DeviceDescriptionDataSet = DirectCast(view.DataSource, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
                                                  ' Single throws if field 8_0000010000FF.3.0 is
                                                  ' missing or repeated, so a malformed description
                                                  ' fails here.
                                                  shown.Add(String.Join(",", data.Objects.Select(Function(o) o.ObjectName)) & "/" & data.Fields.Single(Function(r) r.FieldName = "8_0000010000FF.3.0").FieldValue & "/" & view.TransmissionCommandsAllowed)
                                                  ' Buttons can sit inside panels, so the whole
                                                  ' control tree is searched.
                                                  Dim noSecret As Button = AllButtons(view).FirstOrDefault(Function(b) b.Text = "No secret")
                                                  ' Trace: the read adds entry 1 (False) and is
                                                  ' cancelled. The execute item adds entry 2 (True),
                                                  ' sets TIME_ZONE to 120 and clicks "No secret",
                                                  ' which reads again and adds entry 3 (True, 120).
                                                  ' Entry 3 is then cancelled, which ends the run.
                                                  If view.TransmissionCommandsAllowed AndAlso shown.Count = 2 Then
                                                      unit.SetValue("DeviceDescription", "TIME_ZONE", "120")
                                                      noSecret.PerformClick()
                                                  Else
                                                      view.DialogResult = DialogResult.Cancel
                                                  End If
                                                  Return True
                                              End Function)
            WithMainWindow(watcher, Sub(main)
                                        unit = Meter(main)
                                        ' Exactly one tree node must match both the name and the
                                        ' read type. Its text and its parent's text are checked
                                        ' together.
                                        Dim node = TreeNodes(main).Single(Function(n) n.CommandName = "DeviceDescription" AndAlso n.CommandType = GuiCmdBase.CommandTypes.ReadCmd)
                                        Assert.Equal("Read device description/Readouts and status", node.Text & "/" & node.Parent.Text)
                                        Assert.Contains("Device description read.", RunCommand(main, "DeviceDescription", GuiCmdBase.CommandTypes.ReadCmd))
                                        Assert.Contains("Device description read.", RunCommand(main, "DeviceDescription", GuiCmdBase.CommandTypes.ExecuteCmd))
                                    End Sub)
        End Using
        ' The expected entries follow the trace above: 60 without variants, 60 with variants, then
        ' 120 after the change.
        Dim objects As String = "1_0000600100FF,1_0100000200FF,8_0000010000FF"
        Assert.Equal({objects & "/60/False", objects & "/60/True", objects & "/120/True"}, shown)
    End Sub

    ''' <summary>
    ''' Returns every Button under aParent at any depth. A parent comes before the buttons nested in
    ''' it, in Controls order.
    ''' </summary>
    Private Shared Function AllButtons(ByVal aParent As Control) As IEnumerable(Of Button)
        Dim result As New List(Of Button)
        For Each c As Control In aParent.Controls
            If TypeOf c Is Button Then result.Add(DirectCast(c, Button))
            ' Every control is searched, buttons included, so a button placed inside another
            ' control's Controls is also found.
            result.AddRange(AllButtons(c))
        Next
        Return result
    End Function

    ''' <summary>
    ''' The grid network type finds its feature in the feature library beside the program (the
    ''' framework stands under that name) and ends where the WPF view would open, with that
    ''' error in the log instead of a null reference.
    ''' </summary>
    <Fact>
    Public Sub GridNetworkTypeFindsItsFeatureAndEndsInTheWpfError()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        ' All three texts must appear in the same log text as the
                                        ' failure line.
                                        Dim logged As String = RunCommand(main, "GridNetwokType", GuiCmdBase.CommandTypes.ReadCmd)
                                        Assert.Contains("Grid network type could not be read.", logged)
                                        Assert.Contains("WPF is not available under Mono", logged)
                                        Assert.Contains("(GridNetworkTypeFeature)", logged)
                                    End Sub)
        End Using
    End Sub

    ''' <summary>
    ''' Picasso dip table: the meter answers the read, but Mono's chart control is empty shells, so
    ''' the table-and-chart dialog can't be built; the command ends in its error in the log and the
    ''' program goes on (the next read works).
    ''' </summary>
    <Fact>
    Public Sub DipTablePicassoEndsInTheChartErrorAndTheProgramGoesOn()
        Using watcher As New ModalFormWatcher()
            WithMainWindow(watcher, Sub(main)
                                        ' The failure heading and the exception message are logged
                                        ' on consecutive lines.
                                        Dim logged As String = RunCommand(main, "ReadDIPTablePicasso", GuiCmdBase.CommandTypes.ReadCmd)
                                        Assert.Contains("Voltage dip table (DIP) could not be read." & vbLf & "The method or operation is not implemented", logged)
                                        ' A plain dip table read right after the failure still
                                        ' completes normally.
                                        Assert.Contains("Voltage dip table read.", RunCommand(main, "ReadDIPTable", GuiCmdBase.CommandTypes.ReadCmd))
                                    End Sub)
        End Using
    End Sub

End Class
