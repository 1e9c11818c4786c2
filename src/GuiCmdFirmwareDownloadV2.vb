' Runs a meter firmware update from a progress dialog. SubProcedureToExecute loads the device
' model, reads the firmware version and the meter's segment state, then waits on an auto-reset
' handle that the dialog's DlgClick handler signals with the chosen action. Downloads load code
' and data segment files, send them to the meter through GUI2BL writes, and use EvaluateOperation,
' fed by the state that ExecuteTotalMissingSegmentsState reads, to pick where the fixed operation
' sequence resumes. The same writes can go to a PDU export file by switching the command header's
' PDUExportMode. Dialog calls are marshalled with Control.Invoke when made off the dialog's
' thread.
Imports System.IO
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common
Imports dMapClientSession = NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession

''' <summary>
''' m_Dlg must be set through SetProgressDialog before any step runs, because every dialog wrapper
''' below casts it to Control and calls into it without a Nothing check.
''' </summary>
Public Class GuiCmdFirmwareDownloadV2
    Inherits GuiCmdBaseClass
    Implements ICmdProgressInfo

    ''' <summary>
    ''' The FIELDNAME_ constants are compared with the last dot-separated part of each child field
    ''' name of the total-missing-segments state attribute. A field whose last part matches none of
    ''' them changes no property and only appears as a row in the dialog's segment info table.
    ''' </summary>
    Private Const FIELDNAME_CODEVERIFYPROGRESSSTATE As String = "CodeVerifyProgressState"
    Private Const FIELDNAME_CODECONSISTENCYSTATE As String = "CodeConsistencyState"
    Private Const FIELDNAME_DATAVERIFYPROGRESSSTATE As String = "DataVerifyProgressState"
    Private Const FIELDNAME_DATACONSISTENCYSTATE As String = "DataConsistencyState"
    Private Const FIELDNAME_FIRMWAREUPDATESTATE As String = "FirmwareUpdateState"
    Private Const FIELDNAME_MISSINGCODESEGMENTS As String = "MissingCodeSegments"
    Private Const FIELDNAME_MISSINGDATASEGMENTS As String = "MissingDataSegments"
    Private Const FIELDNAME_SHORTNAMELISTSTATE As String = "ShortNameListState"
    Private Const FIELDNAME_TOTALNUMBEROFCODESEGMENTS As String = "TotalNumberOfCodeSegments"
    Private Const FIELDNAME_TOTALNUMBEROFDATASEGMENTS As String = "TotalNumberOfDataSegments"
    Private Const FIELDNAME_ACCURATECODELENGTH As String = "AccurateCodeLength"
    Private Const FIELDNAME_ACCURATEDATALENGTH As String = "AccurateDataLength"
    ''' <summary>
    ''' These MSPL_STATE_ texts are fields rather than constants because the constructor replaces
    ''' the defaults with localized messages. ReadMeterSpecificParameterListState maps the meter's
    ''' state codes 0 to 4 onto them in this declared order.
    ''' </summary>
    Private MSPL_STATE_NOPROBLEM As String = "no problem"
    Private MSPL_STATE_OBJECTNOTFOUND As String = "object not found"
    Private MSPL_STATE_DOESNOTEXIST As String = "property descriptor does not exist"
    Private MSPL_STATE_DESCRIPTERISNULL As String = "defined length in descriptor is null"
    Private MSPL_STATE_NOTMODIFIABLE As String = "attribute is located in programm memory (not modifiable)"
    ''' <summary>
    ''' &amp;H8400 is 33792 and &amp;H5800 is 22528. LoadSegments sizes its conversion array to
    ''' DATASEGEMENTLENGTH entries (indices 0 to 22527) and passes DATASEGEMENTSTARTADRESS to
    ''' ConvertDeviceDataToArray together with that array.
    ''' </summary>
    Private Const DATASEGEMENTSTARTADRESS As Integer = &H8400 '33K
    Private Const DATASEGEMENTLENGTH As Integer = &H5800 '22K

    ''' <summary>
    ''' Declared WithEvents so that dlgFirmwareDownload_DlgClick receives the dialog's button clicks
    ''' as soon as SetProgressDialog assigns the dialog.
    ''' </summary>
    Private WithEvents m_Dlg As IFirmwareDownloadDlgProgressInfoV2 = Nothing
    Private m_DlgTitle As String = ""
    ''' <summary>
    ''' Last button event reported by the dialog. The click handler writes it before signalling the
    ''' wait handle, and the worker loop reads it after WaitOne returns.
    ''' </summary>
    Private m_DlgEventType As IFirmwareDownloadDlgProgressInfo.EventTypes = IFirmwareDownloadDlgProgressInfo.EventTypes.Close
    ''' <summary>
    ''' AutoReset: each Set releases one WaitOne in SubProcedureToExecute and the handle closes
    ''' again, so one click drives one pass of the loop. A click that arrives while a pass is
    ''' running leaves the handle signalled, and the next wait returns at once with whatever
    ''' DlgEventType was written last.
    ''' </summary>
    Private m_DlgEventWaitHandle As Threading.EventWaitHandle

    Private m_GuiCmdData As GuiCmdFirmwareDownloadV2DataSet = Nothing
    ''' <summary>
    ''' When True, downloads and uploads build a list of attribute copies and transfer many segments
    ''' per GUI2BL call; when False they read or write one segment per call. The constructor sets it
    ''' to True.
    ''' </summary>
    Private m_UseCmdDataReadWriteList As Boolean = False

    'Cmd Header Infos not accessible via attributes
    Private m_AccurateCodeLengthInBytes As Integer = 0
    ''' <summary>
    ''' Counts derived by ExecuteModelLoading from header byte lengths divided by 64. When a loaded
    ''' file has a different count, LoadSegments overwrites the count with the file's count just
    ''' before throwing, so a retry compares against the file's count. Example: 65536 header bytes
    ''' give 1024; a file of 1000 segments sets 1000 and throws.
    ''' </summary>
    Private m_CalculatedTotalNumberOfCodeSegments As Integer = 0
    Private m_AccurateDataLengthInBytes As Integer = 0
    Private m_CalculatedTotalNumberOfDataSegments As Integer = 0
    Private m_ActivationTimeInSeconds As Integer = 0

    'Common update infos
    Private m_CurrentOperationInitialState As IFirmwareDownloadDlgProgressInfo.OperationStates = IFirmwareDownloadDlgProgressInfo.OperationStates.Ready
    ''' <summary>
    ''' Text shown with the next Successful state. Operations set it, and SubProcedureToExecute
    ''' clears it before each pass and before each step of the download sequence.
    ''' </summary>
    Private m_SpecificOperationStateMessage As String = Nothing
    ''' <summary>
    ''' Version text read from the meter's EepromCheckId attribute. It is compared before and after
    ''' a session reopen to report "old -&gt; new", and its first three characters start the default
    ''' name for uploaded data.
    ''' </summary>
    Private m_FullFirmwareVersion As String = Nothing

    'Total missing segments state informations
    Private m_IsCodeVerificationInProgress As Boolean = False
    Private m_IsCodeVerificationOk As Boolean = False

    Private m_IsDataVerificationInProgress As Boolean = False
    Private m_IsDataVerificationOk As Boolean = False

    ''' <summary>
    ''' Filled from the FirmwareUpdateState field by converting its numeric text. EvaluateOperation
    ''' chooses a resume point only while the state equals ReadyForUpdate; any other value,
    ''' including an undefined number, restarts at CmdInitiateDownload.
    ''' </summary>
    Private Enum FirmwareUpdateStates
        ReadyForUpdate = 0
        ActivationCompleted = 1
        ActivationFailed = 2
    End Enum

    Private m_FirmwareUpdateState As FirmwareUpdateStates = FirmwareUpdateStates.ReadyForUpdate

    ''' <summary>
    ''' Segment counts the meter still reports as missing. The brute-force resend treats them as the
    ''' tail of the image and starts at the calculated total minus this count.
    ''' </summary>
    Private m_MissingCodeSegments As Integer = 0
    Private m_MissingDataSegments As Integer = 0
    Private m_IsShortNameListOk As Boolean = False

    ''' <summary>
    ''' The State-prefixed totals and lengths come from the meter's state attribute, while the
    ''' Calculated counts come from the command header. EvaluateOperation compares
    ''' MissingDataSegments with StateTotalNumberOfDataSegments and needs nonzero State lengths and
    ''' totals before choosing a verification step.
    ''' </summary>
    Private m_StateTotalNumberOfCodeSegments As Integer = 0
    Private m_StateTotalNumberOfDataSegments As Integer = 0
    Private m_StateAccurateCodeLength As Integer = 0
    Private m_StateAccurateDataLength As Integer = 0
    ''' <summary>
    ''' Set by a Reset or RestartDownload click; while set, EvaluateOperation returns
    ''' CmdInitiateDownload so the whole sequence starts over. The download For loop clears it on
    ''' its first step, and Close clears it as well.
    ''' </summary>
    Private m_HasReset As Boolean = False

    ''' <summary>
    ''' Loads the localized state texts over the English defaults, creates the segment dataset and
    ''' selects the batched list transfers before the dialog is attached.
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        MessageCenter.GetMessage("IDS_FUP_COMMUNICATION")
        MSPL_STATE_NOPROBLEM = MessageCenter.GetMessage("IDS_FUP_STATE_NOPROBLEM")
        MSPL_STATE_OBJECTNOTFOUND = MessageCenter.GetMessage("IDS_FUP_STATE_OBJECTNOTFOUND")
        MSPL_STATE_DOESNOTEXIST = MessageCenter.GetMessage("IDS_FUP_STATE_DESCRIPTORNOTFOUND")
        MSPL_STATE_DESCRIPTERISNULL = MessageCenter.GetMessage("IDS_FUP_STATE_LENGTHISNULL")
        MSPL_STATE_NOTMODIFIABLE = MessageCenter.GetMessage("IDS_FUP_STATE_LOCATEDINPROGRAMMEROMORY")

        Me.GuiCmdData = New GuiCmdFirmwareDownloadV2DataSet

        'Read/Write via appropriate CmdData.AttributeListDataSet
        Me.UseCmdDataReadWriteList = True
        ' Created unsignalled (False) so the first WaitOne in SubProcedureToExecute blocks until
        ' the dialog reports a click.
        Me.DlgEventWaitHandle = New Threading.EventWaitHandle(False, Threading.EventResetMode.AutoReset)
    End Sub

    Public Property UseCmdDataReadWriteList() As Boolean
        Get
            Return m_UseCmdDataReadWriteList
        End Get
        Set(ByVal value As Boolean)
            m_UseCmdDataReadWriteList = value
        End Set
    End Property

    ''' <summary>
    ''' Returns the base CmdHeader as the type CreateCmdHeader creates; the conversion holds because
    ''' CreateCmdHeader always returns a CmdHeaderFirmwareDownloadV2DataSet.
    ''' </summary>
    Private ReadOnly Property OwnCmdHeader() As CmdHeaderFirmwareDownloadV2DataSet
        Get
            Return Me.CmdHeader
        End Get
    End Property

    ''' <summary>
    ''' CmdData as the device description dataset; every attribute lookup, selection and GUI2BL
    ''' transfer in this class works on its Attributes table.
    ''' </summary>
    Private ReadOnly Property OwnCmdData() As DeviceDescriptionDataSet
        Get
            Return Me.CmdData
        End Get
    End Property

    Private Property GuiCmdData() As GuiCmdFirmwareDownloadV2DataSet
        Get
            Return Me.m_GuiCmdData
        End Get
        Set(ByVal value As GuiCmdFirmwareDownloadV2DataSet)
            Me.m_GuiCmdData = value
        End Set
    End Property

    Private Property AccurateCodeLengthInBytes() As Integer
        Get
            Return Me.m_AccurateCodeLengthInBytes
        End Get
        Set(ByVal value As Integer)
            Me.m_AccurateCodeLengthInBytes = value
        End Set
    End Property

    Private Property CalculatedTotalNumberOfCodeSegments() As Integer
        Get
            Return Me.m_CalculatedTotalNumberOfCodeSegments
        End Get
        Set(ByVal value As Integer)
            Me.m_CalculatedTotalNumberOfCodeSegments = value
        End Set
    End Property

    Private Property AccurateDataLengthInBytes() As Integer
        Get
            Return Me.m_AccurateDataLengthInBytes
        End Get
        Set(ByVal value As Integer)
            Me.m_AccurateDataLengthInBytes = value
        End Set
    End Property

    Private Property StateTotalNumberOfCodeSegments() As Integer
        Get
            Return Me.m_StateTotalNumberOfCodeSegments
        End Get
        Set(ByVal value As Integer)
            Me.m_StateTotalNumberOfCodeSegments = value
        End Set
    End Property

    Private Property StateTotalNumberOfDataSegments() As Integer
        Get
            Return Me.m_StateTotalNumberOfDataSegments
        End Get
        Set(ByVal value As Integer)
            Me.m_StateTotalNumberOfDataSegments = value
        End Set
    End Property

    Private Property StateAccurateCodeLength() As Integer
        Get
            Return Me.m_StateAccurateCodeLength
        End Get
        Set(ByVal value As Integer)
            Me.m_StateAccurateCodeLength = value
        End Set
    End Property

    Private Property StateAccurateDataLength() As Integer
        Get
            Return Me.m_StateAccurateDataLength
        End Get
        Set(ByVal value As Integer)
            Me.m_StateAccurateDataLength = value
        End Set
    End Property

    Private Property CalculatedTotalNumberOfDataSegments() As Integer
        Get
            Return Me.m_CalculatedTotalNumberOfDataSegments
        End Get
        Set(ByVal value As Integer)
            Me.m_CalculatedTotalNumberOfDataSegments = value
        End Set
    End Property

    Private Property ActivationTimeInSeconds() As Integer
        Get
            Return Me.m_ActivationTimeInSeconds
        End Get
        Set(ByVal value As Integer)
            Me.m_ActivationTimeInSeconds = value
        End Set
    End Property

    Private Property CurrentOperationInitialState() As IFirmwareDownloadDlgProgressInfo.OperationStates
        Get
            Return Me.m_CurrentOperationInitialState
        End Get
        Set(ByVal value As IFirmwareDownloadDlgProgressInfo.OperationStates)
            Me.m_CurrentOperationInitialState = value
        End Set
    End Property

    Private Property SpecificOperationStateMessage() As String
        Get
            Return Me.m_SpecificOperationStateMessage
        End Get
        Set(ByVal value As String)
            Me.m_SpecificOperationStateMessage = value
        End Set
    End Property

    Private Property FullFirmwareVersion() As String
        Get
            Return Me.m_FullFirmwareVersion
        End Get
        Set(ByVal value As String)
            Me.m_FullFirmwareVersion = value
        End Set
    End Property

    Private Property IsCodeVerificationInProgress() As Boolean
        Get
            Return Me.m_IsCodeVerificationInProgress
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsCodeVerificationInProgress = value
        End Set
    End Property

    Private Property IsCodeVerificationOk() As Boolean
        Get
            Return Me.m_IsCodeVerificationOk
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsCodeVerificationOk = value
        End Set
    End Property

    Private Property IsDataVerificationInProgress() As Boolean
        Get
            Return Me.m_IsDataVerificationInProgress
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsDataVerificationInProgress = value
        End Set
    End Property

    Private Property IsDataVerificationOk() As Boolean
        Get
            Return Me.m_IsDataVerificationOk
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsDataVerificationOk = value
        End Set
    End Property

    Private Property FirmwareUpdateState() As FirmwareUpdateStates
        Get
            Return Me.m_FirmwareUpdateState
        End Get
        Set(ByVal value As FirmwareUpdateStates)
            Me.m_FirmwareUpdateState = value
        End Set
    End Property

    Private Property MissingCodeSegments() As Integer
        Get
            Return Me.m_MissingCodeSegments
        End Get
        Set(ByVal value As Integer)
            Me.m_MissingCodeSegments = value
        End Set
    End Property

    Private Property MissingDataSegments() As Integer
        Get
            Return Me.m_MissingDataSegments
        End Get
        Set(ByVal value As Integer)
            Me.m_MissingDataSegments = value
        End Set
    End Property

    Private Property IsShortNameListOk() As Boolean
        Get
            Return Me.m_IsShortNameListOk
        End Get
        Set(ByVal value As Boolean)
            Me.m_IsShortNameListOk = value
        End Set
    End Property

    Private ReadOnly Property DlgTitle() As String
        Get
            Return Me.m_DlgTitle
        End Get
    End Property

    Private Property DlgEventWaitHandle() As Threading.EventWaitHandle
        Get
            Return Me.m_DlgEventWaitHandle
        End Get
        Set(ByVal aDlgEventWaitHandle As Threading.EventWaitHandle)
            Me.m_DlgEventWaitHandle = aDlgEventWaitHandle
        End Set
    End Property

    Private Property DlgEventType() As IFirmwareDownloadDlgProgressInfo.EventTypes
        Get
            Return Me.m_DlgEventType
        End Get
        Set(ByVal value As IFirmwareDownloadDlgProgressInfo.EventTypes)
            Me.m_DlgEventType = value
        End Set
    End Property

    ''' <summary>
    ''' Joined with a dot to each model id from the command header to form the attribute name looked
    ''' up in OwnCmdData.Attributes; a model id X becomes "DD.X".
    ''' </summary>
    Private ReadOnly Property DDName() As String
        Get
            ' return the name of the used DD-model (as it is stored in the mail dataset)
            Return "DD"
        End Get
    End Property

    ''' <summary>
    ''' Supplies the header type that OwnCmdHeader and the casts in ExecuteModelLoading and
    ''' ExecuteTotalMissingSegmentsState expect; a different type would make those casts fail.
    ''' </summary>
    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderFirmwareDownloadV2DataSet
    End Function

    ''' <summary>
    ''' The dialog type created for progress display must implement
    ''' IFirmwareDownloadDlgProgressInfoV2 and derive from Control, because SetProgressDialog casts
    ''' to the first and every wrapper casts to the second.
    ''' </summary>
    Public Function GetProgressDialogType() As Type Implements ICmdProgressInfo.GetProgressDialogType
        Return GetType(dlgFirmwareDownloadV2)
    End Function

    ''' <summary>
    ''' Stores the dialog, which hooks its DlgClick event through WithEvents, then shows the base
    ''' title with the Running state. The title saved here is later extended with the device id.
    ''' </summary>
    Public Sub SetProgressDialog(ByRef oProgressDialog As IDlgProgressInfo) Implements ICmdProgressInfo.SetProgressDialog
        Me.m_Dlg = CType(oProgressDialog, IFirmwareDownloadDlgProgressInfoV2)

        Me.m_DlgTitle = GetTitle(True)
        UpdateDlgTitle(Me.m_DlgTitle)
        UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)
    End Sub

    Protected Overrides Sub ExecuteCommand()
        DoExecute(ExecutionManager.SessionActions.OpenAndClose)
    End Sub

    ''' <summary>
    ''' Stores the event type and signals the handle; no meter work happens in this handler.
    ''' DlgEventType is written before Set, so the worker sees the new value when WaitOne returns.
    ''' </summary>
    Private Sub dlgFirmwareDownload_DlgClick(ByVal AnEventType As IFirmwareDownloadDlgProgressInfo.EventTypes) Handles m_Dlg.DlgClick
        Me.DlgEventType = AnEventType
        Me.DlgEventWaitHandle.Set()
    End Sub

    ''' <summary>
    ''' Startup phase followed by an endless event loop. An exception inside one pass is caught,
    ''' shown as Failed with its text, and the loop waits for the next click; Close leaves the loop
    ''' with Exit While. An exception during startup closes the dialog and is rethrown, and the
    ''' Finally reports Successful on every exit.
    ''' </summary>
    Public Overrides Sub SubProcedureToExecute()
        Dim AnOperation As IFirmwareDownloadDlgProgressInfo.Operations = IFirmwareDownloadDlgProgressInfo.Operations.None
        Dim AnOperationWasExecuted As Boolean = False
        Dim ErrorString As String = ""
        Dim SpecificVersion As String = Nothing

        Try
            Me.CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

            'First Connection to the meter
            UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdInitialize)
            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

            ' Order matters: model loading fills the segment counts from the header, the version
            ' read updates title and dialog, and the state read fills the fields EvaluateOperation
            ' relies on later.
            Call ExecuteModelLoading()
            Call ExecuteReadFirmwareVersion()
            Call ExecuteTotalMissingSegmentsState()


            UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId)
            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful)

            While (True)

                Try

                    DlgEventWaitHandle.WaitOne() 'wait until a button on the dialog has been activated

                    UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdInitiateDownload)

                    'Retrieval of selections form the dialog
                    GuiCmdData.ConfigurationInfos.Clear()
                    GuiCmdData.ConfigurationInfos.Merge(GetDlgConfiguration())

                    SpecificOperationStateMessage = Nothing

                    ' For any event with a nonzero value other than Reset, a session left
                    ' Cancelled or Failed is reopened and the segment state refreshed before the
                    ' event is dispatched.
                    If (DlgEventType <> 0 And Not (IFirmwareDownloadDlgProgressInfo.EventTypes.Reset = DlgEventType)) Then
                        ' check if session has to be reopend before next command can be executed
                        RecoverSession()
                        'ReOpen Session ToRefresh List of Missing Segments in Case of Error
                        Call ExecuteTotalMissingSegmentsState()
                    End If

                    'Selection of Download Mode ( Download, Update,...)
                    Select Case (DlgEventType)

                        ' Reloads model and version in the possibly reopened session, then edits
                        ' and writes the meter specific parameter list; the message that
                        ' ExecuteUpdateMeterSpecificParameterList leaves is shown with Successful.
                        Case (IFirmwareDownloadDlgProgressInfo.EventTypes.MSPList)

                            RecoverSession()
                            Call ExecuteModelLoading()
                            Call ExecuteReadFirmwareVersion()

                            ' Set Specific Parameter List
                            UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdUpdateMeterSpecificParmeterList)
                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

                            Call ExecuteUpdateMeterSpecificParameterList()

                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, SpecificOperationStateMessage)

                        ' Reads all data segments from the meter and offers to save them; the
                        ' state is refreshed afterwards so the dialog shows current counts.
                        Case (IFirmwareDownloadDlgProgressInfo.EventTypes.Upload)

                            RecoverSession()
                            Call ExecuteModelLoading()
                            Call ExecuteReadFirmwareVersion()

                            ' Upload Data from Meter
                            UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdUploadData)
                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

                            Call ExecuteDataUploading()
                            Call ExecuteTotalMissingSegmentsState()

                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, SpecificOperationStateMessage)

                        ' Runs the download steps in meter order (init, code, code verification,
                        ' optional data and data verification, activation) with the header's PDU
                        ' export mode set for each write. ExportPDUInitSegmentObserver calls
                        ' LoadSegments again, so the files are read twice in this pass.
                        Case (IFirmwareDownloadDlgProgressInfo.EventTypes.PDUExport)

                            UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdInitiateDownload)
                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

                            Call LoadSegments()
                            Call ExportPDUInitSegmentObserver()

                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, SpecificOperationStateMessage)

                            UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadCode)
                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

                            Call ExportPDUCodeSegment()
                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, SpecificOperationStateMessage)

                            UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyCode)
                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

                            Call ExportPDUVerifyCode()
                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, SpecificOperationStateMessage)

                            ' The data steps run only when a device data file is checked;
                            ' activation always runs and throws the cancelled message when no code
                            ' file is checked.
                            If GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Then

                                UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadData)
                                UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

                                Call ExportPDUDataSegment()

                                UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, SpecificOperationStateMessage)

                                UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyData)
                                UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

                                Call ExportPDUVerifyData()

                                UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, SpecificOperationStateMessage)
                            End If

                            'Activate Guide Application
                            UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdActivateDownload)
                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

                            Call ExportPDUActivate()

                            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, "")

                            SetDlgPDUExportFinished()

                        ' Both events share this path; RestartDownload differs only by setting
                        ' m_HasReset, so EvaluateOperation starts again at CmdInitiateDownload.
                        Case (IFirmwareDownloadDlgProgressInfo.EventTypes.Download), (IFirmwareDownloadDlgProgressInfo.EventTypes.RestartDownload)
                            If Me.DlgEventType = IFirmwareDownloadDlgProgressInfo.EventTypes.RestartDownload Then
                                'Reset was clicked
                                m_HasReset = True
                            End If

                            ' Session wurde wegen Fehler geschlossen
                            If GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.None) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelled _
                                Or GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.None) = IFirmwareDownloadDlgProgressInfo.OperationStates.Failed Then
                                SpecificVersion = Me.FullFirmwareVersion
                                ' DD-Modell muss neu geladen werden
                                ' Fw-Revision auf undefined, damit sie neu ausgelesen wird
                                OwnCmdData.SingletonDD.DDFirmware = "undefined"

                                OpenSession()
                                ExecuteModelLoading()
                                Call ExecuteReadFirmwareVersion()

                                ' Check if the firmware version is different, give the information to the user
                                If Not String.Equals(Me.FullFirmwareVersion, SpecificVersion) Then
                                    SpecificOperationStateMessage = SpecificVersion & " -> " & Me.FullFirmwareVersion
                                End If
                            Else

                                Call ExecuteModelLoading()
                                Call ExecuteReadFirmwareVersion()
                            End If
                            ' Segment files are loaded after the model so that LoadSegments
                            ' compares the file counts with counts from the freshly loaded header.
                            Call LoadSegments()

                            ' Repeats only when no step of the sequence ran: the dialog states are
                            ' then reset and the sequence starts again from EvaluateOperation's
                            ' choice. Example: after a fully successful run every step shows
                            ' Successful, so the next Download click first resets the dialog and
                            ' then executes the steps again.
                            Do
                                AnOperationWasExecuted = False
                                AnOperation = EvaluateOperation()

                                ' Walks the Operations enum from the chosen start up to
                                ' CmdCheckVersion, so the declared order of that enum is the
                                ' execution order. Steps the dialog already shows as Successful
                                ' are skipped, which lets a retry after a failure continue at the
                                ' failed step.
                                For AnOperation = AnOperation To IFirmwareDownloadDlgProgressInfo.Operations.CmdCheckVersion
                                    ' Cleared on each step, so a Reset influences only the
                                    ' EvaluateOperation call at the start of the next Do pass.
                                    m_HasReset = False
                                    SpecificOperationStateMessage = Nothing

                                    If Not GetDlgOperationState(AnOperation) = IFirmwareDownloadDlgProgressInfo.OperationStates.Successful Then

                                        AnOperationWasExecuted = True

                                        UpdateDlgOperation(AnOperation)
                                        UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

                                        Select Case (AnOperation)

                                            Case (IFirmwareDownloadDlgProgressInfo.Operations.CmdInitiateDownload)

                                                Call ExecuteInitiateDownloading()

                                            Case (IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadCode)

                                                Call ExecuteCodeDownloading()

                                            Case (IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadData)

                                                Call ExecuteDataDownloading()

                                            ' The tail resend runs until the meter reports nothing
                                            ' missing; after a state refresh the index-based
                                            ' resend runs its body once, and with zero missing it
                                            ' only refreshes the state again.
                                            Case (IFirmwareDownloadDlgProgressInfo.Operations.CmdSendMissingCodeAndDataSegments)
                                                'Verify Segment State -> Fill Missing segments
                                                Call ExecuteSendMissingCodeAndDataSegmentsBruteForce()
                                                Call ExecuteTotalMissingSegmentsState()

                                                'Send Missing Segments
                                                Call ExecuteSendMissingCodeAndDataSegments()

                                            Case (IFirmwareDownloadDlgProgressInfo.Operations.CmdUpdateMeterSpecificParmeterList)

                                                Call ExecuteUpdateMeterSpecificParameterList()


                                            Case (IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyCode)

                                                Call ExecuteCodeVerification()

                                            ' Data verification contacts the meter only when a
                                            ' device data file is checked; otherwise the step is
                                            ' still marked Successful.
                                            Case (IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyData)
                                                If GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Then
                                                    Call ExecuteDataVerification()
                                                End If

                                            Case (IFirmwareDownloadDlgProgressInfo.Operations.CmdActivateDownload)

                                                Call ExecuteDownloadActivation()

                                            Case (IFirmwareDownloadDlgProgressInfo.Operations.CmdCheckVersion)

                                                Call ExecuteVersionChecking()

                                        End Select

                                        ' Activation aborts the session, so no state read follows
                                        ' it; every other step refreshes the state so
                                        ' EvaluateOperation and the dialog see the meter's latest
                                        ' counts.
                                        If (Not (AnOperation = IFirmwareDownloadDlgProgressInfo.Operations.CmdActivateDownload)) Then
                                            Call ExecuteTotalMissingSegmentsState()
                                        End If

                                        UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, SpecificOperationStateMessage)
                                    End If

                                Next

                                If Not AnOperationWasExecuted Then
                                    ResetDlgOperations()
                                End If

                            Loop While (Not AnOperationWasExecuted)

                        Case (IFirmwareDownloadDlgProgressInfo.EventTypes.Close)
                            m_HasReset = False
                            Exit While

                        ' Only sets the flag; the next Download starts the sequence again at
                        ' CmdInitiateDownload.
                        Case (IFirmwareDownloadDlgProgressInfo.EventTypes.Reset)
                            m_HasReset = True
                    End Select
                    If FullFirmwareVersion Is Nothing Then
                        UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId)
                    Else
                        UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId)
                    End If

                Catch ex As Exception

                    ' GUIException carries its user text in sErrorMsg; other exceptions show
                    ' Message. The Failed state set here is what RecoverSession and the Download
                    ' path later check before reopening the session.
                    If (TypeOf (ex) Is GUIException) Then
                        ErrorString = CType(ex, GUIException).sErrorMsg
                    Else
                        ErrorString = ex.Message
                    End If

                    UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Failed, ErrorString)

                End Try
            End While
        Catch ex As Exception
            ' Reached for exceptions outside the inner Try, such as a failure in the startup
            ' reads: the dialog is told to close and the exception is rethrown.
            UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.DlgClose)
            Throw
        Finally
            UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful)
        End Try
    End Sub

    ''' <summary>
    ''' Reopens the session only when the overall dialog state is Cancelled or Failed.
    ''' GetDlgOperationState returns Failed when the dialog has no handle, so that case also
    ''' reopens.
    ''' </summary>
    Private Sub RecoverSession()
        ' session nur im Status cancelled or failed neu eroeffnen
        If GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.None) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelled _
        Or GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.None) = IFirmwareDownloadDlgProgressInfo.OperationStates.Failed Then
            OpenSession()
        End If
    End Sub

    ''' <summary>
    ''' Picks the first step of the download sequence still needed. CmdInitiateDownload is kept
    ''' after a reset, when the update state is not ReadyForUpdate, or when no branch matches.
    ''' Examples: 3 code and 352 of 352 data segments missing gives CmdDownloadData; 3 code and 0
    ''' data missing gives CmdSendMissingCodeAndDataSegments; nothing missing with the short-name
    ''' list not ok gives CmdUpdateMeterSpecificParmeterList; then unverified data with nonzero
    ''' length and total gives CmdVerifyData, unverified code likewise CmdVerifyCode.
    ''' </summary>
    Public Function EvaluateOperation() As IFirmwareDownloadDlgProgressInfo.Operations
        Dim RetVal As IFirmwareDownloadDlgProgressInfo.Operations = IFirmwareDownloadDlgProgressInfo.Operations.CmdInitiateDownload
        ' Nach einem Reset muessen immer die Segmente zuerst neu gesendet werden
        If (Not m_HasReset) And (FirmwareUpdateState = FirmwareUpdateStates.ReadyForUpdate) Then
            If ((MissingCodeSegments <> 0) And (MissingDataSegments = StateTotalNumberOfDataSegments)) Then
                RetVal = IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadData
            ElseIf (MissingCodeSegments <> 0) Or (MissingDataSegments <> 0) Then
                RetVal = IFirmwareDownloadDlgProgressInfo.Operations.CmdSendMissingCodeAndDataSegments
            ElseIf (IsShortNameListOk = False) Then
                RetVal = IFirmwareDownloadDlgProgressInfo.Operations.CmdUpdateMeterSpecificParmeterList
            ElseIf Not (IsDataVerificationOk) And (StateAccurateDataLength <> 0) And (StateTotalNumberOfDataSegments <> 0) Then
                RetVal = IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyData
            ElseIf Not (IsCodeVerificationOk) And (StateAccurateCodeLength <> 0) And (StateTotalNumberOfCodeSegments <> 0) Then
                RetVal = IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyCode
            ElseIf (IsCodeVerificationOk = True) Then
                RetVal = IFirmwareDownloadDlgProgressInfo.Operations.CmdActivateDownload
            End If
        End If

        Return RetVal

    End Function

    ''' <summary>
    ''' Reads the list from the meter, passes the short-name fields (ChildFields(0).ChildFields(1)
    ''' of the read row) to the dialog for editing, and writes the list back only when the dialog
    ''' returns True. The state read at the end runs in both cases and, when it succeeds, replaces
    ''' the message set before it.
    ''' </summary>
    Public Sub ExecuteUpdateMeterSpecificParameterList()

        Dim ShortNameFields As DeviceDescriptionDataSet.FieldsRow = Nothing
        ShortNameFields = ReadMeterSpecificParameterList().ChildFields(0).ChildFields(1)
        If UpdateDlgSpecificParameterList(OwnCmdData, ShortNameFields) Then
            WriteMeterSpecificParameterList()
        Else
            SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_WRITE_METER_SPECIFIC_LIST_CANCELED")
        End If

        Me.ReadMeterSpecificParameterListState()
    End Sub

    ''' <summary>
    ''' Reads the list attribute with cmdDataExtern and returns its row so the caller can navigate
    ''' its child fields; an error recorded on the row is thrown with the communication prefix.
    ''' </summary>
    Public Function ReadMeterSpecificParameterList() As DeviceDescriptionDataSet.AttributesRow
        Dim strAttributeName As String = Nothing
        Dim strErrorMsg As String = Nothing
        Dim references As New ArrayList()

        strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdMeterSpecificParameterList)
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)

        OwnCmdData.Attributes.ResetAllSelection(False)
        AttributeData.Selected = True

        GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdDataExtern)

        strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
        If (Not strErrorMsg Is Nothing) Then
            Throw New Exception(WrapCommunictionError(strErrorMsg))
        End If

        Return AttributeData
    End Function

    ''' <summary>
    ''' Writes back the same attribute row the dialog edited, so it relies on
    ''' ReadMeterSpecificParameterList and the dialog having filled that row's fields first.
    ''' </summary>
    Public Sub WriteMeterSpecificParameterList()
        Dim strAttributeName As String = Nothing
        Dim strErrorMsg As String = Nothing

        strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdMeterSpecificParameterList)
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)

        OwnCmdData.Attributes.ResetAllSelection(False)
        AttributeData.Selected = True

        GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

        strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)

        If (Not strErrorMsg Is Nothing) Then
            Throw New Exception(WrapCommunictionError(strErrorMsg))
        End If
        SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_WRITE_METER_SPECIFIC_LIST_SUCCESSFUL")

    End Sub

    ''' <summary>
    ''' Reads the list state attribute and takes child fields 1 to 5 by position as valid flag,
    ''' parameter count, element number, state code and specific parameter count. The positions must
    ''' match the model's field order, and CType throws on values that do not convert.
    ''' </summary>
    Public Sub ReadMeterSpecificParameterListState()

        Dim strAttributeName As String = Nothing
        Dim strErrorMsg As String = Nothing
        Dim ElementNumber As Integer = 0, ActualState As Integer = 0
        Dim bWritenMeterSpecificParameterValid As Boolean = False
        Dim nStateTotalNumberOfParameter As Integer = 0
        Dim nStateTotalNumberOfSpecParam As Integer = 0
        Dim strErrorMsgString As String = Nothing

        strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdMeterSpecificParameterListState)
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)

        OwnCmdData.Attributes.ResetAllSelection(False)
        AttributeData.Selected = True

        GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdDataExtern)

        bWritenMeterSpecificParameterValid = CType(AttributeData.ChildFields(1).FieldValue, Boolean)
        nStateTotalNumberOfParameter = CType(AttributeData.ChildFields(2).FieldValue, Integer)
        ElementNumber = CType(AttributeData.ChildFields(3).FieldValue, Integer)
        ActualState = CType(AttributeData.ChildFields(4).FieldValue, Integer)
        nStateTotalNumberOfSpecParam = CType(AttributeData.ChildFields(5).FieldValue, Integer)
        Dim n = CType(AttributeData.ChildFields(6).FieldValue, Integer)
        ' With the flag false, state codes 0 to 4 all produce a message, codes 1 to 4 with the
        ' element number appended; e.g. code 2 at element 17 gives the descriptor text followed by
        ' " : 17". Other codes leave the message Nothing and the call succeeds.
        If (Not bWritenMeterSpecificParameterValid) Then
            Select Case ActualState
                Case 0
                    strErrorMsgString = Me.MSPL_STATE_NOPROBLEM
                Case 1
                    strErrorMsgString = Me.MSPL_STATE_OBJECTNOTFOUND & " : " & ElementNumber.ToString()
                Case 2
                    strErrorMsgString = Me.MSPL_STATE_DOESNOTEXIST & " : " & ElementNumber.ToString()
                Case 3
                    strErrorMsgString = Me.MSPL_STATE_DESCRIPTERISNULL & " : " & ElementNumber.ToString()
                Case 4
                    strErrorMsgString = Me.MSPL_STATE_NOTMODIFIABLE & " : " & ElementNumber.ToString()
                Case Else
                    'nop
            End Select
        End If

        ' The communication error is checked before the state message, so a transport error takes
        ' precedence over the meter's reported state.
        strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
        If (Not strErrorMsg Is Nothing) Then
            Throw New Exception(WrapCommunictionError(strErrorMsg))
        End If

        If ((Not IsNothing(strErrorMsgString))) Then
            Throw New Exception(strErrorMsgString)
        End If

        SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_WRITE_METER_SPECIFIC_LIST_READY")
    End Sub

    ''' <summary>
    ''' Resends from the first missing position to the end, in the same way as a full download,
    ''' until the meter reports no missing code, and no missing data when a data file is
    ''' selected. The start position assumes the missing
    ''' segments form the tail. Example: 1024 code segments with 24 missing resends indices 1000
    ''' to 1023.
    ''' </summary>
    Public Sub ExecuteSendMissingCodeAndDataSegmentsBruteForce()
        ' Example for data: 352 segments with 24 reported missing resends indices 328 to 351 in
        ' one batch. Each pass re-reads the state, and there is no pass limit: only zero counts or
        ' an exception from a transfer end the loop. MissingCodeSegments must reach zero whether
        ' or not a code file is checked.
        Do

            If (Not (MissingCodeSegments = 0)) Then
                ExecuteCodeDownloading((CalculatedTotalNumberOfCodeSegments - MissingCodeSegments))
            End If

            ' Data is resent only when a data file is selected. Only then does the loop
            ' condition wait for the meter to report zero missing data segments.
            If ((Not (MissingDataSegments = 0)) And GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked) Then
                ExecuteDataDownloading((CalculatedTotalNumberOfDataSegments - MissingDataSegments))
            End If

            Call ExecuteTotalMissingSegmentsState()

        Loop Until (MissingCodeSegments = 0 And (MissingDataSegments = 0 Or Not GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked))

        SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_SEND_MISSING_SEGMENTS_COMPLETED")
    End Sub

    ''' <summary>
    ''' Resends only the indices the meter lists as missing. For data, a tail resend from the
    ''' first missing position follows as well. The loop repeats until the meter reports zero
    ''' missing code, and zero missing data when a data file is selected.
    ''' </summary>
    Public Sub ExecuteSendMissingCodeAndDataSegments()
        ' Code resends only the listed indices. Data resends the listed indices and then also the
        ' tail from total minus MissingDataSegments, where that count is still the value read
        ' before this pass. Example: 352 data segments with 10 missing sends those 10 indices,
        ' then indices 342 to 351.
        Do

            If (Not (MissingCodeSegments = 0)) Then
                ExecuteSendMissingCodeSegments()
            End If

            If ((Not (MissingDataSegments = 0)) And GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked) Then
                ExecuteSendMissingDataSegments()
                ExecuteDataDownloading((CalculatedTotalNumberOfDataSegments - MissingDataSegments))
            End If

            Call ExecuteTotalMissingSegmentsState()

        Loop Until (MissingCodeSegments = 0 And (MissingDataSegments = 0 Or Not GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked))

        SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_SEND_MISSING_SEGMENTS_COMPLETED")
    End Sub

    ''' <summary>
    ''' Reads the list of code segments the meter lacks, collects each entry of
    ''' ChildFields(0).ChildFields that is not Nothing, then writes each listed segment in its own
    ''' GUI2BL call. The meter's index is used as a row position in CodeSegments, so rows must sit
    ''' in index order starting at 0. Progress shows index plus one against the calculated total.
    ''' </summary>
    Private Sub ExecuteSendMissingCodeSegments()

        Dim strAttributeName As String = Nothing
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim strErrorMsg As String = Nothing
        Dim iCodeIndex As ArrayList = New ArrayList

        Try
            'Gather missing segments informations and save it in iCodeIndex
            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdMissingCodeSegments)
            AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True

            Call Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdDataExtern)

            For Each dataFields As DeviceDescriptionDataSet.FieldsRow In AttributeData.ChildFields(0).ChildFields
                If (Not dataFields.FieldValue Is Nothing) Then
                    ' Entries equal to 65535 are skipped and not resent.
                    If (Not 65535 = CInt(dataFields.FieldValue)) Then

                        iCodeIndex.Add(CInt(dataFields.FieldValue))
                    End If
                End If
            Next

            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdWriteCodeSegment)
            AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True

            'Send missing code segments
            AttributeData.ChildFields(0).ChildFields(0).FieldValue = ("0")
            Dim SingleCodeSegment As GuiCmdFirmwareDownloadV2DataSet.CodeSegmentsRow = Nothing

            For Each OneEntry In iCodeIndex

                SingleCodeSegment = GuiCmdData.CodeSegments.Item(CInt(OneEntry))
                Call UpdateDlgOperationProgressInfo(SingleCodeSegment.Index + 1, CalculatedTotalNumberOfCodeSegments)

                AttributeData.ChildFields(0).ChildFields(1).FieldValue = SingleCodeSegment.Index.ToString   'Index
                AttributeData.ChildFields(0).ChildFields(2).FieldValue = SingleCodeSegment.Segment                    'Segment

                Call GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

                strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)

                If (Not strErrorMsg Is Nothing) Then

                    Throw New Exception(WrapCommunictionError(strErrorMsg))
                End If

                ' Cancel is polled after each write through the dialog's CmdDownloadCode state, so
                ' a cancel click stops at the next segment boundary with the cancelled message.
                If (GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadCode) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling) Then
                    Throw New Exception(MessageCenter.GetMessage("IDS_FUP_COMMAND_CANCELLED"))
                End If
            Next

            'Check errors
            strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
            If (Not strErrorMsg Is Nothing) Then
                Throw New Exception(WrapCommunictionError(strErrorMsg))
            End If

            UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Same scheme as the code variant for data: collects indices from the child fields of the
    ''' missing data attribute, skipping Nothing and 65535, and writes each listed DataSegments row
    ''' by position. Cancellation is read from the CmdDownloadData state.
    ''' </summary>
    Private Sub ExecuteSendMissingDataSegments()

        Dim strAttributeName As String = Nothing
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim strErrorMsg As String = Nothing
        Dim iDataIndex As ArrayList = New ArrayList

        Try
            'Gather missing segments informations and save it in iDataIndex
            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdMissingDataSegments)
            AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True
            GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdDataExtern)

            For Each dataFields As DeviceDescriptionDataSet.FieldsRow In AttributeData.ChildFields()
                If (Not dataFields.FieldValue Is Nothing) Then
                    If (Not 65535 = CInt(dataFields.FieldValue)) Then

                        iDataIndex.Add(CInt(dataFields.FieldValue))
                    End If
                End If
            Next

            'Send missing data segments

            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdWriteDataSegment)
            AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)

            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True
            AttributeData.ChildFields(0).ChildFields(0).FieldValue = ("0")

            Dim SingleDataSegment As GuiCmdFirmwareDownloadV2DataSet.DataSegmentsRow

            For Each OneEntry In iDataIndex

                SingleDataSegment = GuiCmdData.DataSegments.Item(CInt(OneEntry))
                Call UpdateDlgOperationProgressInfo(SingleDataSegment.Index + 1, CalculatedTotalNumberOfDataSegments)

                AttributeData.ChildFields(0).ChildFields(1).FieldValue = SingleDataSegment.Index.ToString
                AttributeData.ChildFields(0).ChildFields(2).FieldValue = SingleDataSegment.Segment

                Call GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

                strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
                If (Not strErrorMsg Is Nothing) Then

                    Throw New Exception(WrapCommunictionError(strErrorMsg))
                End If

                If (GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadData) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling) Then

                    Throw New Exception(MessageCenter.GetMessage("IDS_FUP_COMMAND_CANCELLED"))
                End If
            Next

            'Check errors

            strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
            If (Not strErrorMsg Is Nothing) Then
                Throw New Exception(WrapCommunictionError(strErrorMsg))
            End If

            UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId)

        Catch ex As Exception
            Throw
        End Try
    End Sub

    ''' <summary>
    ''' Reads the command header with a GUI2BL read of the current selection, then derives segment
    ''' counts by integer division by the 64-byte segment size. Example: 65536 code bytes give 1024
    ''' segments; 22500 data bytes give 351, so a partial last segment is not counted.
    ''' </summary>
    Private Sub ExecuteModelLoading()

        GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdDataExtern)

        AccurateCodeLengthInBytes = CType(CmdHeader, CmdHeaderFirmwareDownloadV2DataSet).ReservedProgramCodeBytes
        'Dividing by lenght of one Segment to compute total number segments
        CalculatedTotalNumberOfCodeSegments = AccurateCodeLengthInBytes \ 64
        AccurateDataLengthInBytes = CType(CmdHeader, CmdHeaderFirmwareDownloadV2DataSet).ReservedActiveParameterDataBytes
        'Dividing by lenght of one Segment to compute total number segments
        CalculatedTotalNumberOfDataSegments = AccurateDataLengthInBytes \ 64
        ActivationTimeInSeconds = CType(CmdHeader, CmdHeaderFirmwareDownloadV2DataSet).ActivationTimeInSeconds
    End Sub

    ''' <summary>
    ''' Reads every data segment from the meter into DataSegments, which is cleared first, by
    ''' putting the index 0 to count-1 into the selector parameter. Responses that are Nothing add
    ''' no row, so the table can end with fewer rows than the count. The first row carrying an error
    ''' throws with the communication prefix.
    ''' </summary>
    Private Sub ExecuteDataUploading()

        Dim strAttributeName As String = Nothing
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim AttributeFields As DeviceDescriptionDataSet.FieldsRow = Nothing
        Dim strResponseField As String = Nothing
        Dim strErrorMsg As String = Nothing

        strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdReadCurrentDataSegment)
        AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
        GuiCmdData.DataSegments.Clear()

        OwnCmdData.Attributes.ResetAllSelection(False)

        ' Access selector "0" is set on the template row before the list is created from it in
        ' list mode, or before it is read directly otherwise.
        AttributeData.AttributeAccessSelector = "0"

        If Me.UseCmdDataReadWriteList Then
            Dim AttributeDataList() As DeviceDescriptionDataSet.AttributesRow = Nothing
            Dim iElement As Integer = 0

            ' One copy per data segment; each copy gets its own index, and a single GUI2BL call
            ' then reads all of them.
            AttributeDataList = OwnCmdData.Attributes.CreateAttributeList(AttributeData, Me.CalculatedTotalNumberOfDataSegments)

            Try
                iElement = 0
                For Each AttributeData In AttributeDataList
                    AttributeFields = OwnCmdData.AttributeListDataSet.Fields.GetSelectorParameterFieldAt(AttributeData, 0)
                    AttributeFields.FieldValue = iElement.ToString()
                    iElement += 1
                Next

                Call GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdDataExtern)

                iElement = 0
                For Each AttributeData In AttributeDataList
                    strResponseField = OwnCmdData.AttributeListDataSet.Fields.GetSelectorResponseFieldAt(AttributeData, 0).ChildFields(0).FieldValue

                    If (Not strResponseField Is Nothing) Then
                        GuiCmdData.DataSegments.AddDataSegmentsRow(iElement, strResponseField)
                    End If

                    strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
                    If (Not strErrorMsg Is Nothing) Then
                        Throw New Exception(WrapCommunictionError(strErrorMsg))
                    End If
                    iElement += 1
                Next
            Catch ex As Exception
                Throw
            Finally
                ' DestroyAttributeList runs on success and on failure, so the list created above
                ' does not outlive this read.
                OwnCmdData.Attributes.DestroyAttributeList()
            End Try
        Else
            AttributeData.Selected = True

            ' Per-index mode: parameter and response fields are taken from the same attribute on
            ' each pass, and each GUI2BL read replaces the previous response before it is copied
            ' into a new row.
            For index As Integer = 0 To CalculatedTotalNumberOfDataSegments - 1
                UpdateDlgOperationProgressInfo(index + 1, CalculatedTotalNumberOfDataSegments)

                'write the index in the parameter field of selector
                AttributeFields = OwnCmdData.Fields.GetSelectorParameterFieldAt(AttributeData, 0)
                Dim AttributeResponseFields As DeviceDescriptionDataSet.FieldsRow = OwnCmdData.Fields.GetSelectorResponseFieldAt(AttributeData, 0)
                AttributeFields.FieldValue = index.ToString()

                Call GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdDataExtern)

                strResponseField = AttributeResponseFields.ChildFields(0).FieldValue

                If (Not strResponseField Is Nothing) Then
                    GuiCmdData.DataSegments.AddDataSegmentsRow(index, strResponseField)
                End If

                strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
                If (Not strErrorMsg Is Nothing) Then
                    Throw New Exception(WrapCommunictionError(strErrorMsg))
                End If
            Next
        End If

        'Save Data
        UpdateDlgDeviceDataSavingFile(Me.FullFirmwareVersion.Substring(0, 3) + "_" + Me.OwnCmdData.SingletonDD.DDName + ".dat")
        GuiCmdData.ConfigurationInfos.Merge(GetDlgConfiguration())

        'If Path is not empty -> Save Data
        If (Not GuiCmdData.ConfigurationInfos(0).DeviceDataSavingFile Is Nothing) Then

            GuiCmdData.DataSegments.SaveSegments(GuiCmdData.ConfigurationInfos(0).DeviceDataSavingFile)
            SpecificOperationStateMessage = "saved as: " & GuiCmdData.ConfigurationInfos(0).DeviceDataSavingFile
        Else
            SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_OPERATION_CANCELLED")
        End If
    End Sub

    ''' <summary>
    ''' Reloads the segment files and the version, then writes the init segment observer with the
    ''' code length in bytes and, when a device or customer data file is checked, the data length,
    ''' otherwise "0". The lengths come from ExecuteModelLoading, not from the loaded files.
    ''' </summary>
    Private Sub ExecuteInitiateDownloading()

        Dim strAttributeName As String = Nothing
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim strErrorMsg As String = Nothing

        LoadSegments()
        ExecuteReadFirmwareVersion()


        strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdInitSegmentObsvr)
        AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
        OwnCmdData.Attributes.ResetAllSelection(False)
        AttributeData.Selected = True

        'Send If Code is not empty
        AttributeData.ChildFields(0).ChildFields(0).FieldValue = ("0")
        AttributeData.ChildFields(0).ChildFields(1).FieldValue = AccurateCodeLengthInBytes.ToString

        If GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Or GuiCmdData.ConfigurationInfos(0).CustomerDataLoadingFileChecked Then
            AttributeData.ChildFields(0).ChildFields(2).FieldValue = AccurateDataLengthInBytes.ToString
        Else
            AttributeData.ChildFields(0).ChildFields(2).FieldValue = "0"
        End If

        Call GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

        strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
        If (Not strErrorMsg Is Nothing) Then
            Throw New Exception(WrapCommunictionError(strErrorMsg))
        End If

    End Sub

    ''' <summary>
    ''' Loads the checked files into CodeSegments and DataSegments and compares their counts with
    ''' the model's; at least one of the device code and device data files must be checked. The
    ''' chosen paths are stored in My.Settings before loading. Example: a code file of 1000 segments
    ''' against 1024 expected sets the count to 1000 and throws a message naming both numbers.
    ''' </summary>
    Private Sub LoadSegments()

        If (Not GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked And Not GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked) Then

            Throw New Exception(MessageCenter.GetMessage("IDS_FUP_MISSING_DEVICE_CODE_DATA"))
        End If

        If GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then

            My.Settings.Tool_DeviceCodeFile = GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFile
            GuiCmdData.CodeSegments.LoadSegments(GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFile)

            If (GuiCmdData.CodeSegments.Count <> CalculatedTotalNumberOfCodeSegments) Then

                Dim sWrongCodeCountMsg As String = MessageCenter.GetMessage("IDS_FUP_WRONG_NUMBER_OF_SEGMENTS") & " " & GuiCmdData.CodeSegments.Count.ToString() & " " & MessageCenter.GetMessage("IDS_FUP_WRONG_NUMBER_OF_SEGMENTS_INSTEAD") & " " & CalculatedTotalNumberOfCodeSegments.ToString()
                CalculatedTotalNumberOfCodeSegments = GuiCmdData.CodeSegments.Count
                Throw New Exception(sWrongCodeCountMsg)
            End If
        End If

        ' Conversion buffer of DATASEGEMENTLENGTH entries, filled from addressed device data
        ' relative to DATASEGEMENTSTARTADRESS and then cut into segments by
        ' ConvertArrayToSegments.
        Dim data(DATASEGEMENTLENGTH - 1) As String
        If GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Then
            Dim bLoadCalibrationData As Boolean = False
            My.Settings.Tool_FactoryDataFile = GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFile

            ' A file in which any line contains ";" is treated as addressed and goes through
            ' DeviceData into the buffer; any other file is read directly as a segment file.
            If (IsAddressedFile(GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFile)) Then
                GuiCmdData.DeviceData.LoadDeviceData(GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFile)
                GuiCmdData.DeviceData.ConvertDeviceDataToArray(data, DATASEGEMENTSTARTADRESS)
                bLoadCalibrationData = True
            Else
                'filetype = Segment File
                GuiCmdData.DataSegments.LoadSegments(GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFile)
            End If

            ' The customer file is applied only when it is addressed and the factory file was
            ' addressed too; it is converted onto the same buffer after the factory data, so its
            ' entries are written last. With a segment-format factory file the customer file only
            ' updates the stored setting.
            If (GuiCmdData.ConfigurationInfos(0).CustomerDataLoadingFileChecked) Then
                My.Settings.Tool_CustomerDataFile = GuiCmdData.ConfigurationInfos(0).CustomerDataLoadingFile
                If (IsAddressedFile(GuiCmdData.ConfigurationInfos(0).CustomerDataLoadingFile)) Then
                    If (bLoadCalibrationData) Then
                        'both factory and customer data
                        GuiCmdData.DeviceData.LoadDeviceData(GuiCmdData.ConfigurationInfos(0).CustomerDataLoadingFile)
                        GuiCmdData.DeviceData.ConvertDeviceDataToArray(data, DATASEGEMENTSTARTADRESS)
                    End If
                End If
                If (bLoadCalibrationData) Then
                    GuiCmdData.DataSegments.ConvertArrayToSegments(data)
                End If
            ElseIf (bLoadCalibrationData) Then
                'only factory data loaded
                GuiCmdData.DeviceData.ConvertDeviceDataToArray(data, DATASEGEMENTSTARTADRESS)
                GuiCmdData.DataSegments.ConvertArrayToSegments(data)
            End If

            ' Same count rule as for code: on mismatch the calculated data count takes the file's
            ' count before throwing.
            If (Not GuiCmdData.DataSegments.Count = CalculatedTotalNumberOfDataSegments) Then
                Dim sWrongDataCountMsg As String = MessageCenter.GetMessage("IDS_FUP_WRONG_NUMBER_OF_SEGMENTS") & " " & GuiCmdData.DataSegments.Count.ToString & " " & MessageCenter.GetMessage("IDS_FUP_WRONG_NUMBER_OF_SEGMENTS_INSTEAD") & " " & Me.CalculatedTotalNumberOfDataSegments.ToString()
                CalculatedTotalNumberOfDataSegments = GuiCmdData.DataSegments.Count
                Throw New Exception(sWrongDataCountMsg)
            End If
        End If

        ApplicationSettings.Save()

    End Sub

    ''' <summary>
    ''' With a device data file checked, sends data segments from MySegmentIndex to the end;
    ''' otherwise only the kept message is set. In list mode segments go in batches of at most 100
    ''' per GUI2BL call. Example: 352 segments from 0 go as 100, 100, 100 and 52 with progress 100,
    ''' 200, 300 and 352; from 328 one batch of 24. The per-segment mode sends every DataSegments
    ''' row whatever MySegmentIndex is.
    ''' </summary>
    Private Sub ExecuteDataDownloading(Optional ByVal MySegmentIndex As Integer = 0)

        Dim strAttributeName As String = Nothing
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim strErrorMsg As String = Nothing

        'Send Data to Meter
        If GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Then

            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdWriteDataSegment)

            AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)

            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True
            AttributeData.ChildFields(0).ChildFields(0).FieldValue = ("0")

            If UseCmdDataReadWriteList Then
                Dim AttributeDataList() As DeviceDescriptionDataSet.AttributesRow = Nothing
                Dim nSegment As Integer = 100
                Dim i As Integer = 0

                Try

                    While ((Not MySegmentIndex >= CalculatedTotalNumberOfDataSegments))
                        i = 0

                        ' The batch shrinks only when fewer than 100 segments remain, which can
                        ' happen only on the last batch, since the remainder then reaches zero.
                        If (CalculatedTotalNumberOfDataSegments - MySegmentIndex) < nSegment Then
                            nSegment = (CalculatedTotalNumberOfDataSegments - MySegmentIndex)
                        End If

                        AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)

                        AttributeDataList = OwnCmdData.Attributes.CreateAttributeList(AttributeData, nSegment)

                        While (i < nSegment)
                            AttributeData = CType((AttributeDataList.GetValue(i)), DeviceDescriptionDataSet.AttributesRow)
                            AttributeData.ChildFields(0).ChildFields(1).FieldValue = (MySegmentIndex + i).ToString()
                            ' FindByIndex looks rows up by segment index, so every index from
                            ' MySegmentIndex to the end must have a row.
                            AttributeData.ChildFields(0).ChildFields(2).FieldValue = GuiCmdData.DataSegments.FindByIndex(MySegmentIndex + i).Segment
                            i += 1
                        End While

                        UpdateDlgOperationProgressInfo(MySegmentIndex + i, CalculatedTotalNumberOfDataSegments)

                        'send data to meter
                        GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

                        ' Error and cancel checks run per list entry after the whole batch was
                        ' sent, so a cancel stops at the next batch boundary; the list is
                        ' destroyed before throwing.
                        For j As Integer = 0 To (nSegment - 1)
                            AttributeData = CType((AttributeDataList.GetValue(j)), DeviceDescriptionDataSet.AttributesRow)
                            strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
                            If (Not strErrorMsg Is Nothing) Then
                                OwnCmdData.Attributes.DestroyAttributeList()
                                Throw New Exception(WrapCommunictionError(strErrorMsg))
                            End If

                            If (GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadData) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling) Then
                                OwnCmdData.Attributes.DestroyAttributeList()
                                Throw New Exception(MessageCenter.GetMessage("IDS_FUP_COMMAND_CANCELLED"))
                            End If
                        Next j
                        ' Advances by i, which equals nSegment once the fill loop has finished.
                        MySegmentIndex = (MySegmentIndex + i)
                        'Few lines below seem to have timing problem
                        'this information commming from InitSegmentObserver affects the first part of model ID names
                        'this causes problems in getattributebyname() method in BL
                        OwnCmdData.Attributes.DestroyAttributeList()
                    End While
                Catch ex As Exception
                    Throw
                Finally
                    OwnCmdData.Attributes.DestroyAttributeList()
                End Try

            Else
                For Each MySegment As GuiCmdFirmwareDownloadV2DataSet.DataSegmentsRow In GuiCmdData.DataSegments
                    UpdateDlgOperationProgressInfo(MySegment.Index + 1, CalculatedTotalNumberOfDataSegments)

                    'send data to meter
                    AttributeData.ChildFields(0).ChildFields(1).FieldValue = MySegment.Index.ToString
                    AttributeData.ChildFields(0).ChildFields(2).FieldValue = MySegment.Segment

                    GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

                    strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
                    If (Not strErrorMsg Is Nothing) Then
                        Throw New Exception(WrapCommunictionError(strErrorMsg))
                    End If

                    If (GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadData) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling) Then
                        Throw New Exception(MessageCenter.GetMessage("IDS_FUP_COMMAND_CANCELLED"))
                    End If
                Next
            End If
            SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_DATA_SUCCESFULLY_WROTE")
        Else
            SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_DATA_SUCCESFULLY_KEPT")
        End If
    End Sub


    ''' <summary>
    ''' With a device data file checked, writes only the row at position 0 of DataSegments under its
    ''' own index; the table must not be empty.
    ''' </summary>
    Private Sub ExecuteFirstDataSegmentDownloading()

        Dim strAttributeName As String = Nothing
        Dim FirstDataSegment As GuiCmdFirmwareDownloadV2DataSet.DataSegmentsRow = Nothing
        Dim strErrorMsg As String = Nothing

        'Send Data to Meter
        If GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Then

            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdWriteDataSegment)

            Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True
            AttributeData.ChildFields(0).ChildFields(0).FieldValue = ("0")


            'send first data segment to meter
            FirstDataSegment = GuiCmdData.DataSegments.Item(0)

            AttributeData.ChildFields(0).ChildFields(1).FieldValue = FirstDataSegment.Index.ToString
            AttributeData.ChildFields(0).ChildFields(2).FieldValue = FirstDataSegment.Segment

            GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

            strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)

            If (Not strErrorMsg Is Nothing) Then
                Throw New Exception(WrapCommunictionError(strErrorMsg))
            End If

        End If

    End Sub

    ''' <summary>
    ''' With a code file checked, builds one attribute list covering all code segments, fills index
    ''' i with the segment whose index is i, switches the header to code segment export with the
    ''' dialog's file name and software identification, and writes them in a single GUI2BL call.
    ''' Errors are thrown without the communication prefix, and the Finally returns the header to
    ''' PDUExportNormalMode so later writes run in normal mode.
    ''' </summary>
    Private Sub ExportPDUCodeSegment()

        Dim strAttributeName As String = Nothing
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim strErrorMsg As String = Nothing

        If GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then
            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdWriteCodeSegment)
            AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True
            AttributeData.ChildFields(0).ChildFields(0).FieldValue = ("0")

            Dim AttributeDataList() As DeviceDescriptionDataSet.AttributesRow = Nothing
            Dim i As Integer = 0

            'Read all Attributes from the CodeSegments
            AttributeDataList = OwnCmdData.Attributes.CreateAttributeList(AttributeData, CalculatedTotalNumberOfCodeSegments)

            Try
                i = 0
                'addapt the Attribute to the datacode segment
                For Each AttributeData In AttributeDataList
                    AttributeData.ChildFields(0).ChildFields(1).FieldValue = i.ToString  'Index
                    AttributeData.ChildFields(0).ChildFields(2).FieldValue = GuiCmdData.CodeSegments.FindByIndex(i).Segment 'Segment
                    i += 1
                Next

                'set Flag send to PDU file
                OwnCmdHeader.PDUExportMode = CmdHeaderFirmwareDownloadV2DataSet.PDUExportStates.PDUExportCodeSegment
                OwnCmdHeader.PDUExportFileName = GetDlgPDUExportFileName()
                OwnCmdHeader.PDUExportName = GetDlgPDUSoftwareIdentification()

                'send to PDU
                GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

                'Collect error Information
                i = 0
                For Each AttributeData In AttributeDataList
                    strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
                    If (Not strErrorMsg Is Nothing) Then
                        Throw New Exception(strErrorMsg)
                    End If
                    i += 1
                Next
            Catch ex As Exception
                Throw
            Finally
                OwnCmdHeader.PDUExportMode = CmdHeaderFirmwareDownloadV2DataSet.PDUExportStates.PDUExportNormalMode
                OwnCmdData.Attributes.DestroyAttributeList()
            End Try

        End If

        SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_CODE_SUCCESFULLY_EXPORTED")
    End Sub

    ''' <summary>
    ''' Same export as for code, over all data segments and with the data segment export mode; it
    ''' also resets the header mode and destroys the list in its Finally.
    ''' </summary>
    Private Sub ExportPDUDataSegment()

        Dim strAttributeName As String = Nothing
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim strErrorMsg As String = Nothing
        'Send Data to Meter
        If GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Then
            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdWriteDataSegment)
            AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True
            AttributeData.ChildFields(0).ChildFields(0).FieldValue = ("0")

            Dim AttributeDataList() As DeviceDescriptionDataSet.AttributesRow = Nothing
            Dim i As Integer = 0

            'Read all Attributes from the DataSegments
            AttributeDataList = OwnCmdData.Attributes.CreateAttributeList(AttributeData, CalculatedTotalNumberOfDataSegments)

            Try
                i = 0
                For Each AttributeData In AttributeDataList
                    'addapt the Attribute to the datacode segment
                    AttributeData.ChildFields(0).ChildFields(1).FieldValue = i.ToString  'Index
                    AttributeData.ChildFields(0).ChildFields(2).FieldValue = GuiCmdData.DataSegments.FindByIndex(i).Segment 'Segment
                    i += 1
                Next

                'set Flag send to PDU file
                OwnCmdHeader.PDUExportMode = CmdHeaderFirmwareDownloadV2DataSet.PDUExportStates.PDUExportDataSegment
                OwnCmdHeader.PDUExportFileName = GetDlgPDUExportFileName()
                OwnCmdHeader.PDUExportName = GetDlgPDUSoftwareIdentification()

                'send to PDU
                GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

                'Collect error Information
                i = 0
                For Each AttributeData In AttributeDataList
                    strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
                    If (Not strErrorMsg Is Nothing) Then
                        Throw New Exception(strErrorMsg)
                    End If
                    i += 1
                Next
            Catch ex As Exception
                Throw
            Finally
                OwnCmdHeader.PDUExportMode = CmdHeaderFirmwareDownloadV2DataSet.PDUExportStates.PDUExportNormalMode
                OwnCmdData.Attributes.DestroyAttributeList()
            End Try

        End If
        SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_DATA_SUCCESFULLY_EXPORTED")
    End Sub

    ''' <summary>
    ''' Mirror of ExecuteInitiateDownloading in export mode: reloads files and version and writes
    ''' the same three init fields with PDUExportInitiateDownload. It leaves that mode set
    ''' afterwards; each following export step sets its own mode before writing.
    ''' </summary>
    Private Sub ExportPDUInitSegmentObserver()

        Dim strAttributeName As String = Nothing
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim strErrorMsg As String = Nothing

        LoadSegments()
        ExecuteReadFirmwareVersion()

        strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdInitSegmentObsvr)
        AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
        OwnCmdData.Attributes.ResetAllSelection(False)
        AttributeData.Selected = True

        'Send If Code is not empty
        AttributeData.ChildFields(0).ChildFields(0).FieldValue = ("0")
        AttributeData.ChildFields(0).ChildFields(1).FieldValue = AccurateCodeLengthInBytes.ToString

        If GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Or GuiCmdData.ConfigurationInfos(0).CustomerDataLoadingFileChecked Then
            AttributeData.ChildFields(0).ChildFields(2).FieldValue = AccurateDataLengthInBytes.ToString
        Else
            AttributeData.ChildFields(0).ChildFields(2).FieldValue = "0"
        End If

        OwnCmdHeader.PDUExportMode = CmdHeaderFirmwareDownloadV2DataSet.PDUExportStates.PDUExportInitiateDownload
        OwnCmdHeader.PDUExportFileName = GetDlgPDUExportFileName()
        OwnCmdHeader.PDUExportName = GetDlgPDUSoftwareIdentification()

        'send to pdu
        GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)
        strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
        If (Not strErrorMsg Is Nothing) Then
            Throw New Exception(WrapCommunictionError(strErrorMsg))
        End If
    End Sub

    ''' <summary>
    ''' With a code file checked, writes the hash that CodeSegments.GetHash computes for this device
    ''' into the verify code attribute in export mode; otherwise only the obsolete message is set.
    ''' </summary>
    Private Sub ExportPDUVerifyCode()

        Dim strAttributeName As String = Nothing
        Dim strErrorMsg As String = Nothing

        If GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then

            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdVerifyCode)
            Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True

            AttributeData.ChildFields(0).FieldValue = GuiCmdData.CodeSegments.GetHash(DeviceInfos)

            'set Flag send to PDU file
            OwnCmdHeader.PDUExportMode = CmdHeaderFirmwareDownloadV2DataSet.PDUExportStates.PDUExportVerifyCode
            OwnCmdHeader.PDUExportFileName = GetDlgPDUExportFileName()
            OwnCmdHeader.PDUExportName = GetDlgPDUSoftwareIdentification()

            GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

            strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
            If (Not strErrorMsg Is Nothing) Then
                Throw New Exception(WrapCommunictionError(strErrorMsg))
            End If
            SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_DATA_VERIFICATION_SUCCESFULL")
        Else
            SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_CODE_VERIFICATION_OBSOLETE")
        End If

    End Sub

    ''' <summary>
    ''' Writes the data segment hash the same way without checking the data file itself; the PDU
    ''' export path calls it only when a device data file is checked.
    ''' </summary>
    Private Sub ExportPDUVerifyData()

        Dim strAttributeName As String = Nothing
        Dim strErrorMsg As String = Nothing

        strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdVerifyData)
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
        OwnCmdData.Attributes.ResetAllSelection(False)
        AttributeData.Selected = True

        AttributeData.ChildFields(0).FieldValue = GuiCmdData.DataSegments.GetHash(DeviceInfos)

        'set Flag send to PDU file
        OwnCmdHeader.PDUExportMode = CmdHeaderFirmwareDownloadV2DataSet.PDUExportStates.PDUExportVerifyData
        OwnCmdHeader.PDUExportFileName = GetDlgPDUExportFileName()
        OwnCmdHeader.PDUExportName = GetDlgPDUSoftwareIdentification()

        GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

        strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
        If (Not strErrorMsg Is Nothing) Then
            Throw New Exception(WrapCommunictionError(strErrorMsg))
        End If
        SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_DATA_VERIFICATION_SUCCESFULL")
    End Sub

    ''' <summary>
    ''' Without a code file it throws the cancelled message, so the export pass ends as Failed
    ''' before SetDlgPDUExportFinished is reached.
    ''' </summary>
    Private Sub ExportPDUActivate()

        Dim strAttributeName As String = Nothing
        Dim strErrorMsg As String = Nothing

        If GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then

            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdActivateApplication)
            Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True

            'set Flag send to PDU file
            OwnCmdHeader.PDUExportMode = CmdHeaderFirmwareDownloadV2DataSet.PDUExportStates.PDUExportActivateFirmware
            OwnCmdHeader.PDUExportFileName = GetDlgPDUExportFileName()
            OwnCmdHeader.PDUExportName = GetDlgPDUSoftwareIdentification()

            GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

            strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)

            If (Not strErrorMsg Is Nothing) Then
                Throw New Exception(WrapCommunictionError(strErrorMsg))
            End If
        Else
            Throw New Exception(MessageCenter.GetMessage("IDS_FUP_COMMAND_CANCELLED"))
        End If
    End Sub

    ''' <summary>
    ''' Called without an argument from the sequence and with total minus missing from the
    ''' brute-force resend. Example: 1024 segments from index 1000 send one batch of 24 and report
    ''' progress 1024 of 1024. Same batching, error and cancel rules as ExecuteDataDownloading, with
    ''' cancellation read from the CmdDownloadCode state.
    ''' </summary>
    Private Sub ExecuteCodeDownloading(Optional ByVal MySegmentIndex As Integer = 0)

        Dim strAttributeName As String = Nothing
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim strErrorMsg As String = Nothing

        'Send Code to Meter
        If GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then

            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdWriteCodeSegment)

            AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True
            AttributeData.ChildFields(0).ChildFields(0).FieldValue = ("0")

            If UseCmdDataReadWriteList Then
                Dim AttributeDataList() As DeviceDescriptionDataSet.AttributesRow = Nothing
                Dim nSegment As Integer = 100
                Dim i As Integer = 0

                Try

                    While ((Not MySegmentIndex >= CalculatedTotalNumberOfCodeSegments))
                        i = 0

                        If (CalculatedTotalNumberOfCodeSegments - MySegmentIndex) < nSegment Then
                            nSegment = (CalculatedTotalNumberOfCodeSegments - MySegmentIndex)
                        End If

                        AttributeData = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
                        AttributeDataList = OwnCmdData.Attributes.CreateAttributeList(AttributeData, nSegment)

                        While ((i < nSegment))
                            AttributeData = CType((AttributeDataList.GetValue(i)), DeviceDescriptionDataSet.AttributesRow)
                            AttributeData.ChildFields(0).ChildFields(1).FieldValue = (MySegmentIndex + i).ToString
                            AttributeData.ChildFields(0).ChildFields(2).FieldValue = GuiCmdData.CodeSegments.FindByIndex(MySegmentIndex + i).Segment
                            i += 1
                        End While

                        UpdateDlgOperationProgressInfo(MySegmentIndex + i, CalculatedTotalNumberOfCodeSegments)

                        GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

                        For j As Integer = 0 To (nSegment - 1)

                            AttributeData = CType((AttributeDataList.GetValue(j)), DeviceDescriptionDataSet.AttributesRow)
                            strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)

                            If (Not strErrorMsg Is Nothing) Then

                                OwnCmdData.Attributes.DestroyAttributeList()

                                Throw New Exception(WrapCommunictionError(strErrorMsg))
                            End If

                            If (GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadCode) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling) Then
                                OwnCmdData.Attributes.DestroyAttributeList()

                                Throw New Exception(MessageCenter.GetMessage("IDS_FUP_COMMAND_CANCELLED"))
                            End If
                        Next j
                        MySegmentIndex = (MySegmentIndex + i)
                        'Few lines below seem to have timing problem
                        'this information commming from InitSegmentObserver affects the first part of model ID names
                        'this causes problems in getattributebyname() method in BL
                        OwnCmdData.Attributes.DestroyAttributeList()
                    End While
                Catch ex As Exception
                    Throw

                Finally

                    OwnCmdData.Attributes.DestroyAttributeList()
                End Try
            Else
                ' Per-segment mode sends every CodeSegments row in table order and ignores
                ' MySegmentIndex.
                For Each MySegment As GuiCmdFirmwareDownloadV2DataSet.CodeSegmentsRow In GuiCmdData.CodeSegments

                    UpdateDlgOperationProgressInfo(MySegment.Index + 1, CalculatedTotalNumberOfCodeSegments)

                    'send code to meter
                    AttributeData.ChildFields(0).ChildFields(1).FieldValue = MySegment.Index.ToString  'Index
                    AttributeData.ChildFields(0).ChildFields(2).FieldValue = MySegment.Segment 'Segment

                    GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

                    strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
                    If (Not strErrorMsg Is Nothing) Then
                        Throw New Exception(WrapCommunictionError(strErrorMsg))
                    End If

                    If (GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadCode) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling) Then
                        Throw New Exception(MessageCenter.GetMessage("IDS_FUP_COMMAND_CANCELLED"))
                    End If
                Next
            End If
            SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_CODE_SUCCESFULLY_WROTE")
        Else
            SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_CODE_SUCCESFULLY_KEPT")
        End If
    End Sub

    ''' <summary>
    ''' With a code file checked, writes only the row at position 0 of CodeSegments under its own
    ''' index; the table must not be empty.
    ''' </summary>
    Private Sub ExecuteFirstCodeSegmentDownloading()

        Dim strAttributeName As String = Nothing
        Dim FirstCodeSegment As GuiCmdFirmwareDownloadV2DataSet.CodeSegmentsRow = Nothing
        Dim strErrorMsg As String = Nothing
        'Send Code to Meter
        If GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then
            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdWriteCodeSegment)
            Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True
            AttributeData.ChildFields(0).ChildFields(0).FieldValue = ("0")
            'send first code segment to meter
            FirstCodeSegment = GuiCmdData.CodeSegments.Item(0)
            AttributeData.ChildFields(0).ChildFields(1).FieldValue = FirstCodeSegment.Index.ToString
            AttributeData.ChildFields(0).ChildFields(2).FieldValue = FirstCodeSegment.Segment

            GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

            strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)

            If (Not strErrorMsg Is Nothing) Then
                Throw New Exception(WrapCommunictionError(strErrorMsg))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Skipped when the meter already reports the data as verified. Otherwise writes the hash of
    ''' all data segments into the verify data attribute and re-reads the state until the meter no
    ''' longer reports verification in progress; this polling has no delay and no limit. A final
    ''' not-ok state throws the failed message.
    ''' </summary>
    Private Sub ExecuteDataVerification()
        Dim strAttributeName As String = Nothing
        Dim ErrorMessage As String = Nothing

        ' 1 Trigger Data Verification
        If Not IsDataVerificationOk Then

            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdVerifyData)
            Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True

            AttributeData.ChildFields(0).FieldValue = GuiCmdData.DataSegments.GetHash(DeviceInfos)

            GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)
            ErrorMessage = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)

            If (Not ErrorMessage Is Nothing) Then
                Throw New Exception(WrapCommunictionError(ErrorMessage))
            Else

                ' 2 Verify by refreshing the list of missing segments
                Do
                    Call ExecuteTotalMissingSegmentsState()
                Loop While IsDataVerificationInProgress

                ' 3 Interpret, the result
                If Not IsDataVerificationOk Then
                    Throw New Exception(MessageCenter.GetMessage("IDS_FUP_COMMAND_FAILED"))
                Else

                    SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_DATA_VERIFICATION_SUCCESFULL")
                End If

            End If
        Else
            SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_DATA_VERIFICATION_OBSOLETE")
        End If
    End Sub

    ''' <summary>
    ''' Same three-step protocol for code, but it also needs a code file to be checked; otherwise
    ''' only the obsolete message is set and the step counts as done.
    ''' </summary>
    Private Sub ExecuteCodeVerification()
        Dim strAttributeName As String = Nothing
        Dim ErrorMessage As String = Nothing

        ' 1 Trigger Code Verification
        If GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked And Not IsCodeVerificationOk Then

            strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdVerifyCode)
            Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
            OwnCmdData.Attributes.ResetAllSelection(False)
            AttributeData.Selected = True

            AttributeData.ChildFields(0).FieldValue = GuiCmdData.CodeSegments.GetHash(DeviceInfos)

            GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)
            ErrorMessage = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)

            If (Not ErrorMessage Is Nothing) Then
                Throw New Exception(WrapCommunictionError(ErrorMessage))
            Else

                ' 2 Verify by refreshing the list of missing segments
                Do
                    Call ExecuteTotalMissingSegmentsState()
                Loop While IsCodeVerificationInProgress

                ' 3 Interpret, the result
                If Not IsCodeVerificationOk Then
                    Throw New Exception(MessageCenter.GetMessage("IDS_FUP_COMMAND_FAILED"))
                Else

                    SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_DATA_VERIFICATION_SUCCESFULL")
                End If

            End If
        Else
            SpecificOperationStateMessage = MessageCenter.GetMessage("IDS_FUP_CODE_VERIFICATION_OBSOLETE")
        End If
    End Sub

    ''' <summary>
    ''' With a code file checked, asks the dialog to confirm activation; False throws the cancelled
    ''' message. After the activate write the session is aborted and the local connection is taken
    ''' through a disconnect and back before the remote link is changed. Without a code file checked
    ''' nothing is sent and the step counts as successful.
    ''' </summary>
    Private Sub ExecuteDownloadActivation()

        Dim strAttributeName As String = Nothing
        Dim strErrorMsg As String = Nothing

        'Activate New Code
        If GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then

            ' Dialogo 'Activate Guide Application' shall contain parameter 'Activation Time'
            If UpdateDlgDownloadActivation() Then

                strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdActivateApplication)
                Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)

                OwnCmdData.Attributes.ResetAllSelection(False)
                AttributeData.Selected = True

                GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdWriteExtern)

                strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
                If (Not strErrorMsg Is Nothing) Then
                    Throw New Exception(WrapCommunictionError(strErrorMsg))
                End If

                ' The client session is cast to dMapClientSession to reach its local and remote
                ' connection watchers and the local device connection used below.
                Dim [single] As dMAP110ClientSession = MAP110Client.Session

                Dim localConnectionWatching As ILocalDeviceConnectionWatching = CType([single], dMapClientSession).LocalConnectionWatcher
                Dim remoteConnectionWatching As IRemoteDeviceConnectionWatching = CType([single], dMapClientSession).RemoteConnectionWatcher
                Dim LocalDeviceConnection As ILocalDeviceConnection = CType([single], dMapClientSession).LocalConnection.DeviceConnection

                'set all states to Disconncted
                Dim bShowCancelCommunicationAsError As Boolean = localConnectionWatching.ShowCancelCommunicationAsError
                Dim nTry As Integer = 0
                If bShowCancelCommunicationAsError Then
                    localConnectionWatching.ShowCancelCommunicationAsError = False
                End If

                Try
                    ' Actual PDUClosing was substituted complitely
                    Call AbortSession()
                    ' evaluate the local connection state
                    nTry = 0
                    ' Polls every 500 ms, at most 10 times (about 5 s), until the local connection
                    ' reports Disconnected; Application.DoEvents processes the current thread's
                    ' pending messages during the wait.
                    Do
                        Threading.Thread.Sleep(500)
                        Application.DoEvents()
                        nTry += 1
                    Loop While localConnectionWatching.LocalConnectionState <> ILocalDeviceConnectionWatching.LocalConnectionStates.LocalConnectionDisconnected AndAlso 10 > nTry

                    ' An Error state is cleared with ResetSessionError; any other state, including
                    ' a timeout without a disconnect, releases the session with UngetSession.
                    Select Case localConnectionWatching.LocalConnectionState
                        Case ILocalDeviceConnectionWatching.LocalConnectionStates.LocalConnectionError
                            LocalDeviceConnection.ResetSessionError()
                        Case Else
                            'This kills the sensor
                            LocalDeviceConnection.UngetSession()
                    End Select

                    nTry = 0
                    ' Second poll, again at most 10 times 500 ms, waits while the state stays
                    ' Disconnected and ends as soon as it changes or the tries run out.
                    Do
                        Threading.Thread.Sleep(500)
                        Application.DoEvents()
                        nTry += 1
                    Loop While localConnectionWatching.LocalConnectionState = ILocalDeviceConnectionWatching.LocalConnectionStates.LocalConnectionDisconnected AndAlso 10 > nTry

                Catch ex As Exception
                    Throw ex
                Finally
                    localConnectionWatching.ShowCancelCommunicationAsError = bShowCancelCommunicationAsError
                End Try

                'First close the remote connection before call its disconnected state is guilty and lead to popups.
                If remoteConnectionWatching.IsRemoteConnectionConnected OrElse remoteConnectionWatching.IsRemoteConnectionAbortAllowed Then
                    Try
                        CType([single], dMapClientSession).ChangeRemoteConnectionState()
                    Catch ex As Exception
                        'if not userInput then this is an send condifence feedback
                    End Try
                End If
            Else
                Throw New Exception(MessageCenter.GetMessage("IDS_FUP_COMMAND_CANCELLED"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Keeps the version read before, closes and reopens the session, reloads the model and reads
    ''' the version again, then shows "old -&gt; new" as the step message; both sides are equal when
    ''' nothing changed.
    ''' </summary>
    Private Sub ExecuteVersionChecking()
        Dim ActualFirmwareVersion As String = Nothing

        ActualFirmwareVersion = FullFirmwareVersion
        Me.CloseSession()

        ' - DD-Modell muss neu geladen werden
        ' - Fw - Revision auf undefined, damit sie neu ausgelesen wird
        OwnCmdData.SingletonDD.DDFirmware = "undefined"

        Me.OpenSession()
        Me.ExecuteModelLoading()
        Me.ExecuteReadFirmwareVersion()

        SpecificOperationStateMessage = ActualFirmwareVersion & " -> " & Me.FullFirmwareVersion
    End Sub

    ''' <summary>
    ''' Reads the meter's state attribute and copies each recognised field into its property; CBool
    ''' and CInt throw on text that does not convert. The SegmentInfos rows are rebuilt on every
    ''' call and pushed to the dialog.
    ''' </summary>
    Private Sub ExecuteTotalMissingSegmentsState()

        Dim strAttributeName As String = Nothing
        Dim strFieldName As String = Nothing
        Dim strDisplayName As String = Nothing
        Dim strFieldValue As String = Nothing
        Dim strDisplayValue As String = Nothing
        Dim strErrorMsg As String = Nothing

        strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdTotalMissingSegmentsState)
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
        GuiCmdData.SegmentInfos.Clear()
        OwnCmdData.Attributes.ResetAllSelection(False)
        AttributeData.Selected = True

        GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdDataExtern)

        strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
        If (Not strErrorMsg Is Nothing) Then
            Throw New Exception(WrapCommunictionError(strErrorMsg))
        End If

        For Each StateField As DeviceDescriptionDataSet.FieldsRow In AttributeData.ChildFields
            ' Field names are dotted paths and only the part after the last dot is compared, e.g.
            ' a.b.MissingCodeSegments matches FIELDNAME_MISSINGCODESEGMENTS; a name without a dot
            ' is used whole.
            Dim FieldNameParts() As String = StateField.FieldName.Split("."c)
            strFieldName = FieldNameParts(FieldNameParts.Length - 1)
            strFieldValue = StateField.FieldValue

            Select Case strFieldName
                Case FIELDNAME_CODEVERIFYPROGRESSSTATE
                    IsCodeVerificationInProgress = CBool(strFieldValue)
                Case FIELDNAME_CODECONSISTENCYSTATE
                    IsCodeVerificationOk = CBool(strFieldValue)
                Case FIELDNAME_DATAVERIFYPROGRESSSTATE
                    IsDataVerificationInProgress = CBool(strFieldValue)
                Case FIELDNAME_DATACONSISTENCYSTATE
                    IsDataVerificationOk = CBool(strFieldValue)
                Case FIELDNAME_FIRMWAREUPDATESTATE
                    FirmwareUpdateState = CType(strFieldValue, FirmwareUpdateStates)
                Case FIELDNAME_MISSINGCODESEGMENTS
                    MissingCodeSegments = CInt(strFieldValue)
                Case FIELDNAME_MISSINGDATASEGMENTS
                    MissingDataSegments = CInt(strFieldValue)
                Case FIELDNAME_SHORTNAMELISTSTATE
                    IsShortNameListOk = CBool(strFieldValue)
                Case FIELDNAME_TOTALNUMBEROFCODESEGMENTS
                    StateTotalNumberOfCodeSegments = CInt(strFieldValue)
                Case FIELDNAME_TOTALNUMBEROFDATASEGMENTS
                    StateTotalNumberOfDataSegments = CInt(strFieldValue)
                Case FIELDNAME_ACCURATECODELENGTH
                    StateAccurateCodeLength = CInt(strFieldValue)
                Case FIELDNAME_ACCURATEDATALENGTH
                    StateAccurateDataLength = CInt(strFieldValue)
            End Select

            ' Every field whose last name part is not "0" becomes a display row: its name, and its
            ' value mapped by the header's GetMappedValue, are both passed through
            ' SplitAtUpperCase.
            If "0" <> strFieldName Then
                strDisplayName = NORLANIA.General.Common.ExtString.SplitAtUpperCase(strFieldName, " "c)
                strDisplayValue = CType(CmdHeader, CmdHeaderFirmwareDownloadV2DataSet).GetMappedValue(strFieldName, strFieldValue)
                strDisplayValue = NORLANIA.General.Common.ExtString.SplitAtUpperCase(strDisplayValue, " "c)
                GuiCmdData.SegmentInfos.AddSegmentInfosRow(strDisplayName, strDisplayValue)
            End If
        Next

        UpdateDlgSegmentInfo(GuiCmdData.SegmentInfos)
    End Sub

    ''' <summary>
    ''' Reads the EepromCheckId attribute; its first child field value becomes FullFirmwareVersion
    ''' and is shown in the dialog before the error check, so a failed read can still change the
    ''' displayed version.
    ''' </summary>
    Private Sub ExecuteReadFirmwareVersion()

        Dim strAttributeName As String = Nothing
        Dim strErrorMsg As String = Nothing
        'Check Firmware version

        strAttributeName = (DDName & "." & OwnCmdHeader.ModelIdEepromCheckId)
        Dim AttributeData As DeviceDescriptionDataSet.AttributesRow = OwnCmdData.Attributes.FindByAttributeName(strAttributeName)
        OwnCmdData.Attributes.ResetAllSelection(False)
        AttributeData.Selected = True

        GUI2BL(Nothing, CmdDataSet.CmdTypes.cmdDataExtern)

        Me.FullFirmwareVersion = (AttributeData.ChildFields(0).FieldValue)
        m_Dlg.UpdateFirmwareVersion(Me.FullFirmwareVersion)


        'Verification of Read result
        strErrorMsg = DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(AttributeData)
        If (Not strErrorMsg Is Nothing) Then
            Throw New Exception(WrapCommunictionError(strErrorMsg))
        End If

        UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId)
    End Sub

    ''' <summary>
    ''' Scans lines until one contains ";" or the file ends; an empty file or one without ";" is not
    ''' addressed. The file is opened on every call and must exist, otherwise StreamReader throws.
    ''' </summary>
    Private Function IsAddressedFile(ByVal AFileName As String) As Boolean
        Dim Result As Boolean = False
        Dim AddressSpecifier As String = ";" ' ';' defines an Addressed file
        Using myFileReader As New StreamReader(AFileName)
            While Not (myFileReader.EndOfStream Or Result)
                '  ';' would define a Addressed file
                Result = myFileReader.ReadLine.Contains(AddressSpecifier)
            End While
            myFileReader.Close()
        End Using

        IsAddressedFile = Result
    End Function

    ''' <summary>
    ''' Pattern shared by all dialog wrappers: from a thread other than the dialog's, the call is
    ''' marshalled with Control.Invoke and waits for completion; on the dialog's own thread it runs
    ''' directly, but only once the window handle exists, otherwise the update is dropped.
    ''' </summary>
    Private Sub UpdateDlgTitle(ByVal ATitle As String)

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New UpdateTitleInvokedMethod(AddressOf Me.m_Dlg.UpdateTitle)
            CType(Me.m_Dlg, Control).Invoke(d, New Object() {ATitle})
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                Me.m_Dlg.UpdateTitle(ATitle)
            End If
        End If
    End Sub

    ''' <summary>
    ''' After switching, the dialog's state for the new operation is stored as
    ''' CurrentOperationInitialState.
    ''' </summary>
    Private Sub UpdateDlgOperation(ByVal AnOperation As IFirmwareDownloadDlgProgressInfo.Operations)

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New UpdateOperationInvokedMethod(AddressOf Me.m_Dlg.UpdateOperation)
            CType(Me.m_Dlg, Control).Invoke(d, New Object() {AnOperation})
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                Me.m_Dlg.UpdateOperation(AnOperation)
            End If
        End If

        Me.CurrentOperationInitialState = GetDlgOperationState(AnOperation)
    End Sub

    Private Sub UpdateDlgOperationState(ByVal AnOperationState As IFirmwareDownloadDlgProgressInfo.OperationStates, Optional ByVal AMessage As String = Nothing)

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New UpdateOperationStateInvokedMethod(AddressOf CType(Me.m_Dlg, IFirmwareDownloadDlgProgressInfo).UpdateOperationState)
            CType(Me.m_Dlg, Control).Invoke(d, New Object() {AnOperationState, AMessage})
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                ' Used UpdateStatus instead of UpdateOperationStatus
                ' Because in the firmware download the Spec. operation state message comes from dll not from berschrieben
                ' that operation state message was the same as operation state //D9078
                CType(Me.m_Dlg, IFirmwareDownloadDlgProgressInfo).UpdateOperationState(AnOperationState, Nothing)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Resets the dialog's operation states; the Download path calls it when every step of the
    ''' sequence already shows Successful.
    ''' </summary>
    Private Sub ResetDlgOperations()

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New ResetOperationsInvokedMethod(AddressOf Me.m_Dlg.ResetOperations)
            CType(Me.m_Dlg, Control).Invoke(d)
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                Me.m_Dlg.ResetOperations()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Index and count as passed by the callers, e.g. 300 of 352 after the third data batch.
    ''' </summary>
    Private Sub UpdateDlgOperationProgressInfo(ByVal AStepIndex As Integer, ByVal AStepCount As Integer)
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim d As New UpdateOperationProgressInfoInvokedMethod(AddressOf Me.m_Dlg.UpdateOperationProgressInfo)
            CType(Me.m_Dlg, Control).Invoke(d, New Object() {AStepIndex, AStepCount})
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                Me.m_Dlg.UpdateOperationProgressInfo(AStepIndex, AStepCount)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Hands the dialog the default file name; the path the user chose is read back through
    ''' GetDlgConfiguration.
    ''' </summary>
    Private Sub UpdateDlgDeviceDataSavingFile(ByVal ADefaultFileName As String)
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim d As New UpdateDeviceDataSavingFileInvokedMethod(AddressOf Me.m_Dlg.UpdateDeviceDataSavingFile)
            CType(Me.m_Dlg, Control).Invoke(d, New Object() {ADefaultFileName})
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                Me.m_Dlg.UpdateDeviceDataSavingFile(ADefaultFileName)
            End If
        End If
    End Sub

    Private Sub UpdateDlgSegmentInfo(ByVal ASegmentInfo As DataTable)

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New UpdateSegmentInfoInvokedMethod(AddressOf Me.m_Dlg.UpdateSegmentInfo)
            CType(Me.m_Dlg, Control).Invoke(d, New Object() {ASegmentInfo})
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                Me.m_Dlg.UpdateSegmentInfo(ASegmentInfo)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns the dialog's decision; without a handle it returns False, which
    ''' ExecuteUpdateMeterSpecificParameterList treats as a cancelled edit.
    ''' </summary>
    Private Function UpdateDlgSpecificParameterList(ByVal ADDDataSet As DeviceDescriptionDataSet, ByVal AShortNameArray As DeviceDescriptionDataSet.FieldsRow) As Boolean
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim d As New UpdateMeterSpecificParameterListInvokedMethod(AddressOf Me.m_Dlg.UpdateMeterSpecificParameterList)
            Return CBool(CType(Me.m_Dlg, Control).Invoke(d, New Object() {ADDDataSet, AShortNameArray}))
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                Return Me.m_Dlg.UpdateMeterSpecificParameterList(ADDDataSet, AShortNameArray)
            Else
                Return False
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns False without a handle, which ExecuteDownloadActivation turns into the cancelled
    ''' exception.
    ''' </summary>
    Private Function UpdateDlgDownloadActivation() As Boolean

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New UpdateDownloadActivationInvokedMethod(AddressOf Me.m_Dlg.UpdateDownloadActivation)
            Return CBool(CType(Me.m_Dlg, Control).Invoke(d))
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                Return Me.m_Dlg.UpdateDownloadActivation()
            Else

                Return False
            End If
        End If
    End Function


    ''' <summary>
    ''' Forwards the enable flag and activation time to the dialog under the same marshalling rule.
    ''' </summary>
    Private Sub EnableDlgActivationTimer(ByVal Enable As Boolean, ByVal ActivationTime As Integer)

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New EnableActivationTimerInvokedMethod(AddressOf Me.m_Dlg.EnableActivationTimer)
            CType(Me.m_Dlg, Control).Invoke(d, New Object() {Enable, ActivationTime})

        Else

            If CType(Me.m_Dlg, Control).IsHandleCreated Then

                Me.m_Dlg.EnableActivationTimer(Enable, ActivationTime)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Returns Failed when the dialog has no handle, so callers that test for Failed reopen the
    ''' session in that case.
    ''' </summary>
    Private Function GetDlgOperationState(ByVal AnOperation As IFirmwareDownloadDlgProgressInfo.Operations) As IFirmwareDownloadDlgProgressInfo.OperationStates

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New GetOperationStateInvokedMethod(AddressOf Me.m_Dlg.GetOperationState)
            Return CType(CType(Me.m_Dlg, Control).Invoke(d, New Object() {AnOperation}), IFirmwareDownloadDlgProgressInfo.OperationStates)
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                Return Me.m_Dlg.GetOperationState(AnOperation)
            Else
                Return IFirmwareDownloadDlgProgressInfo.OperationStates.Failed
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing when no handle exists; the delegate is typed as DataTable and its result is
    ''' cast to the typed configuration table.
    ''' </summary>
    Private Function GetDlgConfiguration() As GuiCmdFirmwareDownloadV2DataSet.ConfigurationInfosDataTable

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New GetConfigurationInvokedMethod(AddressOf Me.m_Dlg.GetConfiguration)
            Return DirectCast(CType(Me.m_Dlg, Control).Invoke(d), GuiCmdFirmwareDownloadV2DataSet.ConfigurationInfosDataTable)
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then
                Return CType(Me.m_Dlg.GetConfiguration(), GuiCmdFirmwareDownloadV2DataSet.ConfigurationInfosDataTable)
            Else
                Return Nothing
            End If
        End If
    End Function

    ''' <summary>
    ''' Returns Nothing without a handle; every PDU export step writes this value into the header
    ''' before its GUI2BL call.
    ''' </summary>
    Private Function GetDlgPDUExportFileName() As String

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New GetPDUExportFileNameInvokedMethod(AddressOf Me.m_Dlg.GetPDUExportFileName)
            Return CStr(CType(Me.m_Dlg, Control).Invoke(d))
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then

                Return Me.m_Dlg.GetPDUExportFileName()
            Else
                Return Nothing
            End If

        End If
    End Function

    ''' <summary>
    ''' Same rule as the export file name; the value becomes the header's PDUExportName.
    ''' </summary>
    Private Function GetDlgPDUSoftwareIdentification() As String

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New GetPDUSoftwareIdentificationInvokedMethod(AddressOf Me.m_Dlg.GetPDUSoftwareIdentification)
            Return CStr(CType(Me.m_Dlg, Control).Invoke(d))
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then

                Return Me.m_Dlg.GetPDUSoftwareIdentification()
            Else
                Return Nothing
            End If

        End If
    End Function

    ''' <summary>
    ''' Tells the dialog that the PDU export pass has finished; it is reached only when every export
    ''' step succeeded.
    ''' </summary>
    Private Sub SetDlgPDUExportFinished()

        If CType(Me.m_Dlg, Control).InvokeRequired Then

            Dim d As New PDUExportCompleted(AddressOf Me.m_Dlg.PDUExportFinished)
            CType(Me.m_Dlg, Control).Invoke(d)
        Else
            If CType(Me.m_Dlg, Control).IsHandleCreated Then

                Call Me.m_Dlg.PDUExportFinished()
            End If

        End If
    End Sub

    ''' <summary>
    ''' Prefixes the localized communication text and a space, e.g. prefix P and error E give "P E".
    ''' </summary>
    Private Function WrapCommunictionError(ByVal ErrorMessage As String) As String
        Dim RetVal As String = Nothing

        RetVal = MessageCenter.GetMessage("IDS_FUP_COMMUNICATION") & " " & ErrorMessage
        Return RetVal
    End Function


    ''' <summary>
    ''' Needs at least one configuration row. Takes the three characters after the last backslash of
    ''' the code file path and compares them with the first three of FullFirmwareVersion, e.g.
    ''' C:\fw\ABC_1.seg gives ABC; a mismatch throws. The data file is compared the same way when it
    ''' is checked, and a file name shorter than three characters makes Substring throw.
    ''' </summary>
    Private Sub FirmwareCompare()

        Dim imFirmware As Integer = 0

        If GuiCmdData.ConfigurationInfos.Rows.Count > 0 Then

            Dim ControlString As String = GuiCmdData.ConfigurationInfos.Rows(0).Item("DeviceCodeLoadingFile").ToString
            imFirmware = ControlString.LastIndexOf("\") + 1
            If ControlString.Substring(imFirmware, 3) <> FullFirmwareVersion.Substring(0, 3) Then
                Dim sErrorMsg As String = MessageCenter.GetMessage("IDS_FUP_WRONG_FIRMWARE_CODE")
                Throw New Exception(sErrorMsg)
            End If

            If CBool(GuiCmdData.ConfigurationInfos.Rows(0).Item("DeviceDataLoadingFileChecked").ToString) Then

                'Check if data file has right firmware version
                ControlString = GuiCmdData.ConfigurationInfos.Rows(0).Item("DeviceDataLoadingFile").ToString
                imFirmware = ControlString.LastIndexOf("\") + 1

                If ControlString.Substring(imFirmware, 3) <> FullFirmwareVersion.Substring(0, 3) Then
                    Dim sErrorMsg As String = MessageCenter.GetMessage("IDS_FUP_WRONG_FIRMWARE_DATA")
                    Throw New Exception(sErrorMsg)
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Delegate signatures match the dialog methods wrapped above, so Control.Invoke can call them
    ''' with the given argument arrays; GetConfiguration is typed as DataTable here and cast by its
    ''' wrapper.
    ''' </summary>
    Private Delegate Sub EnableActivationTimerInvokedMethod(ByVal Enable As Boolean, ByVal ActivationTime As Integer)
    Private Delegate Function GetConfigurationInvokedMethod() As DataTable
    Private Delegate Function GetOperationStateInvokedMethod(ByVal AnOperation As IFirmwareDownloadDlgProgressInfo.Operations) As IFirmwareDownloadDlgProgressInfo.OperationStates
    Private Delegate Function GetPDUExportFileNameInvokedMethod() As String
    Private Delegate Function GetPDUSoftwareIdentificationInvokedMethod() As String
    Private Delegate Sub PDUExportCompleted()
    Private Delegate Sub ResetOperationsInvokedMethod()
    Private Delegate Sub UpdateDeviceDataSavingFileInvokedMethod(ByVal ADefaultFileName As String)
    Private Delegate Function UpdateDownloadActivationInvokedMethod() As Boolean
    Private Delegate Function UpdateMeterSpecificParameterListInvokedMethod(ByVal ADDDataSet As DeviceDescriptionDataSet, ByVal AShortNameArray As DeviceDescriptionDataSet.FieldsRow) As Boolean
    Private Delegate Sub UpdateOperationInvokedMethod(ByVal AnOperation As IFirmwareDownloadDlgProgressInfo.Operations)
    Private Delegate Sub UpdateOperationProgressInfoInvokedMethod(ByVal AStepIndex As Integer, ByVal AStepCount As Integer)
    Private Delegate Sub UpdateOperationStateInvokedMethod(ByVal AnOperationState As IFirmwareDownloadDlgProgressInfo.OperationStates, ByVal AMessage As String)
    Private Delegate Sub UpdateSegmentInfoInvokedMethod(ByVal ASegmentInfo As DataTable)
    Private Delegate Sub UpdateTitleInvokedMethod(ByVal ATitle As String)

End Class
