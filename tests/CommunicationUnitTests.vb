Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing

''' <summary>Communication-unit settings, GSM installation and SMS test, through the main window against the meter stand-in.</summary>
<Collection("Main window")>
Public Class CommunicationUnitTests

    ''' <summary>
    ''' Starts the main window with aWatcher answering its modal dialogs, then sets the Professional
    ''' user group before any command runs; each caller closes the returned window in its own
    ''' Finally.
    ''' </summary>
    Private Shared Function Professional(ByVal aWatcher As ModalFormWatcher) As dMAP110
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        SetUserGroup(main, LicenseClass.UserGroups.Professional)
        Return main
    End Function

    ''' <summary>The settings control of the first tab of aDialog that is a T.</summary>
    Private Shared Function TabOf(Of T As Class)(ByVal aDialog As dlgCommUnitSettings) As T
        ' Casts every tab page to DynTabPage, tries its m_ComSettingsType as a T and keeps the
        ' first match in tab order; if no tab holds a T the result is Nothing, and a page that is
        ' not a DynTabPage makes Cast throw InvalidCastException.
        Return aDialog.tabCUSettings.TabPages.Cast(Of DynTabPage)().Select(Function(p) TryCast(p.m_ComSettingsType, T)).FirstOrDefault(Function(c) c IsNot Nothing)
    End Function

    Private Shared Function TabTypes(ByVal aDialog As dlgCommUnitSettings) As List(Of String)
        ' Gives the type names of the settings controls in tab order, so comparing the list checks
        ' both which tabs the dialog built and their order; a page whose m_ComSettingsType is
        ' Nothing would make GetType throw.
        Return aDialog.tabCUSettings.TabPages.Cast(Of DynTabPage)().Select(Function(p) p.m_ComSettingsType.GetType().Name).ToList()
    End Function

    <Fact>
    Public Sub ModemSettingsShowTheGsmTabsAndAChangeOnTwoTabsIsWrittenAndReadBack()
        ' Counts the settings dialogs answered: the first opening edits and confirms with OK, the
        ' second, from the repeated write command, only reads back and cancels.
        Dim opened As Integer = 0
        Dim tabs As List(Of String) = Nothing
        Dim first As String = Nothing
        Dim again As String = Nothing
        Dim refused As String = Nothing
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dialog As dlgCommUnitSettings = TryCast(f, dlgCommUnitSettings)
                ' Any other form is left untouched and reported as not answered.
                If dialog Is Nothing Then Return False
                opened += 1
                Dim modem As ModemConfigurationControl = TabOf(Of ModemConfigurationControl)(dialog)
                Dim pin As PINHandlerControl = TabOf(Of PINHandlerControl)(dialog)
                If opened = 1 Then
                    tabs = TabTypes(dialog)
                    ' Records the values as loaded from the simulated meter, joined with "/"; the
                    ' test expects "60/SIM PIN".
                    first = modem.tboMaxConnTime.Text & "/" & pin.tboAnswerProtectedPIN.Text
                    ' A connection time above 255 s is refused on its tab: error mark, no OK.
                    modem.tboMaxConnTime.Text = "300"
                    ' Joins the first tab's image index, the OK button's state and whether the
                    ' error provider holds text for the box; the test expects "0/False/True" while
                    ' 300 stands.
                    refused = dialog.tabCUSettings.TabPages(0).ImageIndex & "/" & dialog.cmdOk.Enabled & "/" & (modem.tboMaxConnTime.GetError() <> "")
                    ' 90 clears the error and enables OK again; it differs from the loaded 60, so
                    ' the second opening proves the value was written rather than kept.
                    modem.tboMaxConnTime.Text = "90"
                    pin.tboAnswerProtectedPIN.Text = "PIN REQUIRED"
                    ' OK closes the modal dialog, which lets the write command go on and log its
                    ' result.
                    dialog.cmdOk.PerformClick()
                Else
                    ' Second opening: the values come back from the meter, and an enabled OK shows
                    ' they pass the tab checks; the expected string is "90/PIN REQUIRED/True".
                    again = modem.tboMaxConnTime.Text & "/" & pin.tboAnswerProtectedPIN.Text & "/" & dialog.cmdOk.Enabled
                    ' Cancel, so the read-back run writes nothing.
                    dialog.cmdCancel.PerformClick()
                End If
                Return True
            End Function
        ' The watcher is disposed only after the Finally has closed the main window.
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' The unit of the stand-in has a GSM modem on channel 1: modem, PIN, caller-ID and time-window tabs.
                Dim logged As String = RunCommand(main, "CUSettingsModem", GuiCmdBase.CommandTypes.WriteCmd)
                ' These values were captured by answer while the modal dialog was open inside the
                ' command, so they can only be checked after RunCommand returns.
                Assert.Equal({"ModemConfigurationControl", "PINHandlerControl", "CallIdentificationStringsControl", "TimeWindowControl"}, tabs)
                Assert.Equal("60/SIM PIN", first)
                Assert.Equal("0/False/True", refused)
                Assert.Contains("CU modem settings written.", logged)
                ' The second write opens the dialog again; with opened at 2 the answer only reads
                ' back.
                RunCommand(main, "CUSettingsModem", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Equal("90/PIN REQUIRED/True", again)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GsmInstallationShowsTheCellsAndTheirSignalUntilClosed()
        Dim plmn0 As String = Nothing
        Dim level0 As String = Nothing
        Dim bar0 As Integer = -1
        Dim neighbours As Integer = 0
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dialog As dlgGsmInstallation = TryCast(f, dlgGsmInstallation)
                ' The dialog is answered only once the fourth cell row is filled, with a PLMN on
                ' row 3 and a level ending in "[dBm]"; before that the answer returns False and
                ' does not close the dialog.
                If dialog Is Nothing OrElse String.IsNullOrEmpty(dialog.lblPlmn3.Text) OrElse Not dialog.lblCell3.Text.EndsWith("[dBm]") Then Return False
                plmn0 = dialog.lblPlmn0.Text
                level0 = dialog.lblCell0.Text
                bar0 = dialog.ProgressBar0.Value
                ' Counts the three neighbour rows whose PLMN begins with "228", the first three
                ' digits of the serving cell's "22801"; the test expects all three.
                neighbours = {dialog.lblPlmn1, dialog.lblPlmn2, dialog.lblPlmn3}.Count(Function(l) l.Text.StartsWith("228"))
                ' Close ends the modal dialog so the read command can return.
                dialog.cmdClose.PerformClick()
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "CU_GSMInstallation", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Equal("22801", plmn0)
                Assert.Equal(3, neighbours)
                ' The serving cell is about -71 dBm (±6 dB fading): its bar stands at 110 + level.
                Dim level As Integer = CInt(level0.Replace(" [dBm]", ""))
                Assert.InRange(level, -77, -65)
                ' For example, -71 dBm gives a bar of 110 + (-71) = 39, and a level at the low end
                ' of the range, -77, gives 33.
                Assert.Equal(110 + level, bar0)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SmsTestSendsTheMessageAndShowsTheStatusAsItMovesOn()
        ' Phase 0 waits to send, phase 1 means sent and polling the status, and phase 2 means
        ' transmission ok was seen and the dialog closed.
        Dim phase As Integer = 0
        ' Holds the successive distinct status texts, so its first and last entries show where the
        ' status started and where it ended.
        Dim statuses As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dialog As dlgSMSTest = TryCast(f, dlgSMSTest)
                If dialog Is Nothing Then Return False
                Select Case phase
                    Case 0
                        ' The dialog is filled only once the number box and the status button are
                        ' enabled; until then the answer returns False.
                        If Not dialog.txtPhoneNumber.Enabled OrElse Not dialog.btnStatus.Enabled Then Return False
                        dialog.txtPhoneNumber.Text = "+41410000001"
                        dialog.txtMsgText.Text = "Hello"
                        dialog.btnSend.PerformClick()
                        ' After sending, the answer falls through to return False, so the dialog
                        ' stays open for the status polls.
                        phase = 1
                    Case 1
                        ' Waits until the status button is enabled again before reading the
                        ' status.
                        If Not dialog.btnStatus.Enabled Then Return False
                        ' A text is recorded only when it differs from the last one, so repeated
                        ' polls of the same state count once.
                        If statuses.Count = 0 OrElse statuses.Last() <> dialog.lbStatus.Text Then statuses.Add(dialog.lbStatus.Text)
                        ' Global starts the name lookup at the root namespace, so the client forms
                        ' resources are found by their full name.
                        If dialog.lbStatus.Text = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.SMS_Transmission_ok Then
                            phase = 2
                            dialog.btnClose.PerformClick()
                            Return True
                        End If
                        ' Asks for a new status; it is read on a later call, since this one
                        ' returns False.
                        dialog.btnStatus.PerformClick()
                End Select
                Return False
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' No pause between sending and the first status read (an option of the user).
                main.Options.SmsTest_DelayBeforeStatusRead = 0
                Dim logged As String = RunCommand(main, "SMSTest", GuiCmdBase.CommandTypes.ExecuteCmd)
                ' Phase 2 is set only in the branch that saw the transmission-ok status, so the
                ' test fails if the dialog was closed any other way.
                Assert.Equal(2, phase)
                ' Closing the dialog after a good test logs no error.
                Assert.DoesNotContain(main.CommandAndTreeTextManager.GetCommandText("SMSTest", GuiCmdBase.CommandTypes.ExecuteCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT), logged)
                ' Sent: processing while it is polled, then transmitted.
                Assert.Equal(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Processing_SMS, statuses.First())
                ' The last recorded status must be the ok text that closed the dialog.
                Assert.Equal(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.SMS_Transmission_ok, statuses.Last())
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SmsTestIsReadyWhenTheEnabledControlValueHasAHexLetter()
        Dim ready As Boolean = False
        Using watcher As New ModalFormWatcher(Function(f As Form)
                                                  Dim dialog As dlgSMSTest = TryCast(f, dlgSMSTest)
                                                  ' The dialog counts as ready once its status button
                                                  ' is enabled; the answer only records that and
                                                  ' closes it.
                                                  If dialog Is Nothing OrElse Not dialog.btnStatus.Enabled Then Return False
                                                  ready = True
                                                  dialog.btnClose.PerformClick()
                                                  Return True
                                              End Function)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' 0B: bit 0 (SMS enabled) is set.
                CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter.SetValue("SMSTest", "SmsControl", "0B")
                ' The letter B in "0B" makes the control value unreadable as a decimal number;
                ' 0x0B is 11, binary 1011, so an enabled status button shows the value was taken
                ' as hexadecimal.
                Dim logged As String = RunCommand(main, "SMSTest", GuiCmdBase.CommandTypes.ExecuteCmd)
                Assert.True(ready)
                Assert.DoesNotContain(main.CommandAndTreeTextManager.GetCommandText("SMSTest", GuiCmdBase.CommandTypes.ExecuteCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT), logged)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SmsTestLogsTheErrorWhenTheControlValueCannotBeConverted()
        ' No answer is passed to the watcher; the test checks only the log of the command.
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' 80000001: bit 0 (SMS enabled) is set, but the value is too large for an Int32.
                CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter.SetValue("SMSTest", "SmsControl", "80000001")
                ' 0x80000001 is 2147483649, two more than Int32.MaxValue (2147483647), so reading
                ' it as an Int32 overflows.
                Dim logged As String = RunCommand(main, "SMSTest", GuiCmdBase.CommandTypes.ExecuteCmd)
                ' The conversion fails while the control value is read: the log shows the error and its message.
                Assert.Contains(main.CommandAndTreeTextManager.GetCommandText("SMSTest", GuiCmdBase.CommandTypes.ExecuteCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT), logged)
                ' The expected message comes from making Convert.ToInt32 overflow on the same
                ' unsigned value, so the match follows the framework's wording in the current
                ' culture; the final period is trimmed so only the sentence itself must appear in
                ' the log.
                Assert.Contains(Assert.Throws(Of OverflowException)(Function() Convert.ToInt32(&H80000001UI)).Message.TrimEnd("."c), logged)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ProtocolConverterTellsTheProtocolOfAChannelFromClassAndLogicalName()
        Dim device As New DeviceInformation("NLA0012345678901", "D12", "D12.03", "0102030405")
        Dim channel1 As New clsProtocolConverter("CHANNEL1", device)
        ' Class "23" with this logical name is reported as the DLMS protocol for channel 1.
        channel1.SetData("23", "0001160000FF")
        Assert.Equal("Dlms", channel1.GetProtocol().ToString())
        ' Class "1" with another logical name gives Autodetect; GetProtocol follows the last
        ' SetData call.
        channel1.SetData("1", "0000F01301FF")
        Assert.Equal("Autodetect", channel1.GetProtocol().ToString())
        ' The DLMS object of channel 2 is not a protocol of channel 1.
        channel1.SetData("23", "0002160000FF")
        ' Same class as the Dlms case, with only the second byte of the name changed from 01 to
        ' 02, so channel 1 reports None.
        Assert.Equal("None", channel1.GetProtocol().ToString())
        ' The coded channel list of the unit: GSM modem on channel 1, RS232 on channel 2.
        Assert.Equal("GSM", device.getCUChannel(1))
        Assert.Equal("RS232", device.getCUChannel(2))
        ' The coded channel list of the device is compared as one whole string.
        Assert.Equal("03100112", device.getCodedCUChannelInfo())
        ' A device with other channel information ("9902030405") yields an empty string for
        ' channel 1 rather than a channel name.
        Assert.Equal("", New DeviceInformation("X", "D12", "D12.03", "9902030405").getCUChannel(1))
    End Sub

    ''' <summary>Opens aCommand for writing; aAnswer gets the dialog of each run (1, 2 ...) and closes it.</summary>
    Private Shared Function RunSettings(ByVal aCommand As String, ByVal aAnswer As Action(Of dlgCommUnitSettings, Integer)) As List(Of String)
        ' Counts the openings, so aAnswer can tell the edit run (1) from the read-back run (2).
        Dim opened As Integer = 0
        ' Holds one log per write command, in order: logs(0) for the edit run and logs(1) for the
        ' read-back.
        Dim logs As New List(Of String)
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dialog As dlgCommUnitSettings = TryCast(f, dlgCommUnitSettings)
                If dialog Is Nothing Then Return False
                opened += 1
                Try
                    aAnswer(dialog, opened)
                Finally
                    ' If aAnswer neither confirmed nor cancelled, for example after an early
                    ' Return or an exception, Cancel closes the modal dialog so the command can
                    ' return and the test does not hang.
                    If dialog.DialogResult = DialogResult.None Then dialog.cmdCancel.PerformClick()
                End Try
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' The command always runs twice, so every aAnswer sees run 1 and run 2, even one
                ' that ignores the second.
                logs.Add(RunCommand(main, aCommand, GuiCmdBase.CommandTypes.WriteCmd))
                logs.Add(RunCommand(main, aCommand, GuiCmdBase.CommandTypes.WriteCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
        Return logs
    End Function

    <Fact>
    Public Sub ChannelSettingsAreCheckedOnTheirTabsWrittenAndReadBack()
        Dim tabs As List(Of String) = Nothing
        Dim first As String = Nothing
        Dim refused As String = Nothing
        Dim again As String = Nothing
        Dim logs As List(Of String) = RunSettings("CUSettingsGeneral",
            Sub(dialog, run)
                Dim gsm As ChannelGSMControl = TabOf(Of ChannelGSMControl)(dialog)
                Dim ch2 As Channel2RS232Control = TabOf(Of Channel2RS232Control)(dialog)
                If run = 1 Then
                    tabs = TabTypes(dialog)
                    ' Loaded values: a DLMS response time of 100, initial protocol key "23" and
                    ' channel 2 speed key "5".
                    first = gsm.tboDlmsResponse.Text & "/" & CStr(gsm.cboInitialProtocol.SelectedValue) & "/" & CStr(ch2.cboCommSpeed.SelectedValue)
                    ' This unit waits at most 255 for a DLMS response: 300 is marked on the channel 1 tab.
                    gsm.tboDlmsResponse.Text = "300"
                    ' TabPages(1) is the channel 1 tab, second in the tab list asserted below; the
                    ' test expects "0/False/True" while 300 stands.
                    refused = dialog.tabCUSettings.TabPages(1).ImageIndex & "/" & dialog.cmdOk.Enabled & "/" & (gsm.tboDlmsResponse.GetError() <> "")
                    ' 200 is within the limit and differs from the loaded 100, so the read-back
                    ' proves a write.
                    gsm.tboDlmsResponse.Text = "200"
                    ' Channel 2 is a DLMS slave: start and maximum baud rate follow its speed.
                    ch2.cboCommSpeed.SelectedValue = "7"
                    dialog.cmdOk.PerformClick()
                Else
                    ' This branch clicks nothing, so RunSettings cancels the read-back dialog.
                    again = gsm.tboDlmsResponse.Text & "/" & CStr(ch2.cboCommSpeed.SelectedValue) & "/" & CStr(ch2.cboStartBaudRate.SelectedValue) & "/" & CStr(ch2.cboMaxBaudRate.SelectedValue)
                End If
            End Sub)
        Assert.Equal({"GeneralSettingsControl", "ChannelGSMControl", "Channel2RS232Control"}, tabs)
        Assert.Equal("100/23/5", first)
        Assert.Equal("0/False/True", refused)
        Assert.Contains("CU channel settings written.", logs(0))
        Assert.Equal("200/7/7/7", again)
    End Sub

    <Fact>
    Public Sub TheChannelTabsOfferOnlyTheBaudRatesOfTheirChannel()
        Dim offered As New List(Of String)
        RunSettings("CUSettingsGeneral",
            Sub(dialog, run)
                ' Only the first opening is inspected; RunSettings cancels both.
                If run > 1 Then Return
                Dim gsm As ChannelGSMControl = TabOf(Of ChannelGSMControl)(dialog)
                Dim ch2 As Channel2RS232Control = TabOf(Of Channel2RS232Control)(dialog)
                ' The GSM channel's start rate and the RS232 channel's speed and maximum rate must
                ' offer the same list.
                For Each combo As ComboBox In {gsm.cboStartBaudRate, ch2.cboCommSpeed, ch2.cboMaxBaudRate}
                    ' Joins the Value of each KeyValueItem in list order, so the order matters as
                    ' well as the content.
                    offered.Add(String.Join(",", combo.Items.Cast(Of NORLANIA.dMAP110.KeyValueItem)().Select(Function(i) i.Value)))
                Next
            End Sub)
        ' 600 and 115200 Bd are no rates of these channels.
        Assert.Equal(3, offered.Count)
        ' Each of the three lists must hold these eight rates in this order.
        Assert.All(offered, Sub(list) Assert.Equal("300,1200,2400,4800,9600,19200,38400,57600", list))
    End Sub

    <Fact>
    Public Sub TcpIpSettingsAreWrittenAndReadBack()
        Dim tabs As List(Of String) = Nothing
        Dim first As String = Nothing
        Dim again As String = Nothing
        Dim logs As List(Of String) = RunSettings("CUSettingsTcpIp",
            Sub(dialog, run)
                Dim tcp As TCPIPControl = TabOf(Of TCPIPControl)(dialog)
                If run = 1 Then
                    tabs = TabTypes(dialog)
                    first = tcp.tboAddressCU.Text & "/" & tcp.tboIPPort.Text
                    ' Both new values differ from the loaded ones, so the read-back proves they
                    ' were written.
                    tcp.tboAddressCU.Text = "10.0.0.21"
                    tcp.tboIPPort.Text = "4060"
                    dialog.cmdOk.PerformClick()
                Else
                    ' The second opening shows what the meter stored.
                    again = tcp.tboAddressCU.Text & "/" & tcp.tboIPPort.Text
                End If
            End Sub)
        Assert.Equal({"TCPIPControl", "TimeWindowControl"}, tabs)
        Assert.Equal("10.0.0.20/4059", first)
        Assert.Contains("CU TCP/IP settings written.", logs(0))
        Assert.Equal("10.0.0.21/4060", again)
    End Sub

    <Fact>
    Public Sub AnIpAddressThatIsNoneIsRefusedAndNothingIsStored()
        Dim valid As String = Nothing
        Dim again As String = Nothing
        Dim logs As List(Of String) = RunSettings("CUSettingsTcpIp",
            Sub(dialog, run)
                Dim tcp As TCPIPControl = TabOf(Of TCPIPControl)(dialog)
                If run = 1 Then
                    ' The port is changed first, to a valid value, so the read-back can show that
                    ' even a good field is not stored when the write is refused.
                    tcp.tboIPPort.Text = "4061"
                    tcp.tboAddressCU.Text = "10.0.0.300"
                    ' 300 is above 255, the largest value of an IPv4 octet, so the box reports
                    ' itself invalid.
                    valid = tcp.tboAddressCU.IsValid.ToString()
                    ' OK is clicked anyway; the log of the first run must report the refused write
                    ' and its reason for TCPIP_CommIpAddress.
                    dialog.cmdOk.PerformClick()
                Else
                    again = tcp.tboAddressCU.Text & "/" & tcp.tboIPPort.Text
                End If
            End Sub)
        Assert.Equal("False", valid)
        Assert.Contains("CU TCP/IP settings could not be written.", logs(0))
        Assert.Contains("TCPIP_CommIpAddress: no IP address", logs(0))
        ' A refused write stores none of its values.
        Assert.Equal("10.0.0.20/4059", again)
    End Sub

    <Fact>
    Public Sub GprsSettingsShowTheirTabsAndATimeWindowEndingBeforeItStartsRunsPastMidnight()
        Dim tabs As List(Of String) = Nothing
        Dim durations As New List(Of String)
        Dim logs As List(Of String) = RunSettings("ADxGSettingsGPRSModem",
            Sub(dialog, run)
                ' Only the first opening is used; RunSettings cancels the second.
                If run > 1 Then Return
                tabs = TabTypes(dialog)
                Dim window As TimeWindowControl = TabOf(Of TimeWindowControl)(dialog)
                ' Only the time of day counts, so both pickers use the same date.
                window.dtpStartTime.Value = New DateTime(1900, 1, 1, 22, 30, 0)
                window.dtpEndTime.Value = New DateTime(1900, 1, 1, 1, 15, 0)
                ' 22:30 to 01:15 runs past midnight: 1 h 30 min to midnight plus 1 h 15 min gives
                ' "2 h 45 min".
                durations.Add(window.tboDuration.Text)
                window.dtpStartTime.Value = New DateTime(1900, 1, 1, 10, 0, 0)
                window.dtpEndTime.Value = New DateTime(1900, 1, 1, 8, 0, 0)
                ' 10:00 to 08:00 gives 14 h to midnight plus 8 h, "22 h 0 min", and OK stays
                ' enabled because an end before the start is a valid window.
                durations.Add(window.tboDuration.Text & "/" & dialog.cmdOk.Enabled)
                ' OK writes the 10:00 to 08:00 window, which the first log reports as written.
                dialog.cmdOk.PerformClick()
            End Sub)
        Assert.Equal({"AdvGPRSControl", "TimeWindowControl", "AdvInternetConnectionSetup"}, tabs)
        Assert.Equal({"2 h 45 min", "22 h 0 min/True"}, durations)
        Assert.Contains("GSM unit GPRS settings written.", logs(0))
    End Sub

    <Fact>
    Public Sub TheGprsTimeWindowOfTheUnitIsShownAndAChangedOneIsReadBack()
        Dim shown As New List(Of String)
        Dim logs As List(Of String) = RunSettings("ADxGSettingsGPRSModem",
            Sub(dialog, run)
                Dim window As TimeWindowControl = TabOf(Of TimeWindowControl)(dialog)
                ' Each opening records start and end, the duration, whether the start picker is
                ' enabled and whether daily recurrence is set.
                shown.Add(window.dtpStartTime.Value.ToString("HH:mm") & "-" & window.dtpEndTime.Value.ToString("HH:mm") & "/" & window.tboDuration.Text & "/" & window.dtpStartTime.Enabled & "/" & window.rboDaily.Checked)
                If run = 1 Then
                    ' Weekly on day 3: the recurrence is written as "FF03".
                    window.dtpStartTime.Value = New DateTime(1900, 1, 1, 7, 0, 0)
                    ' A start of 07:00 with the 22:00 end gives 15 h; weekly replaces daily, so
                    ' rboDaily reads False on the second opening.
                    window.rboWeekly.Checked = True
                    window.cboWeekly.SelectedValue = "3"
                    dialog.cmdOk.PerformClick()
                Else
                    ' The chosen weekday comes back as key "3".
                    shown.Add(CStr(window.cboWeekly.SelectedValue))
                End If
            End Sub)
        Assert.Contains("GSM unit GPRS settings written.", logs(0))
        ' The first entry is the unit's window, 06:00 to 22:00, 16 h, daily; the second is the
        ' stored change; the third is the weekday.
        Assert.Equal({"06:00-22:00/16 h 0 min/True/True", "07:00-22:00/15 h 0 min/True/False", "3"}, shown)
    End Sub

End Class
