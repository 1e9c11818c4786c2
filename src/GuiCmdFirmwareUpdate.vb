' Runs a multi-page firmware update wizard for a connected device and carries out each step of the
' transfer. LogicHandler shows the active page modally and moves along the
' NextDialog/PreviousDialog links that SetGuiLogic wires and SetFinishDlg retargets. Clicks on a
' page are stored in DlgEventType and signalled through DlgEventWaitHandle to
' SubProcedureToExecute, which loads the image file, initiates the transfer, sends blocks,
' verifies, activates and polls the device, and ends a page by setting its DialogResult. The two
' loops share ActiveDialog, Stopped, ImageTransferStatus and FirmwareUpdateError, and page updates
' from the worker go through Invoke-when-required helpers. CreateDialogs must run before
' LogicHandler because it builds the pages, their links and the wait handle, and PrepareImage must
' succeed before leaving step 1 because it fills ImageByteArray and m_FileVersion.
Option Strict On
Option Explicit On

Imports NORLANIA.General.Common
Imports NORLANIA.General.Common.TracingDataSet
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.FirmwareUpdateDlgComponents
Imports System.Threading
Imports NORLANIA.MAP.Common
Imports System.Text
Imports System.Windows.Forms
Imports NORLANIA.MAP.Server
''' <summary>
'''GuiCmdFirmwareUpdate  class inherited from GuiCmdBase.
'''Handles the firmware update command on the GUI layer.
''' </summary>
Public Class GuiCmdFirmwareUpdate
    Inherits GuiCmdFirmwareUpdateBaseClass
#Region " vars "


    ''' <summary>
    ''' One instance of each wizard page: CreateDialogs replaces them, DisposeDialogs releases them,
    ''' and SetGuiLogic links them in order through NextDialog and PreviousDialog.
    ''' </summary>
    Private m_StartDlg As dlgFirmwareUpdateStart = Nothing
    Private m_Step1FirmwareSelectionDlg As dlgFirmwareUpdateStep1FirmwareSelection = Nothing
    Private m_Step2InitiateDownloadDlg As dlgFirmwareUpdateStep2InitiateDownload = Nothing
    ''' <summary>
    ''' Declared WithEvents so that StopEvent receives this page's StopDownload event, which
    ''' interrupts the block transfer and verification loops.
    ''' </summary>
    Private WithEvents m_Step3DownloadDlg As dlgFirmwareUpdateStep3Download = Nothing
    ''' <summary>
    ''' Declared WithEvents so that StopEvent receives StopPolling from this page, which ends the
    ''' PollDevice loop early.
    ''' </summary>
    Private WithEvents m_FinishSuccessfulDlg As dlgFirmwareUpdateFinishSuccessful = Nothing
    Private m_FinishCancellationDlg As dlgFirmwareUpdateFinishCancellation = Nothing
    Private m_FinishErrorDlg As dlgFirmwareUpdateFinishError = Nothing
    ''' <summary>
    ''' Declared WithEvents so that DlgClick of whichever page is currently assigned reaches
    ''' dlgFirmwareDownload_DlgClick; assigning another page moves the handler to that page.
    ''' </summary>
    Private WithEvents m_ActiveDialog As dlgFirmwareUpdateBase = Nothing

    ''' <summary>
    ''' Image file layout detected from the first byte by CheckImageSizeAndVersion: 0 selects
    ''' version 0 and 1 selects version 1. While the value is Unknown, the step 1 extraction in
    ''' SubProcedureToExecute sets no image size, identification or binary length.
    ''' </summary>
    Private Enum IMGFileVersionEnum
        IMG_Version_Unknown = 0
        IMG_Version_0 = 1
        IMG_Version_1 = 2
    End Enum

    Private m_HashKeys As Dictionary(Of String, String) = Nothing
    Private m_FileVersion As IMGFileVersionEnum = IMGFileVersionEnum.IMG_Version_Unknown
    ''' <summary>
    ''' Set by UpdateInitiateServiceConfiguration from the image type chosen on step 2. It selects
    ''' which firmware version PollDevice reads and which version SetFinishDlg puts into the
    ''' completion text, and it is reset to Nothing when the combobox has no selected item.
    ''' </summary>
    Private m_ImageIdentifierType As DeviceImageIdentifierDataSet.ImageTypes = Nothing
    ''' <summary>
    ''' These three fields hold the version text read while polling after activation, one per image
    ''' type; the PLC values start at "?" on each read and keep it if nothing usable comes back.
    ''' </summary>
    Private m_FullWMBusFirmwareVersion As String = Nothing
    Private m_FullPlcCenelecFirmwareVersion As String = Nothing
    Private m_FullPlcFCCFirmwareVersion As String = Nothing
#End Region

