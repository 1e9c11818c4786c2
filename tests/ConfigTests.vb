Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing

''' <summary>
''' Meter configuration dialogs: each job through the main window (the dialog opens
''' with the meter's values; a change written with OK is read back; a wrong entry is refused and
''' nothing is written), then the rules they rest on.
''' </summary>
<Collection("Main window")>
Public Class ConfigTests

    ''' <summary>Starts the main window as a professional user, runs aJob and closes the window.</summary>
    Private Shared Sub WithMainWindow(ByVal aWatcher As ModalFormWatcher, ByVal aJob As Action(Of dMAP110))
        ' The Try begins right after the window starts, so CloseMainWindow runs even when
        ' SetUserGroup or an assertion inside aJob throws.
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        Try
            SetUserGroup(main, LicenseClass.UserGroups.Professional)
            aJob(main)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    <Fact>
    Public Sub IntegrationPeriodOpensWithTheMetersValuesAndAChangedPeriodIsReadBack()
        ' Holds one entry per opening: the period text and the detent time.
        Dim shown As New List(Of String)
        ' Answer takes one action per opening of the dialog, used in the order the commands open
        ' it, as the two expected entries bear out.
        Using watcher As New ModalFormWatcher(Answer(Of dlgIntegrationPeriod)(
            Sub(d)
                shown.Add(d.PeriodLength.Text & "|" & d.DetentTime.Text)
                ' 30 selects the 30 min period; while locked, the detent time follows it.
                d.PeriodLength.SelectedValue = 30
                d.cmdOk.PerformClick()
            End Sub,
            Sub(d)
                ' Read-back on the second opening: a period of 30 gives a locked detent time of
                ' 18, three fifths of 30, just as 9 is of 15.
                shown.Add(d.PeriodLength.Text & "|" & d.DetentTime.Text)
                d.cmdCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        ' The first write confirms the change and logs it.
                                        Assert.Contains("Integration period written.", RunCommand(main, "IntegrationPeriod", GuiCmdBase.CommandTypes.WriteCmd))
                                        ' The second write only opens the dialog for the
                                        ' read-back, and its handler cancels.
                                        RunCommand(main, "IntegrationPeriod", GuiCmdBase.CommandTypes.WriteCmd)
                                    End Sub)
        End Using
        ' The detent time follows the period while it is locked (three fifths of it).
        Assert.Equal({"15 min|9", "30 min|18"}, shown)
    End Sub

    <Fact>
    Public Sub IntegrationPeriodRefusesADetentTimeOutside1To60AndWritesNothing()
        Dim okEnabled As New List(Of Boolean)
        Dim shown As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgIntegrationPeriod)(
            Sub(d)
                ' Unlocking the detent time lets it be typed freely instead of following the
                ' period.
                d.cbLockDetentTime.Checked = False
                ' 61 is above the range, 0 below it, "x" is no number and 60 is the upper bound,
                ' so only the last value enables OK.
                For Each value As String In {"61", "0", "x", "60"}
                    d.DetentTime.Text = value
                    okEnabled.Add(d.cmdOk.Enabled)
                Next
                ' Leaves an invalid detent time and a changed period, then cancels; the second
                ' opening must still show the meter's "15 min|9".
                d.DetentTime.Text = "61"
                d.PeriodLength.SelectedValue = 30
                d.cmdCancel.PerformClick()
            End Sub,
            Sub(d)
                shown = d.PeriodLength.Text & "|" & d.DetentTime.Text
                d.cmdCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        RunCommand(main, "IntegrationPeriod", GuiCmdBase.CommandTypes.WriteCmd)
                                        RunCommand(main, "IntegrationPeriod", GuiCmdBase.CommandTypes.WriteCmd)
                                    End Sub)
        End Using
        Assert.Equal({False, False, False, True}, okEnabled)
        Assert.Equal("15 min|9", shown)
    End Sub

    <Fact>
    Public Sub IntegrationPeriodRefusesADetentTimeTooLongForANumber()
        Dim okEnabled As Boolean = True
        Using watcher As New ModalFormWatcher(Answer(Of dlgIntegrationPeriod)(
            Sub(d)
                d.cbLockDetentTime.Checked = False
                ' Eleven digits exceed Int32.MaxValue (2147483647, ten digits), so the entry
                ' cannot even be converted to a number before any range check.
                d.DetentTime.Text = "99999999999"
                okEnabled = d.cmdOk.Enabled
                ' Cancel, so the state of OK is the only result.
                d.cmdCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main) RunCommand(main, "IntegrationPeriod", GuiCmdBase.CommandTypes.WriteCmd))
        End Using
        Assert.False(okEnabled)
    End Sub

    <Fact>
    Public Sub IntegrationPeriodChangedOnAMeterWithALoadProfileWarnsThatTheProfileIsReset()
        Using watcher As New ModalFormWatcher(Answer(Of dlgIntegrationPeriod)(
            Sub(d)
                ' The changed period is what makes OK raise the warning on this meter.
                d.PeriodLength.SelectedValue = 30
                ' Clicked after the watcher's turn, so that it answers the warning.
                d.BeginInvoke(Sub() d.cmdOk.PerformClick())
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        ' Model and firmware of the simulated meter are set before
                                        ' the command opens the dialog, so the dialog is built for
                                        ' this meter.
                                        Dim meter As NORLANIA.dMAP110.Server.SimulatedMeter = CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter
                                        meter.ModelId = "E355A01"
                                        meter.Firmware = "E355.01"
                                        RunCommand(main, "IntegrationPeriod", GuiCmdBase.CommandTypes.WriteCmd)
                                    End Sub)
            ' The warning is looked up by its message ID, so the test follows the current wording,
            ' and it is compared with the messages the watcher collected.
            Assert.Contains(MessageCenter.GetMessage("IDS_WARNING_INTERATION_PERIOD"), watcher.Messages)
        End Using
    End Sub

    <Fact>
    Public Sub IntegrationPeriodRollingBufferResetAndPeriodTriggerChangedWithOkAreReadBack()
        Dim shown As New List(Of String)
        Using watcher As New ModalFormWatcher(Answer(Of dlgIntegrationPeriod)(
            Sub(d)
                ' Both options start unset on this meter, giving "False|False".
                shown.Add(d.RollingBufferResetAtEOICheck.Checked & "|" & d.rbCaptureLP2.Checked)
                ' Both are set on the first opening and confirmed with OK; the second opening must
                ' show "True|True".
                d.RollingBufferResetAtEOICheck.Checked = True
                d.rbCaptureLP2.Checked = True
                d.cmdOk.PerformClick()
            End Sub,
            Sub(d)
                shown.Add(d.RollingBufferResetAtEOICheck.Checked & "|" & d.rbCaptureLP2.Checked)
                d.cmdCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        Dim meter As NORLANIA.dMAP110.Server.SimulatedMeter = CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter
                                        ' Firmware B31 has the rolling buffer reset, a Picasso model (E360) the second load profile.
                                        meter.ModelId = "E360G04"
                                        ' Model and firmware are both set before the first
                                        ' command, so the dialog offers both options.
                                        meter.Firmware = "B31.01"
                                        Assert.Contains("Integration period written.", RunCommand(main, "IntegrationPeriod", GuiCmdBase.CommandTypes.WriteCmd))
                                        RunCommand(main, "IntegrationPeriod", GuiCmdBase.CommandTypes.WriteCmd)
                                        ' The device takes "1" for a set flag and "2" for the second load profile.
                                        Assert.Equal({"1", "2"}, {"RollingBufferResetAtEOI", "EOFPeriodTrigger"}.Select(Function(k) meter.GetValue("IntegrationPeriod", k)).ToArray())
                                    End Sub)
        End Using
        Assert.Equal({"False|False", "True|True"}, shown)
    End Sub

    <Fact>
    Public Sub CapturePeriodWrittenWithOkIsReadBack()
        Using watcher As New ModalFormWatcher(Answer(Of dlgCapturePeriods)(
            Sub(d)
                Assert.Equal("15 min", d.cboCapturePeriod_LP1.Text)
                ' Key "1800" is the period in seconds, 1800 s = 30 min, the text the read log then
                ' shows; Single throws if no item, or more than one, has that key.
                d.cboCapturePeriod_LP1.SelectedItem = d.cboCapturePeriod_LP1.Items.Cast(Of KeyValueItem)().Single(Function(i) i.Key = "1800")
                d.cmdOk.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        RunCommand(main, "CapturePeriods", GuiCmdBase.CommandTypes.WriteCmd)
                                        ' The read log holds "load profile 1:", a tab and the
                                        ' period text.
                                        Assert.Contains("load profile 1:" & vbTab & "30 min", RunCommand(main, "CapturePeriods", GuiCmdBase.CommandTypes.ReadCmd))
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ConsumerMessageWrittenWithOkIsReadBack()
        Using watcher As New ModalFormWatcher(Answer(Of dlgConsumerMessages)(
            Sub(d)
                ' The message already stored in the meter.
                Assert.Equal("WELCOME", d.txtMessage.Text)
                d.txtMessage.Text = "HELLO"
                d.cmdOk.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        Assert.Contains("Consumer message written.", RunCommand(main, "ConsumerMessages", GuiCmdBase.CommandTypes.WriteCmd))
                                        RunCommand(main, "ConsumerMessages", GuiCmdBase.CommandTypes.ReadCmd)
                                        ' ResultWindow gives the window holding the read result,
                                        ' whose text box must show the written "HELLO".
                                        Assert.Equal("HELLO", DirectCast(ResultWindow(main), dlgConsumerMessages).txtMessage.Text)
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub MaximumRetriesAbove255AreRefusedAndNothingIsWritten()
        Dim errorText As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgEngMenuMaxRetriesRetryTimeout)(
            Sub(d)
                ' 256 is one above the 255 limit.
                d.mtbMaximumRetries.Text = "256"
                ' ValidateChildren runs the validation of each child control, which fills the
                ' error provider; setting Text alone does not raise that validation.
                d.ValidateChildren()
                errorText = d.erpEngMenuMaxRetriesRtryTimeout.GetError(d.mtbMaximumRetries)
                ' Cancel, so nothing may be written.
                d.cmdCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        RunCommand(main, "EngMenuMaxRetriesRetryTimeout", GuiCmdBase.CommandTypes.WriteCmd)
                                        ' The read must show the meter's values 3 and 5 unchanged;
                                        ' Trim ignores surrounding spaces in the masked boxes.
                                        RunCommand(main, "EngMenuMaxRetriesRetryTimeout", GuiCmdBase.CommandTypes.ReadCmd)
                                        Dim result As dlgEngMenuMaxRetriesRetryTimeout = DirectCast(ResultWindow(main), dlgEngMenuMaxRetriesRetryTimeout)
                                        Assert.Equal("3", result.mtbMaximumRetries.Text.Trim())
                                        Assert.Equal("5", result.mtbRetryTimeout.Text.Trim())
                                    End Sub)
        End Using
        ' The error text is the MaxValue rule message, a space and the limit.
        Assert.Equal(MessageCenter.GetMessage("IDS_RULE_MaxValue") & " 255", errorText)
    End Sub

    <Fact>
    Public Sub EventFiltersTestLedAndIptStatusShowTheMetersValues()
        Dim iptStatus As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgItpStatus)(
            Sub(d)
                ' Captures the IPT status and redirect address from the dialog that the IPT read
                ' opens.
                iptStatus = d.IptStatusTextBox.Text & "|" & d.IptRedirectTextBox.Text
                ' Setting DialogResult on a modal form closes it without a button click.
                d.DialogResult = DialogResult.Cancel
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        RunCommand(main, "EventFilters", GuiCmdBase.CommandTypes.ReadCmd)
                                        Dim filters As DataGridView = DirectCast(ResultWindow(main), dlgEventFilters).dgvFilters
                                        ' 16 filter rows, one per event, numbered 1 to 16.
                                        Assert.Equal(16, filters.Rows.Count)
                                        Assert.Equal("Power down", CStr(filters.Rows(0).Cells("colName").Value))
                                        Assert.Equal(16, CInt(filters.Rows(15).Cells("colNumber").Value))
                                        ' Filter A5F0: byte 0 (A5) holds events 1..8 from its lowest bit, byte 1 (F0) events 9..16.
                                        Dim enabled As Integer() = (From r As DataGridViewRow In filters.Rows Where CBool(r.Cells(2).Value) Select CInt(r.Cells("colNumber").Value)).ToArray()
                                        ' Column 2 holds each row's enabled tick; A5 is binary
                                        ' 10100101, bits 0, 2, 5 and 7, giving events 1, 3, 6 and
                                        ' 8, and F0 is 11110000, bits 4 to 7, giving events 9 + 4
                                        ' = 13 up to 16.
                                        Assert.Equal({1, 3, 6, 8, 13, 14, 15, 16}, enabled)

                                        RunCommand(main, "TestOutputLED", GuiCmdBase.CommandTypes.ReadCmd)
                                        Dim led As dlgTestOutputLED = DirectCast(ResultWindow(main), dlgTestOutputLED)
                                        ' Shown energy, pulse constant, pulse length and
                                        ' return-to-active timeout, in that order.
                                        Assert.Equal({"Active", "10000", "40", "10"}, {led.txtEnergyShown.Text, led.txtPulseConstant.Text, led.txtPulseLength.Text, led.txtReturnToActiveTimeout.Text})
                                        Assert.True(led.cboEnabled.Checked)

                                        ' The IPT read opens dlgItpStatus, which the watcher
                                        ' answers; its values are checked after the job.
                                        Assert.Contains("IPT status read.", RunCommand(main, "IptStatus", GuiCmdBase.CommandTypes.ReadCmd))
                                    End Sub)
        End Using
        Assert.Equal("Connected|0.0.0.0", iptStatus)
    End Sub

    <Fact>
    Public Sub PrepareMeterRunsTheTickedActionsAndReportsEach()
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrepareMeter)(
            Sub(d)
                ' Controls holds only the dialog's direct children, so only check boxes placed
                ' directly on it are cleared before two are ticked.
                For Each box As CheckBox In d.Controls.OfType(Of CheckBox)()
                    box.Checked = False
                Next
                d.chkTimeDate.Checked = True
                d.chkResetEnergyAndDemand.Checked = True
                d.cmdOk.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        Dim logged As String = RunCommand(main, "PrepareMeter", GuiCmdBase.CommandTypes.WriteCmd)
                                        ' Splits the log on CR and LF and drops the empty parts,
                                        ' so each log line stands alone; only lines with "DONE"
                                        ' are kept, in log order.
                                        Dim done As String() = logged.Split({vbCr, vbLf}, StringSplitOptions.RemoveEmptyEntries).Where(Function(l) l.Contains("DONE")).ToArray()
                                        Assert.Equal(2, done.Length)
                                        ' The test expects the time and date action first and the
                                        ' register reset second.
                                        Assert.Contains("Set time and date", done(0))
                                        Assert.Contains("Reset energy and demand registers", done(1))
                                        ' An unticked action does not appear in the log at all.
                                        Assert.DoesNotContain("Reset counters", logged)
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub ProfileConfigAddedObjectAndChangedPeriodAreReadBack()
        Dim shown As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgProfileConfig)(
            Sub(d)
                ' Loaded state: 4 objects, room for 2 more, period 15 and third object 1-0:1.8.0,
                ' giving "4|2|15|1-0:1.8.0*255".
                shown = d.ObjectListDataGridView.Rows.Count & "|" & d.RemainingNrOfEntriesTextBox.Text & "|" & d.CapturePeriodComboBox.Text & "|" & CStr(d.ObjectListDataGridView.Rows(2).Cells("OBIS").Value)
                ' Selects the first source object; adding it uses one free entry.
                d.ObjectSourceDataGridView.CurrentCell = d.ObjectSourceDataGridView.Rows(0).Cells(0)
                d.AddButton.PerformClick()
                ' The period is typed as text rather than chosen from the list.
                d.CapturePeriodComboBox.Text = "30"
                d.OK_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        Assert.Contains("Load profile configuration written.", RunCommand(main, "ProfileConfig", GuiCmdBase.CommandTypes.WriteCmd))
                                        RunCommand(main, "ProfileConfig", GuiCmdBase.CommandTypes.ReadCmd)
                                        Dim result As dlgProfileConfig = DirectCast(ResultWindow(main), dlgProfileConfig)
                                        ' The added 1-0:3.8.0 comes last, after the four loaded
                                        ' objects in their order, and one free entry is left.
                                        Assert.Equal({"0-0:1.0.0*255", "0-0:96.10.1*255", "1-0:1.8.0*255", "1-0:2.8.0*255", "1-0:3.8.0*255"},
                                                     (From r As DataGridViewRow In result.ObjectListDataGridView.Rows Select CStr(r.Cells("OBIS").Value)).ToArray())
                                        Assert.Equal("30", result.CapturePeriodComboBox.Text)
                                        Assert.Equal("1", result.RemainingNrOfEntriesTextBox.Text)
                                    End Sub)
        End Using
        Assert.Equal("4|2|15|1-0:1.8.0*255", shown)
    End Sub

    <Fact>
    Public Sub ProfileConfigKeepsTheFirstTwoObjectsAndAddsNoMoreThanTheLimit()
        Dim states As New List(Of String)
        Using watcher As New ModalFormWatcher(Answer(Of dlgProfileConfig)(
            Sub(d)
                ' Rows 0 and 1 keep Remove disabled, while row 2 enables it.
                For Each index As Integer In {0, 1, 2}
                    d.ObjectListDataGridView.CurrentCell = d.ObjectListDataGridView.Rows(index).Cells(0)
                    states.Add(index & ":" & d.RemoveButton.Enabled)
                Next
                ' The two adds use up both free entries.
                For count As Integer = 1 To 2
                    d.ObjectSourceDataGridView.CurrentCell = d.ObjectSourceDataGridView.Rows(0).Cells(0)
                    d.AddButton.PerformClick()
                Next
                ' With no free entry left, Add is disabled, giving "0:False".
                states.Add(d.RemainingNrOfEntriesTextBox.Text & ":" & d.AddButton.Enabled)
                ' Cancel, so the meter's list stays as it was.
                d.Cancel_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main) RunCommand(main, "ProfileConfig", GuiCmdBase.CommandTypes.WriteCmd))
        End Using
        Assert.Equal({"0:False", "1:False", "2:True", "0:False"}, states)
    End Sub

    <Fact>
    Public Sub ProfileConfigKeepsAMovedObjectInPlaceWhenAnotherIsAdded()
        Using watcher As New ModalFormWatcher(Answer(Of dlgProfileConfig)(
            Sub(d)
                ' Row 3, 1-0:2.8.0, moves above 1-0:1.8.0; the added object then goes to the end
                ' without undoing the move.
                d.ObjectListDataGridView.CurrentCell = d.ObjectListDataGridView.Rows(3).Cells(0)
                d.MoveUpButton.PerformClick()
                d.ObjectSourceDataGridView.CurrentCell = d.ObjectSourceDataGridView.Rows(0).Cells(0)
                d.AddButton.PerformClick()
                d.OK_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        RunCommand(main, "ProfileConfig", GuiCmdBase.CommandTypes.WriteCmd)
                                        RunCommand(main, "ProfileConfig", GuiCmdBase.CommandTypes.ReadCmd)
                                        Dim result As dlgProfileConfig = DirectCast(ResultWindow(main), dlgProfileConfig)
                                        Assert.Equal({"0-0:1.0.0*255", "0-0:96.10.1*255", "1-0:2.8.0*255", "1-0:1.8.0*255", "1-0:3.8.0*255"},
                                                     (From r As DataGridViewRow In result.ObjectListDataGridView.Rows Select CStr(r.Cells("OBIS").Value)).ToArray())
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub DisplaySequenceChangedListAndTimeoutAreReadBackAndARefusedChangeKeepsTheList()
        Dim shown As String = Nothing
        Dim errorText As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgDisplaySequences)(
            Sub(d)
                ' Loaded state: 3 entries, 2 free, timeout 10 and second entry 1-0:1.8.0.
                shown = d.ObjectListDataGridView.Rows.Count & "|" & d.RemainingNrOfEntriesTextBox.Text & "|" & d.TimeoutPeriodTextBox.Text.Trim() & "|" & CStr(d.ObjectListDataGridView.Rows(1).Cells("OBIS").Value)
                d.ObjectSourceDataGridView.CurrentCell = d.ObjectSourceDataGridView.Rows(0).Cells(0)
                ' The first source object is appended as the fourth entry.
                d.AddButton.PerformClick()
                d.TimeoutPeriodTextBox.Text = "30"
                ' Runs the validation so the timeout of 30 is checked before OK.
                d.ValidateChildren()
                d.OK_Button.PerformClick()
            End Sub,
            Sub(d)
                ' A timeout above the meter's maximum is refused; the list changed with it stays unwritten.
                d.ObjectListDataGridView.CurrentCell = d.ObjectListDataGridView.Rows(0).Cells(0)
                ' Removes the first entry; the later read must still list it, because this change
                ' is never written.
                d.RemoveButton.PerformClick()
                d.TimeoutPeriodTextBox.Text = "400"
                ' Validation marks 400 against the limit of 300, and the rule text is checked
                ' after the job.
                d.ValidateChildren()
                errorText = d.erpAutoScrollNbr.GetError(d.TimeoutPeriodTextBox)
                d.Cancel_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        Assert.Contains("Display sequence written.", RunCommand(main, "DisplaySequences", GuiCmdBase.CommandTypes.WriteCmd))
                                        ' The second write opens the dialog again for the refused
                                        ' change.
                                        RunCommand(main, "DisplaySequences", GuiCmdBase.CommandTypes.WriteCmd)
                                        ' The read shows what the first write stored: the four
                                        ' entries and the timeout of 30.
                                        RunCommand(main, "DisplaySequences", GuiCmdBase.CommandTypes.ReadCmd)
                                        Dim result As dlgDisplaySequences = DirectCast(ResultWindow(main), dlgDisplaySequences)
                                        Assert.Equal({"0-0:1.0.0*255", "1-0:1.8.0*255", "1-0:2.8.0*255", "1-0:3.8.0*255"},
                                                     (From r As DataGridViewRow In result.ObjectListDataGridView.Rows Select CStr(r.Cells("OBIS").Value)).ToArray())
                                        Assert.Equal("30", result.TimeoutPeriodTextBox.Text.Trim())
                                    End Sub)
        End Using
        Assert.Equal("3|2|10|1-0:1.8.0*255", shown)
        Assert.Equal(MessageCenter.GetMessage("IDS_RULE_MaxValue") & " 300", errorText)
    End Sub

    <Fact>
    Public Sub DisplaySequenceKeepsTheOrderTheUserMovedWhenAnEntryIsRemovedAndAnotherAdded()
        Using watcher As New ModalFormWatcher(Answer(Of dlgDisplaySequences)(
            Sub(d)
                ' 1-0:2.8.0 is moved above 1-0:1.8.0, then 0-0:1.0.0 is removed and 1-0:3.8.0 added.
                d.ObjectListDataGridView.CurrentCell = d.ObjectListDataGridView.Rows(2).Cells(0)
                ' Row 2, 1-0:2.8.0, moves up to row 1, above 1-0:1.8.0.
                d.MoveUpButton.PerformClick()
                d.ObjectListDataGridView.CurrentCell = d.ObjectListDataGridView.Rows(0).Cells(0)
                ' Row 0, 0-0:1.0.0, is removed; the moved pair shifts up but keeps its order.
                d.RemoveButton.PerformClick()
                d.ObjectSourceDataGridView.CurrentCell = d.ObjectSourceDataGridView.Rows(0).Cells(0)
                ' The added 1-0:3.8.0 comes last, giving 1-0:2.8.0, 1-0:1.8.0, 1-0:3.8.0.
                d.AddButton.PerformClick()
                d.OK_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        RunCommand(main, "DisplaySequences", GuiCmdBase.CommandTypes.WriteCmd)
                                        RunCommand(main, "DisplaySequences", GuiCmdBase.CommandTypes.ReadCmd)
                                        Dim result As dlgDisplaySequences = DirectCast(ResultWindow(main), dlgDisplaySequences)
                                        Assert.Equal({"1-0:2.8.0*255", "1-0:1.8.0*255", "1-0:3.8.0*255"},
                                                     (From r As DataGridViewRow In result.ObjectListDataGridView.Rows Select CStr(r.Cells("OBIS").Value)).ToArray())
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub EnergyRegisterOfTheSecondLedIsChosenFromTheMetersRegistersWithoutSummations()
        Dim offered As String() = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgEnergyReg2LED)(
            Sub(d)
                ' The items are the shown texts, each ending with a number in brackets.
                offered = d.cboEnergyRegisterChoice.Items.Cast(Of String)().ToArray()
                ' Counting from 0, index 4 is "Energy +R [3]"; the meter then holds "3", the
                ' number in its brackets.
                d.cboEnergyRegisterChoice.SelectedIndex = 4
                d.OK_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        Assert.Contains("Energy register of the 2nd LED written.", RunCommand(main, "EnergyReg2LED", GuiCmdBase.CommandTypes.WriteCmd))
                                        Assert.Equal("3", CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter.GetValue("EnergyReg2LED", "MyValue"))
                                    End Sub)
        End Using
        Assert.Equal({"Energy A (|+A|+|-A|)  [0]", "Energy R (|+R|+|-R|)  [130]", "Energy +A [1]", "Energy -A [2]", "Energy +R [3]", "Energy -R [4]"}, offered)
    End Sub

    <Fact>
    Public Sub HexByteHelpersCountBytesFromZeroAtTheLeft()
        ' The event filter reads byte (event - 1) \ 8; the AsaAsw string keeps the capture trigger in
        ' byte 1 and the interval length in minutes in byte 2, written back in the same counting.
        Assert.Equal({&HA5, &HF0, 0}, {StringNumberConversionUtility.GetIntFromHEXString("A5F0", 0, 1), StringNumberConversionUtility.GetIntFromHEXString("A5F0", 1, 1), StringNumberConversionUtility.GetIntFromHEXString("A5F0", 2, 1)})
        ' Two bytes: byte 0 is "00" and byte 1 is "01".
        Dim asaAsw As String = "0001"
        ' Byte 2 lies past the end of the two-byte "0001", so the string grows by one byte that
        ' holds 15 as "0F".
        Assert.Equal("00010F", StringNumberConversionUtility.SetIntInHEXString(asaAsw, 15, 2, 1))
        ' Byte 1 of the string is "01".
        Assert.Equal(1, StringNumberConversionUtility.GetIntFromHEXString(asaAsw, 1, 1))
        Assert.Equal(15, StringNumberConversionUtility.GetIntFromHEXString(asaAsw, 2, 1))
    End Sub

    Private Shared Function MBusPage(ByVal aDialog As dlgMBusConfigurationScheduler) As MBusConfigurationControl
        ' The M-Bus settings control is the first control on TabPage1; DirectCast throws if
        ' another control sits there.
        Return DirectCast(aDialog.TabPage1.Controls(0), MBusConfigurationControl)
    End Function

    <Fact>
    Public Sub MBusConfigurationWrittenWithOkIsReadBack()
        Dim shown As New List(Of String)
        Using watcher As New ModalFormWatcher(Answer(Of dlgMBusConfigurationScheduler)(
            Sub(d)
                ' Records the title, primary address, capture period and scheduler time; loaded as
                ' "M-Bus configuration 1|5|15 min|02:00:00".
                shown.Add(d.Text & "|" & MBusPage(d).tbPrimaryAddress.Text & "|" & MBusPage(d).cboCapturePeriod.Text & "|" & d.MultiActionSchedulerControl.tbTime.Text)
                MBusPage(d).tbPrimaryAddress.Text = "17"
                ' Key "3600" is in seconds and reads back as "60 min".
                MBusPage(d).cboCapturePeriod.SelectedValue = "3600"
                d.MultiActionSchedulerControl.tbTime.Text = "03:30:00"
                d.cmdOk.PerformClick()
            End Sub,
            Sub(d)
                shown.Add(d.Text & "|" & MBusPage(d).tbPrimaryAddress.Text & "|" & MBusPage(d).cboCapturePeriod.Text & "|" & d.MultiActionSchedulerControl.tbTime.Text)
                d.cmdCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        Assert.Contains("M-Bus device 1 configuration written.", RunCommand(main, "MBusConfig1", GuiCmdBase.CommandTypes.WriteCmd))
                                        RunCommand(main, "MBusConfig1", GuiCmdBase.CommandTypes.WriteCmd)
                                    End Sub)
        End Using
        Assert.Equal({"M-Bus configuration 1|5|15 min|02:00:00", "M-Bus configuration 1|17|60 min|03:30:00"}, shown)
    End Sub

    <Fact>
    Public Sub MBusConfigurationRefusesAWrongAddressOrTimeAndWritesNothing()
        Dim okEnabled As New List(Of Boolean)
        Dim messages As New List(Of String)
        Dim shown As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgMBusConfigurationScheduler)(
            Sub(d)
                Dim page As MBusConfigurationControl = MBusPage(d)
                ' 251 is above the 0 to 250 range, -1 is below it and "x" is no number; only 250
                ' enables OK.
                For Each value As String In {"251", "-1", "x", "250"}
                    page.tbPrimaryAddress.Text = value
                    okEnabled.Add(d.cmdOk.Enabled)
                Next
                ' With 250 valid, the address has no error text.
                messages.Add(page.ErrorProvider.GetError(page.tbPrimaryAddress))
                page.tbPrimaryAddress.Text = "251"
                messages.Add(page.ErrorProvider.GetError(page.tbPrimaryAddress))
                page.tbPrimaryAddress.Text = "7"
                ' Seven digits, one short of the eight required, so OK is off and the error text
                ' names the rule.
                page.tbIdentificationNumber.Text = "1234567"
                okEnabled.Add(d.cmdOk.Enabled)
                messages.Add(page.ErrorProvider.GetError(page.tbIdentificationNumber))
                ' A valid eight-digit number, so the next check depends only on the time.
                page.tbIdentificationNumber.Text = "12345678"
                ' Hour 25 is no time of day, so OK is off while the scheduler is enabled.
                d.MultiActionSchedulerControl.tbTime.Text = "25:00:00"
                okEnabled.Add(d.cmdOk.Enabled)
                ' A time is only checked while the scheduler reads the device.
                d.MultiActionSchedulerControl.chkEnabled.Checked = False
                okEnabled.Add(d.cmdOk.Enabled)
                ' Re-enables the scheduler and leaves a bad time and address, then cancels; the
                ' second opening must still show "5|02:00:00".
                d.MultiActionSchedulerControl.chkEnabled.Checked = True
                d.MultiActionSchedulerControl.tbTime.Text = "25:00:00"
                page.tbPrimaryAddress.Text = "251"
                d.cmdCancel.PerformClick()
            End Sub,
            Sub(d)
                shown = MBusPage(d).tbPrimaryAddress.Text & "|" & d.MultiActionSchedulerControl.tbTime.Text
                d.cmdCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        RunCommand(main, "MBusConfig1", GuiCmdBase.CommandTypes.WriteCmd)
                                        RunCommand(main, "MBusConfig1", GuiCmdBase.CommandTypes.WriteCmd)
                                    End Sub)
        End Using
        Assert.Equal({False, False, False, True, False, False, True}, okEnabled)
        Assert.Equal({"", "The primary address must be a whole number from 0 to 250.", "The identification number must have 8 digits."}, messages)
        Assert.Equal("5|02:00:00", shown)
    End Sub

    ''' <summary>Configuration ID, address and each register's row and unit of the E355 M-Bus dialog.</summary>
    Private Shared Function VaderValues(ByVal aDialog As dlgMBusConfigurationVADER) As String
        ' Tab 0 holds the configuration and tabs 1 to 4 one register each; each register adds its
        ' selected row and its unit.
        Dim config As MBusConfigurationControlVADER = DirectCast(aDialog.TabControl1.TabPages(0).Controls(0), MBusConfigurationControlVADER)
        Dim text As String = config.lblConfigIDValue.Text & "|" & config.tbMBusAddress.Text
        For i As Integer = 1 To 4
            Dim register As MBusRegisterControlVADER = DirectCast(aDialog.TabControl1.TabPages(i).Controls(0), MBusRegisterControlVADER)
            text &= "|" & register.cboMBusValue.SelectedIndex & " " & register.Unit
        Next
        Return text
    End Function

    <Fact>
    Public Sub MBusConfigurationOfAnE355IsReadBackAndAnUnknownPortBlocksOk()
        Dim shown As New List(Of String)
        Dim portError As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgMBusConfigurationVADER)(
            Sub(d)
                ' First opening: loaded ID "ncdI000W", address 5 and rows 1, 2, 11 and 0.
                shown.Add(VaderValues(d))
                DirectCast(d.TabControl1.TabPages(0).Controls(0), MBusConfigurationControlVADER).tbMBusAddress.Text = "17"
                ' Register 3 becomes row 13: energy in kWh, scaler 1, no VIFE (stored empty).
                DirectCast(d.TabControl1.TabPages(3).Controls(0), MBusRegisterControlVADER).cboMBusValue.SelectedIndex = 13
                ' OK writes address 17 and register 3 at row 13; that register's unit still reads
                ' EnergyWattHour.
                d.OK_Button.PerformClick()
            End Sub,
            Sub(d)
                ' The second opening only reads back, then cancels.
                shown.Add(VaderValues(d))
                d.Cancel_Button.PerformClick()
            End Sub,
            Sub(d)
                Dim config As MBusConfigurationControlVADER = DirectCast(d.TabControl1.TabPages(0).Controls(0), MBusConfigurationControlVADER)
                ' Joins the error text of the port box and the state of OK; the test expects
                ' "Value OUT OF Range|False".
                portError = config.MBusConfigErrorProvider.GetError(config.cboPort) & "|" & d.OK_Button.Enabled
                config.tbMBusAddress.Text = "20"
                ' PerformClick does nothing while OK is disabled, so address 20 is never written
                ' and Cancel closes the dialog.
                d.OK_Button.PerformClick()
                d.Cancel_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        Dim meter As NORLANIA.dMAP110.Server.SimulatedMeter = CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter
                                        ' The E355 model is set before the first command, so
                                        ' MBusConfig1 opens this dialog.
                                        meter.ModelId = "E355A01"
                                        Assert.Contains("M-Bus device 1 configuration written.", RunCommand(main, "MBusConfig1", GuiCmdBase.CommandTypes.WriteCmd))
                                        ' The second write is the read-back opening.
                                        RunCommand(main, "MBusConfig1", GuiCmdBase.CommandTypes.WriteCmd)
                                        ' A wireless port ("w") on a meter without wireless M-Bus is flagged and OK stays off.
                                        meter.SetValue("MBusConfig1E355", "ConfigId", "6E63644930303077")
                                        ' The third write opens the dialog with the changed
                                        ' configuration ID.
                                        RunCommand(main, "MBusConfig1", GuiCmdBase.CommandTypes.WriteCmd)
                                        ' Address 17 from the first write survives the blocked
                                        ' third write.
                                        Assert.Equal("17", meter.GetValue("MBusConfig1E355", "PrimaryAddress"))
                                        Assert.Equal("", meter.GetValue("MBusConfig1E355", "VIFE3"))
                                    End Sub)
        End Using
        Assert.Equal({"ncdI000W|5|1 Volume|2 CorrectedVolume|11 EnergyWattHour|0 NoUnit",
                      "ncdI000W|17|1 Volume|2 CorrectedVolume|13 EnergyWattHour|0 NoUnit"}, shown)
        Assert.Equal("Value OUT OF Range|False", portError)
    End Sub

    <Fact>
    Public Sub ALongNumberTypedAsTheDifOfAnE355MBusRegisterShowsNoHexValue()
        Dim shown As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgMBusConfigurationVADER)(
            Sub(d)
                ' Register 1 on tab 1 is set to row 0 before a DIF is typed.
                Dim register As MBusRegisterControlVADER = DirectCast(d.TabControl1.TabPages(1).Controls(0), MBusRegisterControlVADER)
                register.cboMBusValue.SelectedIndex = 0
                register.tbDIF.Text = "123456789012"
                ' With the twelve digits typed, the info label shows only "0x" with no hex digits.
                shown = register.lblDIFInfo.Text
                d.Cancel_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter.ModelId = "E355A01"
                                        RunCommand(main, "MBusConfig1", GuiCmdBase.CommandTypes.WriteCmd)
                                    End Sub)
        End Using
        Assert.Equal("0x", shown)
    End Sub

    <Fact>
    Public Sub CommunicationSettingsWrittenWithOkAreReadBack()
        Dim shown As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgMeterCommunicationSettings)(
            Sub(d)
                ' Loaded state: IEC protocol, maximum 9600 Bd and a transmit buffer of 128.
                shown = d.rbIec.Checked & "|" & d.cboMaxBaudRate.Text & "|" & d.tbTransmitBufferSize.Text
                d.rbDlms.Checked = True
                ' Baud key "4" reads back as 4800.
                d.cboCommunicationBaudRate.SelectedValue = "4"
                d.tbTransmitBufferSize.Text = "200"
                d.OK_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        RunCommand(main, "CommSettingsOptical", GuiCmdBase.CommandTypes.WriteCmd)
                                        Dim read As String = RunCommand(main, "CommSettingsOptical", GuiCmdBase.CommandTypes.ReadCmd)
                                        ' Each read line is the name, optional spacing and a tab
                                        ' before the value, hence the pattern.
                                        Assert.Matches("InitialProtocol\s*" & vbTab & "Dlms", read)
                                        Assert.Matches("CommunicationBaudRate\s*" & vbTab & "4800", read)
                                        Assert.Matches("TransmitBufferSize\s*" & vbTab & "200", read)
                                    End Sub)
        End Using
        Assert.Equal("True|9600|128", shown)
    End Sub

    <Fact>
    Public Sub CommunicationSettingsShowTheMetersInterCharacterTimeoutAndAChangedOneIsReadBack()
        Dim shown As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgMeterCommunicationSettings)(
            Sub(d)
                ' The loaded timeout is shown as "1.5 s".
                shown = d.cboInterCharTimeout.Text
                ' Key "30" reads back as "3 s".
                d.cboInterCharTimeout.SelectedValue = "30"
                d.OK_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        RunCommand(main, "CommSettingsOptical", GuiCmdBase.CommandTypes.WriteCmd)
                                        Assert.Matches("IECInterCharacterTimeOut\s*" & vbTab & "3 s", RunCommand(main, "CommSettingsOptical", GuiCmdBase.CommandTypes.ReadCmd))
                                    End Sub)
        End Using
        Assert.Equal("1.5 s", shown)
    End Sub

    <Fact>
    Public Sub CommunicationSettingsRefuseATransmitBufferOutside62To248AndWriteNothing()
        Dim okEnabled As New List(Of Boolean)
        Dim message As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgMeterCommunicationSettings)(
            Sub(d)
                ' 249 and 61 lie just outside 62 to 248 and the empty entry is no number, while
                ' both bounds, 62 and 248, are accepted.
                For Each value As String In {"249", "61", "", "62", "248"}
                    d.tbTransmitBufferSize.Text = value
                    okEnabled.Add(d.OK_Button.Enabled)
                Next
                ' Leaves 249 so its error text can be read; Cancel then writes nothing.
                d.tbTransmitBufferSize.Text = "249"
                message = d.ErrorProvider1.GetError(d.tbTransmitBufferSize)
                d.Cancel_Button.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main)
                                        RunCommand(main, "CommSettingsOptical", GuiCmdBase.CommandTypes.WriteCmd)
                                        ' The meter still holds 128.
                                        Assert.Matches("TransmitBufferSize\s*" & vbTab & "128", RunCommand(main, "CommSettingsOptical", GuiCmdBase.CommandTypes.ReadCmd))
                                    End Sub)
        End Using
        Assert.Equal({False, False, False, True, True}, okEnabled)
        Assert.Equal("The value must be a whole number from 62 to 248.", message)
    End Sub

End Class
