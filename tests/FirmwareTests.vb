Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports NORLANIA.MAP.Licensing

''' <summary>The firmware update wizard against the simulated meter.</summary>
<Collection("Main window")>
Public Class FirmwareTests

    ''' <summary>What the wizard's pages showed while a test answered them.</summary>
    Private NotInheritable Class WizardRun
        ''' <summary>
        ''' Each page's type name is added only when it differs from the last entry, so a page the
        ''' watcher offers several times is recorded once; the "checked" marker added on the success
        ''' page separates that page's two sightings.
        ''' </summary>
        Public ReadOnly Pages As New List(Of String)
        ''' <summary>
        ''' Filled from the activation page's label; it stays empty when a run never reaches that
        ''' page.
        ''' </summary>
        Public CurrentFirmware As String = String.Empty
        Public NumberOfBlocks As String = String.Empty
        ''' <summary>
        ''' Nothing means no file has been refused yet; once set, even to an empty string, the
        ''' selection page's next sighting takes the cancel branch.
        ''' </summary>
        Public FileErrorText As String = Nothing
        Public FinishText As String = String.Empty
        ''' <summary>
        ''' Set just before Stop is pressed, so the next offer of the transfer page moves on to
        ''' waiting for Cancel instead of pressing Stop again.
        ''' </summary>
        Public Stopped As Boolean = False
    End Class

    ''' <summary>How a test answers the wizard.</summary>
    Private Enum Answer
        ''' <summary>Transfer with the given activation; on the success page check the activation, then finish.</summary>
        Update
        ''' <summary>Stop the transfer as soon as it runs, then cancel.</summary>
        CancelDuringTransfer
        ''' <summary>Cancel on the activation page (reads the meter's current firmware).</summary>
        CancelBeforeTransfer
    End Enum

    ''' <summary>The answer the watcher uses; a test changes it between two runs of the wizard.</summary>
    Private NotInheritable Class Answers
        ''' <summary>
        ''' The default answers no form, so a watcher built on a fresh Answers leaves every dialog
        ''' waiting until a test assigns Current.
        ''' </summary>
        Public Current As Func(Of Form, Boolean) = Function(f) False
        ''' <summary>
        ''' The watcher is bound to this method rather than to a fixed delegate, so reassigning
        ''' Current between runs changes the answer without a new watcher or main window.
        ''' </summary>
        Public Function Answer(ByVal aForm As Form) As Boolean
            Return Current(aForm)
        End Function
    End Class

    ''' <summary>
    ''' Tests that need the Professional user group come through here; the V2 tests start the window
    ''' themselves and set Engineering.
    ''' </summary>
    Private Shared Function Professional(ByVal aWatcher As ModalFormWatcher) As dMAP110
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        SetUserGroup(main, LicenseClass.UserGroups.Professional)
        Return main
    End Function

    ''' <summary>
    ''' A version 0 image: length of the binary (big-endian, bytes 0 to 3), 12 characters of
    ''' identification, the binary, then the SHA-256 of everything before it.
    ''' </summary>
    Private Shared Function WriteImage(ByVal aIdentification As String, ByVal aBinaryLength As Integer, Optional ByVal aBreakHash As Boolean = False) As String
        Dim lImage As New List(Of Byte)
        ' The length is written high byte first; 700 = &H2BC gives 0, 0, 2, 188.
        lImage.AddRange(New Byte() {CByte((aBinaryLength >> 24) And 255), CByte((aBinaryLength >> 16) And 255), CByte((aBinaryLength >> 8) And 255), CByte(aBinaryLength And 255)})
        ' PadRight followed by Substring makes the field exactly 12 ASCII characters: shorter
        ' identifications are padded with spaces, longer ones are cut.
        lImage.AddRange(Encoding.ASCII.GetBytes(aIdentification.PadRight(12).Substring(0, 12)))
        For lIndex As Integer = 0 To aBinaryLength - 1
            ' A fixed pattern (index times 7, modulo 256) keeps the binary deterministic; index 37
            ' gives 259 And 255 = 3.
            lImage.Add(CByte((lIndex * 7) And 255))
        Next
        Using lSha As SHA256 = SHA256.Create()
            ' The hash covers the length field, the identification and the binary, that is,
            ' everything already in the list.
            Dim lHash As Byte() = lSha.ComputeHash(lImage.ToArray())
            ' Inverting every bit of the first hash byte makes the stored hash differ from the
            ' computed one while the file keeps its size and layout.
            If aBreakHash Then lHash(0) = CByte(lHash(0) Xor 255)
            ' The 32 hash bytes come last, so a file is 4 + 12 + binary + 32 bytes: 48 bytes plus
            ' the binary.
            lImage.AddRange(lHash)
        End Using
        Return WriteFile(lImage.ToArray())
    End Function

    Private Shared Function WriteFile(ByVal aBytes As Byte()) As String
        ' A new GUID in "N" form keeps files of different tests and runs apart in the shared temp
        ' folder; callers delete them in their Finally blocks.
        Dim lFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".img")
        File.WriteAllBytes(lFile, aBytes)
        Return lFile
    End Function

    ''' <summary>
    ''' Answers the wizard's pages as a user would; returns False while a page still waits for
    ''' the program (the watcher offers it again).
    ''' </summary>
    Private Shared Function Answering(ByVal aImageFile As String, ByVal aAnswer As Answer, ByVal aRun As WizardRun,
                                      Optional ByVal aActivationOption As String = "optImmediately") As Func(Of Form, Boolean)
        ' The closure keeps aRun, so a test reads what the pages showed after the wizard has
        ' closed.
        Return Function(f As Form)
                   ' False for any other form leaves it to the watcher's next offer; this answer
                   ' drives only the firmware wizard's pages.
                   If Not TypeOf f Is dlgFirmwareUpdateBase Then Return False
                   Dim lPage As dlgFirmwareUpdateBase = CType(f, dlgFirmwareUpdateBase)
                   ' A disabled page is still busy with the program, so it is left until it is
                   ' enabled.
                   If Not lPage.Enabled Then Return False
                   If aRun.Pages.Count = 0 OrElse aRun.Pages.Last() <> f.GetType().Name Then aRun.Pages.Add(f.GetType().Name)
                   If TypeOf f Is dlgFirmwareUpdateStart Then
                       lPage.cmdNext.PerformClick()
                   ElseIf TypeOf f Is dlgFirmwareUpdateStep1FirmwareSelection Then
                       Dim lStep1 As dlgFirmwareUpdateStep1FirmwareSelection = CType(f, dlgFirmwareUpdateStep1FirmwareSelection)
                       ' Only the refused-file branch below sets FileErrorText, so this condition
                       ' recognises the page coming back after a refusal.
                       If aRun.FileErrorText IsNot Nothing Then
                           ' Second sight after a refused file: the error is shown, the page stays.
                           aRun.FileErrorText = lStep1.errDialogNotCompleted.GetError(lStep1.txtImageFileSelection)
                           lPage.cmdCancel.PerformClick()
                           Return True
                       End If
                       lStep1.txtImageFileSelection.Text = aImageFile
                       lPage.cmdNext.PerformClick()
                       ' Repeat means Next did not accept the file and the page stays; the error
                       ' text on the file box is kept for the test, and Cancel ends the wizard,
                       ' which the tests expect to finish on the cancellation page.
                       If lPage.DlgResult = dlgFirmwareUpdateBase.UpdateDialogResult.Repeat Then
                           aRun.FileErrorText = lStep1.errDialogNotCompleted.GetError(lStep1.txtImageFileSelection)
                           lPage.cmdCancel.PerformClick()
                       End If
                   ElseIf TypeOf f Is dlgFirmwareUpdateStep2InitiateDownload Then
                       Dim lStep2 As dlgFirmwareUpdateStep2InitiateDownload = CType(f, dlgFirmwareUpdateStep2InitiateDownload)
                       ' Read before any activation option is chosen, so it is the firmware the
                       ' meter runs before this transfer.
                       aRun.CurrentFirmware = lStep2.lblCurrentFirmwareIdentification.Text
                       aRun.NumberOfBlocks = lStep2.lblNumberOfBlocks.Text
                       If aAnswer = Answer.CancelBeforeTransfer Then
                           lPage.cmdCancel.PerformClick()
                       Else
                           ' Find searches child controls recursively by name and the first match
                           ' is taken; a name with no control makes the indexing throw.
                           CType(lStep2.Controls.Find(aActivationOption, True)(0), RadioButton).Checked = True
                           ' Tomorrow keeps the activation date in the future; the date test looks
                           ' for this same date in the success text.
                           If aActivationOption = "optAt" Then lStep2.dtpActivationDate.Value = DateTime.Today.AddDays(1)
                           lPage.cmdNext.PerformClick()
                       End If
                   ElseIf TypeOf f Is dlgFirmwareUpdateStep3Download Then
                       Dim lStep3 As dlgFirmwareUpdateStep3Download = CType(f, dlgFirmwareUpdateStep3Download)
                       ' For Update the transfer page needs no click; True takes it as answered.
                       If aAnswer <> Answer.CancelDuringTransfer Then Return True
                       If Not aRun.Stopped Then
                           ' The Stop button stays disabled until the transfer runs; False asks
                           ' for another offer.
                           If Not lStep3.cmdStopDownload.Enabled Then Return False
                           aRun.Stopped = True
                           lStep3.cmdStopDownload.PerformClick()
                           ' False again: after Stop the page must be seen once more to press
                           ' Cancel when that is enabled.
                           Return False
                       End If
                       If Not lStep3.cmdCancel.Enabled Then Return False
                       lPage.cmdCancel.PerformClick()
                   ElseIf TypeOf f Is dlgFirmwareUpdateFinishSuccessful Then
                       Dim lFinish As dlgFirmwareUpdateFinishSuccessful = CType(f, dlgFirmwareUpdateFinishSuccessful)
                       aRun.FinishText = lFinish.lblInfo.Text
                       ' Check is pressed once only: the "checked" marker in Pages both records
                       ' the click and stops a second one, and the page comes back to this branch
                       ' afterwards.
                       If lFinish.cmdCheck.Visible AndAlso lFinish.cmdCheck.Enabled AndAlso lFinish.cmdFinish.Enabled AndAlso Not aRun.Pages.Contains("checked") Then
                           aRun.Pages.Add("checked")
                           lFinish.cmdCheck.PerformClick()
                           ' False so the page, refreshed by the check, is offered again and its
                           ' new text lands in FinishText before Finish is pressed.
                           Return False
                       End If
                       If Not lFinish.cmdFinish.Enabled Then Return False
                       lPage.cmdFinish.PerformClick()
                   ElseIf TypeOf f Is dlgFirmwareUpdateFinishCancellation OrElse TypeOf f Is dlgFirmwareUpdateFinishError Then
                       ' Both end pages are read through dlgFirmwareUpdateBaseVertical, the type
                       ' that lblInfo is taken from here.
                       aRun.FinishText = CType(f, dlgFirmwareUpdateBaseVertical).lblInfo.Text
                       lPage.cmdFinish.PerformClick()
                   End If
                   ' True for every wizard page this answer has clicked or accepted.
                   Return True
               End Function
    End Function

    ''' <summary>Runs the wizard once; returns what the command log got.</summary>
    Private Shared Function RunWizard(ByVal aMain As dMAP110) As String
        ' ExecuteCmd runs the command through the main window; the returned text is what the
        ' command log got, which tests search for result messages.
        Return RunCommand(aMain, "FirmwareUpdate", GuiCmdBase.CommandTypes.ExecuteCmd)
    End Function

    ''' <summary>The meter's current firmware as the wizard's activation page reads it.</summary>
    Private Shared Function ReadFirmware(ByVal aMain As dMAP110, ByVal aAnswers As Answers, ByVal aImage As String) As String
        ' A fresh WizardRun, so this read does not mix with the run the test is checking.
        Dim lRun As New WizardRun
        ' This replaces the test's answer; a test that runs the wizard again afterwards must set
        ' Current once more.
        aAnswers.Current = Answering(aImage, Answer.CancelBeforeTransfer, lRun)
        RunWizard(aMain)
        ' Cancelling on the activation page must end on the cancellation page, so the read ended
        ' the wizard as intended.
        Assert.Contains("dlgFirmwareUpdateFinishCancellation", lRun.Pages)
        Return lRun.CurrentFirmware
    End Function

    <Fact>
    Public Sub TheWizardTransfersVerifiesAndActivatesAnImageAndTheMeterReportsTheNewFirmware()
        ' 700 bytes of binary make a 748-byte file.
        Dim lFile As String = WriteImage("V02.00.00001", 700)
        Dim lRun As New WizardRun
        Try
            ' Answers exists before the watcher so the watcher can be bound to its Answer method.
            Dim answers As New Answers With {.Current = Answering(lFile, Answer.Update, lRun)}
            Using watcher As New ModalFormWatcher(AddressOf answers.Answer)
                Dim main As dMAP110 = Professional(watcher)
                Try
                    Dim logged As String = RunWizard(main)
                    ' The success page comes back after checking the activation, with the version read.
                    Assert.Equal({"dlgFirmwareUpdateStart", "dlgFirmwareUpdateStep1FirmwareSelection", "dlgFirmwareUpdateStep2InitiateDownload",
                                  "dlgFirmwareUpdateStep3Download", "dlgFirmwareUpdateFinishSuccessful", "checked", "dlgFirmwareUpdateFinishSuccessful"}, lRun.Pages.ToArray())
                    ' The firmware read before the transfer must not already be the new version,
                    ' or the later checks would prove nothing.
                    Assert.DoesNotContain("V02.00.00001", lRun.CurrentFirmware)
                    ' 748 bytes in blocks of 64: eleven full blocks and a last one of 44 bytes.
                    Assert.Contains("12", lRun.NumberOfBlocks)
                    ' Checking the activation reads the active firmware from the meter.
                    Assert.Contains("V02.00.00001", lRun.FinishText)
                    Assert.Contains(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_FUP_SUCCESSFUL, logged)
                    ' A following read of the firmware shows the new one.
                    Assert.Contains("V02.00.00001", ReadFirmware(main, answers, lFile))
                Finally
                    ' Closing the main window in Finally leaves no window open for the next test,
                    ' even when an assertion fails.
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            ' The image is deleted only after the watcher and the window are gone.
            File.Delete(lFile)
        End Try
    End Sub

    <Fact>
    Public Sub CancellingDuringTheTransferEndsOnTheCancellationPageAndKeepsTheOldFirmware()
        ' 64 * 60 = 3840 bytes of binary make a 3888-byte file: 60.75 blocks of 64, so 61 blocks,
        ' many more than the other tests send.
        Dim lFile As String = WriteImage("V03.00.00001", 64 * 60)
        Dim lRun As New WizardRun
        Try
            Dim answers As New Answers With {.Current = Answering(lFile, Answer.CancelDuringTransfer, lRun)}
            Using watcher As New ModalFormWatcher(AddressOf answers.Answer)
                Dim main As dMAP110 = Professional(watcher)
                Try
                    Dim lBefore As String = Nothing
                    Dim logged As String = RunWizard(main)
                    ' Stopped proves that Stop was pressed while the transfer ran, not merely that
                    ' the wizard was cancelled.
                    Assert.True(lRun.Stopped)
                    Assert.Equal("dlgFirmwareUpdateFinishCancellation", lRun.Pages.Last())
                    Assert.DoesNotContain("dlgFirmwareUpdateFinishSuccessful", lRun.Pages)
                    Assert.Contains(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.MAPMessages.IDS_CANCELLED, logged)
                    ' CurrentFirmware still holds what this run's activation page read before the
                    ' transfer.
                    lBefore = lRun.CurrentFirmware
                    Dim lAfter As String = ReadFirmware(main, answers, lFile)
                    ' The read after cancelling must equal the read before, so the cancelled
                    ' transfer changed nothing.
                    Assert.Equal(lBefore, lAfter)
                    Assert.DoesNotContain("V03.00.00001", lAfter)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            File.Delete(lFile)
        End Try
    End Sub

    <Fact>
    Public Sub AFileThatIsNoImageIsRefusedOnTheSelectionPage()
        ' Empty; text with the image extension; an image whose length field does not fit its size.
        Dim lGood As String = WriteImage("V04.00.00001", 100)
        Dim lCut As Byte() = File.ReadAllBytes(lGood)
        ' Dropping the last byte leaves the length field at 100 while the file holds 147 bytes.
        Array.Resize(lCut, lCut.Length - 1)
        ' The 200 'x' characters give a file whose first four bytes state a length far larger than
        ' the file.
        Dim lFiles As String() = {WriteFile(New Byte() {}), WriteFile(Encoding.ASCII.GetBytes(New String("x"c, 200))), WriteFile(lCut)}
        Try
            ' One window serves all three files; Current gets a new WizardRun for each.
            Dim answers As New Answers
            Using watcher As New ModalFormWatcher(AddressOf answers.Answer)
                Dim main As dMAP110 = Professional(watcher)
                Try
                    For Each lFile As String In lFiles
                        Dim lRun As New WizardRun
                        answers.Current = Answering(lFile, Answer.Update, lRun)
                        RunWizard(main)
                        ' The refusal text must equal the resource exactly, for each of the three
                        ' files.
                        Assert.Equal(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_FUP_FILE_INVALID, lRun.FileErrorText)
                        ' No refused file may reach the activation page.
                        Assert.DoesNotContain("dlgFirmwareUpdateStep2InitiateDownload", lRun.Pages)
                        Assert.Equal("dlgFirmwareUpdateFinishCancellation", lRun.Pages.Last())
                    Next
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            File.Delete(lGood)
            For Each lFile As String In lFiles
                File.Delete(lFile)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub AnImageWhoseHashDoesNotFitFailsVerificationAndTheOtherActivationTypesLeaveTheFirmware()
        ' 300 bytes of binary with the first hash byte inverted.
        Dim lBroken As String = WriteImage("V05.00.00001", 300, aBreakHash:=True)
        ' 48 + 80 = 128 bytes: exactly two blocks; 48 + 81: a third block of one byte.
        Dim lExact As String = WriteImage("V06.00.00001", 80)
        Dim lOneMore As String = WriteImage("V07.00.00001", 81)
        Try
            Dim answers As New Answers
            Using watcher As New ModalFormWatcher(AddressOf answers.Answer)
                Dim main As dMAP110 = Professional(watcher)
                Try
                    Dim lRun As New WizardRun
                    answers.Current = Answering(lBroken, Answer.Update, lRun)
                    ' The broken image must end on the error page with the verification failure in
                    ' the log.
                    Dim logged As String = RunWizard(main)
                    Assert.Equal("dlgFirmwareUpdateFinishError", lRun.Pages.Last())
                    Assert.Contains(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_FUP_FINISH_ERROR_VERIFICATION, logged)

                    ' Manual activation: transferred and verified, the meter keeps its firmware.
                    lRun = New WizardRun
                    ' optManually: the image is transferred and verified, but no activation is
                    ' chosen.
                    answers.Current = Answering(lExact, Answer.Update, lRun, "optManually")
                    RunWizard(main)
                    ' 128 bytes at 64 per block give exactly 2.
                    Assert.Contains("2", lRun.NumberOfBlocks)
                    Assert.Equal("dlgFirmwareUpdateFinishSuccessful", lRun.Pages.Last())
                    ' Equal, not Contains: the success text must be the whole ready-for-activation
                    ' message.
                    Assert.Equal(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_FUP_FINISH_SUCCESSFUL_READ_FOR_ACTIVATION, lRun.FinishText)
                    ' ReadFirmware passes lExact only so that the selection page accepts a file;
                    ' the run is cancelled before any transfer.
                    Assert.DoesNotContain("V06", ReadFirmware(main, answers, lExact))

                    ' Activation at a date (tomorrow): scheduled, not yet active.
                    lRun = New WizardRun
                    answers.Current = Answering(lOneMore, Answer.Update, lRun, "optAt")
                    RunWizard(main)
                    ' 129 bytes: two full blocks and a third of one byte.
                    Assert.Contains("3", lRun.NumberOfBlocks)
                    Assert.Equal("dlgFirmwareUpdateFinishSuccessful", lRun.Pages.Last())
                    ' The success text must name the date set on the activation page, in short
                    ' date form.
                    Assert.Contains(DateTime.Today.AddDays(1).ToShortDateString(), lRun.FinishText)
                    ' Scheduled for tomorrow, so the meter's firmware must still be the old one.
                    Assert.DoesNotContain("V07", ReadFirmware(main, answers, lOneMore))
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            File.Delete(lBroken)
            File.Delete(lExact)
            File.Delete(lOneMore)
        End Try
    End Sub

    <Fact>
    Public Sub AfterTheWizardIsFinishedTheMainWindowTakesTheNextCommand()
        Dim lFile As String = WriteImage("V08.00.00001", 100)
        Dim lRun As New WizardRun
        Try
            Dim answers As New Answers With {.Current = Answering(lFile, Answer.Update, lRun)}
            Using watcher As New ModalFormWatcher(AddressOf answers.Answer)
                Dim main As dMAP110 = Professional(watcher)
                Try
                    RunWizard(main)
                    ' The wizard must have ended on the success page before the main window is
                    ' checked.
                    Assert.Equal("dlgFirmwareUpdateFinishSuccessful", lRun.Pages.Last())
                    ' Each page the wizard took away gave the windows it had disabled back.
                    Assert.True(main.CmdTreeViewControl.CommandTreeView.Enabled)
                    ' The Identification read must still return the meter's reply, here containing
                    ' "MTR-4711", so commands run again after the wizard.
                    Assert.Contains("MTR-4711", RunCommand(main, "Identification", GuiCmdBase.CommandTypes.ReadCmd))
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            File.Delete(lFile)
        End Try
    End Sub