#Region " Properties "


    Private Property ActiveDialog() As dlgFirmwareUpdateBase
        Get
            Return m_ActiveDialog
        End Get
        Set(ByVal value As dlgFirmwareUpdateBase)
            m_ActiveDialog = value
        End Set
    End Property

    ''' <summary>
    ''' The session is cast on every access. The watcher's IsLocalConnectionConnected decides which
    ''' error path HandleException and LogicHandler take, and its silent mode is switched on for the
    ''' duration of the wizard and of polling.
    ''' </summary>
    Private ReadOnly Property DeviceConnectionWatcher() As ILocalDeviceConnectionWatching
        Get
            Dim aSession As dMAPClientSession = CType(MAP110Client.Session, dMAPClientSession)
            Return aSession.LocalConnectionWatcher
        End Get
    End Property

    Private ReadOnly Property DeviceConnectionCommand() As LocalDeviceConnectionCommand
        Get
            Dim aSession As dMAPClientSession = CType(MAP110Client.Session, dMAPClientSession)
            Return aSession.LocalConnection
        End Get
    End Property

    ''' <summary>
    ''' Typed view of CmdHeader, which CreateCmdHeader creates as CmdHeaderFirmwareUpdateDataSet; it
    ''' supplies the model ids used to look up every attribute row in this class.
    ''' </summary>
    Protected ReadOnly Property OwnCmdHeader() As CmdHeaderFirmwareUpdateDataSet
        Get
            Return CType(CmdHeader, CmdHeaderFirmwareUpdateDataSet)
        End Get
    End Property

    Private ReadOnly Property ImageIdentifierType() As DeviceImageIdentifierDataSet.ImageTypes
        Get
            Return m_ImageIdentifierType
        End Get
    End Property

    Private ReadOnly Property FullWMBusFirmwareVersion() As String
        Get
            Return m_FullWMBusFirmwareVersion
        End Get
    End Property

    Private ReadOnly Property FullPlcCenelecFirmwareVersion() As String
        Get
            Return m_FullPlcCenelecFirmwareVersion
        End Get
    End Property

    Private ReadOnly Property FullPlcFCCFirmwareVersion() As String
        Get
            Return m_FullPlcFCCFirmwareVersion
        End Get
    End Property

#End Region

#Region " Creator "
    ''' <summary>If CreateCmdHeader is overriden in derived class, CmdName, 
    ''' CmdType and CurrentCommandType should be set within CreateCmdHeader rather than in the standard constructor.</summary>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' CurrentCommandType is set from the command type by the mapping table in GuiCmdBase.
        CurrentCommandType = GuiCmdBase.CBlCommandTypes(aCommandType)
        ' The message authentication key comes from the user settings each time a command object
        ' is constructed.
        UserDefinedMessageAuthenticationKey = Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.UserDefinedMessageAuthenticationKey
        ' True selects the tranche path in ExecuteDownload, which sends 40 blocks per call instead
        ' of one.
        UseCmdDataReadWriteList = True
    End Sub

#End Region

#Region " Overrides "

    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        ' Must return this type, because OwnCmdHeader casts CmdHeader to it.
        Return New CmdHeaderFirmwareUpdateDataSet
    End Function

    ''' <summary>
    ''' Worker loop for the wizard. Each wake-up of DlgEventWaitHandle handles one dialog event. The
    ''' loop ends on Cancel or Finish, or when a 10 second wait times out while the active page is
    ''' hidden. An exception inside one iteration goes to HandleException and the loop keeps
    ''' waiting; the outer handler only covers failures outside the iteration.
    ''' </summary>
    Public Overrides Sub SubProcedureToExecute()
        m_SubProcedureExecuted = True
        Tracer.Trace("SubProcedureToExecute: m_SubProcedureExecuted = True", TracingDataSet.VerboseLevels.ControlFlow)
        Try
            Tracer.Trace("Enter SubProcedureToExecute loop", TracingDataSet.VerboseLevels.ControlFlow)
            Do
                Try
                    Tracer.Trace("Me.DlgEventWaitHandle.WaitOne(10000)", TracingDataSet.VerboseLevels.ControlFlow)
                    ' The handle is AutoReset, so each Set releases one WaitOne and resets itself.
                    ' DlgEventType is a single field, so the worker sees only the type stored last
                    ' before it wakes.
                    If Me.DlgEventWaitHandle.WaitOne(10000) Then
                        Tracer.Trace("SubProcedureToExecute DlgEventType: " & Me.DlgEventType.ToString, TracingDataSet.VerboseLevels.ControlFlow)
                        Select Case Me.DlgEventType
                            Case IFirmwareUpdateDialogManager.EventTypes.Cancel
                                Tracer.Trace("SubProcedureToExecute: Disconnect", TracingDataSet.VerboseLevels.ControlFlow)
                                Me.Disconnect()
                                Exit Do
                            Case IFirmwareUpdateDialogManager.EventTypes.Finish
                                Tracer.Trace("SubProcedureToExecute: Disconnect", TracingDataSet.VerboseLevels.ControlFlow)
                                Me.Disconnect()
                                Exit Do
                            Case IFirmwareUpdateDialogManager.EventTypes.NextDialog
                                ' Dispatches on the page being left. The work here prepares the
                                ' data for the next page before CloseDialog ends the current
                                ' page's modal loop below.
                                Select Case Me.ActiveDialog.DlgType
                                    Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_Start
                                        Tracer.Trace("SubProcedureToExecute: StartDlg", TracingDataSet.VerboseLevels.ControlFlow)
                                        ' Going from the start page to step 1 clears any transfer
                                        ' status left over from an earlier run.
                                        Me.ImageTransferStatus = GuiCmdFirmwareUpdateBaseClass.ImageTransferStatusEnum.Undefined
                                    Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_Step1FirmwareSelection
                                        Tracer.Trace("SubProcedureToExecute: Step1FirmwareSelectionDlg", TracingDataSet.VerboseLevels.ControlFlow)
                                        Me.UpdateWorkInProgress(Me.ActiveDialog, True, My.Resources.IDS_FUP_PROGRESS_GENERAL)

                                        'Extract fimware version
                                        Select Case Me.m_FileVersion
                                            ' Version 0 layout: bytes 0 to 3 hold the binary
                                            ' length in big-endian order, and bytes 4 to 15 hold a
                                            ' 12-character ASCII identification.
                                            Case IMGFileVersionEnum.IMG_Version_0
                                                Me.ImageSize = ImageByteArray.Length
                                                Me.ImageIdentification = System.Text.Encoding.ASCII.GetString(ImageByteArray, 4, 12)
                                                Dim aBinarySizeHexCode(3) As Byte
                                                Array.Copy(ImageByteArray, aBinarySizeHexCode, 4)
                                                ' BitConverter reads bytes in machine order, so on
                                                ' little-endian hosts the copy is reversed to read
                                                ' the length as big-endian; for example, 00 00 10 00
                                                ' becomes 00 10 00 00 and reads as 4096.
                                                If BitConverter.IsLittleEndian Then
                                                    Array.Reverse(aBinarySizeHexCode)
                                                End If
                                                Me.BinaryLength = BitConverter.ToUInt32(aBinarySizeHexCode, 0)
                                            ' Version 1 layout: byte 0 is the version tag, bytes 1
                                            ' to 4 hold the big-endian binary length, and bytes 5
                                            ' to 19 hold a 15-character ASCII identification.
                                            Case IMGFileVersionEnum.IMG_Version_1
                                                Me.ImageSize = ImageByteArray.Length
                                                Me.ImageIdentification = System.Text.Encoding.ASCII.GetString(ImageByteArray, 5, 15)
                                                Dim aBinarySizeHexCode(3) As Byte
                                                Array.Copy(ImageByteArray, 1, aBinarySizeHexCode, 0, 4)
                                                If BitConverter.IsLittleEndian Then
                                                    Array.Reverse(aBinarySizeHexCode)
                                                End If
                                                Me.BinaryLength = BitConverter.ToUInt32(aBinarySizeHexCode, 0)
                                        End Select

                                        ' General device information and the current transfer
                                        ' status are read while the busy indicator is shown, so
                                        ' that the step 2 labels filled by SetStep2DlgData have
                                        ' device data.
                                        Me.ReadGeneralInformation()
                                        ExecuteReadTransferStatus()

                                        Me.UpdateWorkInProgress(Me.ActiveDialog, False)
                                        Me.UpdateTransferStatus(Me.m_Step2InitiateDownloadDlg) 'Alle Daten vorhanden, jetzt kann auch page2 geupdatet werden
                                    Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_Step2InitiateDownload

                                        Tracer.Trace("SubProcedureToExecute: Step2InitiateDownloadDlg", TracingDataSet.VerboseLevels.ControlFlow)
                                        Me.UpdateWorkInProgress(Me.ActiveDialog, True, My.Resources.IDS_FUP_PROGRESS_INITIATE)

                                        ' The transfer is initiated first, then the status is read
                                        ' back, because IsReadyForImageTransfer is judged from
                                        ' that status.
                                        ExecuteInitiateDownload()

                                        ' read transfer status
                                        ExecuteReadTransferStatus()

                                        ' update GUI 
                                        Me.UpdateWorkInProgress(Me.ActiveDialog, False)
                                        ' If the device is ready, the step 3 page gets its totals
                                        ' and progress before it is shown. Otherwise NotInitiated
                                        ' is recorded and SetFinishDlg points step 2's NextDialog
                                        ' at the error page, so LogicHandler goes there once
                                        ' CloseDialog ends step 2.
                                        If IsReadyForImageTransfer() Then
                                            Me.UpdateTotalBlocks()
                                            Me.UpdateDownloadProgress()
                                            Me.UpdateTransferStatus(Me.m_Step3DownloadDlg)
                                            Me.UpdateFirstMissingBlock()
                                        Else
                                            Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.NotInitiated
                                            Me.SetFinishDlg()
                                        End If
                                End Select
                                ' Ends the modal loop of the page being left, so that
                                ' ShowUpdateDialog in LogicHandler returns and the flow moves on.
                                CloseDialog(Me.ActiveDialog)

                            Case IFirmwareUpdateDialogManager.EventTypes.Download
                                Tracer.Trace("SubProcedureToExecute: Dowload", TracingDataSet.VerboseLevels.ControlFlow)
                                ExecuteDownload()

                            Case IFirmwareUpdateDialogManager.EventTypes.DownloadNext
                                Tracer.Trace("SubProcedureToExecute: DowloadNext", TracingDataSet.VerboseLevels.ControlFlow)
                                ' Sends only the first missing block and then lets the step 3 page
                                ' refresh which buttons are enabled.
                                ExecuteDownloadFirstMissingBlock()
                                Me.UpdateDownloadDialogEnables()

                            Case IFirmwareUpdateDialogManager.EventTypes.DownloadAll
                                Tracer.Trace("SubProcedureToExecute: DowloadAll", TracingDataSet.VerboseLevels.ControlFlow)
                                ' Sends each missing block first, then continues the normal
                                ' transfer and verification through ExecuteDownload.
                                ExecuteDownloadAll()

                            Case IFirmwareUpdateDialogManager.EventTypes.Back
                                Tracer.Trace("SubProcedureToExecute: Back", TracingDataSet.VerboseLevels.ControlFlow)
                                ' Ends the active page's modal loop; LogicHandler picks the next
                                ' page from the dialog result the page returns.
                                Me.CloseDialog(Me.ActiveDialog)

                            Case IFirmwareUpdateDialogManager.EventTypes.PrepareImage
                                Tracer.Trace("SubProcedureToExecute: PrepareImage", TracingDataSet.VerboseLevels.ControlFlow)
                                ' Loads and checks the selected image file, then signals the step
                                ' 1 page through ImagePreparedEvent.
                                Me.PrepareImage()

                            Case IFirmwareUpdateDialogManager.EventTypes.PollDevice
                                Tracer.Trace("SubProcedureToExecute: PollDevice", TracingDataSet.VerboseLevels.ControlFlow)
                                ' Polls the device after activation; PollDevice itself posts the
                                ' NextDialog event that moves the wizard on when it finishes.
                                Me.PollDevice()

                        End Select
                    Else
                        ' A timeout alone does not end the worker: it exits only if the active
                        ' page is no longer visible, so an open page keeps the worker waiting in
                        ' 10 second rounds.
                        Tracer.Trace("SubProcedureToExecute  WaitOne Timed out  " & Me.ActiveDialog.Visible.ToString, TracingDataSet.VerboseLevels.ControlFlow)
                        If Not Me.ActiveDialog.Visible Then
                            Tracer.Trace("SubProcedureToExecute: Exit Loop", TracingDataSet.VerboseLevels.ControlFlow)
                            Me.Disconnect()
                            Exit Do
                        End If
                    End If
                Catch ex As Exception
                    ' Handled per iteration so that a failed device operation leaves the worker
                    ' running and the wizard able to continue.
                    HandleException(ex)
                End Try

            Loop
            Tracer.Trace("Exit SubProcedureToExecute loop", TracingDataSet.VerboseLevels.ControlFlow)
        Catch ex As Exception
            HandleException(ex)
        End Try

    End Sub

    ''' <summary>
    ''' Decides how the wizard reacts to a failed operation. If the connection is lost during a
    ''' transfer (0 &lt; CurrentBlockIndex &lt; NumberOfBlocks, for example 40 of 100) or during
    ''' verification, the step 3 page stays open with an error message so that sending can be
    ''' resumed. With the connection lost at any other point, the page shows a connection error and
    ''' is closed. If the connection is still up, the failure is recorded as CommandNotSupported and
    ''' the page is closed.
    ''' </summary>
    Private Sub HandleException(ByVal ex As Exception)
        If Not Me.DeviceConnectionWatcher.IsLocalConnectionConnected Then
            ' An error recorded earlier, such as TransmissionError, is kept rather than replaced
            ' by ConnectionError.
            If Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.None Then Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.ConnectionError
            EnableDialog(Me.ActiveDialog)
            If ((0 < Me.CurrentBlockIndex) AndAlso (Me.CurrentBlockIndex < Me.NumberOfBlocks)) OrElse Me.ImageTransferStatus = GuiCmdFirmwareUpdateBaseClass.ImageTransferStatusEnum.VerificationInitiated Then
                Me.UpdateDownloadDialogEnables()
                Me.UpdateSendingBlocks(False)
                ' GUIException carries its message in sErrorMsg; any other exception uses Message.
                ' Both get the download connection hint appended after a blank line.
                If Not TypeOf ex Is GUIException Then
                    Me.UpdateErrorMessage(ex.Message & ControlChars.CrLf & ControlChars.CrLf & My.Resources.IDS_FUP_CONNECTION_ERROR_DOWNLOAD)
                Else
                    Me.UpdateErrorMessage(CType(ex, GUIException).sErrorMsg & ControlChars.CrLf & ControlChars.CrLf & My.Resources.IDS_FUP_CONNECTION_ERROR_DOWNLOAD)
                End If
                Me.UpdateWorkInProgress(Me.ActiveDialog, False)
            Else
                Me.UpdateConnectionError(Me.ActiveDialog)
                Me.CloseDialog(Me.ActiveDialog)
            End If
        Else
            Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.CommandNotSupported
            EnableDialog(Me.ActiveDialog)
            Me.UpdateConnectionError(Me.ActiveDialog)
            Me.CloseDialog(Me.ActiveDialog)
        End If
    End Sub

    ''' <summary>
    ''' Raised on the dialog's thread by the active page. The event type is stored before Set, so
    ''' the worker reads the new type when WaitOne returns.
    ''' </summary>
    Private Sub dlgFirmwareDownload_DlgClick(ByVal sender As Object, ByVal aEventType As IFirmwareUpdateDialogManager.EventTypes) Handles m_ActiveDialog.DlgClick
        Me.DlgEventType = aEventType
        Me.DlgEventWaitHandle.Set()
        Thread.Sleep(200)
    End Sub

    ''' <summary>
    ''' Sets the flag that the download, verification and polling loops check between steps;
    ''' ExecuteDownload and PollDevice clear it again when they finish.
    ''' </summary>
    Private Sub StopEvent() Handles m_Step3DownloadDlg.StopDownload, m_FinishSuccessfulDlg.StopPolling
        Me.Stopped = True
    End Sub

    ''' <summary>
    ''' Disposes any page left from an earlier call before creating a new one. Each page gets the
    ''' session and this object as its manager. The pages are then linked, and a fresh AutoReset
    ''' handle is created non-signalled so that the worker's first WaitOne blocks until the first
    ''' click.
    ''' </summary>
    Protected Overrides Sub CreateDialogs()
        If Not IsNothing(Me.m_StartDlg) Then
            Me.m_StartDlg.Dispose()
        End If
        Me.m_StartDlg = New dlgFirmwareUpdateStart(CType(MAP110Client.Session, dMAPClientSession), Me)

        If Not IsNothing(Me.m_Step1FirmwareSelectionDlg) Then
            Me.m_Step1FirmwareSelectionDlg.Dispose()
        End If
        Me.m_Step1FirmwareSelectionDlg = New dlgFirmwareUpdateStep1FirmwareSelection(CType(MAP110Client.Session, dMAPClientSession), Me)

        If Not IsNothing(Me.m_Step2InitiateDownloadDlg) Then
            Me.m_Step2InitiateDownloadDlg.Dispose()
        End If
        Me.m_Step2InitiateDownloadDlg = New dlgFirmwareUpdateStep2InitiateDownload(CType(MAP110Client.Session, dMAPClientSession), Me)

        If Not IsNothing(Me.m_Step3DownloadDlg) Then
            Me.m_Step3DownloadDlg.Dispose()
        End If

        Me.m_Step3DownloadDlg = New dlgFirmwareUpdateStep3Download(CType(MAP110Client.Session, dMAPClientSession), Me)

        If Not IsNothing(Me.m_FinishSuccessfulDlg) Then
            Me.m_FinishSuccessfulDlg.Dispose()
        End If
        Me.m_FinishSuccessfulDlg = New dlgFirmwareUpdateFinishSuccessful(CType(MAP110Client.Session, dMAPClientSession), Me)


        If Not IsNothing(Me.m_FinishCancellationDlg) Then
            Me.m_FinishCancellationDlg.Dispose()
        End If
        Me.m_FinishCancellationDlg = New dlgFirmwareUpdateFinishCancellation(CType(MAP110Client.Session, dMAPClientSession), Me)

        If Not IsNothing(Me.m_FinishErrorDlg) Then
            Me.m_FinishErrorDlg.Dispose()
        End If
        Me.m_FinishErrorDlg = New dlgFirmwareUpdateFinishError(CType(MAP110Client.Session, dMAPClientSession), Me)

        SetGuiLogic()

        Me.DlgEventWaitHandle = New EventWaitHandle(initialState:=False, mode:=EventResetMode.AutoReset)
    End Sub

    ''' <summary>
    ''' Fixed forward chain Start, step 1, step 2, step 3, finished. Back links exist only from step
    ''' 2 and step 3. The finish targets set here are replaced at run time by SetFinishDlg, and the
    ''' cancellation page is reached only through LogicHandler's Cancel case.
    ''' </summary>
    Private Sub SetGuiLogic()
        Me.m_StartDlg.NextDialog = Me.m_Step1FirmwareSelectionDlg
        Me.m_Step1FirmwareSelectionDlg.NextDialog = Me.m_Step2InitiateDownloadDlg

        Me.m_Step2InitiateDownloadDlg.NextDialog = Me.m_Step3DownloadDlg
        Me.m_Step2InitiateDownloadDlg.PreviousDialog = Me.m_Step1FirmwareSelectionDlg

        Me.m_Step3DownloadDlg.NextDialog = Me.m_FinishSuccessfulDlg
        Me.m_Step3DownloadDlg.PreviousDialog = Me.m_Step2InitiateDownloadDlg
    End Sub
    ''' <summary>
    ''' The wait handle is released first, then the pages in reverse creation order. Each field is
    ''' cleared so that later CreateDialogs calls and the Nothing checks skip pages that are already
    ''' disposed.
    ''' </summary>
    Protected Overrides Sub DisposeDialogs()
        Me.DlgEventWaitHandle.Dispose()
        Me.DlgEventWaitHandle = Nothing

        If Not IsNothing(Me.m_FinishErrorDlg) Then
            Me.m_FinishErrorDlg.Dispose()
            Me.m_FinishErrorDlg = Nothing
        End If

        If Not IsNothing(Me.m_FinishCancellationDlg) Then
            Me.m_FinishCancellationDlg.Dispose()
            Me.m_FinishCancellationDlg = Nothing
        End If

        If Not IsNothing(Me.m_FinishSuccessfulDlg) Then
            Me.m_FinishSuccessfulDlg.Dispose()
            Me.m_FinishSuccessfulDlg = Nothing
        End If

        If Not IsNothing(Me.m_Step3DownloadDlg) Then
            Me.m_Step3DownloadDlg.Dispose()
            Me.m_Step3DownloadDlg = Nothing
        End If

        If Not IsNothing(Me.m_Step2InitiateDownloadDlg) Then
            Me.m_Step2InitiateDownloadDlg.Dispose()
            Me.m_Step2InitiateDownloadDlg = Nothing
        End If

        If Not IsNothing(Me.m_Step1FirmwareSelectionDlg) Then
            Me.m_Step1FirmwareSelectionDlg.Dispose()
            Me.m_Step1FirmwareSelectionDlg = Nothing
        End If

        If Not IsNothing(Me.m_StartDlg) Then
            Me.m_StartDlg.Dispose()
            Me.m_StartDlg = Nothing
        End If

    End Sub

    ''' <summary>
    ''' Page flow for the whole wizard, starting at the start page. If InitLogicHandler fails while
    ''' connected, the error page is shown once with CommandNotSupported and the method returns;
    ''' SetFinishDlg has closed the session on that path. If it fails while disconnected,
    ''' ConnectionError is recorded and the page loop is skipped. Otherwise each iteration shows the
    ''' active page modally and moves according to its result until a Finish result arrives.
    ''' </summary>
    Public Overrides Sub LogicHandler()
        ActiveDialog = m_StartDlg
        Try
            InitLogicHandler()
        Catch ex As Exception
            If Me.DeviceConnectionWatcher.IsLocalConnectionConnected Then
                Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.CommandNotSupported
                ' The error page is prepared enabled and without a wait cursor before it is shown
                ' directly, bypassing the page loop.
                Me.ActiveDialog = m_FinishErrorDlg
                EnableDialog(Me.ActiveDialog)
                Me.ActiveDialog.UseWaitCursor = False
                Me.ActiveDialog.Enabled = True

                ' Fills the error page's text for CommandNotSupported before the page is shown.
                Me.SetFinishDlg()
                CurrentDialogResult = Me.ActiveDialog.ShowUpdateDialog(Me.NewChild)
                Return
            Else
                If Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.None Then
                    Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.ConnectionError
                End If
            End If
        End Try

        If Me.DeviceConnectionWatcher.IsLocalConnectionConnected Then
            SetStartDlgData()
            ' Waits, with a 2000 ms limit, for the threaded sub procedure before the first page is
            ' shown.
            Me.WaitForThreadedSubProcedure(2000)
            ' Silent error handling stays on for the whole page loop and is switched off again
            ' after the session is closed at the end.
            Me.DeviceConnectionWatcher.ErrorHandlingSilentModeRequired = True
            Dim aProcessNeedsToBeContinued As Boolean = True
            Tracer.Trace("Enter LogicHandler loop", TracingDataSet.VerboseLevels.ControlFlow)
            Do
                Me.ActiveDialog.UseWaitCursor = False
                Me.ActiveDialog.Enabled = True
                Tracer.Trace("LogicHandler ShowUpdateDialog", TracingDataSet.VerboseLevels.ControlFlow)
                CurrentDialogResult = ActiveDialog.ShowUpdateDialog(NewChild)
                ' For NextDialog from step 3 or from the finished page, SetFinishDlg runs first
                ' because it rewrites the leaving page's NextDialog, which the following line then
                ' follows. For example, a TransmissionError recorded on step 3 sends the flow to
                ' the error page instead of the finished page.
                Select Case CurrentDialogResult
                    Case dlgFirmwareUpdateBase.UpdateDialogResult.Finish
                        aProcessNeedsToBeContinued = False
                    Case dlgFirmwareUpdateBase.UpdateDialogResult.NextDialog
                        Select Case ActiveDialog.DlgType
                            Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_Step3Download
                                Me.SetFinishDlg()
                            Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_FinishSuccessful
                                Me.SetFinishDlg()
                        End Select
                        ActiveDialog = ActiveDialog.NextDialog
                    Case dlgFirmwareUpdateBase.UpdateDialogResult.Back
                        ActiveDialog = ActiveDialog.PreviousDialog
                    Case dlgFirmwareUpdateBase.UpdateDialogResult.Cancel
                        ActiveDialog = m_FinishCancellationDlg
                    ' Only retargets NextDialog; ActiveDialog stays the same, so the same page is
                    ' shown again in the next iteration.
                    Case dlgFirmwareUpdateBase.UpdateDialogResult.ConnectionErrorOccurred
                        SetFinishDlg()
                    Case dlgFirmwareUpdateBase.UpdateDialogResult.None
                        ' An unset dialog result is treated as a logic error, and the exception
                        ' leaves LogicHandler.
                        Throw New Exception("Error in GUI logic: Unspecified dialog result.")
                End Select

                ' PreviousDialog or NextDialog can be Nothing for pages without that link, so the
                ' type check is guarded.
                If Not IsNothing(Me.ActiveDialog) Then
                    Select Case Me.ActiveDialog.DlgType
                        Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_Step2InitiateDownload

                            ' Step 2's labels are refilled every time it becomes active, including
                            ' on Back from step 3, so they reflect the current image and device
                            ' state.
                            SetStep2DlgData()
                    End Select
                End If
            Loop While aProcessNeedsToBeContinued
            Tracer.Trace("Exit LogicHandler loop", TracingDataSet.VerboseLevels.ControlFlow)
        End If

        CloseSession()

        Me.DeviceConnectionWatcher.ErrorHandlingSilentModeRequired = False
    End Sub

