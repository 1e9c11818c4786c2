Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.MAP.Licensing

''' <summary>
''' Primary values and primary data adaption: each job through the main window (the
''' dialog opens with the meter's values; a change written with OK is read back; a wrong entry is
''' refused and nothing is written), then the calculations the dialogs rest on.
''' </summary>
<Collection("Main window")>
Public Class PrimaryDataTests

    ''' <summary>
    ''' Command name passed to RunCommand, and the first argument of meter.GetValue that groups the
    ''' keys read back. The three primary values tests below share it.
    ''' </summary>
    Private Const PVA As String = "PrimaryValuesAdaption"

    ''' <summary>
    ''' Starts the main window as a professional user with a transformer-operated meter of one
    ''' measuring element (model E650C05: primary values, losses), runs aJob and closes the window.
    ''' </summary>
    Private Shared Sub WithMainWindow(ByVal aWatcher As ModalFormWatcher, ByVal aJob As Action(Of dMAP110, SimulatedMeter))
        ' The Try/Finally closes the window even when an assertion inside aJob fails, so a failing
        ' job does not leave the window open for the next test in the "Main window" collection.
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        Try
            ' The user group is set before any command runs, so every job runs its commands as a
            ' professional user.
            SetUserGroup(main, LicenseClass.UserGroups.Professional)
            ' The command manager is cast to BlController to reach the meter object that the
            ' commands talk to. Setting ModelId here, before any command, makes the dialogs open
            ' for that model.
            Dim meter As SimulatedMeter = CType(main.BlCommandManager, BlController).Meter
            meter.ModelId = "E650C05"
            ' The job receives the window, to run commands, and the meter, to check the stored
            ' values directly without going through a dialog.
            aJob(main, meter)
        Finally
            CloseMainWindow(main)
        End Try
    End Sub

    <Fact>
    Public Sub PrimaryValuesOpenWithTheMetersValuesAndAChangedCurrentAndLossIsReadBack()
        ' Each dialog handler appends the voltage|current|copper-resistance text it saw on
        ' opening, so the list ends with one entry per opening, in order.
        Dim shown As New List(Of String)
        ' Answer takes one handler per opening of dlgPrimaryValuesAdaption. The first write
        ' changes the current and copper resistance and confirms; the second only records what the
        ' dialog shows and cancels.
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryValuesAdaption)(
            Sub(d)
                shown.Add(d.NetworkCtrl1.TextBoxVoltage.Text & "|" & d.NetworkCtrl1.TextBoxCurrent.Text & "|" & d.Losses1.TextBoxCopperRes.Text)
                ' Setting Text is enough in this dialog; no Enter press is simulated, unlike the
                ' primary data controls further down.
                d.NetworkCtrl1.TextBoxCurrent.Text = "600"
                d.Losses1.TextBoxCopperRes.Text = "0.8"
                d.ButtonOk.PerformClick()
            End Sub,
            Sub(d)
                shown.Add(d.NetworkCtrl1.TextBoxVoltage.Text & "|" & d.NetworkCtrl1.TextBoxCurrent.Text & "|" & d.Losses1.TextBoxCopperRes.Text)
                d.ButtonCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main, meter)
                                        ' The first write uses the first handler; because OK was
                                        ' pressed, the logged text must report the write.
                                        Assert.Contains("Primary values written.", RunCommand(main, PVA, GuiCmdBase.CommandTypes.WriteCmd))
                                        ' The second write reopens the dialog and cancels, so
                                        ' nothing more is written, but its opening shows the
                                        ' values the first write stored in the meter.
                                        RunCommand(main, PVA, GuiCmdBase.CommandTypes.WriteCmd)
                                        ' The current ratio follows the primary current (600 / 5).
                                        Assert.Equal("120", meter.GetValue(PVA, "DisplayValue/CurrentRatio"))
                                    End Sub)
        End Using
        ' Trace: the meter starts at 20000 V, 400 A and 0.5 Ohm. The second opening shows 600 and
        ' 0.8, which proves the dialog reads its values back from the meter.
        Assert.Equal({"20000|400|0.5", "20000|600|0.8"}, shown)
    End Sub

    <Fact>
    Public Sub PrimaryValuesReadShowsTheMetersValuesInTheResultWindow()
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryValuesAdaption)(Sub(d) d.ButtonOk.PerformClick()))
            WithMainWindow(watcher, Sub(main, meter)
                                        Assert.Contains("Primary values read.", RunCommand(main, PVA, GuiCmdBase.CommandTypes.ReadCmd))
                                        ' ResultWindow returns the window the read left open;
                                        ' DirectCast fails the test if it is not the primary
                                        ' values dialog.
                                        Dim result As dlgPrimaryValuesAdaption = DirectCast(ResultWindow(main), dlgPrimaryValuesAdaption)
                                        ' These are the same starting values the write test sees
                                        ' on opening: 20000 V, 400 A and 0.5 Ohm.
                                        Assert.Equal({"20000", "400", "0.5"}, {result.NetworkCtrl1.TextBoxVoltage.Text, result.NetworkCtrl1.TextBoxCurrent.Text, result.Losses1.TextBoxCopperRes.Text})
                                    End Sub)
        End Using
    End Sub

    <Fact>
    Public Sub PrimaryValuesCalculateFromTheTransformerAndRefuseEntriesOutOfRange()
        ' shown collects computed label texts and the losses control's validity. errors collects
        ' the ErrorProvider text after each wrong entry.
        Dim shown As New List(Of String)
        Dim errors As New List(Of String)
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryValuesAdaption)(
            Sub(d)
                ' One measuring element: Pn = U2 / sqrt(3) * I2 * 80 * 200; copper loss = I1^2 * 0.5 Ohm.
                shown.Add(d.NetworkCtrl1.LabelPnTxt.Text & "|" & d.Losses1.LabelCopperPowTxt.Text)
                ' Worked numbers for the labels read above: 20000 / sqrt(3) * 400 ≈ 4,618,802 VA
                ' shows as 4.619 MVA, and 400^2 * 0.5 = 80,000 shows as 80. A voltage of 300 is
                ' refused with the range error, and the meter still holds 20000 afterwards.
                d.NetworkCtrl1.TextBoxVoltage.Text = "300"
                errors.Add(d.NetworkCtrl1.ErrorProviderNetwork.GetError(d.NetworkCtrl1.TextBoxVoltage))
                ' An iron resistance of 0.5 is also out of range; the meter keeps 100000 after OK.
                d.Losses1.TextBoxIronRes.Text = "0.5"
                errors.Add(d.Losses1.ErrorProviderLosses.GetError(d.Losses1.TextBoxIronRes))
                ' A non-numeric entry gets the format error rather than the range error, and
                ' leaves Losses1.IsValid false.
                d.Losses1.TextBoxCopperRes.Text = "x"
                errors.Add(d.Losses1.ErrorProviderLosses.GetError(d.Losses1.TextBoxCopperRes))
                shown.Add(d.Losses1.IsValid.ToString())
                ' The current is in range and is taken at once: ratio 200 / 5 = 40 and copper loss
                ' 200^2 * 0.5 = 20,000, shown as 20. Both are recomputed as soon as Text changes.
                d.NetworkCtrl1.TextBoxCurrent.Text = "200"
                shown.Add(d.NetworkCtrl1.LabelTxtCurrentRatio.Text & "|" & d.Losses1.LabelCopperPowTxt.Text)
                ' OK is pressed while the losses entries are in error. The values read back
                ' afterwards show that only the valid current and its ratio reached the meter.
                d.ButtonOk.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main, meter)
                                        RunCommand(main, PVA, GuiCmdBase.CommandTypes.WriteCmd)
                                        Assert.Equal({"20000", "200", "40", "100000", "0.5"}, {"DisplayValue/PrimaryVoltage", "DisplayValue/PrimaryCurrent", "DisplayValue/CurrentRatio", "Losses/IronResistor", "Losses/CopperResistor"}.Select(Function(k) meter.GetValue(PVA, k)).ToArray())
                                    End Sub)
        End Using
        Assert.Equal({"4.619 MVA|80", "False", "40|20"}, shown)
        ' Expected texts are looked up through MessageCenter rather than typed in, so the test
        ' follows whatever message texts are loaded.
        Dim rangeError As String = MessageCenter.GetMessage("IDS_PVA_RANGE_ERR")
        Assert.Equal({rangeError, rangeError, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT")}, errors)
    End Sub

    ''' <summary>
    ''' Command name and value group of the primary data adaption. Its dialog has network, losses,
    ''' pulse-output, resolution and demand-monitoring pages.
    ''' </summary>
    Private Const PDA As String = "PrimaryDataAdaption"

    ''' <summary>Presses Enter in a text box (the PDA controls take an entry on Enter or on leaving).</summary>
    Private Shared Sub PressEnter(ByVal aTextBox As TextBox)
        ' OnKeyPress is protected, so it is reached through reflection on Control. It is invoked
        ' with a carriage-return KeyPressEventArgs, which raises KeyPress as if Enter had been
        ' typed in that box.
        GetType(Control).GetMethod("OnKeyPress", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(aTextBox, {New KeyPressEventArgs(ChrW(13))})
    End Sub

    <Fact>
    Public Sub PrimaryDataOpensWithTheMetersValuesAndAChangedCurrentIsReadBack()
        Dim shown As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryDataAdaption)(
            Sub(d)
                ' The opening values are captured before anything is changed, so they reflect the
                ' meter and not the edits below.
                shown = d.ctrlNetwork.TextBoxVoltage.Text & "|" & d.ctrlNetwork.TextBoxPrimaryCurrent.Text & "|" & d.ctrlLosses.TextBoxActiveCopperRes.Text
                d.ctrlNetwork.TextBoxPrimaryCurrent.Text = "600"
                PressEnter(d.ctrlNetwork.TextBoxPrimaryCurrent)
                d.ButtonOk.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main, meter)
                                        meter.Firmware = "E650.02"
                                        Assert.Contains("Primary data written.", RunCommand(main, PDA, GuiCmdBase.CommandTypes.WriteCmd))
                                        ' A read after the write shows the dialog as a result
                                        ' window holding the value now stored in the meter.
                                        RunCommand(main, PDA, GuiCmdBase.CommandTypes.ReadCmd)
                                        Dim result As dlgPrimaryDataAdaption = DirectCast(ResultWindow(main), dlgPrimaryDataAdaption)
                                        Assert.Equal("600", result.ctrlNetwork.TextBoxPrimaryCurrent.Text)
                                        ' The current ratio follows: 600 A over the 5 A secondary current.
                                        Assert.Equal("120", meter.GetValue(PDA, "CurrentTransformerRatio"))
                                    End Sub)
        End Using
        Assert.Equal("20000|400|0.5", shown)
    End Sub

    <Fact>
    Public Sub PrimaryDataOfAThreeWireMeterShowsTheLossesPerPhaseAndAChangedResistanceIsReadBack()
        Dim shown As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryDataAdaption)(
            Sub(d)
                ' The opening values are recorded before the edit; they are checked after the
                ' window is closed.
                shown = d.ctrlLosses.TextBoxActiveIronRes.Text & "|" & d.ctrlLosses.TextBoxActiveCopperRes.Text
                ' 60 kOhm entered per phase is written doubled as 120000 Ohm (60 * 2 * 1000), and
                ' a read shows 60 again.
                d.ctrlLosses.TextBoxActiveIronRes.Text = "60"
                d.ButtonOk.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main, meter)
                                        meter.Firmware = "E650.02"
                                        ' ModelId is changed inside the job, after WithMainWindow
                                        ' set E650C05 and before the dialog first opens, so the
                                        ' dialog opens for the two-element model.
                                        meter.ModelId = "E650F05"
                                        Assert.Contains("Primary data written.", RunCommand(main, PDA, GuiCmdBase.CommandTypes.WriteCmd))
                                        Assert.Equal("120000", meter.GetValue(PDA, "ActiveIronResistor"))
                                        RunCommand(main, PDA, GuiCmdBase.CommandTypes.ReadCmd)
                                        Assert.Equal("60", DirectCast(ResultWindow(main), dlgPrimaryDataAdaption).ctrlLosses.TextBoxActiveIronRes.Text)
                                    End Sub)
        End Using
        ' Two measuring elements (E650F05): the meter's 100 kOhm and 0.5 Ohm show as 50 kOhm and 0.333 Ohm.
        Assert.Equal("50|0.333", shown)
    End Sub

    <Fact>
    Public Sub PrimaryDataOfTheStartingMeterWithoutPrimaryValuesIsReadAndAChangedPulseConstantIsReadBack()
        ' The meter the program starts with (model D12) has no primary values: the dialog leaves
        ' the transformer page out and shows the pulse outputs.
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryDataAdaption)(
            Sub(d)
                ' The first output's pulse constant, 10 on the starting meter, is changed to 20
                ' and committed with Enter. This single handler serves the one modal opening
                ' caused by the write.
                d.ctrlPulseOutput1.TextBoxPulse.Text = "20"
                PressEnter(d.ctrlPulseOutput1.TextBoxPulse)
                d.ButtonOk.PerformClick()
            End Sub))
            ' StartMainWindow is called directly rather than through WithMainWindow, so the model
            ' stays as the program starts it.
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' The read comes first to show what the starting meter holds before any write.
                Assert.Contains("Primary data read.", RunCommand(main, PDA, GuiCmdBase.CommandTypes.ReadCmd))
                Dim result As dlgPrimaryDataAdaption = DirectCast(ResultWindow(main), dlgPrimaryDataAdaption)
                Assert.Equal("10", result.ctrlPulseOutput1.TextBoxPulse.Text)
                ' TabPageNetwork is removed from the tab control's pages for this meter, not just
                ' left unselected.
                Assert.False(result.TabCtrlPrimaryValues.TabPages.Contains(result.TabPageNetwork))
                ' The write opens the dialog modally and the handler above changes the constant.
                ' The read afterwards must show 20.
                Assert.Contains("Primary data written.", RunCommand(main, PDA, GuiCmdBase.CommandTypes.WriteCmd))
                RunCommand(main, PDA, GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Equal("20", DirectCast(ResultWindow(main), dlgPrimaryDataAdaption).ctrlPulseOutput1.TextBoxPulse.Text)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PrimaryDataRefusesAPulseWeightWhosePulseConstantRoundsToZero()
        Dim shown As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryDataAdaption)(
            Sub(d)
                ' 5000 per pulse lies within the weights up to 20000, but gives the constant 1000 / 5000 = 0.2, rounded to 0.
                Dim pulse As ctrlPDAPulseOutput = d.ctrlPulseOutput1
                ' The first pulse unit is selected before the weight is typed. The refusal below
                ' comes from the rounded constant, not from the weight's own range.
                pulse.ComboBoxPulseUnit.SelectedIndex = 0
                pulse.TextBoxPulse.Text = "5000"
                PressEnter(pulse.TextBoxPulse)
                ' The error text and ButtonOk.Enabled are captured before Cancel. The test expects
                ' OK to be disabled while the pulse output is in error.
                shown = pulse.ErrorProviderPulseOutput.GetError(pulse.TextBoxPulse) & "|" & d.ButtonOk.Enabled
                d.ButtonCancel.PerformClick()
            End Sub))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' This write only serves to open the dialog. The handler cancels, so nothing is
                ' sent.
                RunCommand(main, PDA, GuiCmdBase.CommandTypes.WriteCmd)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
        Assert.Equal(MessageCenter.GetMessage("IDS_PVA_RANGE_ERR") & "|False", shown)
    End Sub

    <Fact>
    Public Sub PrimaryDataCalculatesThePowersAndRefusesVoltagePulseConstantAndLossOutOfRange()
        Dim shown As New List(Of String)
        Dim errors As New List(Of String)
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryDataAdaption)(
            Sub(d)
                ' One measuring element (E650C05): Pn = 20 kV / sqrt(3) * 400 A, Pmax = 20 kV / sqrt(3) * 80 * 10 A (in MVA above 5 MVA).
                shown.Add(d.ctrlNetwork.LabelPnTxt.Text & "|" & d.ctrlNetwork.LabelPmaxTxt.Text & "|" & d.ButtonOk.Enabled)
                ' A voltage of 0 is refused when committed with Enter.
                d.ctrlNetwork.TextBoxVoltage.Text = "0"
                PressEnter(d.ctrlNetwork.TextBoxVoltage)
                errors.Add(d.ctrlNetwork.ErrorProviderNetwork.GetError(d.ctrlNetwork.TextBoxVoltage))
                ' A pulse constant of 1000 is refused the same way.
                d.ctrlPulseOutput1.TextBoxPulse.Text = "1000"
                PressEnter(d.ctrlPulseOutput1.TextBoxPulse)
                errors.Add(d.ctrlPulseOutput1.ErrorProviderPulseOutput.GetError(d.ctrlPulseOutput1.TextBoxPulse))
                ' The copper resistance is checked without Enter: the losses control sets its
                ' error as soon as Text changes.
                d.ctrlLosses.TextBoxActiveCopperRes.Text = "20"
                errors.Add(d.ctrlLosses.ErrorProviderLosses.GetError(d.ctrlLosses.TextBoxActiveCopperRes))
                ' With three fields in error OK is disabled. Cancel then leaves the meter at
                ' 20000, 10 and 0.5, as checked after the write.
                shown.Add(d.ButtonOk.Enabled.ToString())
                d.ButtonCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main, meter)
                                        meter.Firmware = "E650.02"
                                        RunCommand(main, PDA, GuiCmdBase.CommandTypes.WriteCmd)
                                        Assert.Equal({"20000", "10", "0.5"}, {"PrimaryNominalVoltage", "PulseOutput1.PulsesPerPrimaryUnit", "ActiveCopperResistor"}.Select(Function(k) meter.GetValue(PDA, k)).ToArray())
                                    End Sub)
        End Using
        ' The expected labels are built with the current culture's N2 format, so any decimal
        ' separator matches. Trace: 20000 / sqrt(3) * 400 ≈ 4,618,802 VA and 20000 / sqrt(3) * 80
        ' * 10 ≈ 9,237,604 VA, shown as 4.62 and 9.24 MVA.
        Assert.Equal({String.Format("{0:N2} MVA|{1:N2} MVA|True", 4.618802, 9.237604), "False"}, shown)
        Dim rangeError As String = MessageCenter.GetMessage("IDS_PVA_RANGE_ERR")
        Assert.Equal({rangeError, rangeError, rangeError}, errors)
    End Sub

    <Fact>
    Public Sub PrimaryDataClearsTheRangeErrorsOfAVoltageAndCurrentCorrectedToTheSecondaryValues()
        Dim shown As String = Nothing
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryDataAdaption)(
            Sub(d)
                ' A direct connection: the primary voltage equals the secondary voltage (100 V), the primary current the basic current (5 A).
                Dim network As ctrlPDANetwork = d.ctrlNetwork
                ' Two passes. First 0 and 0 set range errors on both boxes, then 100 and 5 must
                ' clear them. Each value is committed with Enter before the next box is filled.
                For Each entry As String() In {New String() {"0", "0"}, New String() {"100", "5"}}
                    network.TextBoxVoltage.Text = entry(0)
                    PressEnter(network.TextBoxVoltage)
                    network.TextBoxPrimaryCurrent.Text = entry(1)
                    PressEnter(network.TextBoxPrimaryCurrent)
                Next
                ' The network tab shows no error image (-1) once its entries are valid.
                shown = network.ErrorProviderNetwork.GetError(network.TextBoxVoltage) & "|" & network.ErrorProviderNetwork.GetError(network.TextBoxPrimaryCurrent) & "|" & d.TabPageNetwork.ImageIndex
                d.ButtonCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main, meter)
                                        meter.Firmware = "E650.02"
                                        RunCommand(main, PDA, GuiCmdBase.CommandTypes.WriteCmd)
                                    End Sub)
        End Using
        ' Expected: empty error texts on both boxes, and ImageIndex -1 on the network tab.
        Assert.Equal("||-1", shown)
    End Sub

    <Fact>
    Public Sub PrimaryDataRegisterFormatsFollowTheEnergyScaler()
        Dim shown As New List(Of String)
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryDataAdaption)(
            Sub(d)
                ' The resolution page is selected and DoEvents lets the selection's events run
                ' before the page's control is read.
                d.TabCtrlPrimaryValues.SelectedTab = d.TabPageResolution
                Application.DoEvents()
                Dim resolution As ctrlPDARegisterResolution = d.ctrlRegisterResolution
                ' keys lists the format keys now in the positive-active box. It is evaluated anew
                ' on each call, so it reflects a refill after a scaler change.
                Dim keys As Func(Of String) = Function() String.Join(",", resolution.ComboBoxPosActive.Items.Cast(Of KeyValueItem)().Select(Function(i) i.Key))
                ' 9.24 MVA for a year: 80,921 MWh need 5 of the 8 digits.
                shown.Add(CStr(resolution.ComboBoxScalerEnergy.SelectedItem) & "|" & keys() & "|" & CStr(resolution.ComboBoxPosActive.SelectedValue))
                ' In 10 kWh units a year needs 7 digits: the 2-decimal formats no longer fit, and the
                ' demand scaler falls back to k, which this power does not allow.
                resolution.ComboBoxScalerEnergy.SelectedItem = "k x 10"
                ' Expected at this point: only 08 and 17 remain, the page is invalid and OK is
                ' disabled.
                shown.Add(keys() & "|" & resolution.IsValid() & "|" & d.ButtonOk.Enabled)
                ' Choosing 17 for both energy boxes and k x 10 for demand must make the page valid
                ' again, which enables OK.
                resolution.ComboBoxPosActive.SelectedValue = "17"
                resolution.ComboBoxLossesAndTHD.SelectedValue = "17"
                resolution.ComboBoxScalerDemand.SelectedItem = "k x 10"
                shown.Add(resolution.IsValid() & "|" & d.ButtonOk.Enabled)
                ' OK is pressed only when enabled, so a failed expectation cannot write the
                ' settings; Cancel is used otherwise.
                If d.ButtonOk.Enabled Then d.ButtonOk.PerformClick() Else d.ButtonCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main, meter)
                                        meter.Firmware = "E650.02"
                                        RunCommand(main, PDA, GuiCmdBase.CommandTypes.WriteCmd)
                                        ' These register values are read inside the job, after the
                                        ' write command returned, since only the meter shows what
                                        ' OK sent.
                                        Assert.Equal({"0", "1", "1", "23"}, {"MeasurementScaler", "ScaleFactorEnergy", "ScaleFactorDemand", "EnergyRegisterDigitsCumulated"}.Select(Function(k) meter.GetValue(PDA, k)).ToArray())
                                    End Sub)
            ' This assertion sits inside the Using, after the write. By then the handler has run
            ' and shown holds all three entries.
            Assert.Equal({"M|08,17,26,35|26", "08,17|False|False", "True|True"}, shown)
        End Using
    End Sub

    <Fact>
    Public Sub PrimaryDataDemandMonitorThresholdIsWrittenAndWattIsRefusedInMegaUnits()
        Dim shown As New List(Of String)
        Using watcher As New ModalFormWatcher(Answer(Of dlgPrimaryDataAdaption)(
            Sub(d)
                ' The demand monitoring page is selected and its events processed before its
                ' control is read.
                d.TabCtrlPrimaryValues.SelectedTab = d.TabPageDemandMonitoring
                Application.DoEvents()
                Dim monitors As ctrlPDADemandMonitoring = d.ctrlDemandMonitoring
                ' Monitor 1: 5 MW as register value 50000 in 100 W units, shown in kW; monitor 3 does not exist.
                shown.Add(monitors.txtMonitor1.Text & "|" & monitors.cboMonitor1.Text & "|" & monitors.txtMonitor3.Visible)
                ' Index 0 selects a watt unit, refused while mega scaling is in use. The error
                ' sits on the unit box and OK is disabled.
                monitors.cboMonitor1.SelectedIndex = 0
                shown.Add(monitors.DemandThresholdErrorProvider.GetError(monitors.cboMonitor1) & "|" & d.ButtonOk.Enabled)
                ' Index 1 returns to kW. The 6000 typed next is committed by invoking the
                ' protected OnLeave through reflection, as PressEnter does for KeyPress.
                monitors.cboMonitor1.SelectedIndex = 1
                monitors.txtMonitor1.Text = "6000"
                GetType(Control).GetMethod("OnLeave", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(monitors.txtMonitor1, {EventArgs.Empty})
                shown.Add(monitors.txtMonitor1.Text & "|" & d.ButtonOk.Enabled)
                If d.ButtonOk.Enabled Then d.ButtonOk.PerformClick() Else d.ButtonCancel.PerformClick()
            End Sub))
            WithMainWindow(watcher, Sub(main, meter)
                                        meter.Firmware = "E650.02"
                                        RunCommand(main, PDA, GuiCmdBase.CommandTypes.WriteCmd)
                                        ' Trace: 6000 kW in 100 W units is 6000 * 10 = 60000, on
                                        ' the same scale as the 50000 that opened as 5000.0 kW.
                                        Assert.Equal("60000", meter.GetValue(PDA, "Monitor1.Threshold"))
                                    End Sub)
        End Using
        Assert.Equal({"5000.0|kW|False", NORLANIA.dMAP110.Client.Forms.My.Resources.IDS_ERRO_MEGASCALER_UNIT & "|False", "6000.0|True"}, shown)
    End Sub

End Class