#Region "Segment download"

    ''' <summary>What the segment download's dialog showed while a test answered it.</summary>
    Private NotInheritable Class DownloadRun
        ''' <summary>
        ''' Set at the first ready sighting, before Close or Download is pressed, so the dialog's
        ''' first step is done only once.
        ''' </summary>
        Public Clicked As Boolean = False
        ''' <summary>
        ''' Set when Upload is pressed; from then on the answer waits for UploadData instead of
        ''' CheckVersion.
        ''' </summary>
        Public Uploaded As Boolean = False
        Public Title As String = String.Empty
        ''' <summary>
        ''' Keyed by the operation name in the list view's first column; each pass overwrites the
        ''' entries, so the values come from the last pass before Close.
        ''' </summary>
        Public ReadOnly States As New Dictionary(Of String, String)
        ''' <summary>
        ''' The third column's message for each operation, collected the same way as States.
        ''' </summary>
        Public ReadOnly Messages As New Dictionary(Of String, String)
    End Class

    ''' <summary>
    ''' Answers the download dialog: once initialised, chooses the files and presses Download
    ''' (or Close at once when aCodeFile is Nothing); once the last operation has ended or one
    ''' failed, presses Upload when aSaveFile is given, then Close.
    ''' </summary>
    Private Shared Function AnsweringDownload(ByVal aCodeFile As String, ByVal aDataFile As String, ByVal aRun As DownloadRun, Optional ByVal aSaveFile As String = Nothing) As Func(Of Form, Boolean)
        Return Function(f As Form)
                   ' TryCast gives Nothing for any other form, which is left alone.
                   Dim lDlg As dlgFirmwareDownload = TryCast(f, dlgFirmwareDownload)
                   If lDlg Is Nothing Then Return False
                   ' Until CmdInitialize has succeeded and Download is enabled, the dialog is not
                   ' ready in either phase.
                   If lDlg.GetOperationState(IFirmwareDownloadDlgProgressInfo.Operations.CmdInitialize) <> IFirmwareDownloadDlgProgressInfo.OperationStates.Successful OrElse Not lDlg.btnDownload.Enabled Then Return False
                   If Not aRun.Clicked Then
                       aRun.Clicked = True
                       ' Nothing as the code file closes the dialog before anything is sent.
                       If aCodeFile Is Nothing Then
                           lDlg.btnClose.PerformClick()
                           Return True
                       End If
                       lDlg.chkDeviceCode.Checked = True
                       lDlg.txtDeviceCodeFile.Text = aCodeFile
                       ' Without a data file the data box is cleared and its path emptied.
                       lDlg.chkDeviceData.Checked = aDataFile IsNot Nothing
                       lDlg.txtDeviceDataFile.Text = If(aDataFile, String.Empty)
                       ' An empty saving path goes to the dialog when no upload is wanted.
                       lDlg.txtDeviceDataSavingFile.Text = If(aSaveFile, String.Empty)
                       lDlg.btnDownload.PerformClick()
                       ' False so the dialog, now running its operations, is offered again for the
                       ' waiting phase below.
                       Return False
                   End If
                   ' Only the current operation's state decides whether the dialog is still busy.
                   If lDlg.GetOperationState(lDlg.CurrentOperation) = IFirmwareDownloadDlgProgressInfo.OperationStates.Running Then Return False
                   Dim lFailed As Boolean = False
                   For Each lItem As ListViewItem In lDlg.lvOperations.Items
                       aRun.States(lItem.Text) = lItem.SubItems(1).Text
                       aRun.Messages(lItem.Text) = lItem.SubItems(2).Text
                       ' A "Failed" state in any row ends the waiting.
                       If lItem.SubItems(1).Text = "Failed" Then lFailed = True
                   Next
                   If aRun.Uploaded Then
                       ' After Upload, waiting lasts until UploadData is Successful or something
                       ' failed; the lookup needs an UploadData row in the list.
                       If aRun.States("UploadData") <> "Successful" AndAlso Not lFailed Then Return False
                   ElseIf Not lFailed AndAlso aRun.States("CheckVersion") <> "Successful" Then
                       Return False
                   ElseIf aSaveFile IsNot Nothing Then
                       aRun.Uploaded = True
                       lDlg.btnUpload.PerformClick()
                       Return False
                   End If
                   ' The title is read last; a test checks that it ends with the new firmware.
                   aRun.Title = lDlg.Text
                   lDlg.btnClose.PerformClick()
                   Return True
               End Function
    End Function

    ''' <summary>
    ''' A code file of S2 records, 16 bytes a record (four make a 64-byte segment); the image
    ''' begins with the firmware identification.
    ''' </summary>
    Private Shared Function WriteCodeFile(ByVal aIdentification As String, ByVal aSegments As Integer, ByRef aImageHex As String) As String
        ' aSegments * 64 bytes; 8 segments give 512.
        Dim lImage(aSegments * 64 - 1) As Byte
        ' The first 16 bytes stay zero, so the identification copied below sits in an otherwise
        ' empty first record; the rest follow index * 13 + 5 modulo 256.
        For lIndex As Integer = 16 To lImage.Length - 1
            lImage(lIndex) = CByte((lIndex * 13 + 5) And 255)
        Next
        Dim lId As Byte() = Encoding.ASCII.GetBytes(aIdentification)
        ' The identification overwrites the start of the image, so it must not be longer than the
        ' image.
        Array.Copy(lId, lImage, lId.Length)
        Dim lLines As New StringBuilder
        ' One record per 16 bytes: 8 segments give 32 records.
        For lRecord As Integer = 0 To lImage.Length \ 16 - 1
            Dim lAddress As Integer = lRecord * 16
            ' The count byte 20 covers 3 address bytes, 16 data bytes and the checksum; the 24-bit
            ' address goes high byte first, so record 17 at 272 gives 0, 1, 16.
            Dim lBytes As New List(Of Byte) From {20, CByte((lAddress >> 16) And 255), CByte((lAddress >> 8) And 255), CByte(lAddress And 255)}
            For lIndex As Integer = 0 To 15
                lBytes.Add(lImage(lAddress + lIndex))
            Next
            ' The sum covers the count, address and data bytes.
            Dim lSum As Integer = lBytes.Sum(Function(b) CInt(b))
            ' The checksum is the ones' complement of the sum's low byte: a sum of &H1A3 gives 255
            ' - &HA3 = &H5C; the hex is uppercase without separators.
            lLines.Append("S2").Append(BitConverter.ToString(lBytes.ToArray()).Replace("-", "")).Append((255 - (lSum And 255)).ToString("X2")).AppendLine()
        Next
        ' The expected image as uppercase hex without dashes, the form in which tests compare it
        ' with the meter's ReceivedCode value.
        aImageHex = BitConverter.ToString(lImage).Replace("-", "")
        Dim lFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".s28")
        File.WriteAllText(lFile, lLines.ToString())
        Return lFile
    End Function

    ''' <summary>A data file: one segment of aBytes bytes (hex) a line.</summary>
    Private Shared Function WriteDataFile(ByVal aSegments As Integer, ByVal aBytes As Integer) As String
        Dim lLines As New List(Of String)
        For lSegment As Integer = 0 To aSegments - 1
            Dim lLine As New StringBuilder
            For lIndex As Integer = 0 To aBytes - 1
                ' Each byte is (segment * 31 + index) modulo 256 as two hex digits; segment 1,
                ' index 0 gives 1F.
                lLine.Append(((lSegment * 31 + lIndex) And 255).ToString("X2"))
            Next
            lLines.Add(lLine.ToString())
        Next
        Dim lFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dat")
        ' One line per segment, 2 * aBytes characters each; 64 bytes make 128 characters.
        File.WriteAllLines(lFile, lLines)
        Return lFile
    End Function

    Private Shared Function DownloadMeter(ByVal aMain As dMAP110) As Global.NORLANIA.dMAP110.Server.SimulatedMeter
        ' CType throws if the command manager is not a BlController, so these tests need that
        ' backend and its simulated meter.
        Return CType(aMain.BlCommandManager, Global.NORLANIA.dMAP110.Server.BlController).Meter
    End Function

    <Fact>
    Public Sub TheSegmentDownloadSendsCodeAndDataSegmentsToTheEndAndTheMeterRunsTheNewFirmware()
        Dim lImage As String = Nothing
        ' 8 segments, 512 bytes; lImage receives the image as hex.
        Dim lCode As String = WriteCodeFile("FW-2.01", 8, lImage)
        ' Four data segments of 64 bytes.
        Dim lData As String = WriteDataFile(4, 64)
        ' Only a path: the upload is expected to create this file, and File.Delete does not throw
        ' if it never was.
        Dim lSaved As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".dat")
        Dim lRun As New DownloadRun
        Try
            Using watcher As New ModalFormWatcher(AnsweringDownload(lCode, lData, lRun, lSaved))
                Dim main As dMAP110 = Professional(watcher)
                Try
                    ' The command tree must offer the segment download as an executable node with
                    ' this caption.
                    Assert.Contains(TreeNodes(main), Function(n) n.IsExecutable AndAlso n.CommandName = "FirmwareDownload" AndAlso n.Text = "Firmware download (segments)")
                    ' Read straight from the simulated meter before the download.
                    Dim lBefore As String = DownloadMeter(main).Firmware
                    RunCommand(main, "FirmwareDownload", GuiCmdBase.CommandTypes.ExecuteCmd)
                    For Each lOperation As String In {"InitiateDownload", "DownloadCode", "DownloadData", "VerifyCode", "VerifyData", "ActivateDownload", "CheckVersion"}
                        Assert.Equal("Successful", lRun.States(lOperation))
                    Next
                    Assert.Equal("wrote code successfully", lRun.Messages("DownloadCode"))
                    Assert.Equal("wrote data successfully", lRun.Messages("DownloadData"))
                    ' CheckVersion reports the old and the new version joined by " -> ".
                    Assert.Equal(lBefore & " -> FW-2.01", lRun.Messages("CheckVersion"))
                    Assert.EndsWith("FW-2.01", lRun.Title)
                    ' The meter kept the image it received and runs its identification.
                    Dim lMeter As Global.NORLANIA.dMAP110.Server.SimulatedMeter = DownloadMeter(main)
                    Assert.Equal("FW-2.01", lMeter.Firmware)
                    Assert.Equal(lImage, lMeter.GetValue("FirmwareDownload", "ReceivedCode"))
                    ' The upload reads the data segments back from the meter into the chosen file.
                    Assert.Equal("Successful", lRun.States("UploadData"))
                    ' Line by line, the uploaded file must equal the data file that was sent.
                    Assert.Equal(File.ReadAllLines(lData), File.ReadAllLines(lSaved))
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            For Each lFile As String In {lCode, lData, lSaved}
                File.Delete(lFile)
            Next
        End Try
    End Sub

    <Fact>
    Public Sub TheSegmentDownloadRefusesWrongFilesKeepsTheDataWhenNoneIsChosenAndCloseLeavesTheFirmware()
        Dim lImage As String = Nothing
        ' 7 segments, one fewer than the 8 the meter reserves; the hex from this call is
        ' overwritten by the next one.
        Dim lShortCode As String = WriteCodeFile("FW-3.00", 7, lImage)
        Dim lCode As String = WriteCodeFile("FW-3.01", 8, lImage)
        ' 63 bytes per data segment, one short of 64.
        Dim lShortSegments As String = WriteDataFile(4, 63)
        Try
            Dim answers As New Answers
            Using watcher As New ModalFormWatcher(AddressOf answers.Answer)
                Dim main As dMAP110 = Professional(watcher)
                Try
                    Dim lMeter As Global.NORLANIA.dMAP110.Server.SimulatedMeter = DownloadMeter(main)
                    Dim lBefore As String = lMeter.Firmware

                    ' Closed before anything is sent: nothing reaches the meter.
                    Dim lRun As New DownloadRun
                    ' Nothing for both files: the dialog is closed at its first ready sighting.
                    answers.Current = AnsweringDownload(Nothing, Nothing, lRun)
                    RunCommand(main, "FirmwareDownload", GuiCmdBase.CommandTypes.ExecuteCmd)
                    Assert.True(lRun.Clicked)
                    ' A Null value shows that the meter received no code.
                    Assert.Null(lMeter.GetValue("FirmwareDownload", "ReceivedCode"))

                    ' A code file with a segment too few is refused before the download starts.
                    lRun = New DownloadRun
                    answers.Current = AnsweringDownload(lShortCode, Nothing, lRun)
                    RunCommand(main, "FirmwareDownload", GuiCmdBase.CommandTypes.ExecuteCmd)
                    ' The short code file must fail at the first operation.
                    Assert.Equal("Failed", lRun.States("InitiateDownload"))
                    Assert.Equal("Wrong number of segments: 7 instead of 8", lRun.Messages("InitiateDownload"))

                    ' Data segments of 63 bytes: the meter refuses the first one.
                    lRun = New DownloadRun
                    answers.Current = AnsweringDownload(lCode, lShortSegments, lRun)
                    RunCommand(main, "FirmwareDownload", GuiCmdBase.CommandTypes.ExecuteCmd)
                    Assert.Equal("Successful", lRun.States("DownloadCode"))
                    Assert.Equal("Failed", lRun.States("DownloadData"))
                    Assert.Equal("Segment 0 is not 64 bytes.", lRun.Messages("DownloadData"))
                    ' The data failure must leave the meter's firmware as it was.
                    Assert.Equal(lBefore, lMeter.Firmware)

                    ' Code only: the meter keeps its data and activates the code.
                    lRun = New DownloadRun
                    answers.Current = AnsweringDownload(lCode, Nothing, lRun)
                    RunCommand(main, "FirmwareDownload", GuiCmdBase.CommandTypes.ExecuteCmd)
                    ' Without a data file, DownloadData and VerifyData still report successful
                    ' outcomes.
                    Assert.Equal("data kept successfully", lRun.Messages("DownloadData"))
                    Assert.Equal("data verification not necessary", lRun.Messages("VerifyData"))
                    Assert.Equal("FW-3.01", lMeter.Firmware)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            For Each lFile As String In {lShortCode, lCode, lShortSegments}
                File.Delete(lFile)
            Next
        End Try
    End Sub


    <Fact>
    Public Sub TheSegmentDownloadV2ResendsTheSegmentsTheMeterMissedWritesTheParameterListAndActivates()
        Dim lImage As String = Nothing
        Dim lCode As String = WriteCodeFile("FW-4.02", 8, lImage)
        Dim lData As String = WriteDataFile(4, 64)
        Dim lRun As New DownloadRun
        ' The dialog answer is built once and called from the watcher's closure below, so one
        ' DownloadRun gathers the whole run.
        Dim lDialog As Func(Of Form, Boolean) = AnsweringDownload(lCode, lData, lRun)
        Try
            ' The parameter list and the activation are confirmed with Yes.
            Using watcher As New ModalFormWatcher(Function(f)
                                                      ' Forms for which MessageBoxText returns Nothing go
                                                      ' to the dialog answer; every other form is answered
                                                      ' Yes through its DialogResult.
                                                      If ModalFormWatcher.MessageBoxText(f) Is Nothing Then Return lDialog(f)
                                                      f.DialogResult = DialogResult.Yes
                                                      Return True
                                                  End Function)
                ' Started directly rather than through Professional, because the V2 command is run
                ' under the Engineering group.
                Dim main As dMAP110 = StartMainWindow(watcher)
                SetUserGroup(main, LicenseClass.UserGroups.Engineering)
                Try
                    Assert.Contains(TreeNodes(main), Function(n) n.IsExecutable AndAlso n.CommandName = "FirmwareDownloadV2")
                    ' The meter takes 6 segments a request: the last 2 code segments get lost.
                    Dim lMeter As Global.NORLANIA.dMAP110.Server.SimulatedMeter = DownloadMeter(main)
                    ' With 8 code segments and 6 taken per request, 2 are missing, which the
                    ' resend step must deliver.
                    lMeter.SetValue("FirmwareDownload", "SegmentsPerRequest", "6")
                    ' Three entries for the parameter list step to write.
                    lMeter.SetValue("FirmwareDownload", "MeterSpecificParameterList", "8,16,40")
                    Dim lBefore As String = lMeter.Firmware
                    RunCommand(main, "FirmwareDownloadV2", GuiCmdBase.CommandTypes.ExecuteCmd)
                    For Each lOperation As String In {"InitiateDownload", "DownloadCode", "DownloadData", "SendMissingCodeAndDataSegments", "UpdateMeterSpecificParmeterList", "VerifyCode", "VerifyData", "ActivateDownload", "CheckVersion"}
                        ' Both sides carry the operation name, so a failing assertion names the
                        ' operation.
                        Assert.Equal(lOperation & " Successful", lOperation & " " & lRun.States(lOperation))
                    Next
                    Assert.Equal(lBefore & " -> FW-4.02", lRun.Messages("CheckVersion"))
                    Assert.Equal("FW-4.02", lMeter.Firmware)
                    ' The meter ends up with the complete image, including the resent segments.
                    Assert.Equal(lImage, lMeter.GetValue("FirmwareDownload", "ReceivedCode"))
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            File.Delete(lCode)
            File.Delete(lData)
        End Try
    End Sub


    <Fact>
    Public Sub TheSegmentDownloadV2StopsAtAParameterListTheMeterRefusesAndKeepsTheFirmware()
        Dim lImage As String = Nothing
        Dim lCode As String = WriteCodeFile("FW-4.03", 8, lImage)
        Dim lRun As New DownloadRun
        ' No data file for this run.
        Dim lDialog As Func(Of Form, Boolean) = AnsweringDownload(lCode, Nothing, lRun)
        Try
            Using watcher As New ModalFormWatcher(Function(f)
                                                      If ModalFormWatcher.MessageBoxText(f) Is Nothing Then Return lDialog(f)
                                                      f.DialogResult = DialogResult.Yes
                                                      Return True
                                                  End Function)
                Dim main As dMAP110 = StartMainWindow(watcher)
                SetUserGroup(main, LicenseClass.UserGroups.Engineering)
                Try
                    ' Entry 2 (41) is no short name: the meter reports "object not found" for it.
                    Dim lMeter As Global.NORLANIA.dMAP110.Server.SimulatedMeter = DownloadMeter(main)
                    lMeter.SetValue("FirmwareDownload", "MeterSpecificParameterList", "8,16,41")
                    Dim lBefore As String = lMeter.Firmware
                    RunCommand(main, "FirmwareDownloadV2", GuiCmdBase.CommandTypes.ExecuteCmd)
                    Assert.Equal("Successful", lRun.States("SendMissingCodeAndDataSegments"))
                    Assert.Equal("Failed", lRun.States("UpdateMeterSpecificParmeterList"))
                    ' The failure message ends with the index of the refused entry.
                    Assert.EndsWith(" : 2", lRun.Messages("UpdateMeterSpecificParmeterList"))
                    ' Ready means activation was never run after the failure.
                    Assert.Equal("Ready", lRun.States("ActivateDownload"))
                    Assert.Equal(lBefore, lMeter.Firmware)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            File.Delete(lCode)
        End Try
    End Sub

    <Fact>
    Public Sub TheSegmentDownloadV2RefusesACodeFileOfTheWrongSizeAndNamesTheSizeTheMeterReserved()
        Dim lImage As String = Nothing
        Dim lShortCode As String = WriteCodeFile("FW-4.04", 7, lImage)
        Dim lRun As New DownloadRun
        Try
            ' Only the dialog answer is needed, so the watcher takes it directly.
            Using watcher As New ModalFormWatcher(AnsweringDownload(lShortCode, Nothing, lRun))
                Dim main As dMAP110 = StartMainWindow(watcher)
                SetUserGroup(main, LicenseClass.UserGroups.Engineering)
                Try
                    RunCommand(main, "FirmwareDownloadV2", GuiCmdBase.CommandTypes.ExecuteCmd)
                    ' 7 segments in the file, where the meter reserved 8.
                    Assert.Equal("Failed", lRun.States("InitiateDownload"))
                    ' The pattern needs a space, 7, a space, anything, and 8 at the very end of
                    ' the message.
                    Assert.Matches(" 7 .* 8$", lRun.Messages("InitiateDownload"))
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            File.Delete(lShortCode)
        End Try
    End Sub

    <Fact>
    Public Sub FirmwareInformationShowsTheFirmwareTheMeterActivatedLast()
        Dim lImage As String = Nothing
        Dim lCode As String = WriteCodeFile("FW-2.05", 8, lImage)
        Dim lRun As New DownloadRun
        Try
            Using watcher As New ModalFormWatcher(AnsweringDownload(lCode, Nothing, lRun))
                Dim main As dMAP110 = Professional(watcher)
                Try
                    ' Before the download the information read shows D12.03 after a tab.
                    Assert.Contains("FW Version" & vbTab & "D12.03", RunCommand(main, "FirmwareInformation", GuiCmdBase.CommandTypes.ReadCmd))
                    RunCommand(main, "FirmwareDownload", GuiCmdBase.CommandTypes.ExecuteCmd)
                    ' Activation must succeed before the information is read again.
                    Assert.Equal("Successful", lRun.States("ActivateDownload"))
                    ' The information must now show the identification written at the start of the
                    ' downloaded image.
                    Assert.Contains("FW Version" & vbTab & "FW-2.05", RunCommand(main, "FirmwareInformation", GuiCmdBase.CommandTypes.ReadCmd))
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            File.Delete(lCode)
        End Try
    End Sub

#End Region

End Class