#End Region

    'Name , Version of device should be set here
    Public Sub SetStartDlgData()
        ' The start page shows the device's COSEM logical device name.
        m_StartDlg.lblImageTransferStatus.Text = Me.CosemLogicalDeviceName
    End Sub

    'ImageIdentification, Blocksize, Binarysize, ImageSize, Number of Blocks
    Public Sub SetStep2DlgData()
        ' Fills the step 2 labels from the loaded image and the device data. It needs
        ' ImageByteArray of at least 32 bytes for the signature and a nonzero BlockSize for the
        ' block count. It also computes NumberOfBlocks, which the download loops and
        ' HandleException rely on.
        With m_Step2InitiateDownloadDlg
            Dim AutomaticActivationString As String = Nothing
            Dim aString As String = Nothing

            ' Update Current Firmware Identification
            .lblCurrentFirmwareIdentification.Text = _
              String.Format(.Resource.GetString("lblCurrentFirmwareIdentification.Text"), _
                            Me.FullActiveFirmwareVersion)

            ' Update Firmware Auto Update
            If Me.FirmwareUpdateEnabled Then
                ' Next is enabled only when the device reports firmware update as enabled;
                ' otherwise the label is shown in red and step 3 cannot be reached.
                AutomaticActivationString = My.Resources.IDS_FUP_ENABLED
                m_Step2InitiateDownloadDlg.cmdNext.Enabled = True
            Else
                AutomaticActivationString = My.Resources.IDS_FUP_DISABLED
                .lblFirmwareUpdateEnabled.ForeColor = Drawing.Color.Red
                m_Step2InitiateDownloadDlg.cmdNext.Enabled = False
            End If
            .lblFirmwareUpdateEnabled.Text = _
              String.Format(.Resource.GetString("lblFirmwareUpdateEnabled.Text"), _
                            AutomaticActivationString)

            ' Update Image Identification
            .lblImageIdentification.Text = _
              String.Format(.Resource.GetString("lblImageIdentification.Text"), _
                            Me.ImageIdentification)

            ' Update Binary Size
            .lblBinarySize.Text = _
              String.Format(.Resource.GetString("lblBinarySize.Text"), _
                            Me.BinaryLength)

            ' Update Image Signature
            aString = BitConverter.ToString(ImageByteArray, (Me.ImageSize - 32), 32)
            ' The signature is the last 32 bytes of the image. BitConverter.ToString gives
            ' "AB-CD-…"; removing the dashes leaves 64 hex digits.
            aString = aString.Replace("-", "")
            ' Runs from the end so that earlier insertion points stay valid. With 64 digits,
            ' spaces go in at 60, 56 and so on down to 4, giving 16 groups of four, and none is
            ' placed before the first digit.
            For anIndex As Integer = aString.Length - 4 To 1 Step -4
                aString = aString.Insert(anIndex, " ")
            Next
            .lblImageSignature.Text = _
              String.Format(.Resource.GetString("lblImageSignature.Text"), _
                            aString)
            ' Update Image Type
            If IsNothing(.cboImageType.DataSource) Then
                ' The combobox is bound only once, so a selection made earlier survives a return
                ' to step 2. The first lookup is used only to reach the typed dataset and its
                ' column names for ValueMember and DisplayMember.
                Dim aDeviceImageIdentifierDataSet As DeviceImageIdentifierDataSet = CType(OwnCmdData.SingletonDD.GetFirmwareSpecificImageIdentifiers(DeviceImageIdentifierDataSet.TextPatterns.undefined).Table.DataSet, DeviceImageIdentifierDataSet)
                Dim aFirmwareSpecificImageIdentifiersDataTable As DeviceImageIdentifierDataSet.FirmwareSpecificImageIdentifiersDataTable = aDeviceImageIdentifierDataSet.FirmwareSpecificImageIdentifiers
                With aDeviceImageIdentifierDataSet
                    .TextPattern = DeviceImageIdentifierDataSet.TextPatterns.WithVisibleAndImageValue
                End With
                .cboImageType.ValueMember = aFirmwareSpecificImageIdentifiersDataTable.ImageIdentifierColumn.ColumnName
                .cboImageType.DisplayMember = aFirmwareSpecificImageIdentifiersDataTable.TextColumn.ColumnName
                .cboImageType.DataSource = OwnCmdData.SingletonDD.GetFirmwareSpecificImageIdentifiers(DeviceImageIdentifierDataSet.TextPatterns.WithVisibleAndImageValue)
                ' With an empty list nothing is selected; otherwise the first entry is selected if
                ' nothing was. The box is enabled only when there is a choice of more than one
                ' entry. UpdateInitiateServiceConfiguration later handles the case with no
                ' selected item.
                If 0 = .cboImageType.Items.Count Then
                    .cboImageType.SelectedIndex = -1
                Else
                    If -1 = .cboImageType.SelectedIndex Then
                        .cboImageType.SelectedIndex = 0
                    End If
                End If
                .cboImageType.Enabled = 1 < .cboImageType.Items.Count
            End If

            ' Update Image Size
            NumberOfBlocks = ImageSize \ BlockSize
            ' Rounds up so a partial last block counts: for ImageSize 10000 and BlockSize 192,
            ' 10000 \ 192 is 52 with remainder 16, giving 53 blocks.
            If ImageSize Mod BlockSize <> 0 Then
                NumberOfBlocks += 1
            End If
            .lblImageSize.Text = _
              String.Format(.Resource.GetString("lblImageSize.Text"), _
                            Me.ImageSize)

            ' Update Block Size
            .lblBlockSize.Text = _
              String.Format(.Resource.GetString("lblBlockSize.Text"), _
                            Me.BlockSize)

            ' Update Number Of Blocks
            .lblNumberOfBlocks.Text = _
              String.Format(.Resource.GetString("lblNumberOfBlocks.Text"), _
                            Me.NumberOfBlocks)


            ' Update additional GUI elements
            .lblImageTransferStatus.Text = Me.ImageTransferStatusToString
        End With
    End Sub

    'Finischer Dialog with error and successful panel
    Public Sub SetFinishDlg()
        ' Closes the session, then picks the finish text and points the active page's NextDialog
        ' at the error page or the finished page. Any recorded FirmwareUpdateError leads to the
        ' error page. An error value not listed in the inner Select leaves the text empty.
        CloseSession()
        Dim aFinishInfoString As String = String.Empty

        'Error case
        If Me.FirmwareUpdateError <> FirmwareUpdateErrorEnum.None Then
            Select Case Me.FirmwareUpdateError
                Case FirmwareUpdateErrorEnum.NotInitiated
                    aFinishInfoString = GetFormattedFinishFailInfoString(My.Resources.IDS_FUP_FINISH_ERROR_INIT)
                Case FirmwareUpdateErrorEnum.VerificationFailed
                    aFinishInfoString = GetFormattedFinishFailInfoString(My.Resources.IDS_FUP_FINISH_ERROR_VERIFICATION)
                Case FirmwareUpdateErrorEnum.ActivationFailed
                    aFinishInfoString = GetFormattedFinishFailInfoString(My.Resources.IDS_FUP_FINISH_ERROR_ACTIVATION)
                Case FirmwareUpdateErrorEnum.ConnectionError
                    aFinishInfoString = GetFormattedFinishFailInfoString(My.Resources.IDS_FUP_FINISH_ERROR_CONNECTION)
                Case FirmwareUpdateErrorEnum.TransmissionError
                    aFinishInfoString = GetFormattedFinishFailInfoString(My.Resources.IDS_FUP_FINISH_ERROR_TRANSMISSION)
                Case FirmwareUpdateErrorEnum.CommandNotSupported
                    ' For CommandNotSupported the hint to restart the wizard is left out of the
                    ' error text.
                    aFinishInfoString = GetFormattedFinishFailInfoString(My.Resources.IDS_FUP_FINISH_ERROR_COMMAND, False)
            End Select

            Me.ActiveDialog.NextDialog = Me.m_FinishErrorDlg

            m_FinishErrorDlg.lblInfo.Text = aFinishInfoString
        Else
            ' The check button is hidden by default and shown only after a download with immediate
            ' activation.
            Me.m_FinishSuccessfulDlg.cmdCheck.Visible = False
            Select Case Me.ActiveDialog.DlgType
                Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_Step3Download
                    'Successful case
                    Select Case Me.m_Step2InitiateDownloadDlg.GetFirmwareActivation
                        Case GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_Immediately
                            aFinishInfoString = My.Resources.IDS_FUP_FINISH_SUCCESSFUL

                            Me.m_FinishSuccessfulDlg.cmdCheck.Visible = True

                        Case GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_AtDate
                            aFinishInfoString = My.Resources.IDS_FUP_FINISH_SUCCESSFUL_DOWNLOAD
                            ' The {date} placeholder gets the short date and short time chosen on
                            ' step 2.
                            aFinishInfoString = aFinishInfoString.Replace("{date}", _
                                                                  Me.m_Step2InitiateDownloadDlg.dtpActivationDate.Value.ToShortDateString() _
                                                                  & " " & Me.m_Step2InitiateDownloadDlg.dtpActivationTime.Value.ToShortTimeString)
                        Case GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_Manually
                            aFinishInfoString = My.Resources.IDS_FUP_FINISH_SUCCESSFUL_READ_FOR_ACTIVATION
                    End Select
                ' Reached when advancing from the finished page after polling. A timed-out
                ' activation gives the initialized text. Otherwise {version} is filled with the
                ' version read for the selected image type, falling back to the active firmware
                ' version.
                Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_FinishSuccessful
                    If Me.ActivationTimedOut Then
                        aFinishInfoString = My.Resources.IDS_FUP_FINISH_SUCCESSFUL_INITIALIZED

                    Else
                        aFinishInfoString = My.Resources.IDS_FUP_FINISH_SUCCESSFUL_COMPLETED
                        Select Case Me.ImageIdentifierType
                            Case DeviceImageIdentifierDataSet.ImageTypes.WMBusImage
                                aFinishInfoString = aFinishInfoString.Replace("{version}", FullWMBusFirmwareVersion)
                            Case DeviceImageIdentifierDataSet.ImageTypes.PlcCenelec311Image
                                aFinishInfoString = aFinishInfoString.Replace("{version}", FullPlcCenelecFirmwareVersion)
                            Case DeviceImageIdentifierDataSet.ImageTypes.PlcFCCImage
                                aFinishInfoString = aFinishInfoString.Replace("{version}", FullPlcFCCFirmwareVersion)
                            Case Else
                                aFinishInfoString = aFinishInfoString.Replace("{version}", Me.FullActiveFirmwareVersion)
                        End Select
                    End If
            End Select

            ' When the finished page is itself active, its NextDialog becomes itself, so advancing
            ' from it shows the same page again with the new text.
            Me.ActiveDialog.NextDialog = Me.m_FinishSuccessfulDlg

            m_FinishSuccessfulDlg.lblInfo.Text = aFinishInfoString
        End If


    End Sub

    ''' <summary>
    ''' Reads the attribute that holds the full wireless M-Bus firmware version and formats it. An
    ''' odd-length value is kept as it is. An even-length value is split into dotted pairs, but the
    ''' loop stops at Length - 4, so the last pair is dropped: "01020304" becomes "01.02.03". A
    ''' missing row, a row error or an empty value falls back to FirmwareVersion.
    ''' </summary>
    Private Sub ExecuteReadFullWMBusFirmwareVersion()
        Dim attrColumn As DeviceDescriptionDataSet.AttributesRow = Me.SelectAttributeRow(Me.OwnCmdHeader.ModelIdFullWMBusFirmwareVersion)

        If Not IsNothing(attrColumn) Then
            ' The first child field is taken before the read and examined after it.
            Dim fieldsColumn As DeviceDescriptionDataSet.FieldsRow = attrColumn.ChildFields(0)

            ' write/send values to BL
            GUI2BL(Nothing, CmdDataSet.CmdTypes.Read)

            If Not attrColumn.HasOwnOrChildErrors AndAlso _
               Not String.IsNullOrEmpty(fieldsColumn.FieldValue) Then
                Dim fullString As String = fieldsColumn.FieldValue
                If 0 < (fullString.Length Mod 2) Then
                    m_FullWMBusFirmwareVersion = fullString
                Else
                    m_FullWMBusFirmwareVersion = fullString.Substring(0, 2)   ' first 2 characters
                    For i As Integer = 2 To fieldsColumn.FieldValue.Length - 4 Step 2
                        m_FullWMBusFirmwareVersion &= "." & fieldsColumn.FieldValue.Substring(i, 2) 'split every 2 characters with .
                    Next
                End If
            Else
                m_FullWMBusFirmwareVersion = Me.FirmwareVersion
            End If
        Else
            m_FullWMBusFirmwareVersion = Me.FirmwareVersion
        End If
    End Sub

    ''' <summary>
    ''' Reads the attribute holding the full PLC version for the model id
    ''' ModelIdFullPlc311FirmwareVersion. The field keeps "?" when the row is missing, reports an
    ''' error or comes back empty.
    ''' </summary>
    Private Sub ExecuteReadPlcCenelecFirmwareVersion()
        m_FullPlcCenelecFirmwareVersion = "?"
        Dim aAttrColumn As DeviceDescriptionDataSet.AttributesRow = _
          Me.SelectAttributeRow(Me.OwnCmdHeader.ModelIdFullPlc311FirmwareVersion)
        If Not IsNothing(aAttrColumn) Then
            Dim aFieldsColumn As DeviceDescriptionDataSet.FieldsRow = aAttrColumn.ChildFields(0)
            GUI2BL(Nothing, CmdDataSet.CmdTypes.Read)

            If Not aAttrColumn.HasOwnOrChildErrors AndAlso _
               Not String.IsNullOrEmpty(aFieldsColumn.FieldValue) Then
                If ExtString.IsHexString(aFieldsColumn.FieldValue, False) Then
                    ' The firmware version is transmitted as hex asci, convert it for display.
                    ExtString.ConvertHexStreamToAsciiText(aFieldsColumn.FieldValue, m_FullPlcCenelecFirmwareVersion, 0, False, False, True)
                Else
                    ' If the firmware version is not transmitted as hex asci, display it as is.
                    m_FullPlcCenelecFirmwareVersion = aFieldsColumn.FieldValue
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same procedure as the Cenelec read, using the model id ModelIdFullPlc315FirmwareVersion and
    ''' storing the result in the FCC field.
    ''' </summary>
    Private Sub ExecuteReadPlcFCCBusFirmwareVersion()
        m_FullPlcFCCFirmwareVersion = "?"
        Dim aAttrColumn As DeviceDescriptionDataSet.AttributesRow = Me.SelectAttributeRow(Me.OwnCmdHeader.ModelIdFullPlc315FirmwareVersion)

        If Not IsNothing(aAttrColumn) Then
            Dim aFieldsColumn As DeviceDescriptionDataSet.FieldsRow = aAttrColumn.ChildFields(0)

            GUI2BL(Nothing, CmdDataSet.CmdTypes.Read)

            If Not aAttrColumn.HasOwnOrChildErrors AndAlso _
               Not String.IsNullOrEmpty(aFieldsColumn.FieldValue) Then
                If ExtString.IsHexString(aFieldsColumn.FieldValue, False) Then
                    ' The firmware version is transmitted as hex asci, convert it for display.
                    ExtString.ConvertHexStreamToAsciiText(aFieldsColumn.FieldValue, m_FullPlcFCCFirmwareVersion, 0, False, False, True)
                Else
                    ' If the firmware version is not transmitted as hex asci, display it as is.
                    m_FullPlcFCCFirmwareVersion = aFieldsColumn.FieldValue
                End If

            End If
        End If
    End Sub

    ''' <summary>
    ''' Selects the initiate attribute and writes its service configuration from the step 2 image
    ''' type and ImageSize, which is done on the dialog's thread. It then executes the command and
    ''' pauses 500 ms before the caller reads the status. If the row is missing, GUI2BL still runs
    ''' with no initiate attribute selected.
    ''' </summary>
    Private Sub ExecuteInitiateDownload()
        Dim anAttrRow As DeviceDescriptionDataSet.AttributesRow = Me.GetAttributeRow(OwnCmdHeader.ModelIdImageTransferInitiate, True)
        If Not IsNothing(anAttrRow) Then
            anAttrRow.Selected = True
            UpdateInitiateServiceConfiguration()
            anAttrRow.AcceptChanges()

        End If
        ' write/send values to BL
        GUI2BL(Nothing, CmdDataSet.CmdTypes.Execute)

        'short break between write and read 
        Thread.Sleep(500)


        ' only reset currentBlockIndex afterwards, because updating GUI sets it to 0
        Me.CurrentBlockIndex = 0
    End Sub

    ''' <summary>
    ''' Sends the image blocks from CurrentBlockIndex onward, evaluates the result, verifies a
    ''' complete image and then starts activation according to the step 2 choice. Sending stops at
    ''' the end, on Stop, or when a send returns False, in which case the index jumps to
    ''' NumberOfBlocks. Exceptions are rethrown to the worker's HandleException.
    ''' </summary>
    Private Sub ExecuteDownload()
        Me.UpdateWorkInProgress(Me.ActiveDialog, True, My.Resources.IDS_FUP_PROGRESS_DOWNLOAD)
        Me.UpdateErrorMessage(String.Empty)

        Dim anAttrRow As DeviceDescriptionDataSet.AttributesRow = Me.GetAttributeRow(OwnCmdHeader.ModelIdImageBlockTransfer, True)

        ' Each ExecuteDownloadTranche call covers 40 blocks and the index advances by 40. For 100
        ' blocks the index goes 0, 40, 80, 120, so three tranches are sent and the last progress
        ' update reports 120.
        Me.TrancheSize = 40

        If UseCmdDataReadWriteList Then
            Me.UpdateDownloadProgress()
            Try

                Do While (Me.CurrentBlockIndex < Me.NumberOfBlocks) AndAlso Not Me.Stopped
                    Me.UpdateSendingBlocks(True)
                    If Me.ExecuteDownloadTranche() Then
                        Me.CurrentBlockIndex += TrancheSize
                    Else
                        Me.CurrentBlockIndex = Me.NumberOfBlocks 'Exit loop
                    End If
                    Me.UpdateDownloadProgress()
                    Me.UpdateSendingBlocks(False)
                Loop
            Catch ex As Exception
                Throw
            Finally
                ' The attribute list is destroyed whether or not sending threw.
                OwnCmdData.Attributes.DestroyAttributeList()
            End Try

        Else

            Me.UpdateDownloadProgress()
            Try
                Do While (Me.CurrentBlockIndex < Me.NumberOfBlocks) AndAlso Not Me.Stopped
                    If Me.ExecuteDownloadBlock(Me.CurrentBlockIndex) Then
                        Me.CurrentBlockIndex += 1
                    Else
                        Me.CurrentBlockIndex = Me.NumberOfBlocks 'Exit loop
                    End If
                    Me.UpdateDownloadProgress()
                Loop
            Catch ex As Exception
                Throw
            End Try
        End If


        ' Requires GetAttributeRow to have returned a row. Error code 3 with RowErrorType None is
        ' recorded as TransmissionError; every other combination clears FirmwareUpdateError to
        ' None.
        Select Case anAttrRow.RowErrorType
            Case DeviceRowError.RowErrorTypes.None
                If 3 = anAttrRow.RowErrorCode Then
                    Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.TransmissionError
                Else
                    Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.None
                End If
            Case Else
                Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.None
        End Select


        ' The first missing block is read back before completion is judged, so the page shows the
        ' gaps the device actually reports.
        ExecuteReadFirstMissingBlock()
        Me.UpdateFirstMissingBlock()
        Me.UpdateTransferStatus(Me.ActiveDialog)
        Me.UpdateWorkInProgress(Me.ActiveDialog, False)

        ' A complete image goes to verification, and a VerificationFailed status closes the page
        ' so the flow moves to the error page. An incomplete image leaves the page open for
        ' DownloadNext or DownloadAll unless a TransmissionError was recorded.
        If Me.DownloadSuccessfullyCompleted Then
            Me.ExecuteVerifyImage()
            UpdateTransferStatus(Me.ActiveDialog)
            'If vefification fails, show Error page
            If ImageTransferStatusEnum.VerificationFailed = Me.ImageTransferStatus Then
                Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.VerificationFailed
                CloseDialog(Me.ActiveDialog)
            End If
            Me.UpdateDownloadDialogEnables()
        Else
            Me.UpdateDownloadDialogEnables()
            Thread.Sleep(2000)
            If Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.TransmissionError Then
                CloseDialog(Me.ActiveDialog)
            End If
        End If

        'flow according to step2 selection if verification was successful
        If ImageTransferStatusEnum.VerificationSuccessful = Me.ImageTransferStatus Then

            'GUI2BL() can not be used here, as cmd is finished.
            Select Case m_Step2InitiateDownloadDlg.GetFirmwareActivation
                ' With immediate activation, the status is set to ActivationInitiated and
                ' ExecuteActivateImage runs, which also disconnects. With activation at a date,
                ' the script logical name is read and the schedule is written. Manual or undefined
                ' activation sends nothing further.
                Case GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_Immediately
                    'Activate image
                    Me.ImageTransferStatus = GuiCmdFirmwareUpdateBaseClass.ImageTransferStatusEnum.ActivationInitiated
                    UpdateTransferStatus(Me.ActiveDialog)
                    ExecuteActivateImage()
                Case GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_AtDate
                    'Set activation date
                    Me.ExecuteReadScriptLogicalName()
                    Me.ExecutePrepareScheduledUpdate()

                Case GuiCmdFirmwareUpdateBaseClass.FirmwareActivationTypes.Act_undefined
            End Select

            ' An ActivationFailed status from either path is turned into the ActivationFailed
            ' error, so SetFinishDlg will choose the error page.
            If ImageTransferStatusEnum.ActivationFailed = Me.ImageTransferStatus Then
                Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.ActivationFailed
                CloseDialog(Me.ActiveDialog)
            End If
            CloseDialog(Me.ActiveDialog)
        End If

        ' Stopped is cleared so that a later download or verification is not stopped at once, and
        ' the step 3 wait cursor is removed.
        Me.Stopped = False
        Me.m_Step3DownloadDlg.UseWaitCursor = False

    End Sub

    ''' <summary>
    ''' Sends the single block at FirstMissingBlock, ignoring whether it succeeded, then re-reads
    ''' the missing block information and refreshes its label.
    ''' </summary>
    Private Sub ExecuteDownloadFirstMissingBlock()
        UpdateWorkInProgress(Me.ActiveDialog, True, My.Resources.IDS_FUP_PROGRESS_DOWNLOAD)
        ExecuteDownloadBlock(Me.FirstMissingBlock)

        Me.ExecuteReadFirstMissingBlock()
        Me.UpdateFirstMissingBlock()
        UpdateWorkInProgress(Me.ActiveDialog, False)
    End Sub

    ''' <summary>
    ''' Fills every reported gap one block at a time, then hands over to ExecuteDownload. If
    ''' CurrentBlockIndex has already reached NumberOfBlocks, ExecuteDownload sends nothing and goes
    ''' straight to evaluation and verification.
    ''' </summary>
    Private Sub ExecuteDownloadAll()
        Do While Me.HasMissingBlocks AndAlso Not Me.Stopped
            Me.ExecuteDownloadFirstMissingBlock()
        Loop
        Me.ExecuteDownload()
    End Sub

    ''' <summary>
    ''' Executes image verification with parameter "0", but only the first time, while the status is
    ''' below VerificationInitiated; a repeat call only reads the status. It then reads the status
    ''' after 100 ms and every 10 s while the status is at most VerificationInitiated. This relies
    ''' on the enum ordering every later status above VerificationInitiated.
    ''' </summary>
    Private Sub ExecuteVerifyImage()
        Me.UpdateWorkInProgress(Me.ActiveDialog, True, My.Resources.IDS_FUP_PROGRESS_VERIFY)

        Dim anAttrRow As DeviceDescriptionDataSet.AttributesRow = Me.GetAttributeRow(OwnCmdHeader.ModelIdImageVerify, True)
        If Not IsNothing(anAttrRow) Then
            anAttrRow.Selected = True
            anAttrRow.ChildFields(0).FieldValue = "0"
            anAttrRow.AcceptChanges()
        End If
        If Me.ImageTransferStatus < ImageTransferStatusEnum.VerificationInitiated Then
            Me.ImageTransferStatus = ImageTransferStatusEnum.VerificationInitiated
            UpdateTransferStatus(Me.ActiveDialog)
            ' write/send values to BL
            GUI2BL(Nothing, CmdDataSet.CmdTypes.Execute)
        Else
            'Tried again, because no. of missing blocks has increased
            Me.ExecuteReadTransferStatus()
        End If


        Thread.Sleep(100)
        Me.ExecuteReadTransferStatus()
        Me.UpdateTransferStatus(Me.ActiveDialog)

        Do While (Me.ImageTransferStatus <= ImageTransferStatusEnum.VerificationInitiated) AndAlso _
             Not Me.Stopped
            ' Ten 1 s sleeps instead of one 10 s sleep let Stop take effect within about a second.
            For index As Integer = 0 To 9
                If Not Me.Stopped Then
                    Thread.Sleep(1000)
                Else
                    Exit For
                End If
            Next
            If Not Me.Stopped Then
                Me.ExecuteReadTransferStatus()
                Me.UpdateTransferStatus(Me.ActiveDialog)
            Else
                Exit Do
            End If
        Loop
        UpdateWorkInProgress(Me.ActiveDialog, False)
    End Sub

    ''' <summary>
    ''' Executes image activation with parameter "0". Error code 3 on the row marks ActivationFailed
    ''' and keeps the row's error text for display. The connection is closed afterwards; if the row
    ''' is missing, nothing is sent and nothing is disconnected.
    ''' </summary>
    Private Sub ExecuteActivateImage()
        Me.UpdateWorkInProgress(Me.ActiveDialog, True, My.Resources.IDS_FUP_PROGRESS_ACTIVATE)

        Dim anAttrRow As DeviceDescriptionDataSet.AttributesRow = Me.GetAttributeRow(OwnCmdHeader.ModelIdImageActivate, True)
        If Not IsNothing(anAttrRow) Then
            anAttrRow.Selected = True
            anAttrRow.ChildFields(0).FieldValue = "0"
            anAttrRow.AcceptChanges()
            ' write/send values to BL
            GUI2BL(Nothing, CmdDataSet.CmdTypes.Execute)
            If anAttrRow.HasErrors Then
                If 3 = anAttrRow.TypedRowError.RowErrorCode Then
                    m_AdditionalErrorInfoString = anAttrRow.RowError
                    Me.ImageTransferStatus = ImageTransferStatusEnum.ActivationFailed
                End If
            End If

            ' The execution of ImageActivate will trigger a reset of the device. Therefore, the current connection can be closed now.
            Disconnect()
        End If
    End Sub

    ''' <summary>
    ''' Writes the scheduled activation from step 2's date and time pickers. The date value is built
    ''' from Year \ 256 and Year, then month, day and weekday. The time value is built from hour and
    ''' minute followed by two zero values. Each is passed to Int2Hex with length 1.
    ''' </summary>
    Private Sub ExecutePrepareScheduledUpdate()

        Dim aDate As DateTime = Me.m_Step2InitiateDownloadDlg.dtpActivationDate.Value
        Dim aTime As TimeSpan = m_Step2InitiateDownloadDlg.dtpActivationTime.Value.TimeOfDay

        Dim aValue As String = Nothing

        aValue = StringNumberConversionUtility.Int2Hex(aDate.Year \ 256, 1)
        aValue &= StringNumberConversionUtility.Int2Hex(aDate.Year, 1)
        aValue &= StringNumberConversionUtility.Int2Hex(aDate.Month, 1)
        aValue &= StringNumberConversionUtility.Int2Hex(aDate.Day, 1)

        ' dotw is 1 (Monday) to 7 (Sunday) in MAP, but Sunday is 0 in .net
        aValue &= StringNumberConversionUtility.Int2Hex(If(aDate.DayOfWeek = DayOfWeek.Sunday, 7, CInt(aDate.DayOfWeek)), 1)

        Dim anActivationTime As String = Nothing
        anActivationTime = StringNumberConversionUtility.Int2Hex(aTime.Hours, 1)
        anActivationTime &= StringNumberConversionUtility.Int2Hex(aTime.Minutes, 1)

        ' Not further specified so far.
        anActivationTime &= StringNumberConversionUtility.Int2Hex(0, 1)
        anActivationTime &= StringNumberConversionUtility.Int2Hex(0, 1)

        Dim anAttributeDateRow As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim anAttributeScriptRow As DeviceDescriptionDataSet.AttributesRow = Nothing

        anAttributeDateRow = Me.GetAttributeRow(OwnCmdHeader.ModelIdScheduledFirmwareUpdateDate, True)
        anAttributeScriptRow = Me.GetAttributeRow(OwnCmdHeader.ModelIdScheduledFirmwareUpdateScript, False)

        ' Both rows are needed. In the date row, the time goes into child 0 and the date into
        ' child 1 of the nested field. In the script row, child 0 takes the activation script's
        ' logical name and child 1 takes "1". Only the date row has its changes accepted.
        If Not IsNothing(anAttributeDateRow) AndAlso Not IsNothing(anAttributeScriptRow) Then
            anAttributeDateRow.Selected = True
            anAttributeScriptRow.Selected = True
            ' set data for ScheduledFirmwareUpdateDate
            Dim aFieldsColumn As DeviceDescriptionDataSet.FieldsRow = anAttributeDateRow.ChildFields(0).ChildFields(0)
            aFieldsColumn.ChildFields(0).FieldValue = anActivationTime
            aFieldsColumn.ChildFields(1).FieldValue = aValue

            ' set data for ScheduledFirmwareUpdateScript
            Dim aFieldsColumn2 As DeviceDescriptionDataSet.FieldsRow = anAttributeScriptRow.ChildFields(0)

            ' @Reference: dMAP110, 6.10
            aFieldsColumn2.ChildFields(0).FieldValue = Me.ImageActivationScriptLogicalName

            ' active (mandatory? when/if to be set to 0?), second field of script, see dMAP110, 6.10.1.1
            aFieldsColumn2.ChildFields(1).FieldValue = "1"

            anAttributeDateRow.AcceptChanges()
        End If


        ' set attributes
        ' write/send values to BL
        GUI2BL(Nothing, CmdDataSet.CmdTypes.Execute)

        ' Message should be shown since error occurs very seldom
        If anAttributeDateRow.HasErrors Then
            ' Requires both rows to exist, since they are dereferenced here. A date row error is
            ' reported first and the script row is checked only if the date row has none; either
            ' sets ActivationFailed, which ExecuteDownload turns into the ActivationFailed error.
            m_AdditionalErrorInfoString = anAttributeDateRow.FirstError
            Me.ImageTransferStatus = ImageTransferStatusEnum.ActivationFailed
        ElseIf anAttributeScriptRow.HasErrors Then
            m_AdditionalErrorInfoString = anAttributeScriptRow.FirstError
            Me.ImageTransferStatus = ImageTransferStatusEnum.ActivationFailed
        End If

    End Sub

    ''' <summary>
    ''' Closes the session when the connection is up or an abort is allowed. Any exception is
    ''' discarded so that cancel, finish and error paths can call it unconditionally.
    ''' </summary>
    Private Sub Disconnect()
        Try
            If Me.DeviceConnectionWatcher.IsLocalConnectionConnected OrElse Me.DeviceConnectionWatcher.IsLocalConnectionAbortAllowed Then
                Me.CloseSession()
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' After activation, reconnects in rounds, reads the version for the selected image type and
    ''' the transfer status, and stops on ActivationSuccessful, ActivationFailed, Stop, or after 120
    ''' s. A stop only clears Stopped. Otherwise the outcome is recorded as timeout or failure, and
    ''' a NextDialog event is posted to the worker itself. On that event the finished page matches
    ''' no case and is simply closed, after which LogicHandler calls SetFinishDlg.
    ''' </summary>
    Private Sub PollDevice()
        Me.UpdateWorkInProgress(Me.ActiveDialog, True, My.Resources.IDS_FUP_POLLING_DEVICE)

        Me.DeviceConnectionWatcher.ErrorHandlingSilentModeRequired = True

        ' The 120000 ms limit is checked only after each round, so a round that starts just before
        ' the limit runs to its end.
        Dim aLimit As Long = 120000
        Dim aWatch As Stopwatch = Stopwatch.StartNew
        Dim aTimeLimitExceeded As Boolean = False

        Do Until ((Me.ImageTransferStatus = ImageTransferStatusEnum.ActivationSuccessful) OrElse _
                  (Me.ImageTransferStatus = ImageTransferStatusEnum.ActivationFailed) Or Me.Stopped _
                  ) OrElse aTimeLimitExceeded

            Try

                If Not Me.Stopped Then

                    ' A new session is opened each round because ExecuteActivateImage closed the
                    ' connection. If opening or reading throws, Disconnect runs and the 10 s pause
                    ' is skipped, so the next round starts at once.
                    OpenSession()

                    Select Case Me.ImageIdentifierType
                        Case DeviceImageIdentifierDataSet.ImageTypes.WMBusImage
                            Me.ExecuteReadFullWMBusFirmwareVersion()
                        Case DeviceImageIdentifierDataSet.ImageTypes.PlcCenelec311Image
                            Me.ExecuteReadPlcCenelecFirmwareVersion()
                        Case DeviceImageIdentifierDataSet.ImageTypes.PlcFCCImage
                            Me.ExecuteReadPlcFCCBusFirmwareVersion()
                        Case Else
                            Me.ExecuteReadFullActiveFirmwareVersion()
                    End Select

                    ' read transfer status
                    ExecuteReadTransferStatus()
                    ' Update GUI
                    Me.UpdateTransferStatus(Me.ActiveDialog)

                    If Me.ImageTransferStatus = ImageTransferStatusEnum.ActivationSuccessful OrElse _
                       Me.ImageTransferStatus = ImageTransferStatusEnum.ActivationFailed Then
                        Exit Do
                    End If
                End If

                ' Twenty 500 ms sleeps make a 10 s pause between rounds that Stop interrupts
                ' within half a second.
                For index As Integer = 0 To 19
                    If Not Me.Stopped Then
                        Thread.Sleep(500)
                    Else
                        Exit For
                    End If
                Next

            Catch ex As Exception
                Me.Disconnect()
            End Try

            aTimeLimitExceeded = aWatch.ElapsedMilliseconds > aLimit
        Loop

        Me.UpdateWorkInProgress(Me.ActiveDialog, False)

        If Me.Stopped Then
            Me.Stopped = False
        Else
            If aTimeLimitExceeded Then
                Me.ActivationTimedOut = aTimeLimitExceeded
            Else
                If Me.ImageTransferStatus <> ImageTransferStatusEnum.ActivationSuccessful Then
                    Me.FirmwareUpdateError = FirmwareUpdateErrorEnum.ActivationFailed
                End If
            End If
            Me.DlgEventType = IFirmwareUpdateDialogManager.EventTypes.NextDialog
            Me.DlgEventWaitHandle.Set()
            Me.CloseDialog(Me.ActiveDialog)

        End If

    End Sub

#Region "PrepareImage"
    ''' <summary>
    ''' Chooses the directory and file name shown on step 1. With no file name, or a file name whose
    ''' directory does not exist, it uses the versioned user documents folder. Otherwise it uses
    ''' that directory and shows the file name if the file exists, or the EXTENSION_IMG_ALL pattern
    ''' if not. The full directory goes into the text box's Tag, and a form shortened to the label's
    ''' width goes into the label.
    ''' </summary>
    Public Overrides Sub FetchExistingImageFiles(ByVal aImageFileName As String)
        'is called after setting the FileVersion, to show search result
        Dim aDirName As String = If(String.IsNullOrEmpty(aImageFileName), String.Empty, IO.Path.GetDirectoryName(aImageFileName))

        If String.IsNullOrEmpty(aImageFileName) OrElse Not IO.Directory.Exists(aDirName) Then
            aDirName = AppDataPath.VersionedUserDocuments

            ' Workaround, since AppDataPath is reevaluated in dlgFirmwareUpdateStep1FirmwareSelection
            Me.m_Step1FirmwareSelectionDlg.txtImageFileSelection.Tag = aDirName

            ' Workaround, since AppDataPath contains old version string in Setting
            Me.m_Step1FirmwareSelectionDlg.lblDirectoryPath.Text = _
              MAPAppDataPath.GetCompactedString(aDirName, _
                                                Me.m_Step1FirmwareSelectionDlg.lblDirectoryPath.Font, _
                                                Me.m_Step1FirmwareSelectionDlg.lblDirectoryPath.Width)
        Else

            Me.m_Step1FirmwareSelectionDlg.lblDirectoryPath.Text = _
              MAPAppDataPath.GetCompactedString(aDirName, _
                                                Me.m_Step1FirmwareSelectionDlg.lblDirectoryPath.Font, _
                                                Me.m_Step1FirmwareSelectionDlg.lblDirectoryPath.Width)
            ' If a specific ImageFileName has been specified in a dMAP file, the dir after wizard ==> FileBrowse should be set to the directory.
            ' Attention that in Step4FirmwareSelection the FileBrowser should find nothing, since the actual selection has been renamed (after successful tranfers of an image file).
            ' This workaround is used because the AppDataPath is reevaluated within the dlgFirmwareUpdateStep1FirmwareSelection dialog (==> FileBrowse is reset on load UI event), in which the version directory AppDataPath reads an old version.

            Me.m_Step1FirmwareSelectionDlg.txtImageFileSelection.Tag = aDirName

            If IO.File.Exists(aImageFileName) Then
                Me.m_Step1FirmwareSelectionDlg.txtImageFileSelection.Text = IO.Path.GetFileName(aImageFileName)    'That's mostly the case
            Else
                Me.m_Step1FirmwareSelectionDlg.txtImageFileSelection.Text = EXTENSION_IMG_ALL
            End If

        End If
    End Sub

    ''' <summary>
    ''' Runs on the worker. FileError is set to FileDoesNotExist first and raised to None or
    ''' FileInvalid only when the file exists and has been read. ImagePreparedEvent is set at the
    ''' end so that the step 1 page waiting on it can read FileError.
    ''' </summary>
    Private Sub PrepareImage()
        Dim anImageName As String = Me.m_Step1FirmwareSelectionDlg.ImageFileName

        Tracer.Trace("** PrepareImage Image:  " & anImageName, TracingDataSet.VerboseLevels.ControlFlow)

        Me.FileError = FileErrorEnum.FileDoesNotExist
        If Not String.IsNullOrEmpty(anImageName) Then
            Tracer.Trace("** PrepareImage Image is selected", TracingDataSet.VerboseLevels.ControlFlow)
            If IO.File.Exists(anImageName) Then
                ' read selected firmware image file, check image version (if supported) and file size.
                Tracer.Trace("** PrepareImage Read Image", TracingDataSet.VerboseLevels.ControlFlow)
                Me.ImageByteArray = My.Computer.FileSystem.ReadAllBytes(anImageName)
                If CheckImageSizeAndVersion() Then
                    Me.FileError = FileErrorEnum.None
                Else
                    Me.FileError = FileErrorEnum.FileInvalid
                End If
            Else
                Tracer.Trace("** PrepareImage Image file does not exist", TracingDataSet.VerboseLevels.ControlFlow)
            End If
        End If
        Tracer.Trace("** PrepareImage set ImagePreparedEvent", TracingDataSet.VerboseLevels.ControlFlow)
        Me.m_Step1FirmwareSelectionDlg.ImagePreparedEvent.Set()

    End Sub

    ''' <summary>
    ''' Accepts only images longer than 48 bytes whose total length equals the layout's overhead
    ''' plus the binary length read from the header: 48 bytes for version 0 and 52 for version 1.
    ''' For example, a version 1 file stating 1000 must be 1052 bytes long. These overheads match
    ''' the header bytes used in SubProcedureToExecute (16 or 20) plus the 32 signature bytes shown
    ''' on step 2. Any other first byte fails and leaves m_FileVersion as it was.
    ''' </summary>
    Private Function CheckImageSizeAndVersion() As Boolean
        If Not IsNothing(Me.ImageByteArray) AndAlso 48 < Me.ImageByteArray.Length Then
            Dim aResult As Boolean = False
            Select Case Me.ImageByteArray(0)
                Case 0
                    Me.m_FileVersion = IMGFileVersionEnum.IMG_Version_0
                    aResult = Me.ImageByteArray.Length = 48 + GetImageByteArrayPartAsUInt(0, True)
                Case 1
                    Me.m_FileVersion = IMGFileVersionEnum.IMG_Version_1
                    aResult = Me.ImageByteArray.Length = 52 + GetImageByteArrayPartAsUInt(1, True)
            End Select
            If aResult Then
                Tracer.Trace("** PrepareImage CheckImageSizeAndVersion succeeded", TracingDataSet.VerboseLevels.ControlFlow)
            Else
                Tracer.Trace("** PrepareImage CheckImageSizeAndVersion failed", TracingDataSet.VerboseLevels.ControlFlow)
            End If
            Return aResult
        End If
        Tracer.Trace("** PrepareImage CheckImageSizeAndVersion failed (nothing!)", TracingDataSet.VerboseLevels.ControlFlow)
        Return False
    End Function
