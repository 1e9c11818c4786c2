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

End Class
