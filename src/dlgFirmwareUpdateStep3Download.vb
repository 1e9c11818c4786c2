Imports System.ComponentModel
''' <summary>
''' This wizard step starts the download by itself the first time it becomes visible after
''' ShowUpdateDialog. It then reflects progress and state pushed in through its public Update
''' methods.
''' </summary>
Public Class dlgFirmwareUpdateStep3Download

#Region "Private MemberVariables"

    ''' <summary>
    ''' Store resource manager information in this basic member
    ''' </summary>
    ''' <remarks></remarks>
    Private m_Resource As ComponentResourceManager = Nothing
    Private m_IsStartDownloadRequired As Boolean = False 'only when this is true my VisibleChanged-eventhandler is enabled

#End Region ' Private MemberVariables

#Region "Properties"

    ''' <summary>
    ''' Resource manager of this dialog
    ''' </summary>
    Public ReadOnly Property Resource() As ComponentResourceManager
        Get
            Return m_Resource
        End Get
    End Property

#End Region ' Properties

#Region "Constructor"

    ''' <summary>
    ''' Default Constructor
    ''' </summary>
    ''' <remarks></remarks>
    Sub New()
        MyBase.New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' Initialize the Dialog
        InitializeDialog()
    End Sub 'New

    ''' <summary>
    ''' Standard Constructor
    ''' </summary>
    ''' <param name="aSession">Client session object</param>
    ''' <param name="aGuiCmd">Reference to GuiCmdFile object being used in the dialog.</param>
    ''' <remarks></remarks>
    Public Sub New(ByVal aSession As NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession, _
                   ByRef aGuiCmd As GuiCmdBase)
        MyBase.New(FUPDialogTypes.FUPDlg_Step3Download, aSession, aGuiCmd)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        ' Initialize the Dialog
        InitializeDialog()
    End Sub 'New

#End Region ' NEW

#Region "Méthode"

    ''' <summary>
    ''' Initializes this dialog by setting basic text information to localized values.
    ''' </summary>
    ''' <remarks></remarks>
    Protected Overrides Sub InitializeDialog()

        ' Setup the localized text for the dialog and controls 
        MyBase.InitializeDialog()

        lblStepInformation.Text = My.Resources.IDS_FUP_INFO_STEP_3
        lblCurrentBlocks.Visible = True
        ' The Next button stays hidden because this step moves on through StartDownload setting
        ' DlgResult.
        cmdNext.Enabled = False
        cmdNext.Visible = False
        'initialize the resources needed in UpdateDownloadProgress()
        m_Resource = New ComponentResourceManager(GetType(dlgFirmwareUpdateStep3Download))
    End Sub

#End Region ' Méthode

#Region "Event handling, IFirmwareUpdateDialog"

    Private Sub dlgFirmwareUpdateStep3Download_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load
        'Nov 2012 / Issue 48 / Missing blocks are wrong
        'Calculate the missing blocks at this stage so they are correct for transition to StepXDownload.vb
        UpdateDownloadProgress(0) 'Note when called with zero, the progress bar value is set to half a tranche size.

    End Sub

    Private Sub dlgFirmwareUpdateStep3Download_VisibleChanged(ByVal aSender As Object, _
                                                        ByVal aEventArgs As EventArgs) Handles Me.VisibleChanged
        ' The flag is cleared before StartDownload so the download starts by itself only once per
        ' ShowUpdateDialog call. Later hide and show cycles do not restart it.
        If Visible AndAlso m_IsStartDownloadRequired Then
            m_IsStartDownloadRequired = False
            cmdStartDownload.Enabled = False
            StartDownload()
        End If
    End Sub

#End Region ' Event handling, IFirmwareUpdateDialog

#Region "Public members"

    Public Overrides Function ShowUpdateDialog(ByVal owner As System.Windows.Forms.IWin32Window) As dlgFirmwareUpdateBase.UpdateDialogResult
        ' This is set before the base call so the VisibleChanged handler finds it when the dialog
        ' becomes visible.
        m_IsStartDownloadRequired = True
        Return MyBase.ShowUpdateDialog(owner)
    End Function

#End Region ' Public members

#Region "Private event handlers"

    Private Sub cmdStartDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStartDownload.Click
        StartDownload()
    End Sub

    Private Sub StartDownload()
        cmdBack.Enabled = False     'deactive back button to prevent forth and back 

        'Now a button has been pressed so we should update the button enables
        EstablishDownloadState()

        'The DialogManager will deactivate this dialog once it knows of this event is passed
        DlgResult = UpdateDialogResult.NextDialog
        PassEvent(IFirmwareUpdateDialogManager.EventTypes.Download)
    End Sub

    Private Sub cmdStopDownload_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdStopDownload.Click
        ' The wait cursor is not reset here, so whoever handles StopDownload must restore it.
        Me.UseWaitCursor = True
        RaiseEvent StopDownload()
    End Sub

    Private Sub cmdDownloadNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownloadNext.Click
        'Now a button has been pressed so we should deactivate the buttons to prevent clicking on them
        EstablishDownloadState()

        ' raise next event signal
        ' The DialogManager will reactivate this dialog once it knows of this event is passed
        PassEvent(IFirmwareUpdateDialogManager.EventTypes.DownloadNext)
    End Sub

    Private Sub cmdDownloadAll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdDownloadAll.Click
        'Download all remaining blocks

        'Now a button has been pressed so we should deactivate the buttons to prevent clicking on them
        EstablishDownloadState()

        ' raise next event signal
        ' The DialogManager will deactivate this dialog once it knows of this event is passed
        PassEvent(IFirmwareUpdateDialogManager.EventTypes.DownloadAll)
    End Sub

