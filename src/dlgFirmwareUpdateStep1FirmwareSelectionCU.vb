' Drives the first step of a firmware update wizard, where the user picks an image file. Typing or
' browsing leaves the file name in the text box and its directory in the box's Tag, and
' GetImageFileName joins the two. On Next, the full path is captured, a PrepareImage event is
' passed, and the UI thread blocks until ImagePreparedEvent is signalled. Validation turns the
' command's FileError into an error icon on the text box.
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports System.Threading
Imports System.IO

Public Class dlgFirmwareUpdateStep1FirmwareSelectionCU
    Inherits dlgFirmwareUpdateBaseHorizontal

    ''' <summary>
    ''' AutoReset handle: each Set releases one WaitOne in cmdNext_Click and then resets itself. It
    ''' stays Nothing after the parameterless constructor.
    ''' </summary>
    Public ImagePreparedEvent As EventWaitHandle = Nothing
    ''' <summary>
    ''' Full path captured on the UI thread just before it blocks, so ImageFileName can return it to
    ''' other threads.
    ''' </summary>
    Private m_ImageFileName As String = Nothing

    Public Delegate Function FileNameDelgate() As String
    Public Delegate Function FileSelectionDelegate() As Boolean

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub

    Public Sub New(ByVal aSession As dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)
        MyBase.New(dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_Step1FirmwareSelection, aSession, aGuiCmd)
        InitializeComponent()
        InitializeDialog()
        ' Created unsignalled, so the first WaitOne blocks until something calls Set.
        ImagePreparedEvent = New EventWaitHandle(False, EventResetMode.AutoReset)

    End Sub

    Public Overrides Function ShowUpdateDialog(owner As System.Windows.Forms.IWin32Window) As dlgFirmwareUpdateBase.UpdateDialogResult

        ' Falls back to "C:" when nothing was saved, so FetchExistingImageFiles always gets a
        ' non-empty path.
        If (System.String.IsNullOrEmpty(My.MySettings.Default.Tool_FirmwareFileSelection)) Then
            My.MySettings.Default.Tool_FirmwareFileSelection = "C:"
        End If

        ' After a browse, the setting holds the whole file path, not only its directory.
        GuiCmd.FetchExistingImageFiles(My.MySettings.Default.Tool_FirmwareFileSelection)
        Return (MyBase.ShowUpdateDialog(owner))
    End Function

    ''' <summary>
    ''' Initializes the firmware update dialog accordingly
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeDialog()
        MyBase.InitializeDialog()
        lblStepInformation.Text = My.Resources.Resources.IDS_FUP_INFO_STEP_1
        ' Step 1 has no earlier step, so Back is hidden as well as disabled.
        cmdBack.Enabled = False
        cmdBack.Visible = False
    End Sub

    ''' <summary>
    '''  Validates the information given on this step
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function ValidateStep() As Boolean
        errDialogNotCompleted.Clear()

        ' The result is False exactly when FileError is not None. An error value outside the three
        ' cases below gives an empty message, and SetError shows no icon for it.
        ValidateStep = True

        If (GuiCmd.FileError <> GuiCmdFirmwareUpdateBaseClass.FileErrorEnum.None) Then

            Dim strErrorMessage As String = String.Empty

            Select Case GuiCmd.FileError
                Case GuiCmdFirmwareUpdateBaseClass.FileErrorEnum.FileDoesNotExist
                    strErrorMessage = My.Resources.Resources.IDS_FUP_FILE_DOES_NOT_EXIST
                Case GuiCmdFirmwareUpdateBaseClass.FileErrorEnum.FileNoHASHDefinied
                    strErrorMessage = My.Resources.Resources.IDS_FUP_FILE_NO_HASH_DEFINED
                Case GuiCmdFirmwareUpdateBaseClass.FileErrorEnum.FileInvalid
                    strErrorMessage = My.Resources.Resources.IDS_FUP_FILE_INVALID
            End Select

            Me.errDialogNotCompleted.SetError(Me.txtImageFileSelection, strErrorMessage)
        End If

        ' ValidateStep is still True here, so this reduces to FileError = None.
        ValidateStep = ValidateStep AndAlso Me.GuiCmd.FileError = GuiCmdFirmwareUpdateBaseClass.FileErrorEnum.None

    End Function

    Protected Overrides Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.UpdateWorkInProgress(True, My.Resources.Resources.IDS_FUP_PREPARING_IMAGE)

        ' Taken before PassEvent so that code preparing the image on another thread can read
        ' ImageFileName without an Invoke.
        m_ImageFileName = GetImageFileName()
        Me.PassEvent(IFirmwareUpdateDialogManager.EventTypes.PrepareImage)
        ' No timeout: the dialog stays frozen until ImagePreparedEvent is Set.
        Me.ImagePreparedEvent.WaitOne()

        ' Base Next handling runs only after the wait returns.
        MyBase.cmdNext_Click(sender, e)

        'hide progressbar
        Me.UpdateWorkInProgress(False, "")

        Me.errDialogNotCompleted.SetIconAlignment(Me.txtImageFileSelection, ErrorIconAlignment.MiddleLeft)
    End Sub

    Public ReadOnly Property ImageFileName() As String
        Get
            If Me.txtImageFileSelection.InvokeRequired Then
                ' The UI thread waits in cmdNext_Click while the image is prepared, so it cannot
                ' run an Invoke; the name it took before waiting is returned.
                Return m_ImageFileName
            Else
                Return GetImageFileName()
            End If
        End Get
    End Property

    Private Function GetImageFileName() As String
        If Not IsNothing(Me.txtImageFileSelection.Tag) Then
            Return System.IO.Path.Combine(CStr(Me.txtImageFileSelection.Tag), Me.txtImageFileSelection.Text)
        Else
            Return Me.txtImageFileSelection.Text
        End If
    End Function

    Private Sub btnBrowseImageFile_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnBrowseImageFile.Click

        Dim sSelectedFile As String = Nothing

        Me.ofdFileSelection.Title = My.Resources.Resources.IDS_FUP_SELECT_IMAGE
        Me.ofdFileSelection.FilterIndex = 0
        Me.ofdFileSelection.Filter = My.Resources.Resources.IDS_FUP_IMG_FILES
        Me.ofdFileSelection.FileName = ""
        ' A Nothing Tag gives Nothing, so the dialog opens in its default directory.
        Me.ofdFileSelection.InitialDirectory = CStr(Me.txtImageFileSelection.Tag)
        Me.ofdFileSelection.Multiselect = False
        Me.ofdFileSelection.DefaultExt = "img"
        Me.ofdFileSelection.CheckFileExists = True

        ' On Cancel nothing changes, but the error icon is still refreshed below.
        If (Me.ofdFileSelection.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK) Then
            sSelectedFile = Me.ofdFileSelection.FileName
            ' Setting Text raises TextChanged before Tag is updated on the next line. That handler
            ' sees a bare name, skips splitting, and checks the old directory, so the check below
            ' repeats it.
            Me.txtImageFileSelection.Text = Path.GetFileName(sSelectedFile)
            Me.txtImageFileSelection.Tag = Path.GetDirectoryName(sSelectedFile)
            ' Compacted to fit the label. TextChanged writes the full directory instead.
            Me.lblDirectoryPath.Text = MAPAppDataPath.GetCompactedString(Path.GetDirectoryName(sSelectedFile), lblDirectoryPath.Font, lblDirectoryPath.Width)

            ' The whole file path is stored and is later passed to FetchExistingImageFiles.
            My.MySettings.Default.Tool_FirmwareFileSelection = sSelectedFile
            NORLANIA.General.Client.GUILayer.Windows.ApplicationSettings.Save()
        End If

        If File.Exists(Me.ImageFileName) Then
            Me.errDialogNotCompleted.SetError(Me.txtImageFileSelection, "")
        Else
            Me.errDialogNotCompleted.SetError(Me.txtImageFileSelection, My.Resources.Resources.IDS_FUP_FILE_DOES_NOT_EXIST)
        End If

    End Sub

    Private Sub txtImageFileSelection_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtImageFileSelection.TextChanged
        Dim selectedImageFile As String = Me.txtImageFileSelection.Text
        ' Checked first so that the Path calls below never see invalid characters.
        Dim isValidPath As Boolean = selectedImageFile.IndexOfAny(Path.GetInvalidPathChars()) < 0

        ' Only text that has a directory part, such as a typed or pasted full path, is split. A
        ' bare name keeps the current Tag.
        If isValidPath AndAlso Not String.IsNullOrWhiteSpace(selectedImageFile) AndAlso Not String.IsNullOrWhiteSpace(Path.GetDirectoryName(selectedImageFile)) Then

            If Not File.Exists(selectedImageFile) Then

                If File.Exists(selectedImageFile & ".img") Then

                    selectedImageFile = selectedImageFile & ".img"
                    Me.txtImageFileSelection.Tag = Path.GetDirectoryName(selectedImageFile)
                    ' Re-enters this handler with a bare name, which only refreshes the error
                    ' icon.
                    Me.txtImageFileSelection.Text = Path.GetFileName(selectedImageFile)
                    Me.lblDirectoryPath.Text = CType(Me.txtImageFileSelection.Tag, String)

                ElseIf Directory.Exists(selectedImageFile) OrElse Directory.Exists(Path.GetDirectoryName(selectedImageFile)) Then

                    ' Text keeps the typed rooted path. Path.Combine then returns that rooted text
                    ' unchanged, whatever the Tag holds.
                    Me.txtImageFileSelection.Tag = Path.GetDirectoryName(selectedImageFile)
                    Me.lblDirectoryPath.Text = CType(Me.txtImageFileSelection.Tag, String)

                End If
            Else

                ' An existing file typed with its path is split into directory and name.
                Me.txtImageFileSelection.Tag = Path.GetDirectoryName(selectedImageFile)
                Me.txtImageFileSelection.Text = Path.GetFileName(selectedImageFile)
                Me.lblDirectoryPath.Text = CType(Me.txtImageFileSelection.Tag, String)

            End If
        End If

        ' Checked against the combined name, so a stale Tag can mark an existing file as missing.
        If isValidPath AndAlso File.Exists(Me.ImageFileName) Then
            Me.errDialogNotCompleted.SetError(Me.txtImageFileSelection, "")
        Else
            Me.errDialogNotCompleted.SetError(Me.txtImageFileSelection, My.Resources.Resources.IDS_FUP_FILE_DOES_NOT_EXIST)
        End If
    End Sub

End Class
