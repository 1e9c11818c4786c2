' Drives the first step of a firmware update wizard, where the user picks an image file by
' browsing or by typing a path. The chosen file's name is kept in the text box and its directory
' in the text box's Tag. When Next is clicked, the dialog saves the combined path, passes a
' PrepareImage event and blocks until ImagePreparedEvent is signaled, then goes on with the base
' Next handling. ImageFileName gives other threads that saved path, because the UI thread is
' blocked at that point. ValidateStep turns the command's FileError into an error icon on the text
' box.
Imports System.Threading
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports System.IO
Imports NORLANIA.MAP.Common

Public Class dlgFirmwareUpdateStep1FirmwareSelection
    Inherits dlgFirmwareUpdateBaseHorizontal


    Public Delegate Function FileSelectionDelegate() As Boolean
    Public Delegate Function FileNameDelgate() As String
    ''' <summary>
    ''' Auto-reset, so each Set releases one WaitOne in cmdNext_Click and resets itself. Only the
    ''' session constructor creates it; with the parameterless constructor it stays Nothing.
    ''' </summary>
    Public ImagePreparedEvent As EventWaitHandle = Nothing
    ''' <summary>
    ''' Full image path saved on the UI thread in cmdNext_Click just before it blocks, and returned
    ''' by ImageFileName to callers on other threads.
    ''' </summary>
    Private m_ImageFileName As String = Nothing
    ''' <summary>
    ''' Designer constructor; it runs no InitializeDialog and creates no wait handle.
    ''' </summary>
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim LScaler As ImageScaler = ImageScaler.Instance(Me)
        ' Images are rescaled only when the scaler's factor exceeds 1; at factor 1 the designer
        ' images stay as they are.
        If (1 < LScaler.Scaler) Then
            LScaler.ScaleButtonImage(Me.btnBrowseImageFile, -1, -1)
            LScaler.ScaleIcon(Me.errDialogNotCompleted.Icon, 16)
        End If
        Me.ofdFileSelection.Filter = NORLANIA.General.Common.FileFilterUtility.GetFileFilter(New Integer() {32768, 2097152})
    End Sub
    Public Sub New(ByVal aSession As dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)

        MyBase.New(dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_Step1FirmwareSelection, aSession, aGuiCmd)

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Dim LScaler As ImageScaler = ImageScaler.Instance(Me)
        If (1 < LScaler.Scaler) Then
            LScaler.ScaleButtonImage(Me.btnBrowseImageFile, -1, -1)
            LScaler.ScaleIcon(Me.errDialogNotCompleted.Icon, 16)
        End If

        ' Runs after InitializeComponent because it sets the step label and Back button, which
        ' must already exist.
        InitializeDialog()
        Me.ofdFileSelection.Filter = NORLANIA.General.Common.FileFilterUtility.GetFileFilter(New Integer() {32768, 2097152})
        ImagePreparedEvent = New System.Threading.EventWaitHandle(False, EventResetMode.AutoReset)
    End Sub

    Public Overrides Function ShowUpdateDialog(ByVal owner As System.Windows.Forms.IWin32Window) As UpdateDialogResult
        ' On first use the empty setting becomes "C:", so FetchExistingImageFiles always gets a
        ' non-empty value.
        If String.IsNullOrEmpty(My.MySettings.Default.Tool_FirmwareFileSelection) Then
            My.MySettings.Default.Tool_FirmwareFileSelection = "C:"
        End If

        Me.GuiCmd.FetchExistingImageFiles(My.MySettings.Default.Tool_FirmwareFileSelection)
        Return MyBase.ShowUpdateDialog(owner)
    End Function
    Protected Overrides Sub InitializeDialog()

        MyBase.InitializeDialog()

        lblStepInformation.Text = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_FUP_INFO_STEP_1

        ' The first step has no earlier step, so Back is both disabled and hidden.
        cmdBack.Enabled = False
        cmdBack.Visible = False

    End Sub

    ''' <summary>
    ''' Clears earlier errors, then fails whenever FileError is not None. A FileError value outside
    ''' the three cases leaves an empty message, which shows no icon, yet the step still fails.
    ''' </summary>
    Protected Overrides Function ValidateStep() As Boolean
        Me.errDialogNotCompleted.Clear()
        Dim LOK As Boolean = True

        If GuiCmd.FileError <> GuiCmdFirmwareUpdateBaseClass.FileErrorEnum.None Then
            Dim errMsg As String = String.Empty
            Select Case GuiCmd.FileError
                Case GuiCmdFirmwareUpdateBaseClass.FileErrorEnum.FileDoesNotExist : errMsg = My.Resources.Resources.IDS_FUP_FILE_DOES_NOT_EXIST
                Case GuiCmdFirmwareUpdateBaseClass.FileErrorEnum.FileNoHASHDefinied : errMsg = My.Resources.Resources.IDS_FUP_FILE_NO_HASH_DEFINED
                Case GuiCmdFirmwareUpdateBaseClass.FileErrorEnum.FileInvalid : errMsg = My.Resources.Resources.IDS_FUP_FILE_INVALID
            End Select
            Me.errDialogNotCompleted.SetError(Me.txtImageFileSelection, errMsg)
        End If

        LOK = LOK AndAlso GuiCmd.FileError = GuiCmdFirmwareUpdateBaseClass.FileErrorEnum.None

        Return LOK
    End Function

    ''' <summary>
    ''' The path must be saved before PassEvent because a handler on another thread reads
    ''' ImageFileName while this thread waits. Whoever handles PrepareImage must Set
    ''' ImagePreparedEvent, or WaitOne never returns and the UI stays frozen.
    ''' </summary>
    Protected Overrides Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs)
        UpdateWorkInProgress(True, Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_FUP_PREPARING_IMAGE)
        m_ImageFileName = GetImageFileName()
        Me.PassEvent(IFirmwareUpdateDialogManager.EventTypes.PrepareImage)
        ImagePreparedEvent.WaitOne()
        MyBase.cmdNext_Click(sender, e)
        UpdateWorkInProgress(False, "")
        Me.errDialogNotCompleted.SetIconAlignment(Me.txtImageFileSelection, ErrorIconAlignment.MiddleLeft)
    End Sub

    ''' <summary>
    ''' Tag holds the directory, so Tag "D:\fw" and Text "a.img" give "D:\fw\a.img". Without a Tag,
    ''' the text is used exactly as typed.
    ''' </summary>
    Private Function GetImageFileName() As String
        If Not IsNothing(Me.txtImageFileSelection.Tag) Then
            Return System.IO.Path.Combine(CStr(Me.txtImageFileSelection.Tag), Me.txtImageFileSelection.Text)
        Else
            Return Me.txtImageFileSelection.Text
        End If
    End Function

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

    ''' <summary>
    ''' Cancelling the dialog leaves the fields unchanged, but the existence check below still runs
    ''' and refreshes the error icon.
    ''' </summary>
    Private Sub btnBrowseImageFile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnBrowseImageFile.Click
        Dim fileName As String = Nothing

        Me.ofdFileSelection.Title = My.Resources.Resources.IDS_FUP_SELECT_IMAGE
        Me.ofdFileSelection.FilterIndex = 0
        Me.ofdFileSelection.Filter = NORLANIA.General.Common.FileFilterUtility.FileFilterImgAll
        Me.ofdFileSelection.FileName = ""
        Me.ofdFileSelection.InitialDirectory = CStr(Me.txtImageFileSelection.Tag)
        Me.ofdFileSelection.Multiselect = False
        Me.ofdFileSelection.DefaultExt = "img"
        Me.ofdFileSelection.CheckFileExists = True

        'Select file
        Dim dlgResult As DialogResult = Me.ofdFileSelection.ShowDialog(Me)
        If dlgResult = System.Windows.Forms.DialogResult.OK Then
            fileName = Me.ofdFileSelection.FileName
            Me.txtImageFileSelection.Text = Path.GetFileName(fileName)
            Me.txtImageFileSelection.Tag = Path.GetDirectoryName(fileName)
            ' The directory is shortened to fit the label's width and font, while Tag keeps the
            ' full path.
            Me.lblDirectoryPath.Text = MAPAppDataPath.GetCompactedString(Path.GetDirectoryName(fileName), Me.lblDirectoryPath.Font, Me.lblDirectoryPath.Width)
            My.MySettings.Default.Tool_FirmwareFileSelection = fileName
            ApplicationSettings.Save()
        End If
        If File.Exists(Me.ImageFileName) Then
            Me.errDialogNotCompleted.SetError(Me.txtImageFileSelection, "")
        Else
            Me.errDialogNotCompleted.SetError(Me.txtImageFileSelection, My.Resources.Resources.IDS_FUP_FILE_DOES_NOT_EXIST)
        End If
    End Sub

    ''' <summary>
    ''' Splits a typed full path into file name and directory. Setting Text raises this handler
    ''' again, but the bare name then has no directory part, so only the error check runs. For
    ''' example, typing "D:\fw\a" when "D:\fw\a.img" exists gives Tag "D:\fw" and Text "a.img".
    ''' </summary>
    Private Sub txtImageFileSelection_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles txtImageFileSelection.TextChanged
        Dim filename As String = txtImageFileSelection.Text
        If String.IsNullOrWhiteSpace(filename) Then
            Exit Sub
        End If
        ' Invalid characters are found here before GetDirectoryName can throw on them, and AndAlso
        ' skips that call for such input.
        Dim isValidPath As Boolean = filename.IndexOfAny(Path.GetInvalidPathChars()) < 0
        If isValidPath AndAlso Not String.IsNullOrWhiteSpace(Path.GetDirectoryName(filename)) Then
            If Not File.Exists(filename) Then
                If File.Exists(filename + ".img") Then
                    filename &= ".img"
                    Me.txtImageFileSelection.Tag = Path.GetDirectoryName(filename)
                    Me.txtImageFileSelection.Text = Path.GetFileName(filename)
                    Me.lblDirectoryPath.Text = CStr(Me.txtImageFileSelection.Tag)
                ElseIf Directory.Exists(filename) Then
                    ' A typed folder becomes the Tag with a "*.img" pattern. The combined path
                    ' then names no real file, so the error icon stays until a file is chosen.
                    Me.txtImageFileSelection.Tag = filename
                    Me.txtImageFileSelection.Text = "*.img"
                    Me.lblDirectoryPath.Text = CStr(Me.txtImageFileSelection.Tag)
                End If
            Else
                Me.txtImageFileSelection.Tag = Path.GetDirectoryName(filename)
                Me.txtImageFileSelection.Text = Path.GetFileName(filename)
                Me.lblDirectoryPath.Text = CStr(Me.txtImageFileSelection.Tag)

            End If
        End If
        ' On the UI thread ImageFileName combines the current Tag and Text, so the check sees the
        ' normalised values.
        If isValidPath AndAlso File.Exists(Me.ImageFileName) Then
            Me.errDialogNotCompleted.SetError(Me.txtImageFileSelection, "")
        Else
            Me.errDialogNotCompleted.SetError(Me.txtImageFileSelection, My.Resources.Resources.IDS_FUP_FILE_DOES_NOT_EXIST)
        End If
    End Sub

End Class
