Imports NORLANIA.MAP.Licensing

''' <summary>Clock and time commands, through the main window against the meter stand-in.</summary>
<Collection("Main window")>
Public Class ClockTests

    ''' <summary>
    ''' Starts the main window with the given watcher and switches it to the Professional user group
    ''' before returning it, so every test runs its commands under that group.
    ''' </summary>
    Private Shared Function Professional(ByVal aWatcher As ModalFormWatcher) As dMAP110
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        SetUserGroup(main, LicenseClass.UserGroups.Professional)
        Return main
    End Function

    <Fact>
    Public Sub SettingTheTimeThroughTheDialogMovesTheMetersClock()
        ' Answers only the time dialog: any other form gets False, while the time dialog is filled
        ' with the target date and time, confirmed with OK, and reported as handled with True.
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dialog As dlgTimeDate = TryCast(f, dlgTimeDate)
                If dialog Is Nothing Then Return False
                dialog.txtDate.Text = "2024-07-01"
                dialog.txtTime.Text = "10:00:00"
                dialog.cmdOk.PerformClick()
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' The write command opens the dialog that the watcher answers. The read command
                ' that follows brings up a fresh dialog, which ResultWindow returns with the
                ' meter's current values.
                RunCommand(main, "TimeDate", GuiCmdBase.CommandTypes.WriteCmd)
                RunCommand(main, "TimeDate", GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As dlgTimeDate = Assert.IsType(Of dlgTimeDate)(ResultWindow(main))
                Assert.Equal("2024-07-01", shown.txtDate.Text)
                ' Only a prefix is checked because the meter's clock keeps running after the
                ' write. "10:0" accepts any reading from 10:00:00 through 10:09:59.
                Assert.StartsWith("10:0", shown.txtTime.Text)
                ' The clock runs on, with the daylight-saving bit of the status set in July.
                Dim logged As String = RunCommand(main, "ReadTimeDate", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("2024-07-01 10:0", logged)
                Assert.Contains("Daylight saving", logged)
            Finally
                ' Sits in Finally so the window closes even after a failed assertion.
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SettingTheClockToThePcTimeMakesTheMeterReadThePcTime()
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "WriteCurrentTimeDate", GuiCmdBase.CommandTypes.ExecuteCmd)
                Dim logged As String = RunCommand(main, "ReadTimeDate", GuiCmdBase.CommandTypes.ReadCmd)
                ' Now is taken after the read. If the minute rolled over in between, for example
                ' from 10:59 to 11:00, the previous minute is accepted as well. The log is passed
                ' as the failure message.
                Dim now As Date = Date.Now
                Assert.True(logged.Contains(now.ToString("yyyy-MM-dd HH:mm")) OrElse logged.Contains(now.AddMinutes(-1).ToString("yyyy-MM-dd HH:mm")), logged)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ClockSynchronisationSettingsAreWrittenAndReadBackAndALimitOutOfRangeIsRefused()
        ' Stays Nothing unless the dialog is reached, so the check at 77 also fails when the
        ' dialog never appears.
        Dim limitError As String = Nothing
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dialog As dlgClockSynchronisation = TryCast(f, dlgClockSynchronisation)
                If dialog Is Nothing Then Return False
                ' The out-of-range 300 is set first only to capture the dialog's error text. The
                ' valid 100 then replaces it before OK, so 100 is what the read-back must show.
                dialog.SynchronisationLimit = 300
                limitError = dialog.SynchronisationLimitError
                dialog.SynchronisationLimit = 100
                dialog.SynchronisationWindow = 60
                dialog.SynchronisationLockout = True
                dialog.OK_Button.PerformClick()
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "ClockSynchronisation", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.False(String.IsNullOrEmpty(limitError))
                RunCommand(main, "ClockSynchronisation", GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As dlgClockSynchronisation = Assert.IsType(Of dlgClockSynchronisation)(ResultWindow(main))
                Assert.Equal(100, shown.SynchronisationLimit)
                Assert.Equal(60, shown.SynchronisationWindow)
                Assert.True(shown.SynchronisationLockout)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AClockSynchronisationWindowTheListDoesNotOfferIsMarkedWhenRead()
        ' This answer handles no form at all, because the test only reads and inspects the dialog
        ' that ResultWindow returns.
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' Casts the command manager to BlController to put 45 straight into the meter,
                ' bypassing the dialog's own checks. The read must then name 45 in the window
                ' error.
                CType(main.BlCommandManager, NORLANIA.dMAP110.Server.BlController).Meter.SetValue("ClockSynchronisation", "SynchronisationWindow", "45")
                RunCommand(main, "ClockSynchronisation", GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As dlgClockSynchronisation = Assert.IsType(Of dlgClockSynchronisation)(ResultWindow(main))
                Assert.Contains("45", shown.SynchronisationWindowError)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DaylightSavingSettingsAreWrittenAndReadBackAndAnInvalidDeviationKeepsOkDisabled()
        ' Starts as True, so if the dialog is never answered, the assertion at 121 fails.
        Dim okWithBadDeviation As Boolean = True
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dialog As dlgDaylightSavingTime = TryCast(f, dlgDaylightSavingTime)
                If dialog Is Nothing Then Return False
                ' With a deviation of 30, the OK button must be disabled, and its state is
                ' captured at this point. Setting 120 afterwards re-enables OK, so the click
                ' really writes that value.
                dialog.txtDSTDeviation.Text = "30"
                okWithBadDeviation = dialog.cmdOk.Enabled
                dialog.txtDSTDeviation.Text = "120"
                dialog.cmdOk.PerformClick()
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "DaylightSavingTime", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.False(okWithBadDeviation)
                RunCommand(main, "DaylightSavingTime", GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As dlgDaylightSavingTime = Assert.IsType(Of dlgDaylightSavingTime)(ResultWindow(main))
                Assert.Equal("120", shown.txtDSTDeviation.Text)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AnImpossibleDateKeepsTheDialogOpenAndTheClockUnchanged()
        ' Starts as False, so the assertion at 148 also fails when the dialog is never reached.
        Dim stayedOpen As Boolean = False
        Dim answer As Func(Of Form, Boolean) =
            Function(f As Form)
                Dim dialog As dlgTimeDate = TryCast(f, dlgTimeDate)
                If dialog Is Nothing Then Return False
                dialog.txtDate.Text = "2024-02-30"
                dialog.cmdOk.PerformClick()
                ' Visibility is read right after OK to see whether the dialog rejected the
                ' impossible date. Cancel then closes the dialog so the write command can return.
                stayedOpen = dialog.Visible
                dialog.cmdCancel.PerformClick()
                Return True
            End Function
        Using watcher As New ModalFormWatcher(answer)
            Dim main As dMAP110 = Professional(watcher)
            Try
                RunCommand(main, "TimeDate", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.True(stayedOpen)
                ' The logged reading must not contain the rejected date's year and month, which
                ' shows the clock was left unchanged.
                Assert.DoesNotContain("2024-02", RunCommand(main, "ReadTimeDate", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DeviceDateAndFirmwareActivationDateAreLogged()
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = Professional(watcher)
            Try
                ' The meter's device date must match today's date on the PC, while the firmware
                ' activation date must come back as the fixed day the meter reports.
                Assert.Contains(Date.Now.ToString("yyyy-MM-dd"), RunCommand(main, "ReadDatePicasso", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.Contains("2025-01-15", RunCommand(main, "FirmwareUpdateTimeAndDate", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

End Class