#End Region

#Region "OutputString"

    ''' <summary>
    ''' Builds the command output from the finish page that was reached. Cancellation and error
    ''' pages also set HasGuiLayerError. The finished page yields the command's output text followed
    ''' by the success text. Any other page type leaves the output empty.
    ''' </summary>
    Public Overrides Sub GenerateOutputString()
        Dim aGUIOutputString As String = String.Empty

        Select Case Me.ActiveDialog.DlgType
            Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_FinishCancellation
                aGUIOutputString = GetFormattedOuputString(
                  MessageCenter.GetMessage("IDS_CANCELLED"), False)
                Me.HasGuiLayerError = True
            Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_FinishSuccessful
                aGUIOutputString = String.Format("{0} {1}.",
                  CommandAndTreeTextManager.GetCommandText(Me.CommandName, _
                                                           GuiCmdBase.CommandTypes.ExecuteCmd, _
                                                           dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT),
                  My.Resources.IDS_FUP_SUCCESSFUL)
            Case dlgFirmwareUpdateBase.FUPDialogTypes.FUPDlg_FinishError
                Select Case Me.FirmwareUpdateError
                    Case FirmwareUpdateErrorEnum.NotInitiated
                        aGUIOutputString = GetFormattedOuputString(My.Resources.IDS_FUP_FINISH_ERROR_INIT)
                    Case FirmwareUpdateErrorEnum.ActivationFailed
                        aGUIOutputString = GetFormattedOuputString(My.Resources.IDS_FUP_FINISH_ERROR_ACTIVATION)
                    Case FirmwareUpdateErrorEnum.CommandNotSupported
                        aGUIOutputString = GetFormattedOuputString(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.MAPMessages.IDS_NoDevice)
                    Case FirmwareUpdateErrorEnum.VerificationFailed
                        aGUIOutputString = GetFormattedOuputString(My.Resources.IDS_FUP_FINISH_ERROR_VERIFICATION)
                    Case Else
                        aGUIOutputString = CommandAndTreeTextManager.GetCommandText(Me.CommandName, _
                                                                   GuiCmdBase.CommandTypes.ExecuteCmd, _
                                                                   dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                End Select
                Me.HasGuiLayerError = True
        End Select

        Me.OutputString = aGUIOutputString
    End Sub

    ''' <summary>
    ''' Starts with the general update-failed text. A non-empty detail is appended after a blank
    ''' line, followed by the restart hint after another blank line unless aAddWizardRestartInfo is
    ''' False; an empty detail gives the headline alone.
    ''' </summary>
    Private Function GetFormattedFinishFailInfoString(ByVal aFinishInfoString As String, _
                                                      Optional aAddWizardRestartInfo As Boolean = True) As String
        Dim aStringBuilder As New StringBuilder(My.Resources.IDS_FUP_FINISH_ERROR_UPDATE_FAILED)

        If Not String.IsNullOrEmpty(aFinishInfoString) Then
            aStringBuilder.AppendLine()
            aStringBuilder.AppendLine()
            aStringBuilder.AppendLine(aFinishInfoString)
            If aAddWizardRestartInfo Then
                aStringBuilder.AppendLine()
                aStringBuilder.AppendLine(My.Resources.IDS_FUP_FINISH_ERROR_RESTART_WIZARD)
            End If
        End If

        Return aStringBuilder.ToString
    End Function


    ''' <summary>
    ''' Prefixes the info with the command's error text, or with its output text when aAsErrorText
    ''' is False, separated by a new line.
    ''' </summary>
    Private Function GetFormattedOuputString(ByVal aOutputInfoString As String, Optional ByVal aAsErrorText As Boolean = True) As String
        Dim aText As String = String.Empty

        If aAsErrorText Then
            aText = CommandAndTreeTextManager.GetCommandText(Me.CommandName, _
                                                             GuiCmdBase.CommandTypes.ExecuteCmd, _
                                                             dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
        Else
            aText = CommandAndTreeTextManager.GetCommandText(Me.CommandName, _
                                                             GuiCmdBase.CommandTypes.ExecuteCmd, _
                                                             dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
        End If
        aText &= ControlChars.NewLine
        aText &= aOutputInfoString

        Return aText
    End Function

#End Region

#Region " Updates thread safe "

    Private Delegate Sub UpdateTransferStatusInvokedMethod(ByVal aString As String)
    ''' <summary>
    ''' Every Update helper below follows the same pattern: a Nothing target is ignored; off the
    ''' dialog's thread the call is marshalled with Invoke, which blocks the worker until the dialog
    ''' thread has run it; otherwise it is called directly. Values such as
    ''' ImageTransferStatusToString are evaluated on the calling thread before marshalling.
    ''' </summary>
    Private Sub UpdateTransferStatus(ByVal aDialog As dlgFirmwareUpdateBase)

        If Not IsNothing(aDialog) Then
            If aDialog.InvokeRequired Then
                Dim d As New UpdateTransferStatusInvokedMethod(AddressOf aDialog.UpdateTransferStatus)
                aDialog.Invoke(d, New Object() {Me.ImageTransferStatusToString})
            Else
                aDialog.UpdateTransferStatus(Me.ImageTransferStatusToString)
            End If
        End If
    End Sub

    Private Delegate Sub CloseDialogInvokedMehtod()

    ''' <summary>
    ''' This ends the page's modal loop through its DialogResult, which hides the page without
    ''' disposing it and lets Mono enable the windows that ShowDialog disabled (a plain Hide does
    ''' not). Disposed or already hidden dialogs are skipped, and exceptions while hiding are
    ''' traced and swallowed.
    ''' </summary>
    Private Sub CloseDialog(ByVal aDialog As dlgFirmwareUpdateBase)
        If Not IsNothing(aDialog) Then
            ' Locking on the page keeps two threads from setting its DialogResult at the same
            ' time.
            SyncLock aDialog

                If Not aDialog.IsDisposed Then
                    If aDialog.Visible Then
                        'Exception occurs sometimes when closing the application
                        Try
                            Tracer.Trace("CloseDialog: " & aDialog.GetType.ToString.Replace("NORLANIA.dMAP110.Client.Forms.", ""), TracingDataSet.VerboseLevels.ControlFlow)
                            Dim lPage As Form = aDialog
                            If aDialog.InvokeRequired Then
                                ' The page is captured as Form so that the lambda sets the Form's
                                ' DialogResult on the dialog's thread.
                                Dim d As New CloseDialogInvokedMehtod(Sub() lPage.DialogResult = System.Windows.Forms.DialogResult.OK)
                                aDialog.Invoke(d, New Object() {})
                            Else
                                aDialog.DialogResult = System.Windows.Forms.DialogResult.OK
                            End If
                        Catch ex As Exception
                            Tracer.Trace("CloseDialog: " & ex.Message, TracingDataSet.VerboseLevels.ControlFlow)
                        End Try
                    End If
                End If
            End SyncLock
        End If
    End Sub

    Private Delegate Sub SetEnabledInvokeMethod(ByVal aState As Boolean)

    ''' <summary>
    ''' Makes the page accept input again on the error paths of HandleException and LogicHandler.
    ''' </summary>
    Private Sub EnableDialog(ByVal aDialog As dlgFirmwareUpdateBase)

        If Not IsNothing(aDialog) Then
            If aDialog.InvokeRequired Then
                aDialog.Invoke(New SetEnabledInvokeMethod(AddressOf ActiveDialog.SetEnabled), New Object() {True})
            Else
                aDialog.Enabled = True
            End If
        End If
    End Sub

    Private Delegate Sub UpdateInitiateServiceConfigurationInvokedMehtod()
    ''' <summary>
    ''' Reads the step 2 combobox, so it re-invokes itself on the dialog's thread when needed. A
    ''' selected row supplies the image type and its visible value. With no selected item, the type
    ''' is reset and the combobox's SelectedValue text is used instead. The value and ImageSize are
    ''' then passed on to configure the initiate service.
    ''' </summary>
    Private Sub UpdateInitiateServiceConfiguration()
        If Not IsNothing(Me.m_Step2InitiateDownloadDlg) Then
            If Me.m_Step2InitiateDownloadDlg.InvokeRequired Then
                Dim d As New UpdateInitiateServiceConfigurationInvokedMehtod(AddressOf UpdateInitiateServiceConfiguration)
                Me.m_Step2InitiateDownloadDlg.Invoke(d, Nothing)
            Else

                'Type is not relevant
                Dim aValue As String = Nothing

                If Not IsNothing(Me.m_Step2InitiateDownloadDlg.cboImageType.SelectedItem) Then

                    Dim aFirmwareSpecificImageIdentifiersRow As DeviceImageIdentifierDataSet.FirmwareSpecificImageIdentifiersRow = Nothing _
                      , aDataRowViewSelectedItem As DataRowView = _
                      CType(Me.m_Step2InitiateDownloadDlg.cboImageType.SelectedItem, DataRowView)
                    aFirmwareSpecificImageIdentifiersRow = CType(aDataRowViewSelectedItem.Row, DeviceImageIdentifierDataSet.FirmwareSpecificImageIdentifiersRow)
                    m_ImageIdentifierType = aFirmwareSpecificImageIdentifiersRow.ImageIdentifiersRow.ImageType
                    aValue = aFirmwareSpecificImageIdentifiersRow.ImageIdentifiersRow.VisibleValue

                Else
                    ' Combobox is disabled, a dataSource was set, we need to get the text of this dataSource
                    ' Get selectedValue, will contain visible and imageIdentifier e.g. modul_fw 1030
                    m_ImageIdentifierType = Nothing
                    aValue = CStr(Me.m_Step2InitiateDownloadDlg.cboImageType.SelectedValue)
                End If
                ' no image type in dataDictioenary -> type without check in SetPredefinedImageTransferInitiateService 
                ' imageSize could be taken into account
                Me.OwnCmdData.SingletonDD.SetPredefinedImageTransferInitiateService(aValue, Me.ImageSize)

            End If
        End If
    End Sub

    Private Delegate Sub UpdateDownloadProgressInvokedMethod(ByVal aBlocksTransferred As Integer)

    ''' <summary>
    ''' Shows CurrentBlockIndex as the number of transferred blocks on step 3.
    ''' </summary>
    Private Sub UpdateDownloadProgress()
        If Not IsNothing(Me.m_Step3DownloadDlg) Then
            If Me.m_Step3DownloadDlg.InvokeRequired Then
                Dim d As New UpdateDownloadProgressInvokedMethod(AddressOf m_Step3DownloadDlg.UpdateDownloadProgress)
                Me.m_Step3DownloadDlg.Invoke(d, New Object() {Me.CurrentBlockIndex})
            Else
                m_Step3DownloadDlg.UpdateDownloadProgress(Me.CurrentBlockIndex)
            End If
        End If
    End Sub

    Private Delegate Sub UpdateSendingBlocksInvokedMethod(ByVal aStartBlock As Integer, ByVal aIsSending As Boolean)

    ''' <summary>
    ''' Marks on step 3 whether the tranche starting at CurrentBlockIndex is being sent.
    ''' </summary>
    Private Sub UpdateSendingBlocks(ByVal aIsSending As Boolean)
        If Not IsNothing(Me.m_Step3DownloadDlg) Then
            If Me.m_Step3DownloadDlg.InvokeRequired Then
                Dim d As New UpdateSendingBlocksInvokedMethod(AddressOf m_Step3DownloadDlg.UpdateSendingBlocks)
                Me.m_Step3DownloadDlg.Invoke(d, New Object() {Me.CurrentBlockIndex, aIsSending})
            Else
                m_Step3DownloadDlg.UpdateSendingBlocks(Me.CurrentBlockIndex, aIsSending)
            End If
        End If
    End Sub

    Private Delegate Sub UpdateTotalBlocksInvokedMethod(ByVal aInteger As Integer)

    ''' <summary>
    ''' Shows NumberOfBlocks as the total on step 3; it is called after SetStep2DlgData has computed
    ''' the count.
    ''' </summary>
    Private Sub UpdateTotalBlocks()
        If Not IsNothing(Me.m_Step3DownloadDlg) Then
            If Me.m_Step3DownloadDlg.InvokeRequired Then
                Dim d As New UpdateTotalBlocksInvokedMethod(AddressOf m_Step3DownloadDlg.UpdateTotalBlocks)
                Me.m_Step3DownloadDlg.Invoke(d, New Object() {Me.NumberOfBlocks})
            Else
                m_Step3DownloadDlg.UpdateTotalBlocks(Me.NumberOfBlocks)
            End If
        End If
    End Sub


    Private Delegate Sub UpdateFirstMissingBlockInvokedMethod(ByVal aString As String)

    ''' <summary>
    ''' The text is built before the Nothing check and reads step 3's resource: the label text
    ''' followed by FirstMissingBlock, or the no-missing-blocks text.
    ''' </summary>
    Private Sub UpdateFirstMissingBlock()
        Dim anUpdateString As String = My.Resources.IDS_FUP_NO_MISSING_BLOCKS
        If Me.HasMissingBlocks Then
            anUpdateString = Me.m_Step3DownloadDlg.Resource.GetString("lblFirstMissingBlock.Text") & " " & Me.FirstMissingBlock.ToString
        End If

        If Not IsNothing(Me.m_Step3DownloadDlg) Then
            If Me.m_Step3DownloadDlg.InvokeRequired Then
                Dim d As New UpdateFirstMissingBlockInvokedMethod(AddressOf m_Step3DownloadDlg.UpdateFirstMissingBlock)
                Me.m_Step3DownloadDlg.Invoke(d, New Object() {anUpdateString})
            Else
                m_Step3DownloadDlg.UpdateFirstMissingBlock(anUpdateString)
            End If
        End If
    End Sub

    Private Delegate Sub UpdateDownloadDialogEnablesInvokedMethod()

    ''' <summary>
    ''' Refreshes step 3's button states only while that page is visible; the visibility check is
    ''' made on the calling thread.
    ''' </summary>
    Private Sub UpdateDownloadDialogEnables()
        If Not IsNothing(Me.m_Step3DownloadDlg) AndAlso Me.m_Step3DownloadDlg.Visible Then
            If Me.m_Step3DownloadDlg.InvokeRequired Then
                Dim d As New UpdateDownloadDialogEnablesInvokedMethod(AddressOf m_Step3DownloadDlg.UpdateEnables)
                Me.m_Step3DownloadDlg.Invoke(d, New Object() {})
            Else
                m_Step3DownloadDlg.UpdateEnables()
            End If
        End If
    End Sub

    Private Delegate Sub UpdateWorkInProgressInvokedMethod(ByVal aVisible As Boolean, ByVal aLabel As String)

    ''' <summary>
    ''' Shows or hides a page's busy indicator; when hiding, the label defaults to an empty string.
    ''' </summary>
    Private Sub UpdateWorkInProgress(ByVal aDialog As dlgFirmwareUpdateBase, _
                                     ByVal aVisible As Boolean, _
                                     Optional ByVal aLabel As String = "")
        If Not IsNothing(aDialog) Then
            If aDialog.InvokeRequired Then
                Dim d As New UpdateWorkInProgressInvokedMethod(AddressOf aDialog.UpdateWorkInProgress)
                aDialog.Invoke(d, New Object() {aVisible, aLabel})
            Else
                aDialog.UpdateWorkInProgress(aVisible, aLabel)
            End If
        End If
    End Sub

    Private Delegate Sub UpdateConnectionErrorInvokedMethod()

    Private Sub UpdateConnectionError(ByVal aDialog As dlgFirmwareUpdateBase)
        If Not IsNothing(aDialog) Then
            If aDialog.InvokeRequired Then
                Dim d As New UpdateConnectionErrorInvokedMethod(AddressOf aDialog.UpdateConnectionError)
                aDialog.Invoke(d, New Object() {})
            Else
                aDialog.UpdateConnectionError()
            End If
        End If
    End Sub

    Private Delegate Sub UpdateErrorMessageInvokedMethod(ByRef anErrorMessage As String)

    ''' <summary>
    ''' Shows an error message on step 3; ExecuteDownload passes an empty string at the start of
    ''' each run to clear the previous one.
    ''' </summary>
    Private Sub UpdateErrorMessage(ByVal aErrorMessage As String)
        If Not IsNothing(Me.m_Step3DownloadDlg) Then
            If Me.m_Step3DownloadDlg.InvokeRequired Then
                Dim d As New UpdateErrorMessageInvokedMethod(AddressOf m_Step3DownloadDlg.UpdateErrorMessage)
                Me.m_Step3DownloadDlg.Invoke(d, New Object() {aErrorMessage})
            Else
                m_Step3DownloadDlg.UpdateErrorMessage(aErrorMessage)
            End If
        End If
    End Sub

#End Region

End Class
