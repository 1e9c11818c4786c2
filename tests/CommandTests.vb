Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing

''' <summary>Running a command: generic reads and writes through the main window and the rules they rest on.</summary>
<Collection("Main window")>
Public Class CommandTests

    ''' <summary>
    ''' Answers dlgSimple with aValue in its MyValue field and OK (once; shown again, the dialog is
    ''' cancelled), and the write confirmation with OK or, when aConfirm is False, Cancel. The
    ''' progress dialogs are left to close themselves.
    ''' </summary>
    Private Shared Function EnterValue(ByVal aValue As String, Optional ByVal aConfirm As Boolean = True) As Func(Of Form, Boolean)
        ' The returned function is called for each modal form the watcher meets; it returns True
        ' when it handled the form and False for any other, leaving that form untouched here.
        Return Function(f As Form)
                   Dim dialog As dlgSimple = TryCast(f, dlgSimple)
                   Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                   ' Tag is Nothing only on the first showing. Marking it lets a second showing,
                   ' after a refused value, be cancelled instead of being fed the same bad input
                   ' again and again.
                   If dialog IsNot Nothing AndAlso dialog.Tag Is Nothing Then
                       dialog.Tag = "answered"
                       ' Find searches nested controls too. Single throws when no field, or more
                       ' than one, carries the name MyValue, so a dialog with another layout fails
                       ' the test instead of filling the wrong box.
                       dialog.pnlControls.Controls.Find("MyValue", True).Single().Text = aValue
                       dialog.btnOk.PerformClick()
                   ElseIf dialog IsNot Nothing Then
                       dialog.btnCancel.PerformClick()
                   ElseIf confirmation IsNot Nothing Then
                       ' One answer covers both outcomes; the cancel test passes aConfirm as False
                       ' to reach Cancel_Button.
                       If aConfirm Then confirmation.OK_Button.PerformClick() Else confirmation.Cancel_Button.PerformClick()
                   Else
                       ' Progress dialogs and any other form fall through here unanswered.
                       Return False
                   End If
                   Return True
               End Function
    End Function

    <Fact>
    Public Sub ReadShowsTheMetersValueInTheCommandLog()
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                ' Each test sets the Professional group before its first command, so every command
                ' in these tests runs for that group.
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' RunCommand returns the text the command logged; the test only looks for the
                ' identification in it.
                Assert.Contains("MTR-4711", RunCommand(main, "Identification", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                ' Closing in Finally also runs after a failed assertion, so the next test of the
                ' "Main window" collection does not inherit an open window.
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub WriteThroughTheDialogChangesWhatTheNextReadShows()
        Using watcher As New ModalFormWatcher(EnterValue("NEW-42"))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                RunCommand(main, "Identification", GuiCmdBase.CommandTypes.WriteCmd)
                ' The dialog's name among the forms seen shows the value came through the input
                ' dialog and not from a default.
                Assert.Contains("dlgSimple", watcher.FormsSeen)
                ' A second read must show the written value, so the write reached the meter and
                ' was not only logged.
                Assert.Contains("NEW-42", RunCommand(main, "Identification", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AValueBreakingTheInputRuleIsRefusedAndTheMeterKeepsItsValue()
        ' "12x" is not an integer, so the threshold's rule refuses it, and EnterValue cancels the
        ' dialog on its second showing.
        Using watcher As New ModalFormWatcher(EnterValue("12x"))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                RunCommand(main, "DemandThreshold", GuiCmdBase.CommandTypes.WriteCmd)
                ' The rule's message is shown, then the dialog again, which the user cancels.
                Assert.Contains(MessageCenter.GetMessage("IDS_RULE_MinValueInt"), watcher.Messages)
                ' 12500 is also what the cancel test reads back, so the refused input left the
                ' meter's value in place.
                Assert.Contains("12500", RunCommand(main, "DemandThreshold", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CancellingTheConfirmationChangesNothing()
        Using watcher As New ModalFormWatcher(EnterValue("777", False))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' Confirmation is switched on only for this test and set back to False in Finally,
                ' so later tests in the collection do not meet the confirmation dialog.
                main.Options.WriteCmdConfirmationEnabled = True
                ' The log names the write and that it was cancelled, without the value's placeholder.
                Dim logged As String = RunCommand(main, "DemandThreshold", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Contains("CommandConfirmationDialog", watcher.FormsSeen)
                ' Trim drops trailing whitespace. The log must then end with the write's label
                ' line and the cancelled message, joined by a bare line feed.
                Assert.EndsWith("Demand threshold written:" & vbLf & MessageCenter.GetMessage("IDS_CANCELLED"), logged.Trim())
                Dim read As String = RunCommand(main, "DemandThreshold", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("12500", read)
                ' Besides still holding 12500, the read must not carry 777, the value that was
                ' typed and then not confirmed.
                Assert.DoesNotContain("777", read)
            Finally
                main.Options.WriteCmdConfirmationEnabled = False
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ACommandTheMeterDoesNotKnowEndsInItsErrorTextAndTheProgramGoesOn()
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' The meter does not know this command; the error text is expected in the log
                ' rather than an exception ending the test.
                Dim logged As String = RunCommand(main, "ManufacturerTestRegister", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains(MessageCenter.GetMessage("IDS_UNKNOWN_COMMAND_ER23"), logged)
                ' A later read still returns the identification, so the session went on after the
                ' error.
                Assert.Contains("MTR-4711", RunCommand(main, "Identification", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OutputTextKeepsAPercentSignThatNoReadValueResolves()
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                ' A read answering the identification "Load 50%" and one more value: after %MyValue
                ' is filled, the literal % matches no value. The text is built aside, so a loop that
                ' does not end fails the test instead of hanging the run.
                ' With the identification alone, the last value stands in for an unknown tag; it is
                ' not put in for the % it holds itself.
                For Each values As Collection In {New Collection From {"MyValue", "Load 50%", "Owner", "Plant 2"}, New Collection From {"MyValue", "Load 50%"}}
                    Dim text As Threading.Tasks.Task(Of String) = Threading.Tasks.Task.Run(Function() main.CommandAndTreeTextManager.GetCommandText("Identification", GuiCmdBase.CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT, values))
                    ' Wait returns False if GetCommandText has not returned within 10 seconds,
                    ' which fails the assertion; the task is then left running in the background.
                    Assert.True(text.Wait(TimeSpan.FromSeconds(10)))
                    ' Both collections give the same text: the identification value is put in once
                    ' with its % kept, and the Owner value in the first collection does not
                    ' appear.
                    Assert.Equal("Identification: Load 50%", text.Result)
                Next
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub RuleCheckerReturnsTheFirstBrokenRulesMessage()
        ' ishex takes no parameter, so its value is empty. Check returns "messageok" when every
        ' rule passes.
        Dim rules As New Collection From {New KeyValueItem("minchars", "2"), New KeyValueItem("maxchars", "4"), New KeyValueItem("ishex", "")}
        ' "A1F" has 3 characters, within 2 to 4, and holds only hex digits.
        Assert.Equal("messageok", New RuleChecker().Check(rules, "A1F"))
        ' "A" has 1 character, fewer than 2. The message puts the limit 2 in place of XXX.
        Assert.Equal(MessageCenter.GetMessage("IDS_RULE_MinChars").Replace("XXX", "2"), New RuleChecker().Check(rules, "A"))
        ' "A1F00" has 5 characters, more than 4, though all of them are hex digits.
        Assert.Equal(MessageCenter.GetMessage("IDS_RULE_MaxChars").Replace("XXX", "4"), New RuleChecker().Check(rules, "A1F00"))
        ' "A1G" has a valid length but G is not a hex digit, so the hex rule's message is
        ' returned.
        Assert.Equal(MessageCenter.GetMessage("IDS_RULE_IsHEX"), New RuleChecker().Check(rules, "A1G"))
        ' An override of the lengths replaces the rule's own limit.
        Assert.Equal("messageok", New RuleChecker(-1, 6).Check(rules, "A1F00"))

        ' The range messages differ in form from the length messages: the limit follows the rule
        ' text after a space. 9 is below 10 and 21 is above 20.
        Dim range As New Collection From {New KeyValueItem("minvalue", "10"), New KeyValueItem("maxvalue", "20")}
        Assert.Equal(MessageCenter.GetMessage("IDS_RULE_MinValue") & " 10", New RuleChecker().Check(range, "9"))
        Assert.Equal(MessageCenter.GetMessage("IDS_RULE_MaxValue") & " 20", New RuleChecker().Check(range, "21"))

        Dim threshold As New Collection From {New KeyValueItem("pfthreshold", "")}
        ' The threshold value is formatted in the current culture and held in a variable, so the
        ' check can write back to it.
        Dim value As String = (0.5).ToString()
        Assert.Equal("messageok", New RuleChecker().Check(threshold, value))
        ' Check rewrites its argument on success: 0.5 comes back with three decimals, as 0.500 in
        ' the current culture's separator.
        Assert.Equal((0.5).ToString("F3"), value)
        ' 1.5 is refused by the threshold rule.
        Assert.Equal(MessageCenter.GetMessage("IDS_RULE_PFThreshold"), New RuleChecker().Check(threshold, "1.5"))
    End Sub

    <Fact>
    Public Sub CommandTypesMapToTheBusinessLayersTypesAndSessions()
        ' Read maps to the group read type, and both write kinds share the business layer's
        ' WriteCommand type.
        Assert.Equal(CmdDataSet.CmdTypes.ReadGroup, GuiCmdBase.CBlCommandTypes(GuiCmdBase.CommandTypes.ReadCmd))
        Assert.Equal(CmdDataSet.CmdTypes.WriteCommand, GuiCmdBase.CBlCommandTypes(GuiCmdBase.CommandTypes.WriteCmd))
        Assert.Equal(CmdDataSet.CmdTypes.WriteCommand, GuiCmdBase.CBlCommandTypes(GuiCmdBase.CommandTypes.TraceableWriteCmd))
        Assert.Equal(CmdDataSet.CmdTypes.ExecuteCommand, GuiCmdBase.CBlCommandTypes(GuiCmdBase.CommandTypes.ExecuteCmd))
        Assert.Equal(CmdDataSet.CmdTypes.InternalCommand, GuiCmdBase.CBlCommandTypes(GuiCmdBase.CommandTypes.InternalCmd))
        Assert.Equal("Read", GuiCmdBase.GetCommandTypeLabel(GuiCmdBase.CommandTypes.ReadCmd))
        ' A traceable write is labelled "Write", the same as a plain write.
        Assert.Equal("Write", GuiCmdBase.GetCommandTypeLabel(GuiCmdBase.CommandTypes.TraceableWriteCmd))
        ' A folder never reaches the business layer.
        Assert.Throws(Of NotSupportedException)(Function() GuiCmdBase.CBlCommandTypes(GuiCmdBase.CommandTypes.Folder))
    End Sub

End Class
