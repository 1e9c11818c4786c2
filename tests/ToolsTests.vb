Imports System.IO
Imports NORLANIA.MAP.Licensing
Imports NORLANIA.dMAP110.Common
Imports System.Drawing

''' <summary>Main-window tools: result files, command log, result tools, options,
''' continuous execution, licence and user group, generators.</summary>
<Collection("Main window")>
Public Class ToolsTests

#Region "Helpers"

    ''' <summary>
    ''' All files go into one "toolstests" subfolder of the temp folder, each under a GUID name with
    ''' the given extension; CreateDirectory does nothing when the folder is already there.
    ''' </summary>
    Private Shared Function TempFile(ByVal aExtension As String) As String
        Dim folder As String = Path.Combine(Path.GetTempPath(), "toolstests")
        Directory.CreateDirectory(folder)
        Return Path.Combine(folder, Guid.NewGuid().ToString("N") & aExtension)
    End Function

    ''' <summary>
    ''' Holds the time each file dialog form was first seen; the entry is removed once
    ''' AnswerFileDialog answers that form. The dictionary is Shared, so entries can outlive the
    ''' test that added them.
    ''' </summary>
    Private Shared ReadOnly s_FirstSeen As New Dictionary(Of Form, DateTime)

    ''' <summary>
    ''' Gathers every descendant control by recursion, each parent before its own children; the
    ''' control passed in is not part of the result.
    ''' </summary>
    Private Shared Function AllControls(ByVal aParent As Control) As IEnumerable(Of Control)
        Dim result As New List(Of Control)
        For Each c As Control In aParent.Controls
            result.Add(c)
            result.AddRange(AllControls(c))
        Next
        Return result
    End Function

    ''' <summary>Answers a file dialog (Mono draws it as a form) with a file name, as a user
    ''' types it and presses Open/Save; Nothing when the form is no file dialog.</summary>
    Private Shared Function AnswerFileDialog(ByVal aForm As Form, ByVal aFileName As String, Optional ByVal aFilterIndex As Integer = 0) As Boolean
        ' The file-name box is recognised as an editable combo box (DropDown style); a form
        ' without one is treated as no file dialog and is left to the watcher's other branches.
        Dim controls As List(Of Control) = AllControls(aForm).ToList()
        Dim nameBox As ComboBox = controls.OfType(Of ComboBox)().FirstOrDefault(Function(c) c.DropDownStyle = ComboBoxStyle.DropDown)
        If nameBox Is Nothing Then Return False
        ' Mono lists the folder on a worker thread that calls back into the dialog: answering
        ' before that listing is done makes the callback fail once the dialog is gone.
        If Not s_FirstSeen.ContainsKey(aForm) Then s_FirstSeen(aForm) = DateTime.Now
        ' For its first 500 ms a dialog gets False, so the watcher tries again on its later ticks,
        ' every 40 ms, until the delay has passed and the dialog is answered.
        If (DateTime.Now - s_FirstSeen(aForm)).TotalMilliseconds < 500 Then Return False
        ' The entry goes as soon as the dialog is answered, so only dialogs still waiting stay in
        ' the dictionary.
        s_FirstSeen.Remove(aForm)
        ' aFilterIndex counts from 1 and 0 keeps the dialog's own filter; index 2 selects the
        ' second file type, SelectedIndex 1.
        If aFilterIndex > 0 Then
            ' The file-type box is a DropDownList combo of exactly type ComboBox; the exact type
            ' check leaves out combo boxes of derived types in the dialog.
            Dim typeBox As ComboBox = controls.OfType(Of ComboBox)().Where(Function(c) c.DropDownStyle = ComboBoxStyle.DropDownList AndAlso c.GetType() Is GetType(ComboBox)).FirstOrDefault()
            typeBox.SelectedIndex = aFilterIndex - 1
        End If
        nameBox.Text = aFileName
        ' The accept button is taken as the first button with a text other than "Cancel", whatever
        ' its label is, Open or Save.
        Dim okButton As Button = controls.OfType(Of Button)().First(Function(b) b.Text <> "Cancel" AndAlso b.Text.Length > 0)
        okButton.PerformClick()
        Return True
    End Function

    ''' <summary>
    ''' DoEvents after the click lets queued messages, the watcher's ticks among them, be handled
    ''' before the test checks what the click did.
    ''' </summary>
    Private Shared Sub Click(ByVal aItem As ToolStripItem)
        aItem.PerformClick()
        Application.DoEvents()
    End Sub

#End Region

    ''' <summary>
    ''' The IEC session protocol, passed to ExecuteCommand for the IEC readouts.
    ''' </summary>
    Private Shared Function Iec() As NORLANIA.MAP.Common.DeviceCommunicationDataSet.SessionProtocolNames
        Return NORLANIA.MAP.Common.DeviceCommunicationDataSet.SessionProtocolNames.Iec
    End Function

    ''' <summary>
    ''' Single throws unless the result pane holds exactly one control of type T, so each use also
    ''' checks that only one result window is shown.
    ''' </summary>
    Private Shared Function ResultWindow(Of T As Form)(ByVal aMain As dMAP110) As T
        Return aMain.pnlCmdResult.Controls.OfType(Of T)().Single()
    End Function

    <Fact>
    Public Sub ResultSavedFromACommandOpensAgainWithTheSameValues()
        Dim file As String = TempFile(".xml")
        ' Every file dialog in this test is answered with the same path, for saving and for
        ' opening alike.
        Using watcher As New ModalFormWatcher(Function(f) AnswerFileDialog(f, file))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' Runs the read the way the tree does; its result window is placed in
                ' pnlCmdResult.
                main.ExecuteCommand("IECReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As frmChild = ResultWindow(Of frmChild)(main)
                ' The shown text is kept to compare with the reopened result; "1.8.0" must be
                ' among the readout values.
                Dim values As String = shown.GetTextContent()
                Assert.Contains("1.8.0", values)

                ' The save dialog is answered with the temp path; if no file appears, the recorded
                ' message box texts become the assert's message.
                Click(main.cmdSaveResultAs)
                Assert.True(IO.File.Exists(file), String.Join(";", watcher.Messages))

                ' Opening builds a result window from the file: NotSame shows that it is a new
                ' window, and Equal that the values came through the round trip.
                Click(main.cmdOpenResult)
                Assert.True(main.pnlCmdResult.Controls.Count > 0, String.Join(";", watcher.Messages) & IO.File.ReadAllText(file))
                Dim reopened As frmChild = ResultWindow(Of frmChild)(main)
                Assert.NotSame(shown, reopened)
                Assert.Equal(values, reopened.GetTextContent())
            Finally
                CloseMainWindow(main)
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' The DLMS session protocol, for Identification and the other DLMS commands.
    ''' </summary>
    Private Shared Function Dlms() As NORLANIA.MAP.Common.DeviceCommunicationDataSet.SessionProtocolNames
        Return NORLANIA.MAP.Common.DeviceCommunicationDataSet.SessionProtocolNames.Dlms
    End Function

    ''' <summary>Closes a MessageDialog (the program's error/information window), keeping its texts.</summary>
    Private Shared Function CloseMessageDialog(ByVal aForm As Form, ByVal aTexts As List(Of String)) As Boolean
        ' Any other form gets False, so the watcher's own handling applies to it: message boxes
        ' are closed, and unanswered modal forms are cancelled after the timeout.
        If Not TypeOf aForm Is NORLANIA.General.Client.GUILayer.Windows.MessageDialog Then Return False
        ' The title followed by the texts of all its controls, so a test can look for the dialog's
        ' message by substring.
        aTexts.Add(aForm.Text & ": " & String.Join(" ", AllControls(aForm).Select(Function(c) c.Text)))
        aForm.DialogResult = DialogResult.OK
        Return True
    End Function

    ''' <summary>
    ''' The first executable node with that command name; First throws when the tree has no such
    ''' node.
    ''' </summary>
    Private Shared Function NodeOf(ByVal aMain As dMAP110, ByVal aCommand As String) As CommandTreeNodeV1
        Return TreeNodes(aMain).First(Function(n) n.IsExecutable AndAlso n.CommandName = aCommand)
    End Function

    <Fact>
    Public Sub FileMenuAndRecentFilesOpenASavedResultButSavingNeedsALicence()
        Dim file As String = TempFile(".xml")
        Using watcher As New ModalFormWatcher(Function(f) AnswerFileDialog(f, file))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                ' Unlicensed: a result can be shown, but not saved.
                main.ExecuteCommand("IECReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As frmChild = ResultWindow(Of frmChild)(main)
                ' With no user group set, both save commands are disabled although a result is
                ' shown.
                Assert.False(main.cmdSaveResultAs.Enabled)
                Assert.False(main.SaveAsToolStripMenuItem.Enabled)
                ' Clicking the disabled menu item opens no save dialog and writes no file, as the
                ' next assert checks.
                Click(main.SaveAsToolStripMenuItem)
                Assert.False(IO.File.Exists(file))

                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' UpdateGuiState with an empty Nullable(Of Boolean) refreshes the enabled state of
                ' the menus for the new group.
                main.Session.UpdateGuiState(New Nullable(Of Boolean)())
                Assert.True(main.SaveAsToolStripMenuItem.Enabled)
                Click(main.SaveAsToolStripMenuItem)
                Assert.True(IO.File.Exists(file))
                Dim values As String = shown.GetTextContent()

                ' Opening also puts the file at the top of the recent-files list, position 0.
                Click(main.OpenToolStripMenuItem)
                Assert.Equal(values, ResultWindow(Of frmChild)(main).GetTextContent())
                Assert.Equal(file, main.MRUFiles(0))

                ' The recent-files entry opens it again; a vanished file ends in the read-error message.
                main.ExecuteCommand("IECShortReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                ' Another readout replaced the shown result first, so equal values prove the
                ' recent-files entry rebuilt them from the file.
                Click(main.RecentFilesToolStripMenuItem.DropDownItems(0))
                Assert.Equal(values, ResultWindow(Of frmChild)(main).GetTextContent())
                ' With the file deleted, the same entry ends in the read-error message box and
                ' leaves the result pane empty.
                IO.File.Delete(file)
                Click(main.RecentFilesToolStripMenuItem.DropDownItems(0))
                Assert.Contains(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_ERROR_READ_FILE_DATA, watcher.Messages)
                Assert.Equal(0, main.pnlCmdResult.Controls.Count)
            Finally
                CloseMainWindow(main)
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ResultLoadersTakeTheirOwnFilesAndOtherFilesEndInTheCodesMessage()
        Dim result As String = TempFile(".xml")
        Dim other As String = TempFile(".xml")
        ' Well-formed XML whose root element has nothing to do with a result, for the open that
        ' must fail.
        IO.File.WriteAllText(other, "<?xml version=""1.0""?><Shopping><Item Kind=""apple"" /></Shopping>")
        ' The watcher's lambda reads current on each dialog, so assigning it later changes the
        ' path that the next file dialog gets.
        Dim current As String = result
        Using watcher As New ModalFormWatcher(Function(f) AnswerFileDialog(f, current))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                main.ExecuteCommand("IECReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                ' SaveAs writes the result straight to the path, without a file dialog.
                ResultWindow(Of frmChild)(main).SaveAs(result)

                ' The tree's "load from file" takes device-description files only: a grid result
                ' is refused there with the loader's message.
                main.CmdTreeViewControl.CommandTreeView.SelectedNode = NodeOf(main, "IECReadout")
                ' Load from file opens the file dialog, answered with the saved grid result, which
                ' this loader refuses.
                main.CmdTreeViewControl.LoadFromFileToolStripMenuItem.PerformClick()
                Application.DoEvents()
                Assert.Equal(0, main.pnlCmdResult.Controls.Count)
                ' Skip(1) leaves out the licence message box from the start, so exactly one
                ' further message box came from the refused load.
                Assert.Single(watcher.Messages.Skip(1))

                ' A file that is no result at all: the generic read error, no window, no crash.
                current = other
                ' The dialog is now answered with the other file.
                Click(main.cmdOpenResult)
                Assert.Equal(0, main.pnlCmdResult.Controls.Count)
                Assert.Contains(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_ERROR_READ_FILE_DATA, watcher.Messages)
                ' The main window is still visible, so the failed read did not end the program.
                Assert.True(main.Visible)
            Finally
                CloseMainWindow(main)
                IO.File.Delete(result)
                IO.File.Delete(other)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CommandLogIsSavedOpenedCopiedAndCleared()
        ' With the dialog's default filter, saving the log to this .rtf file writes rich text.
        Dim file As String = TempFile(".rtf")
        Using watcher As New ModalFormWatcher(Function(f) AnswerFileDialog(f, file))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                main.ExecuteCommand("Identification", Dlms(), GuiCmdBase.CommandTypes.ReadCmd)
                ' The log as it stands after Identification ran, kept to compare after the round
                ' trip.
                Dim log As String = main.rtbCommandLog.Text
                Assert.Contains("Identification", log)

                Click(main.cmdSaveAs)
                ' A rich text file begins with "{\rtf", which shows the log was saved in that
                ' format.
                Assert.StartsWith("{\rtf", IO.File.ReadAllText(file))

                Click(main.cmdClear)
                Assert.Equal(String.Empty, main.rtbCommandLog.Text)

                ' Opening the saved file restores the log; trailing white space may differ, hence
                ' TrimEnd on both sides.
                Click(main.cmdOpenCommandLog)
                Assert.Equal(log.TrimEnd(), main.rtbCommandLog.Text.TrimEnd())

                Click(main.cmdCopyToClipboard)
                ' The clipboard holds the log with each vbLf line end turned into vbCrLf.
                Assert.Equal(main.rtbCommandLog.Text.Replace(vbLf, vbCrLf), Clipboard.GetText())

                ' Selects the first five characters; the context menu's Copy selected puts only
                ' them on the clipboard.
                main.rtbCommandLog.Select(0, 5)
                main.mnuCtxTrace_CopySelected.PerformClick()
                Assert.Equal(log.Substring(0, 5), Clipboard.GetText())

                ' The context menu's Clear empties the log, as cmdClear did.
                main.mnuCtxTrace_Clear.PerformClick()
                Assert.Equal(String.Empty, main.rtbCommandLog.Text)
            Finally
                CloseMainWindow(main)
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub CommandLogFileFormatFollowsTheChosenFilter()
        Dim text As String = TempFile(".txt")
        Dim xml As String = TempFile(".xml")
        ' A small XML file for the open that the data filter must refuse.
        IO.File.WriteAllText(xml, "<a/>")
        Dim current As String = text
        ' The lambda reads filter on each dialog: 2 for the save, then 1 and 3 for the opens
        ' below.
        Dim filter As Integer = 2
        Using watcher As New ModalFormWatcher(Function(f) AnswerFileDialog(f, current, filter))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                main.ExecuteCommand("Identification", Dlms(), GuiCmdBase.CommandTypes.ReadCmd)
                Dim log As String = main.rtbCommandLog.Text

                ' Save: filter 2 writes plain text; open: filter 1 reads plain text.
                Click(main.cmdSaveAs)
                ' Saved as plain text, each vbLf of the log becomes Environment.NewLine in the
                ' file.
                Assert.Equal(log.Replace(vbLf, Environment.NewLine).TrimEnd(), IO.File.ReadAllText(text).TrimEnd())
                main.mnuCtxTrace_Clear.PerformClick()
                filter = 1
                ' PerformClick on the context menu item is followed by DoEvents by hand, as the
                ' Click helper would do.
                main.mnuCtxTrace_Open.PerformClick()
                Application.DoEvents()
                Assert.Equal(log.TrimEnd(), main.rtbCommandLog.Text.TrimEnd())

                ' The data filter refuses XML with the format message and keeps the log.
                current = xml
                ' Filter 3 is the data filter; the XML file is refused with the file-format
                ' message and the log stays as it was.
                filter = 3
                Click(main.cmdOpenCommandLog)
                Assert.Contains(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.MAPMessages.IDS_FILE_FORMAT_ERROR, watcher.Messages)
                Assert.Equal(log.TrimEnd(), main.rtbCommandLog.Text.TrimEnd())
            Finally
                CloseMainWindow(main)
                IO.File.Delete(text)
                IO.File.Delete(xml)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ResultPaneCopiesAndPrints()
        Dim seen As New List(Of String)
        ' Every form the watcher is handed has its title recorded and is cancelled.
        Using watcher As New ModalFormWatcher(Function(f)
                                                  seen.Add(f.Text)
                                                  f.DialogResult = DialogResult.Cancel
                                                  Return True
                                              End Function)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                main.ExecuteCommand("IECReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                Dim shown As frmChild = ResultWindow(Of frmChild)(main)

                ' Copy puts the result's text on the clipboard, which must contain "1.8.0".
                Click(main.cmdCopyClipboard)
                Assert.Contains("1.8.0", Clipboard.GetText())

                ' Print asks for the printer first (Mono's print dialog, no printer here; cancelled).
                Click(main.cmdPrintResult)
                ' The print dialog's title "Print" was recorded; cancelling it leaves the main
                ' window up.
                Assert.Contains("Print", seen)
                Assert.True(main.Visible)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PrintingWithoutAPrinterShowsTheErrorAndTheProgramGoesOn()
        Dim texts As New List(Of String)
        ' A MessageDialog is recorded and closed first; any other form goes on to the print check.
        Using watcher As New ModalFormWatcher(Function(f)
                                                  If CloseMessageDialog(f, texts) Then Return True
                                                  ' Mono's print dialog, answered with OK; no printer is installed here.
                                                  If f.Text <> "Print" Then Return False
                                                  ' OK on the print dialog goes on without any
                                                  ' printer, and the program reports the error in a
                                                  ' MessageDialog titled "Print".
                                                  AllControls(f).OfType(Of Button)().First(Function(b) b.Text = "OK").PerformClick()
                                                  Return True
                                              End Function)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                main.ExecuteCommand("IECReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                Click(main.cmdPrintResult)
                ' Texts were stored as title, colon, then control texts, so the error is matched
                ' by the "Print: " prefix and its message.
                Assert.Contains(texts, Function(t) t.StartsWith("Print: ") AndAlso t.Contains("No printers are installed"))
                Assert.True(main.Visible)
                ' A new read after the error still shows a result, so the program went on.
                main.ExecuteCommand("IECShortReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("1.8.0", ResultWindow(Of frmChild)(main).GetTextContent())
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub OptionsDialogEndsInAMessageAndChangedOptionsReachTheNextCommand()
        Dim texts As New List(Of String)
        Using watcher As New ModalFormWatcher(Function(f) CloseMessageDialog(f, texts))
            Dim main As dMAP110 = StartMainWindow(watcher)
            ' Options is cast to its concrete type to reach ColorDisabledCommands; the old color
            ' is kept, because SetAppSettings stores values beyond this test and Finally must put
            ' it back.
            Dim options As dMAP110OptionsManagement = DirectCast(main.Options, dMAP110OptionsManagement)
            Dim oldColor As Color = options.ColorDisabledCommands
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' Opening the options ends in exactly one MessageDialog, and the main window stays
                ' visible.
                Click(main.OptionsToolStripMenuItem)
                Assert.Single(texts)
                Assert.True(main.Visible)

                ' The option round trip: set, store, load again, apply.
                options.ColorDisabledCommands = Color.Orange
                ' Round trip: Orange is stored, Black is set in memory, and GetAppSettings loads
                ' Orange again; colors are compared by ARGB, because Color equality also compares
                ' names.
                options.SetAppSettings()
                options.ColorDisabledCommands = Color.Black
                options.GetAppSettings()
                Assert.Equal(Color.Orange.ToArgb(), options.ColorDisabledCommands.ToArgb())
                ' HandleOptionsChanged applies the loaded option, so the highlighted tree uses
                ' Orange for commands the meter does not offer.
                main.HandleOptionsChanged()
                main.ExecuteCommand("Identification", Dlms(), GuiCmdBase.CommandTypes.ReadCmd)
                ' Highlighting needs the meter's commands, which the Identification read just
                ' above provides.
                main.cmdHighlightAvailableCommands.Checked = True
                Assert.Equal(Color.Orange.ToArgb(), NodeOf(main, "ManufacturerTestRegister").ForeColor.ToArgb())
            Finally
                options.ColorDisabledCommands = oldColor
                options.SetAppSettings()
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub HighlightingGreysTheCommandsTheMeterDoesNotOffer()
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' Identification reads the meter first, so the program knows which commands it
                ' offers.
                main.ExecuteCommand("Identification", Dlms(), GuiCmdBase.CommandTypes.ReadCmd)
                main.cmdHighlightAvailableCommands.Checked = True
                Application.DoEvents()
                ' A command the meter does not offer takes the main window's
                ' ColorDisabledCommands.
                Assert.Equal(main.ColorDisabledCommands.ToArgb(), NodeOf(main, "ManufacturerTestRegister").ForeColor.ToArgb())
                ' Offered are the commands the meter answers, by its values or by a handler.
                For Each answered As String In {"Identification", "LoadProfile", "FirmwareUpdate", "FirmwareDownload", "TimeOfUse"}
                    ' Each command the meter answers stays black.
                    Assert.Equal(Color.Black.ToArgb(), NodeOf(main, answered).ForeColor.ToArgb())
                Next
                ' Unchecking the highlight turns every node back to black,
                ' ManufacturerTestRegister as well.
                main.cmdHighlightAvailableCommands.Checked = False
                Application.DoEvents()
                Assert.Equal(Color.Black.ToArgb(), NodeOf(main, "ManufacturerTestRegister").ForeColor.ToArgb())
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ContinuousExecutionRepeatsAReadUntilCancelled()
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' A delay of 100 ms between repeats keeps the run short.
                DirectCast(main.Options, dMAP110OptionsManagement).CockpitRepeatingDelayInMillisec = 100
                main.CmdTreeViewControl.CommandTreeView.SelectedNode = NodeOf(main, "Identification")
                Application.DoEvents()
                ' Selecting an executable node enables continuous execution.
                Assert.True(main.cmdContinuousExecuteSelection.Enabled)
                Dim reads As Integer = 0
                Dim placement As ToolStripItemPlacement = ToolStripItemPlacement.None
                ' A second timer on the same thread keeps ticking, every 50 ms, inside the loop
                ' that the click starts; each tick counts the "Identification:" entries in the log
                ' and clicks cancel once three reads are in.
                Using cancel As New Timer With {.Interval = 50}
                    AddHandler cancel.Tick, Sub()
                                                reads = System.Text.RegularExpressions.Regex.Matches(main.rtbCommandLog.Text, "Identification:").Count
                                                ' The user clicks the button where the strip shows it (Mono's overflow opens nothing).
                                                If reads >= 3 AndAlso placement = ToolStripItemPlacement.None Then
                                                    ' placement is set only on the first cancel, so the
                                                    ' check above never clicks twice.
                                                    placement = main.tlsCancelContinuousExecute.Placement
                                                    main.tlsCancelContinuousExecute.PerformClick()
                                                End If
                                            End Sub
                    cancel.Start()
                    ' Click returns only once the run has been cancelled, as the asserts below
                    ' rely on.
                    Click(main.cmdContinuousExecuteSelection)
                End Using
                Assert.True(reads >= 3)
                ' Main placement shows that the cancel button sat on the strip itself and not in
                ' its overflow.
                Assert.Equal(ToolStripItemPlacement.Main, placement)
                ' After the cancel the session leaves continuous mode, the bottom tree strip is
                ' hidden, and the tree and menus are enabled again.
                Assert.False(main.Session.IsContinuousExecution)
                Assert.False(main.tlsTreeViewBottom.Visible)
                Assert.True(main.CmdTreeViewControl.CommandTreeView.Enabled AndAlso main.MDIParentMenuStrip.Enabled AndAlso main.tlsTreeView.Enabled)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>Right-clicks a node as Mono's X11 driver delivers it: button press, then release.</summary>
    Private Shared Sub RightClick(ByVal aTree As TreeView, ByVal aNode As TreeNode)
        ' Control.WndProc is protected, so reflection calls it to let the tree handle the messages
        ' as if the X11 driver sent them.
        Dim wndProc As Reflection.MethodInfo = GetType(Control).GetMethod("WndProc", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance)
        ' lParam packs the client point, x in the low 16 bits and y in the high 16, two pixels
        ' inside the node: a node at (10, 40) gives 12 + (42 << 16) = 2752524.
        Dim at As New IntPtr(aNode.Bounds.X + 2 + ((aNode.Bounds.Y + 2) << 16))
        ' 0x204 is WM_RBUTTONDOWN with wParam 2 (MK_RBUTTON); 0x205 is WM_RBUTTONUP.
        wndProc.Invoke(aTree, {System.Windows.Forms.Message.Create(aTree.Handle, &H204, New IntPtr(2), at)})
        wndProc.Invoke(aTree, {System.Windows.Forms.Message.Create(aTree.Handle, &H205, IntPtr.Zero, at)})
        Application.DoEvents()
    End Sub

    <Fact>
    Public Sub RightClickOffersTheMenuForTheClickedNodeAndRunsIt()
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                Dim tree As TreeView = main.CmdTreeViewControl.CommandTreeView
                Dim clicked As CommandTreeNodeV1 = NodeOf(main, "TimeDate")
                ' EnsureVisible expands the parents so the node's bounds lie on the shown tree.
                clicked.EnsureVisible()
                ' Identification is selected first, so the menu has to follow the clicked node and
                ' not the selection.
                tree.SelectedNode = NodeOf(main, "Identification")
                ' On the parent folder the menu disables execute and continuous execute.
                RightClick(tree, clicked.Parent)
                Assert.False(main.CmdTreeViewControl.ExecuteToolStripMenuItem.Enabled)
                Assert.False(main.CmdTreeViewControl.ContinuousExecuteToolStripMenuItem.Enabled)
                ' The open menu is closed before the next right-click.
                main.CmdTreeViewControl.TreeContextMenuStrip.Close()
                RightClick(tree, clicked)
                Assert.True(main.CmdTreeViewControl.ExecuteToolStripMenuItem.Enabled)
                ' Execute runs the clicked node: TimeDate's log line appears, and Identification's
                ' does not.
                Click(main.CmdTreeViewControl.ExecuteToolStripMenuItem)
                Assert.Contains("Meter time and date:", main.rtbCommandLog.Text)
                Assert.DoesNotContain("Identification:", main.rtbCommandLog.Text)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub DeviceSeriesLicenceAndUserGroupSwitchChangeTheTree()
        Dim texts As New List(Of String)
        Using watcher As New ModalFormWatcher(Function(f) CloseMessageDialog(f, texts))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' Series names come from the "Name" column of the DataRowView items in the combo.
                Dim series As List(Of String) = main.cboDeviceSerieSelection.Items.Cast(Of Object)().Select(Function(o) CStr(CType(o, DataRowView)("Name"))).ToList()
                ' The IecMeters tree has IECLoadProfile but no LoadProfile; going back to
                ' DlmsMeters brings LoadProfile back.
                main.cboDeviceSerieSelection.SelectedIndex = series.IndexOf("IecMeters")
                Application.DoEvents()
                Dim commands As List(Of String) = TreeNodes(main).Where(Function(n) n.IsExecutable).Select(Function(n) n.CommandName).ToList()
                Assert.Contains("IECLoadProfile", commands)
                Assert.DoesNotContain("LoadProfile", commands)
                main.cboDeviceSerieSelection.SelectedIndex = series.IndexOf("DlmsMeters")
                Application.DoEvents()
                Assert.Contains("LoadProfile", TreeNodes(main).Select(Function(n) n.CommandName))

                ' User group menu: the entries are the enabled groups, there before it opens (Mono opens
                ' a submenu on hover only then); picking one switches the tree's group and the status bar.
                Assert.True(main.SwitchUserGroupAllowed)
                Assert.Equal("Professional", main.UserGroupToolStripStatusLabel.Text)
                ' Each user group entry carries its group in Tag; Demo is picked.
                Dim other As ToolStripItem = main.UserGroupToolStripMenuItem.DropDownItems.Cast(Of ToolStripItem)().
                    First(Function(i) CType(i.Tag, LicenseClass.UserGroups) = LicenseClass.UserGroups.Demo)
                Click(other)
                ' The switch changes both ActiveUserGroup and the status bar text.
                Assert.Equal(LicenseClass.UserGroups.Demo, main.ActiveUserGroup)
                Assert.Equal("Demo", main.UserGroupToolStripStatusLabel.Text)

                ' The licence menu: no licence is found; the program says so and the user is unlicensed.
                Click(main.LicenseToolStripMenuItem)
                ' Exactly one MessageDialog says that no licence was found; the licence group
                ' falls back to NoUserGroup and saving is disallowed.
                Assert.Single(texts)
                Assert.Equal(LicenseClass.UserGroups.NoUserGroup, main.License.UserGroup)
                Assert.False(main.SaveDocumentAllowed)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ImageFileGeneratorOpensAndTheWpfAnalyserEndsInAMessage()
        Dim texts As New List(Of String)
        ' Set inside the watcher when the generator dialog appears; closing that dialog ends its
        ' modal loop.
        Dim generator As Boolean = False
        Using watcher As New ModalFormWatcher(Function(f)
                                                  If TypeOf f Is NORLANIA.MAP.Client.GUILayer.Windows.ImageTransferFileGeneratorDialog Then
                                                      generator = True
                                                      f.Close()
                                                      Return True
                                                  End If
                                                  Return CloseMessageDialog(f, texts)
                                              End Function)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                ' These tools are opened under the NORLANIADevelopment group.
                SetUserGroup(main, LicenseClass.UserGroups.NORLANIADevelopment)
                Click(main.mnuImageFileGeneratorToolStripMenuItem)
                Assert.True(generator)

                ' The analyser is a WPF window: under Mono it ends in a message, the program goes on.
                Click(main.EventAndControlBitAlayzerToolStripMenuItem)
                ' The analyser ends in exactly one MessageDialog.
                Assert.Single(texts)
                Assert.True(main.Visible)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' A start folder for the form generator, which loads the framework's forms by file name from
    ''' the folder the program is started from; here the framework holds both namespaces, copied
    ''' under both names.
    ''' </summary>
    Private Shared Function FormGeneratorStartFolder() As String
        ' Each call gets its own GUID subfolder, so copies never collide.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "toolstests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(folder)
        ' The assembly file holding MessageDialog is copied under the two file names that the
        ' generator loads.
        Dim framework As String = GetType(NORLANIA.General.Client.GUILayer.Windows.MessageDialog).Assembly.Location
        For Each name As String In {"NORLANIA.General.Client.GUILayer.Windows.dll", "NORLANIA.MAP.Client.GUILayer.Windows.dll"}
            IO.File.Copy(framework, Path.Combine(folder, name))
        Next
        Return folder
    End Function

    <Fact>
    Public Sub FormGeneratorListsTheProgramsForms()
        Dim folder As String = FormGeneratorStartFolder()
        ' The current directory is process-wide, so it is kept and restored in Finally.
        Dim startFolder As String = Environment.CurrentDirectory
        Dim valid As New List(Of String)
        Dim invalid As New List(Of String)
        Dim texts As New List(Of String)
        Using watcher As New ModalFormWatcher(Function(f)
                                                  If TypeOf f Is dlgFormBrowser Then
                                                      Dim browser As dlgFormBrowser = DirectCast(f, dlgFormBrowser)
                                                      ' The forms are listed while the status says "Loading".
                                                      If browser.dgvValidForms.Rows.Count = 0 OrElse browser.stsCockpit.Items(0).Text <> "Ready" Then Return False
                                                      ' Once loading is done, the assembly-name column of
                                                      ' the valid grid and the name column of the invalid
                                                      ' grid are collected.
                                                      valid.AddRange(browser.dgvValidForms.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(browser.colValidFormsAssemblyName.Index).Value)))
                                                      invalid.AddRange(browser.dgvInvalidForms.Rows.Cast(Of DataGridViewRow)().Select(Function(r) CStr(r.Cells(browser.colInvalidFormsName.Index).Value)))
                                                      ' Closing ends the modal loop, and True marks the
                                                      ' form as answered.
                                                      f.Close()
                                                      Return True
                                                  End If
                                                  Return CloseMessageDialog(f, texts)
                                              End Function)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                ' Set after the window starts but before the generator opens, so the generator
                ' finds the copied files there.
                Environment.CurrentDirectory = folder
                SetUserGroup(main, LicenseClass.UserGroups.NORLANIADevelopment)
                Click(main.FormGeneratorToolStripMenuItem)
                ' No MessageDialog appeared, so loading the forms succeeded.
                Assert.Empty(texts)
                ' The program's own dialogs and the framework's forms are listed through the grid.
                Assert.Contains(GetType(dlgSimple).FullName, valid)
                Assert.Contains(GetType(NORLANIA.MAP.Client.GUILayer.Windows.CommandExecutionDialog).FullName, valid)
                ' So are the orphan screens that nothing else opens.
                For Each orphan As Type In {GetType(dlgRelayState), GetType(dlgInHomeUnit), GetType(dlgListOfWirelessDevices)}
                    Assert.Contains(orphan.FullName, valid)
                Next
                ' A form without a parameterless constructor is listed as invalid.
                Dim noDefault As Type = GetType(dMAP110).Assembly.GetTypes().First(Function(t) t.IsSubclassOf(GetType(Form)) AndAlso Not t.IsAbstract AndAlso t.GetConstructor(Type.EmptyTypes) Is Nothing)
                Assert.Contains(noDefault.Name, invalid)
                Assert.DoesNotContain(noDefault.FullName, valid)
            Finally
                Environment.CurrentDirectory = startFolder
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FormGeneratorExportsTheSelectedFormIntoTheChosenFolderAndRefusesAMissingOne()
        Dim startFolder As String = Environment.CurrentDirectory
        ' target is temp/toolstests/GUID/forms; its GUID folder is checked at the end to hold only
        ' target.
        Dim target As String = Path.Combine(Path.GetTempPath(), "toolstests", Guid.NewGuid().ToString("N"), "forms")
        Directory.CreateDirectory(target)
        ' A subfolder of target that is never created.
        Dim missing As String = Path.Combine(target, "missing")
        Dim refused As String = Nothing
        Dim exportable As Boolean = True
        Using watcher As New ModalFormWatcher(Function(f)
                                                  Dim browser As dlgFormBrowser = TryCast(f, dlgFormBrowser)
                                                  If browser Is Nothing OrElse browser.dgvValidForms.Rows.Count = 0 OrElse browser.stsCockpit.Items(0).Text <> "Ready" Then Return False
                                                  ' The user types a missing folder into the path box, then an existing one.
                                                  browser.txtExportPath.Text = missing
                                                  ' The error provider's text for the path box and the
                                                  ' export button's state are taken while the missing
                                                  ' path stands.
                                                  refused = browser.epvFormBrowser.GetError(browser.txtExportPath.Control)
                                                  exportable = browser.cmdExportSelectedForms.Enabled
                                                  browser.txtExportPath.Text = target
                                                  Dim row As DataGridViewRow = browser.dgvValidForms.Rows.Cast(Of DataGridViewRow)().First(Function(r) CStr(r.Cells(browser.colValidFormsAssemblyName.Index).Value) = GetType(dlgSimple).FullName)
                                                  ' ClearSelection first, so only the dlgSimple row is
                                                  ' exported.
                                                  browser.dgvValidForms.ClearSelection()
                                                  row.Selected = True
                                                  browser.cmdExportSelectedForms.PerformClick()
                                                  f.Close()
                                                  Return True
                                              End Function)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                Environment.CurrentDirectory = FormGeneratorStartFolder()
                SetUserGroup(main, LicenseClass.UserGroups.NORLANIADevelopment)
                Click(main.FormGeneratorToolStripMenuItem)
                ' The missing folder gave "Directory doesn't exist" and disabled export.
                Assert.Equal("Directory doesn't exist", refused)
                Assert.False(exportable)
                ' The image lies in the folder, nothing beside it.
                Assert.Equal({"dlgSimple.jpg"}, Directory.GetFiles(target).Select(Function(p) Path.GetFileName(p)).ToArray())
                ' GetFileSystemEntries returns full paths; target was built with Path.Combine, so
                ' a GUID folder holding only target compares equal.
                Assert.Equal({target}, Directory.GetFileSystemEntries(Path.GetDirectoryName(target)))
            Finally
                Environment.CurrentDirectory = startFolder
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub FormGeneratorExportAllSkipsAFormWhoseLoadFailsAndTheProgramGoesOn()
        Dim startFolder As String = Environment.CurrentDirectory
        Dim target As String = Path.Combine(Path.GetTempPath(), "toolstests", Guid.NewGuid().ToString("N"))
        Directory.CreateDirectory(target)
        ' printed takes the console output during the export; the original writer is restored in
        ' Finally.
        Dim printed As New StringWriter()
        Dim output As TextWriter = Console.Out
        Dim lastForm As String = Nothing
        Dim exitAsked As Boolean = False
        Using watcher As New ModalFormWatcher(Function(f)
                                                  Dim browser As dlgFormBrowser = TryCast(f, dlgFormBrowser)
                                                  If browser Is Nothing OrElse browser.dgvValidForms.Rows.Count = 0 OrElse browser.stsCockpit.Items(0).Text <> "Ready" Then Return False
                                                  browser.txtExportPath.Text = target
                                                  ' The name of the last valid form; its image shows
                                                  ' that the export went on to the end past the
                                                  ' failing form.
                                                  lastForm = CStr(browser.dgvValidForms.Rows(browser.dgvValidForms.Rows.Count - 1).Cells(browser.colValidFormsName.Index).Value)
                                                  ' Redirected just before the export, so printed
                                                  ' holds only the export's lines.
                                                  Console.SetOut(printed)
                                                  browser.cmdExportAllForms.PerformClick()
                                                  f.Close()
                                                  Return True
                                              End Function)
            Dim main As dMAP110 = StartMainWindow(watcher)
            ' Mono ends the program on an unhandled Load exception with Application.Exit, which
            ' leaves the dialog's loop waiting for ever; here it is noted and refused.
            AddHandler main.FormClosing, Sub(s, e)
                                             ' exitAsked stays True once set; only closes by
                                             ' ApplicationExitCall are cancelled, so the close in
                                             ' Finally still goes through.
                                             exitAsked = exitAsked OrElse e.CloseReason = CloseReason.ApplicationExitCall
                                             e.Cancel = e.CloseReason = CloseReason.ApplicationExitCall
                                         End Sub
            Try
                Environment.CurrentDirectory = FormGeneratorStartFolder()
                SetUserGroup(main, LicenseClass.UserGroups.NORLANIADevelopment)
                Click(main.FormGeneratorToolStripMenuItem)
                ' The firmware download step fails in its Load (no command behind it): a console line, no image.
                Assert.False(exitAsked)
                ' The failing form's Load writes this line to the console.
                Assert.Contains("Sth is strange", printed.ToString())
                Assert.False(File.Exists(Path.Combine(target, "dlgFirmwareUpdateStep3Download.jpg")))
                Assert.True(File.Exists(Path.Combine(target, lastForm & ".jpg")))
                ' Every form is exported under its own name: none is written to a file named only ".jpg".
                Assert.False(File.Exists(Path.Combine(target, ".jpg")))
            Finally
                Console.SetOut(output)
                Environment.CurrentDirectory = startFolder
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub SpreadsheetExportWhoseTemplateFileIsMissingShowsTemplateNotFoundAndWritesNoWorkbook()
        ' A GUID folder of its own, deleted in Finally.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "toolstests_excel_" & Guid.NewGuid().ToString("N"))
        ' Workbooks from the export are written to this folder; it is reset to Nothing in Finally.
        ExcelStandIn.Application.OutputFolder = folder
        ' The template under the program-files path is moved away, then moved back in Finally.
        Dim template As String = Path.Combine(NORLANIA.General.Common.AppDataPath.LocalToProgramFiles, "Profile.xlt")
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' The readout's template file is taken away.
                File.Move(template, template & ".missing")
                main.ExecuteCommand("IECReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                ' Called only for its check that exactly one result window is shown.
                ResultWindow(Of frmChild)(main)
                ' Earlier texts are cleared, so the assert below sees only the export's messages.
                watcher.Messages.Clear()
                ' The export stays enabled without its template; the missing file shows only on
                ' the click.
                Assert.True(main.cmdOpenResultWithExcel.Enabled)
                Click(main.cmdOpenResultWithExcel)
                Assert.Contains(MessageCenter.GetMessage("IDS_EXCEL_TEMPLATE_NOT_FOUND"), watcher.Messages)
                ' No workbook was written: the folder is missing or empty.
                Assert.False(Directory.Exists(folder) AndAlso Directory.GetFiles(folder).Length > 0)
            Finally
                CloseMainWindow(main)
                ' Moved back only when it was moved, so a failure before the move leaves the
                ' template alone.
                If File.Exists(template & ".missing") Then File.Move(template & ".missing", template)
                ExcelStandIn.Application.OutputFolder = Nothing
                If Directory.Exists(folder) Then Directory.Delete(folder, True)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub ClosingIsRefusedWhileACommandRunsAndTheSplitterPositionsAreKept()
        ' The stored splitter positions are kept, because closing below writes new ones and
        ' Finally restores these.
        Dim tree As Integer = Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.TreeSplitterDistance
        Dim detail As Integer = Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.DetailViewSplitterDistance
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' The user closes the main window (File, Exit) while the next read runs: the read
                ' starts by closing the last result, and Exit is clicked right then.
                main.ExecuteCommand("IECReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                ' asked counts FormClosing events.
                Dim asked As Integer = 0
                AddHandler main.FormClosing, Sub(s, e) asked += 1
                ' The next read closes the shown result first, and this handler clicks Exit at
                ' that moment, while the command runs.
                AddHandler ResultWindow(Of frmChild)(main).FormClosed, Sub(s, e) main.ExitToolStripMenuItem.PerformClick()
                main.ExecuteCommand("IECReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                ' Exactly one close was asked and refused: the window is not disposed and the new
                ' result is shown.
                Assert.Equal(1, asked)
                Assert.False(main.IsDisposed)
                Assert.Contains("1.8.0", ResultWindow(Of frmChild)(main).GetTextContent())

                ' Once the command is done, closing stores the splitter positions; the next start restores them.
                main.spcMain.SplitterDistance = 345
                main.spcCmdResult.SplitterDistance = 210
                main.Close()
                Assert.True(main.IsDisposed)
                Assert.Equal(345, Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.TreeSplitterDistance)
                Assert.Equal(210, Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.DetailViewSplitterDistance)
                ' A new window reads the stored distances back.
                main = StartMainWindow(watcher)
                Assert.Equal(345, main.spcMain.SplitterDistance)
                Assert.Equal(210, main.spcCmdResult.SplitterDistance)
            Finally
                CloseMainWindow(main)
                Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.TreeSplitterDistance = tree
                Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.DetailViewSplitterDistance = detail
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub AnOptionChangedInTheOptionsModelIsStoredAndAskedForByTheNextWrite()
        ' The watcher types 777 into the dlgSimple field "MyValue" and presses OK, and cancels the
        ' write confirmation.
        Using watcher As New ModalFormWatcher(Function(f)
                                                  Dim confirmation As CommandConfirmationDialog = TryCast(f, CommandConfirmationDialog)
                                                  Dim dialog As dlgSimple = TryCast(f, dlgSimple)
                                                  If dialog IsNot Nothing Then
                                                      dialog.pnlControls.Controls.Find("MyValue", True).Single().Text = "777"
                                                      dialog.btnOk.PerformClick()
                                                  ElseIf confirmation IsNot Nothing Then
                                                      confirmation.Cancel_Button.PerformClick()
                                                  Else
                                                      Return False
                                                  End If
                                                  Return True
                                              End Function)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' The options dialog's view is WPF (not here); its model and view model are not: the
                ' check box sets the model's option, OK saves the model through the options management.
                Dim model As New dMAP110OptionsModel(main.Options)
                Using viewModel As New NORLANIA.dMAP110.WPF.dMAP110OptionsViewModel(model)
                    viewModel.UpdateModelValues()
                    ' The setter is non-public, so reflection sets the option as the check box
                    ' would, between loading and saving the view model's values.
                    GetType(dMAP110OptionsModel).GetProperty("WriteCommandConfirmationEnabled", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).SetValue(model, True)
                    viewModel.SaveModelValues()
                End Using
                ' The saved value reaches the program's settings.
                Assert.True(main.Settings.Options_WriteCmdConfirmationEnabled)

                ' After a restart the stored option is loaded and the next write asks first; cancelled, nothing is written.
                CloseMainWindow(main)
                ' A new window loads the stored option.
                main = StartMainWindow(watcher)
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' The write enters 777 through dlgSimple; then the confirmation appears and is
                ' cancelled.
                RunCommand(main, "DemandThreshold", GuiCmdBase.CommandTypes.WriteCmd)
                Assert.Contains("CommandConfirmationDialog", watcher.FormsSeen)
                ' Reading back shows no 777, so nothing was written.
                Assert.DoesNotContain("777", RunCommand(main, "DemandThreshold", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                ' The option is reset and stored, so later tests' writes are not asked to confirm.
                DirectCast(main.Options, dMAP110OptionsManagement).WriteCmdConfirmationEnabled = False
                main.Options.SetAppSettings()
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub RecentFilesAreKeptInTheUserSettingsAcrossARestart()
        Dim file As String = TempFile(".xml")
        Using watcher As New ModalFormWatcher(Function(f) AnswerFileDialog(f, file))
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                main.ExecuteCommand("IECReadout", Iec(), GuiCmdBase.CommandTypes.ReadCmd)
                Dim values As String = ResultWindow(Of frmChild)(main).GetTextContent()
                ResultWindow(Of frmChild)(main).SaveAs(file)
                ' Opening puts the file into the recent-files list, which closing the window keeps
                ' in the user settings.
                Click(main.cmdOpenResult)
                CloseMainWindow(main)

                main = StartMainWindow(watcher)
                ' The new window reads the list back from the settings.
                Assert.Equal(file, main.MRUFiles(0))
                ' The restored entry opens the same values.
                Click(main.RecentFilesToolStripMenuItem.DropDownItems(0))
                Assert.Equal(values, ResultWindow(Of frmChild)(main).GetTextContent())
            Finally
                CloseMainWindow(main)
                IO.File.Delete(file)
            End Try
        End Using
    End Sub

End Class