#End Region ' Private event handlers

#Region "Public interface"

    ''' <summary>
    ''' The label shows the raw count, while the bar is offset by half a tranche.
    ''' </summary>
    Public Sub UpdateDownloadProgress(ByVal aBlocksTransferred As Integer)

        'Nov 2012 / Issue 40 / Blocks transferred should be rounded up not down
        lblBlocksTransferred.Text = _
            String.Format(Resource.GetString("lblBlocksTransferred.Text"), _
                          aBlocksTransferred.ToString(), _
                          prgBlocksTransferred.Maximum.ToString())

        ' The bar is pushed forward by half a tranche (integer division) and clamped, because a
        ' Value above Maximum throws. With TrancheSize 8 and Maximum 100: 0 blocks shows 4, 98
        ' blocks gives min(100, 102) = 100.
        prgBlocksTransferred.Value = Math.Min(prgBlocksTransferred.Maximum, (aBlocksTransferred + GuiCmd.TrancheSize \ 2))

    End Sub
    Public Sub UpdateSendingBlocks(ByVal aStartBlock As Integer, ByVal aIsSending As Boolean)
        ' When nothing is being sent the label is only hidden; its old text stays until the next
        ' send.
        If Not aIsSending Then
            lblCurrentBlocks.Visible = False
            Exit Sub
        End If

        'Nov 2012 / Issue 48 / Correctly display which blocks have been sent
        'Doc FW 9.3.3 Download command : in both cases start-of-block must be equal
        Dim message As String = String.Empty
        If GuiCmd.UseTranching Then
            message = String.Format(My.Resources.IDS_FUP_SENDING_BLOCKS, _
                                    aStartBlock.ToString(), (aStartBlock + GuiCmd.TrancheSize - 1).ToString())
        Else
            message = String.Format(My.Resources.IDS_FUP_SENDING_BLOCKS, _
                                    aStartBlock.ToString, aStartBlock.ToString)
        End If
        lblCurrentBlocks.Visible = True
        lblCurrentBlocks.Text = message

    End Sub

    Public Sub UpdateFirstMissingBlock(ByVal aString As String)
        lblFirstMissingBlock.Text = aString
    End Sub

    Public Sub UpdateTotalBlocks(ByVal aInteger As Integer)
        ' Call this before UpdateDownloadProgress, because both the label text and the clamp use
        ' Maximum. A negative value throws.
        prgBlocksTransferred.Maximum = aInteger
    End Sub

    Private Sub EstablishDownloadState()
        'Disable all command buttons while a download is running
        cmdStartDownload.Enabled = False
        cmdDownloadAll.Enabled = False
        cmdDownloadNext.Enabled = False
        cmdCancel.Enabled = False
        cmdBack.Enabled = False
        ' Stop is enabled only while a transfer runs; UpdateEnables turns it off again.
        cmdStopDownload.Enabled = True 'Enable Stop Download only now
    End Sub

    Public Sub UpdateEnables()
        'Enable allowed operations
        cmdStartDownload.Enabled = Not GuiCmd.Finished OrElse GuiCmd.VerificationInitiated
        ' The missing-block commands need missing blocks and neither a connection error nor a
        ' transmission error.
        cmdDownloadAll.Enabled = GuiCmd.HasMissingBlocks AndAlso GuiCmd.FirmwareUpdateError <> GuiCmdFirmwareUpdateBaseClass.FirmwareUpdateErrorEnum.ConnectionError AndAlso Not (GuiCmd.FirmwareUpdateError = GuiCmdFirmwareUpdateBaseClass.FirmwareUpdateErrorEnum.TransmissionError)
        cmdDownloadNext.Enabled = GuiCmd.HasMissingBlocks AndAlso GuiCmd.FirmwareUpdateError <> GuiCmdFirmwareUpdateBaseClass.FirmwareUpdateErrorEnum.ConnectionError AndAlso Not (GuiCmd.FirmwareUpdateError = GuiCmdFirmwareUpdateBaseClass.FirmwareUpdateErrorEnum.TransmissionError)

        'Disable unavailable operations
        cmdStopDownload.Enabled = False
        ' Only a transmission error blocks Cancel; a connection error still lets the user cancel.
        cmdCancel.Enabled = Not (GuiCmd.FirmwareUpdateError = GuiCmdFirmwareUpdateBaseClass.FirmwareUpdateErrorEnum.TransmissionError) 'Do not Enable when a communication error occurred.
        ' Back is locked once verification is initiated or after a transmission error.
        cmdBack.Enabled = Not GuiCmd.VerificationInitiated AndAlso Not (GuiCmd.FirmwareUpdateError = GuiCmdFirmwareUpdateBaseClass.FirmwareUpdateErrorEnum.TransmissionError)

    End Sub

    ' The existence of an error message determines which GroupBox is visible
    ' only one group box can be shown at a time (Error <> MissingBlock)
    Public Sub UpdateErrorMessage(ByRef aErrorMessage As String)

        ' A null or empty message shows the missing-block group, so exactly one of the two groups
        ' is ever visible.
        If String.IsNullOrEmpty(aErrorMessage) Then
            grpErrorBox.Visible = False
            grpMissingBlocks.Visible = True
        Else
            grpMissingBlocks.Visible = False
            grpErrorBox.Visible = True
            lblErrorMessage.Text = aErrorMessage
        End If

    End Sub

#End Region ' Public interface

#Region "Event"

    Public Event StopDownload()

#End Region ' Event

End Class
