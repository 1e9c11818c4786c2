Imports System.IO
Imports System.Security.Cryptography
Imports System.Text
Imports NORLANIA.MAP.Licensing

''' <summary>The firmware update wizard (issue 10) against the simulated meter.</summary>
<Collection("Main window")>
Public Class FirmwareTests

    ''' <summary>What the wizard's pages showed while a test answered them.</summary>
    Private NotInheritable Class WizardRun
        Public ReadOnly Pages As New List(Of String)
        Public CurrentFirmware As String = String.Empty
        Public NumberOfBlocks As String = String.Empty
        Public FileErrorText As String = Nothing
        Public FinishText As String = String.Empty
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
        Public Current As Func(Of Form, Boolean) = Function(f) False
        Public Function Answer(ByVal aForm As Form) As Boolean
            Return Current(aForm)
        End Function
    End Class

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
        lImage.AddRange(New Byte() {CByte((aBinaryLength >> 24) And 255), CByte((aBinaryLength >> 16) And 255), CByte((aBinaryLength >> 8) And 255), CByte(aBinaryLength And 255)})
        lImage.AddRange(Encoding.ASCII.GetBytes(aIdentification.PadRight(12).Substring(0, 12)))
        For lIndex As Integer = 0 To aBinaryLength - 1
            lImage.Add(CByte((lIndex * 7) And 255))
        Next
        Using lSha As SHA256 = SHA256.Create()
            Dim lHash As Byte() = lSha.ComputeHash(lImage.ToArray())
            If aBreakHash Then lHash(0) = CByte(lHash(0) Xor 255)
            lImage.AddRange(lHash)
        End Using
        Return WriteFile(lImage.ToArray())
    End Function

    Private Shared Function WriteFile(ByVal aBytes As Byte()) As String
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
        Return Function(f As Form)
                   If Not TypeOf f Is dlgFirmwareUpdateBase Then Return False
                   Dim lPage As dlgFirmwareUpdateBase = CType(f, dlgFirmwareUpdateBase)
                   If Not lPage.Enabled Then Return False
                   If aRun.Pages.Count = 0 OrElse aRun.Pages.Last() <> f.GetType().Name Then aRun.Pages.Add(f.GetType().Name)
                   If TypeOf f Is dlgFirmwareUpdateStart Then
                       lPage.cmdNext.PerformClick()
                   ElseIf TypeOf f Is dlgFirmwareUpdateStep1FirmwareSelection Then
                       Dim lStep1 As dlgFirmwareUpdateStep1FirmwareSelection = CType(f, dlgFirmwareUpdateStep1FirmwareSelection)
                       If aRun.FileErrorText IsNot Nothing Then
                           ' Second sight after a refused file: the error is shown, the page stays.
                           aRun.FileErrorText = lStep1.errDialogNotCompleted.GetError(lStep1.txtImageFileSelection)
                           lPage.cmdCancel.PerformClick()
                           Return True
                       End If
                       lStep1.txtImageFileSelection.Text = aImageFile
                       lPage.cmdNext.PerformClick()
                       If lPage.DlgResult = dlgFirmwareUpdateBase.UpdateDialogResult.Repeat Then
                           aRun.FileErrorText = lStep1.errDialogNotCompleted.GetError(lStep1.txtImageFileSelection)
                           lPage.cmdCancel.PerformClick()
                       End If
                   ElseIf TypeOf f Is dlgFirmwareUpdateStep2InitiateDownload Then
                       Dim lStep2 As dlgFirmwareUpdateStep2InitiateDownload = CType(f, dlgFirmwareUpdateStep2InitiateDownload)
                       aRun.CurrentFirmware = lStep2.lblCurrentFirmwareIdentification.Text
                       aRun.NumberOfBlocks = lStep2.lblNumberOfBlocks.Text
                       If aAnswer = Answer.CancelBeforeTransfer Then
                           lPage.cmdCancel.PerformClick()
                       Else
                           CType(lStep2.Controls.Find(aActivationOption, True)(0), RadioButton).Checked = True
                           If aActivationOption = "optAt" Then lStep2.dtpActivationDate.Value = DateTime.Today.AddDays(1)
                           lPage.cmdNext.PerformClick()
                       End If
                   ElseIf TypeOf f Is dlgFirmwareUpdateStep3Download Then
                       Dim lStep3 As dlgFirmwareUpdateStep3Download = CType(f, dlgFirmwareUpdateStep3Download)
                       If aAnswer <> Answer.CancelDuringTransfer Then Return True
                       If Not aRun.Stopped Then
                           If Not lStep3.cmdStopDownload.Enabled Then Return False
                           aRun.Stopped = True
                           lStep3.cmdStopDownload.PerformClick()
                           Return False
                       End If
                       If Not lStep3.cmdCancel.Enabled Then Return False
                       lPage.cmdCancel.PerformClick()
                   ElseIf TypeOf f Is dlgFirmwareUpdateFinishSuccessful Then
                       Dim lFinish As dlgFirmwareUpdateFinishSuccessful = CType(f, dlgFirmwareUpdateFinishSuccessful)
                       aRun.FinishText = lFinish.lblInfo.Text
                       If lFinish.cmdCheck.Visible AndAlso lFinish.cmdCheck.Enabled AndAlso lFinish.cmdFinish.Enabled AndAlso Not aRun.Pages.Contains("checked") Then
                           aRun.Pages.Add("checked")
                           lFinish.cmdCheck.PerformClick()
                           Return False
                       End If
                       If Not lFinish.cmdFinish.Enabled Then Return False
                       lPage.cmdFinish.PerformClick()
                   ElseIf TypeOf f Is dlgFirmwareUpdateFinishCancellation OrElse TypeOf f Is dlgFirmwareUpdateFinishError Then
                       aRun.FinishText = CType(f, dlgFirmwareUpdateBaseVertical).lblInfo.Text
                       lPage.cmdFinish.PerformClick()
                   End If
                   Return True
               End Function
    End Function

    ''' <summary>Runs the wizard once; returns what the command log got.</summary>
    Private Shared Function RunWizard(ByVal aMain As dMAP110) As String
        Return RunCommand(aMain, "FirmwareUpdate", GuiCmdBase.CommandTypes.ExecuteCmd)
    End Function

    ''' <summary>The meter's current firmware as the wizard's activation page reads it.</summary>
    Private Shared Function ReadFirmware(ByVal aMain As dMAP110, ByVal aAnswers As Answers, ByVal aImage As String) As String
        Dim lRun As New WizardRun
        aAnswers.Current = Answering(aImage, Answer.CancelBeforeTransfer, lRun)
        RunWizard(aMain)
        Assert.Contains("dlgFirmwareUpdateFinishCancellation", lRun.Pages)
        Return lRun.CurrentFirmware
    End Function

    <Fact>
    Public Sub TheWizardTransfersVerifiesAndActivatesAnImageAndTheMeterReportsTheNewFirmware()
        Dim lFile As String = WriteImage("V02.00.00001", 700)
        Dim lRun As New WizardRun
        Try
            Dim answers As New Answers With {.Current = Answering(lFile, Answer.Update, lRun)}
            Using watcher As New ModalFormWatcher(AddressOf answers.Answer)
                Dim main As dMAP110 = Professional(watcher)
                Try
                    Dim logged As String = RunWizard(main)
                    ' The success page comes back after checking the activation, with the version read.
                    Assert.Equal({"dlgFirmwareUpdateStart", "dlgFirmwareUpdateStep1FirmwareSelection", "dlgFirmwareUpdateStep2InitiateDownload",
                                  "dlgFirmwareUpdateStep3Download", "dlgFirmwareUpdateFinishSuccessful", "checked", "dlgFirmwareUpdateFinishSuccessful"}, lRun.Pages.ToArray())
                    Assert.DoesNotContain("V02.00.00001", lRun.CurrentFirmware)
                    ' 748 bytes in blocks of 64: eleven full blocks and a last one of 44 bytes.
                    Assert.Contains("12", lRun.NumberOfBlocks)
                    ' Checking the activation reads the active firmware from the meter.
                    Assert.Contains("V02.00.00001", lRun.FinishText)
                    Assert.Contains(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_FUP_SUCCESSFUL, logged)
                    ' A following read of the firmware shows the new one.
                    Assert.Contains("V02.00.00001", ReadFirmware(main, answers, lFile))
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            File.Delete(lFile)
        End Try
    End Sub

    <Fact>
    Public Sub CancellingDuringTheTransferEndsOnTheCancellationPageAndKeepsTheOldFirmware()
        Dim lFile As String = WriteImage("V03.00.00001", 64 * 60)
        Dim lRun As New WizardRun
        Try
            Dim answers As New Answers With {.Current = Answering(lFile, Answer.CancelDuringTransfer, lRun)}
            Using watcher As New ModalFormWatcher(AddressOf answers.Answer)
                Dim main As dMAP110 = Professional(watcher)
                Try
                    Dim lBefore As String = Nothing
                    Dim logged As String = RunWizard(main)
                    Assert.True(lRun.Stopped)
                    Assert.Equal("dlgFirmwareUpdateFinishCancellation", lRun.Pages.Last())
                    Assert.DoesNotContain("dlgFirmwareUpdateFinishSuccessful", lRun.Pages)
                    Assert.Contains(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.MAPMessages.IDS_CANCELLED, logged)
                    lBefore = lRun.CurrentFirmware
                    Dim lAfter As String = ReadFirmware(main, answers, lFile)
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
        Array.Resize(lCut, lCut.Length - 1)
        Dim lFiles As String() = {WriteFile(New Byte() {}), WriteFile(Encoding.ASCII.GetBytes(New String("x"c, 200))), WriteFile(lCut)}
        Try
            Dim answers As New Answers
            Using watcher As New ModalFormWatcher(AddressOf answers.Answer)
                Dim main As dMAP110 = Professional(watcher)
                Try
                    For Each lFile As String In lFiles
                        Dim lRun As New WizardRun
                        answers.Current = Answering(lFile, Answer.Update, lRun)
                        RunWizard(main)
                        Assert.Equal(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_FUP_FILE_INVALID, lRun.FileErrorText)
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
                    Dim logged As String = RunWizard(main)
                    Assert.Equal("dlgFirmwareUpdateFinishError", lRun.Pages.Last())
                    Assert.Contains(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_FUP_FINISH_ERROR_VERIFICATION, logged)

                    ' Manual activation: transferred and verified, the meter keeps its firmware.
                    lRun = New WizardRun
                    answers.Current = Answering(lExact, Answer.Update, lRun, "optManually")
                    RunWizard(main)
                    Assert.Contains("2", lRun.NumberOfBlocks)
                    Assert.Equal("dlgFirmwareUpdateFinishSuccessful", lRun.Pages.Last())
                    Assert.Equal(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_FUP_FINISH_SUCCESSFUL_READ_FOR_ACTIVATION, lRun.FinishText)
                    Assert.DoesNotContain("V06", ReadFirmware(main, answers, lExact))

                    ' Activation at a date (tomorrow): scheduled, not yet active.
                    lRun = New WizardRun
                    answers.Current = Answering(lOneMore, Answer.Update, lRun, "optAt")
                    RunWizard(main)
                    Assert.Contains("3", lRun.NumberOfBlocks)
                    Assert.Equal("dlgFirmwareUpdateFinishSuccessful", lRun.Pages.Last())
                    Assert.Contains(DateTime.Today.AddDays(1).ToShortDateString(), lRun.FinishText)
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

End Class
