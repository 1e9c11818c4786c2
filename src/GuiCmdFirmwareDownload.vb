' NORLANIA.dMAP110.Client.Forms.GuiCmdFirmwareDownload
'
' this class handles firmware downloading mechanism
' for E660_A01/A02, E660_A03, as well as for E860_A01/A02
'
Imports System.Threading

Imports NORLANIA.General.Common

Imports NORLANIA.dMAP110.Common

'-------------------------------------------------------------------------------
' <summary>
'  Class containing the business logic for the firmware download.
'  Implements ICmdProgressInfo.
' </summary>
'
' <desc>
' <para>
' Remarks:
' <list type="-">
'   <item>None.</item>
' </list>
' </para>
' </desc>
'-------------------------------------------------------------------------------
Public Class GuiCmdFirmwareDownload
    Inherits GuiCmdBaseClass
    Implements ICmdProgressInfo

#Region "- Imports"

#End Region

#Region "- Constants"

    ' field names
    Private Const FIELDNAME_CODEVERIFYPROGRESSSTATE As String = "CodeVerifyProgressState"
    ''' <summary>
    ''' Together with the constant above, these names are compared with the last dot-separated part
    ''' of each response field name in ExecuteReadSegmentInfos. A field whose suffix matches none of
    ''' them still appears in the segment info table but changes no status flag.
    ''' </summary>
    Private Const FIELDNAME_CODECONSISTENCYSTATE As String = "CodeConsistencyState"
    Private Const FIELDNAME_DATAVERIFYPROGRESSSTATE As String = "DataVerifyProgressState"
    Private Const FIELDNAME_DATACONSISTENCYSTATE As String = "DataConsistencyState"
    Private Const FIELDNAME_FIRMWAREUPDATESTATE As String = "FirmwareUpdateState"
#End Region

#Region "- Enumerations"

    ''' <summary>
    ''' Values come from the FirmwareUpdateState response field through CInt.
    ''' ExecuteDownloadActivation keeps polling while the state is ReadyForUpdate and throws on
    ''' ActivationFailed. Any other integer casts without error and also ends that polling loop.
    ''' </summary>
    Private Enum FirmwareUpdateStates
        ReadyForUpdate = 0
        ActivationCompleted = 1
        ActivationFailed = 2
    End Enum

#End Region

#Region "- Delegates"

    ''' <summary>
    ''' These delegate types mirror the dialog's methods one to one, so the worker thread can
    ''' marshal each call through Control.Invoke. A signature must match its dialog method exactly,
    ''' or the AddressOf binding in the Dlg helpers will not compile.
    ''' </summary>
    Private Delegate Sub UpdateTitleInvokedMethod(ByVal aTitle As String)
    Private Delegate Sub UpdateOperationInvokedMethod(ByVal anOperation As IFirmwareDownloadDlgProgressInfo.Operations)
    Private Delegate Sub UpdateOperationStateInvokedMethod(ByVal anOperationState As IFirmwareDownloadDlgProgressInfo.OperationStates, ByVal AMessage As String)
    Private Delegate Sub ResetOperationsInvokedMethod()
    Private Delegate Sub UpdateOperationProgressInfoInvokedMethod(ByVal aStepIndex As Integer, ByVal aStepCount As Integer)
    Private Delegate Sub UpdateDeviceDataSavingFileInvokedMethod(ByVal aDefaultFileName As String)
    Private Delegate Sub UpdateSegmentInfoInvokedMethod(ByVal aSegmentInfo As System.Data.DataTable)
    ''' <summary>
    ''' The two function delegates exist because Invoke returns the dialog method's result as
    ''' Object, which GetDlgConfiguration and GetDlgOperationState then cast back.
    ''' </summary>
    Private Delegate Function GetConfigurationInvokedMethod() As System.Data.DataTable
    Private Delegate Function GetOperationStateInvokedMethod(ByVal anOperation As IFirmwareDownloadDlgProgressInfo.Operations) As IFirmwareDownloadDlgProgressInfo.OperationStates

#End Region

#Region "- Member declarations"

    ''' <summary>
    ''' Assigned only by SetProgressDialog, and WithEvents is what connects the DlgClick handler
    ''' further down. Every Dlg helper casts this field to Control, so it must be set, and must be a
    ''' Control, before SubProcedureToExecute runs.
    ''' </summary>
    Private WithEvents m_Dlg As IFirmwareDownloadDlgProgressInfo = Nothing
    ''' <summary>
    ''' Base title fixed in SetProgressDialog; every later title refresh appends the device id and
    ''' firmware version to it.
    ''' </summary>
    Private m_DlgTitle As String = ""
    ''' <summary>
    ''' Written by the click handler and read by the worker loop after WaitOne returns, so it always
    ''' holds the last button pressed.
    ''' </summary>
    Private m_DlgEventType As IFirmwareDownloadDlgProgressInfo.EventTypes = IFirmwareDownloadDlgProgressInfo.EventTypes.Close


    ''' <summary>
    ''' AutoReset means each Set releases exactly one WaitOne and then clears itself, so one click
    ''' normally drives one pass of the event loop. Several clicks made while the worker is busy
    ''' collapse into one signal, and the pass then sees only the last event type.
    ''' </summary>
    Private m_DlgEventWaitHandle As EventWaitHandle


    ''' <summary>
    ''' Holds the configuration row copied from the dialog, the code and data segments loaded from
    ''' or saved to files, and the status rows shown in the dialog.
    ''' </summary>
    Private m_GuiCmdData As GuiCmdFirmwareDownloadDataSet = Nothing

    ''' <summary>
    ''' Selects how segments travel. True builds one attribute list and sends all segments in a
    ''' single GUI2BL call. False sends one segment per call, with a progress update for each (and,
    ''' on writes, a cancel check). The constructor sets it to True.
    ''' </summary>
    Private m_UseCmdDataReadWriteList As Boolean = False

    ''' <summary>
    ''' Byte lengths and segment counts are filled by ExecuteModelLoading. The lengths go to the
    ''' device in ExecuteInitiateDownloading, and the counts drive the loops and the file size
    ''' checks.
    ''' </summary>
    Private m_AccurateCodeLengthInBytes As Integer = 0
    Private m_TotalNumberOfCodeSegments As Integer = 0
    Private m_AccurateDataLengthInBytes As Integer = 0
    Private m_TotalNumberOfDataSegments As Integer = 0
    ''' <summary>
    ''' Passed to Thread.Sleep as seconds times 1000, so a value of 5 waits 5000 ms after
    ''' activation.
    ''' </summary>
    Private m_ActivationTimeInSeconds As Integer = 0

    ''' <summary>
    ''' Captured by UpdateDlgOperation before the state is switched to Running, so it is the state
    ''' the operation had in the dialog before this attempt. ExecuteDownloadActivation waits the
    ''' full activation time only when this is Ready, not when an earlier attempt left another
    ''' state.
    ''' </summary>
    Private m_CurrentOperationInitialState As IFirmwareDownloadDlgProgressInfo.OperationStates = IFirmwareDownloadDlgProgressInfo.OperationStates.Ready
    ''' <summary>
    ''' Cleared before each operation and passed along with the Successful state when the operation
    ''' ends. Nested calls overwrite it. For example, the verification run inside
    ''' ExecuteDataDownloading sets its own text, which the outer method then replaces.
    ''' </summary>
    Private m_SpecificOperationStateMessage As String = Nothing

    ''' <summary>
    ''' Stays Nothing until ExecuteReadFirmwareVersion first succeeds. Until then, the title code in
    ''' SubProcedureToExecute falls back to DeviceInfos.Firmware.
    ''' </summary>
    Private m_FirmwareVersion As String = Nothing

    ''' <summary>
    ''' These four flags change only in ExecuteReadSegmentInfos. The InProgress flags are polled
    ''' until they clear. The Ok flags also let verification be skipped and let the full segment
    ''' rewrite be skipped.
    ''' </summary>
    Private m_IsCodeVerificationInProgress As Boolean = False
    Private m_IsCodeVerificationOk As Boolean = False
    Private m_IsDataVerificationInProgress As Boolean = False
    Private m_IsDataVerificationOk As Boolean = False

    ''' <summary>
    ''' Also set only by ExecuteReadSegmentInfos. Its initial ReadyForUpdate value keeps the
    ''' activation polling loop running until the device reports another state.
    ''' </summary>
    Private m_FirmwareUpdateState As FirmwareUpdateStates = FirmwareUpdateStates.ReadyForUpdate

#End Region

#Region "- Construction and destruction"

    ''' <summary>
    ''' The wait handle starts unsignaled, so the event loop blocks after initialization until the
    ''' first click arrives.
    ''' </summary>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        Me.GuiCmdData = New GuiCmdFirmwareDownloadDataSet
        Me.UseCmdDataReadWriteList = True
        Me.DlgEventWaitHandle = New EventWaitHandle(False, EventResetMode.AutoReset)
    End Sub

#End Region

#Region "- Properties"

    ''' <summary>
    ''' Read by the upload path and by both download paths to choose between the batched request and
    ''' the per-segment request.
    ''' </summary>
    Public Property UseCmdDataReadWriteList() As Boolean
        Get
            Return Me.m_UseCmdDataReadWriteList
        End Get
        Set(ByVal aValue As Boolean)
            Me.m_UseCmdDataReadWriteList = aValue
        End Set
    End Property

    ''' <summary>
    ''' This cast succeeds because CreateCmdHeader below creates the header as this type. Every
    ''' model id used to build an attribute name comes from it.
    ''' </summary>
    Private ReadOnly Property OwnCmdHeader() As CmdHeaderFirmwareDownloadDataSet
        Get
            Return CType(Me.CmdHeader, CmdHeaderFirmwareDownloadDataSet)
        End Get
    End Property

    ''' <summary>
    ''' Every attribute lookup, selection reset and response read goes through this cast of the base
    ''' CmdData.
    ''' </summary>
    Private ReadOnly Property OwnCmdData() As NORLANIA.MAP.Common.DeviceDescriptionDataSet
        Get
            Return CType(Me.CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
        End Get
    End Property

    Private Property GuiCmdData() As GuiCmdFirmwareDownloadDataSet
        Get
            Return Me.m_GuiCmdData
        End Get
        Set(ByVal value As GuiCmdFirmwareDownloadDataSet)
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

    Private Property TotalNumberOfCodeSegments() As Integer
        Get
            Return Me.m_TotalNumberOfCodeSegments
        End Get
        Set(ByVal value As Integer)
            Me.m_TotalNumberOfCodeSegments = value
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

    Private Property TotalNumberOfDataSegments() As Integer
        Get
            Return Me.m_TotalNumberOfDataSegments
        End Get
        Set(ByVal value As Integer)
            Me.m_TotalNumberOfDataSegments = value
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

    Private Property FirmwareVersion() As String
        Get
            Return Me.m_FirmwareVersion
        End Get
        Set(ByVal value As String)
            Me.m_FirmwareVersion = value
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

    ''' <summary>
    ''' Set only in SetProgressDialog.
    ''' </summary>
    Private ReadOnly Property DlgTitle() As String
        Get
            Return Me.m_DlgTitle
        End Get
    End Property

    Private Property DlgEventWaitHandle() As EventWaitHandle
        Get
            Return Me.m_DlgEventWaitHandle
        End Get
        Set(ByVal value As EventWaitHandle)
            Me.m_DlgEventWaitHandle = value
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
    ''' Prefix for every attribute lookup, so a model id M is looked up as "DD.M".
    ''' </summary>
    Private ReadOnly Property DDName() As String
        Get
            Return "DD"
        End Get
    End Property

#End Region

#Region "- Methods"


#Region "- Overrides"

    ''' <summary>
    ''' The base class uses this factory to create its CmdHeader, which OwnCmdHeader then relies on.
    ''' </summary>
    Protected Overrides Function CreateCmdHeader() As CmdDataSet
        Return New CmdHeaderFirmwareDownloadDataSet
    End Function

#End Region

#Region "- ICmdProgressInfo Interface Support"

    'This function provides the type of the progress dialog to the GuiManager.
    Public Function GetProgressDialogType() As System.Type _
        Implements ICmdProgressInfo.GetProgressDialogType
        ' Tells the caller which dialog class to create for this command.
        Return GetType(dlgFirmwareDownload)
    End Function

    'This function is called by the GuiManager after creating the progress dialog.
    Public Sub SetProgressDialog(ByRef oProgressDialog As IDlgProgressInfo) _
        Implements ICmdProgressInfo.SetProgressDialog
        ' The cast fails if the dialog does not implement IFirmwareDownloadDlgProgressInfo.
        ' Assigning the WithEvents field is what hooks up dlgFirmwareDownload_DlgClick.
        Me.m_Dlg = CType(oProgressDialog, IFirmwareDownloadDlgProgressInfo)
        ' Cached, so later title refreshes can append device details without calling GetTitle
        ' again.
        Me.m_DlgTitle = Me.GetTitle(True)

        Me.m_Dlg.UpdateTitle(Me.m_DlgTitle)
        ' Calls the dialog directly rather than through the Invoke helpers used elsewhere.
        Me.m_Dlg.UpdateOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running, Nothing)

    End Sub

    ''' <summary>
    ''' The session opened here stays open during the whole event loop. ExecuteVersionChecking
    ''' closes and reopens it partway through.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.Undefined)
    End Sub

    ''' <summary>
    ''' Runs when a dialog button is pressed and hands the event to the worker waiting in
    ''' SubProcedureToExecute.
    ''' </summary>
    Private Sub dlgFirmwareDownload_DlgClick(ByVal AnEventType As IFirmwareDownloadDlgProgressInfo.EventTypes) Handles m_Dlg.DlgClick

        ' The type is stored before Set, so the woken worker reads the new value. Reversing the
        ' two lines could let it act on the previous event.
        Me.DlgEventType = AnEventType
        Me.DlgEventWaitHandle.Set()
    End Sub

#End Region

#Region "- Command sub-procedure"

    ''' <summary>
    ''' Runs the whole command on the worker thread. It first shows CmdInitialize as running while
    ''' it loads the model, reads the firmware version and reads the segment status. It then loops,
    ''' waiting for dialog clicks. Upload saves the device data to a file, Download runs the
    ''' download sequence, and Close ends the loop. A failure inside the loop is only reported on
    ''' the dialog, so the user can retry.
    ''' </summary>
    Public Overrides Sub SubProcedureToExecute()

        ' Holds the loop variable of the download sequence, so the operation being run is known
        ' across iterations.
        Dim aDlgOperation As IFirmwareDownloadDlgProgressInfo.Operations = IFirmwareDownloadDlgProgressInfo.Operations.None
        Dim aCommandIsStarted As Boolean = False
        Dim aCommandErrorMessage As String = ""

        Try
            Me.CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

            ' Initialization is shown as the CmdInitialize operation; a failure here leaves the
            ' loop unreached and goes to the outer Catch.
            Me.UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdInitialize)
            Me.UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

            '--- First read model:
            Me.ExecuteModelLoading()

            '--- Next read the current firmware version (First step)
            Me.ExecuteReadFirmwareVersion()

            '--- Initialize the communication segments and firmware version
            Me.ExecuteReadSegmentInfos()
            ' FirmwareVersion stays Nothing only if no firmware read has stored a value, in which
            ' case the device's stored firmware string is shown instead.
            If FirmwareVersion Is Nothing Then
                Me.UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId & " - " & DeviceInfos.Firmware)
            Else
                Me.UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId & " - " & FirmwareVersion)
            End If

            Me.UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful)

            ' The loop ends only on a Close event or on an exception escaping the inner Try. In
            ' practice every exception inside is caught and reported, and the loop waits for the
            ' next click.
            While True

                Try
                    ' Blocks this worker until the click handler signals.
                    Me.DlgEventWaitHandle.WaitOne()

                    ' Clearing before the merge leaves only the dialog's current settings in the
                    ' table. The Execute methods read them as ConfigurationInfos(0).
                    Me.GuiCmdData.ConfigurationInfos.Clear()
                    Me.GuiCmdData.ConfigurationInfos.Merge(Me.GetDlgConfiguration)
                    Me.SpecificOperationStateMessage = Nothing

                    Select Case Me.DlgEventType
                        ' Upload reads all data segments into a file, then refreshes the status so
                        ' the dialog shows the device's current state.
                        Case IFirmwareDownloadDlgProgressInfo.EventTypes.Upload

                            Me.UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.CmdUploadData)
                            Me.UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)

                            Me.ExecuteDataUploading()
                            Me.ExecuteReadSegmentInfos()

                            Me.UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, Me.SpecificOperationStateMessage)

                        Case IFirmwareDownloadDlgProgressInfo.EventTypes.Download

                            ' Runs each operation from CmdInitiateDownload to CmdCheckVersion in
                            ' the numeric order of those enum values, and skips any the dialog
                            ' already shows as Successful. A retry therefore resumes at the first
                            ' step that did not finish. For example, after a failure in
                            ' CmdVerifyCode, the next Download click starts at CmdVerifyCode. If
                            ' every step was already Successful, nothing starts, the dialog is
                            ' reset and the loop runs the full sequence.
                            Do
                                aCommandIsStarted = False
                                For aDlgOperation = IFirmwareDownloadDlgProgressInfo.Operations.CmdInitiateDownload To IFirmwareDownloadDlgProgressInfo.Operations.CmdCheckVersion
                                    Me.SpecificOperationStateMessage = Nothing

                                    ' The dialog's own state is the record of progress. Without a
                                    ' dialog handle, GetDlgOperationState returns Failed, so the
                                    ' step is run.
                                    If Not Me.GetDlgOperationState(aDlgOperation) = IFirmwareDownloadDlgProgressInfo.OperationStates.Successful Then

                                        aCommandIsStarted = True

                                        Me.UpdateDlgOperation(aDlgOperation)
                                        ' UpdateDlgOperation has just recorded the state from
                                        ' before this line, which ExecuteDownloadActivation uses
                                        ' to decide whether to sleep.
                                        Me.UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Running)
                                        Select Case aDlgOperation
                                            Case IFirmwareDownloadDlgProgressInfo.Operations.CmdInitiateDownload
                                                Me.ExecuteInitiateDownloading()

                                            Case IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadData
                                                Me.ExecuteDataDownloading()

                                            Case IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadCode
                                                Me.ExecuteCodeDownloading()

                                            Case IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyData
                                                Me.ExecuteDataVerification()

                                            Case IFirmwareDownloadDlgProgressInfo.Operations.CmdVerifyCode
                                                Me.ExecuteCodeVerification()

                                            Case IFirmwareDownloadDlgProgressInfo.Operations.CmdActivateDownload
                                                Me.ExecuteDownloadActivation()

                                            Case IFirmwareDownloadDlgProgressInfo.Operations.CmdCheckVersion
                                                Me.ExecuteVersionChecking()
                                        End Select
                                        ' Refreshes the status after every step, so the
                                        ' verification and update flags and the dialog table
                                        ' reflect the device before the next step reads them.
                                        Me.ExecuteReadSegmentInfos()

                                        Me.UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful, Me.SpecificOperationStateMessage)
                                    End If
                                Next

                                ' Reached only when every step was already Successful. Resetting
                                ' the dialog makes them eligible again for the next pass of the Do
                                ' loop.
                                If Not aCommandIsStarted Then
                                    Me.ResetDlgOperations()
                                End If

                            Loop While Not aCommandIsStarted

                        ' The only normal exit from the event loop. The outer Finally still runs
                        ' afterwards.
                        Case IFirmwareDownloadDlgProgressInfo.EventTypes.Close

                            Exit While

                    End Select

                    ' The title is rebuilt after each event because CmdCheckVersion and
                    ' CmdInitiateDownload can change FirmwareVersion.
                    If Me.FirmwareVersion Is Nothing Then
                        Me.UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId & " - " & DeviceInfos.Firmware)
                    Else
                        Me.UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId & " - " & FirmwareVersion)
                    End If

                Catch ex As Exception
                    ' A GUIException carries its text in sErrorMsg; any other exception
                    ' contributes its Message.
                    If TypeOf ex Is GUIException Then
                        aCommandErrorMessage = CType(ex, GUIException).sErrorMsg
                    Else
                        aCommandErrorMessage = ex.Message
                    End If
                    ' Marks the current operation Failed with the text. The remaining download
                    ' steps are skipped, and the loop then waits for the next click.
                    Me.UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Failed, aCommandErrorMessage)
                End Try

            End While

        Catch ex As Exception
            ' Reached when initialization fails or an exception escapes the inner handler. The
            ' dialog is moved to DlgClose before the exception is rethrown to the caller.
            Me.UpdateDlgOperation(IFirmwareDownloadDlgProgressInfo.Operations.DlgClose)
            Throw
        Finally
            ' Runs on every exit, normal or by exception, and marks whatever operation is current
            ' as Successful.
            Me.UpdateDlgOperationState(IFirmwareDownloadDlgProgressInfo.OperationStates.Successful)
        End Try

    End Sub

#End Region

    ''' <summary>
    ''' Must run before anything that uses the segment counts or activation time.
    ''' ExecuteVersionChecking runs it again after reopening the session.
    ''' </summary>
    Private Sub ExecuteModelLoading()

        '--- Load model from single model
        Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdModels)

        'General calculation approach for the segment counts
        Me.AccurateCodeLengthInBytes = Me.OwnCmdHeader.ReservedProgramCodeBytes
        ' Integer division into 64-byte segments. For example, 1000 reserved bytes give 15
        ' segments, and the remaining 40 bytes are not counted.
        Me.TotalNumberOfCodeSegments = Me.AccurateCodeLengthInBytes \ 64

        Me.AccurateDataLengthInBytes = Me.OwnCmdHeader.ReservedActiveParameterDataBytes
        Me.TotalNumberOfDataSegments = Me.AccurateDataLengthInBytes \ 64

        ' Read once per model load, then used as the sleep length in ExecuteDownloadActivation.
        Me.ActivationTimeInSeconds = Me.OwnCmdHeader.ActivationTimeInSeconds

    End Sub

    ''' <summary>
    ''' Reads TotalNumberOfDataSegments data segments from the device through the read data segment
    ''' attribute. Each segment is stored with its index, and the rows are saved to a file the user
    ''' chooses in the dialog.
    ''' </summary>
    Private Sub ExecuteDataUploading()

        Dim aAttributeName As String = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim aParameterFieldRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing
        Dim aResponse As String = Nothing
        Dim anErrorMessage As String = Nothing

        aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdReadDataSegment
        aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

        '---
        Me.GuiCmdData.DataSegments.Clear()

        '---
        Me.OwnCmdData.Attributes.ResetAllSelection(False)
        ' The access selector is set on the base row before it is used to build the attribute list
        ' or is selected.
        aSelectorRow.AttributeAccessSelector = "0"

        If Me.UseCmdDataReadWriteList Then
            Dim attributeListSource() As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
            Dim attributeIndex As Integer = 0

            '--- Create the attribute list for the Cmd read/write list
            attributeListSource = OwnCmdData.Attributes.CreateAttributeList(aSelectorRow, Me.TotalNumberOfDataSegments)

            Try
                '--- Load request
                attributeIndex = 0
                ' Each list entry gets its own segment index as its first parameter, 0 through
                ' TotalNumberOfDataSegments - 1.
                For Each aSelectorRow In attributeListSource
                    aParameterFieldRow = Me.OwnCmdData.AttributeListDataSet.Fields.GetSelectorParameterFieldAt(aSelectorRow, 0)
                    aParameterFieldRow.FieldValue = attributeIndex.ToString
                    attributeIndex += 1
                Next

                '--- Load model from communication stack
                Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdModels)

                '--- Read response into a structured dataset when using the Cmd read/write list
                attributeIndex = 0
                ' The responses are read only after the single GUI2BL call above. A Nothing
                ' response adds no row, so DataSegments can end up with fewer rows than the
                ' segment count. The first entry reporting an error stops the loop with an
                ' exception.
                For Each aSelectorRow In attributeListSource

                    aResponse = Me.OwnCmdData.AttributeListDataSet.Fields.GetSelectorResponseFieldAt(aSelectorRow, 0).ChildFields(0).FieldValue
                    If Not aResponse Is Nothing Then
                        Me.GuiCmdData.DataSegments.AddDataSegmentsRow(attributeIndex, aResponse)
                    End If

                    anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
                    If Not anErrorMessage Is Nothing Then
                        Throw New Exception(anErrorMessage)
                    End If

                    attributeIndex += 1
                Next

            Catch ex As Exception
                ' Rethrows unchanged; the Catch exists only so the Finally pairs every
                ' CreateAttributeList with DestroyAttributeList.
                Throw

            Finally
                OwnCmdData.Attributes.DestroyAttributeList()
            End Try

        Else

            ' Per-segment path: a single selected row is reused and its parameter rewritten on
            ' each pass. With 3 segments it sends indices 0, 1 and 2 and reports progress 1/3, 2/3
            ' and 3/3.
            aSelectorRow.Selected = True

            '--- Read response into an amorf dataset when using the data segment API
            For aDataSegmentIndex As Integer = 0 To Me.TotalNumberOfDataSegments - 1
                Me.UpdateDlgOperationProgressInfo(aDataSegmentIndex + 1, Me.TotalNumberOfDataSegments)
                aParameterFieldRow = Me.OwnCmdData.Fields.GetSelectorParameterFieldAt(aSelectorRow, 0)
                With Me.OwnCmdData.Fields.GetSelectorResponseFieldAt(aSelectorRow, 0)

                    aParameterFieldRow.FieldValue = aDataSegmentIndex.ToString
                    Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdModels)

                    aResponse = .ChildFields(0).FieldValue

                End With

                ' Same rules as the batched path: empty responses are skipped, and an error on any
                ' segment ends the upload.
                If Not aResponse Is Nothing Then
                    Me.GuiCmdData.DataSegments.AddDataSegmentsRow(aDataSegmentIndex, aResponse)
                End If

                anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
                If Not anErrorMessage Is Nothing Then
                    Throw New Exception(anErrorMessage)
                End If
            Next

        End If

        ' Offers the DD name plus ".dat" as the default file name. Merging the dialog
        ' configuration again picks up the path the user actually chose.
        Me.UpdateDlgDeviceDataSavingFile(Me.OwnCmdData.SingletonDD.DDName & ".dat")
        Me.GuiCmdData.ConfigurationInfos.Merge(Me.GetDlgConfiguration)

        ' A Nothing path is treated as a cancelled save: the read data is kept in memory only.
        If Not Me.GuiCmdData.ConfigurationInfos(0).DeviceDataSavingFile Is Nothing Then
            Me.GuiCmdData.DataSegments.SaveSegments(Me.GuiCmdData.ConfigurationInfos(0).DeviceDataSavingFile)
            Me.SpecificOperationStateMessage = "saved as: " & Me.GuiCmdData.ConfigurationInfos(0).DeviceDataSavingFile
        Else
            Me.SpecificOperationStateMessage = "operation cancelled"
        End If

    End Sub

    ''' <summary>
    ''' First step of a download. It requires at least one of the code and data files to be
    ''' selected. Each selected file is loaded and its segment count checked against the model, the
    ''' firmware version is read again, and the initialization attribute is then sent.
    ''' </summary>
    Private Sub ExecuteInitiateDownloading()

        Dim aAttributeName As String = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim anErrorMessage As String = Nothing

        '--- Read segment files if possible:
        '    set codeLength to 0 if no code segments should be downloaded,
        '    set dataLength to 0 if no data segments should be downloaded
        If Not Me.GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked And Not Me.GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then
            ' Both selections unchecked would leave nothing to download.
            Throw New Exception("Missing device code or device data selection.")
        End If
        If Me.GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then
            Me.GuiCmdData.CodeSegments.LoadSegments(Me.GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFile)
            ' The file must give exactly the model's segment count. For example, a file of 15
            ' segments against 16 expected fails with "Wrong number of segments: 15 instead of
            ' 16".
            If Not Me.GuiCmdData.CodeSegments.Count = Me.TotalNumberOfCodeSegments Then
                Throw New Exception("Wrong number of segments: " & Me.GuiCmdData.CodeSegments.Count.ToString & " instead of " & Me.TotalNumberOfCodeSegments.ToString)
            End If
        End If
        If Me.GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Then
            Me.GuiCmdData.DataSegments.LoadSegments(Me.GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFile)
            If Not Me.GuiCmdData.DataSegments.Count = Me.TotalNumberOfDataSegments Then
                Throw New Exception("Wrong number of segments: " & Me.GuiCmdData.DataSegments.Count.ToString & " instead of " & Me.TotalNumberOfDataSegments.ToString)
            End If
        End If

        '--- Call ReadFirmwareVersion to update the firmware version (last step)
        Me.ExecuteReadFirmwareVersion()

        ' The initialization attribute takes three child values: "0", then the reserved code
        ' length and the reserved data length in bytes taken from the model header.
        aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdInitSegmentObsvr
        aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

        Me.OwnCmdData.Attributes.ResetAllSelection(False)
        aSelectorRow.Selected = True

        aSelectorRow.ChildFields(0).ChildFields(0).FieldValue = "0"
        aSelectorRow.ChildFields(0).ChildFields(1).FieldValue = Me.AccurateCodeLengthInBytes.ToString
        aSelectorRow.ChildFields(0).ChildFields(2).FieldValue = Me.AccurateDataLengthInBytes.ToString

        ' Requests that make the device act go through CmdExecute, whereas reads in this class use
        ' CmdModels.
        Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)

        anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
        If Not anErrorMessage Is Nothing Then
            Throw New Exception(anErrorMessage)
        End If
    End Sub

    ''' <summary>
    ''' Data step of the download. With a data file selected, it writes segment 0 and tries
    ''' verification; only if the data is not already consistent does it write all segments. Without
    ''' a data file, it asks the device to keep its current parameters and polls until the data is
    ''' reported consistent.
    ''' </summary>
    Private Sub ExecuteDataDownloading()

        Dim aAttributeName As String = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim anErrorMessage As String = Nothing

        If Me.GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Then

            '--- Load first data segment into device
            Me.ExecuteFirstDataSegmentDownloading()

            ' Any verification error is swallowed. The outcome is judged only by
            ' IsDataVerificationOk, which stays False unless the last status read said otherwise.
            Try
                '--- Verify data if possible
                Me.ExecuteDataVerification()

            Catch ex As Exception
            End Try
            ' A passed verification means the device already holds this data, so the rest of the
            ' write is skipped.
            If Not Me.IsDataVerificationOk Then
                '--- Load rest of the data into the device
                aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdWriteDataSegment
                aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

                '---
                Me.OwnCmdData.Attributes.ResetAllSelection(False)
                aSelectorRow.Selected = True

                ' The first child field of the write request always gets "0"; the loops below fill
                ' in the segment index and the segment content.
                aSelectorRow.ChildFields(0).ChildFields(0).FieldValue = "0"

                If Me.UseCmdDataReadWriteList Then
                    Dim attributeListDestination() As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
                    Dim attributeIndex As Integer = 0

                    '--- Load rest of the data into the device
                    attributeListDestination = OwnCmdData.Attributes.CreateAttributeList(aSelectorRow, Me.TotalNumberOfDataSegments)

                    Try
                        '--- Load request
                        attributeIndex = 0
                        ' FindByIndex must find a row for every index from 0 to the count minus 1.
                        ' That holds after ExecuteInitiateDownloading has loaded a file with
                        ' exactly that count. The batched list rewrites segment 0 as well.
                        For Each aSelectorRow In attributeListDestination
                            aSelectorRow.ChildFields(0).ChildFields(1).FieldValue = attributeIndex.ToString
                            aSelectorRow.ChildFields(0).ChildFields(2).FieldValue = Me.GuiCmdData.DataSegments.FindByIndex(attributeIndex).Segment
                            attributeIndex += 1
                        Next

                        '--- Load model from communication stack
                        Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)

                        '--- Check the responses when using the Cmd read/write list
                        attributeIndex = 0
                        ' Every list entry is checked after the single send; the first error
                        ' raises an exception and the Finally still destroys the list.
                        For Each aSelectorRow In attributeListDestination
                            anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
                            If Not anErrorMessage Is Nothing Then
                                Throw New Exception(anErrorMessage)
                            End If
                            attributeIndex += 1
                        Next

                    Catch ex As Exception
                        Throw

                    Finally
                        OwnCmdData.Attributes.DestroyAttributeList()
                    End Try

                Else

                    ' Rows are sent in table order, with progress reported as Index + 1 of the
                    ' segment count.
                    For Each aDataSegmentsRow As GuiCmdFirmwareDownloadDataSet.DataSegmentsRow In Me.GuiCmdData.DataSegments
                        Me.UpdateDlgOperationProgressInfo(aDataSegmentsRow.Index + 1, Me.TotalNumberOfDataSegments)
                        aSelectorRow.ChildFields(0).ChildFields(1).FieldValue = aDataSegmentsRow.Index.ToString
                        aSelectorRow.ChildFields(0).ChildFields(2).FieldValue = aDataSegmentsRow.Segment

                        Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)

                        anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
                        If Not anErrorMessage Is Nothing Then
                            Throw New Exception(anErrorMessage)
                        End If

                        ' The cancel request is polled from the dialog after each segment. The
                        ' resulting exception is reported as Failed by the event loop, which
                        ' allows a later resume.
                        If Me.GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadData) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling Then
                            Throw New Exception("Command cancelled")
                        End If

                    Next
                End If

                Me.SpecificOperationStateMessage = "wrote data successfully"
            Else
                Me.SpecificOperationStateMessage = "data verified and nothing changed"
            End If

        Else
            '--- Keep current data
            aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdKeepCurrentParameter
            ' Used when no data file is selected: the device is told to keep its current parameter
            ' data instead of receiving new segments.
            aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

            '---
            Me.OwnCmdData.Attributes.ResetAllSelection(False)
            aSelectorRow.Selected = True

            Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)

            anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
            If Not anErrorMessage Is Nothing Then
                Throw New Exception(anErrorMessage)
            End If

            ' Polls the device status with no delay and no limit until it reports the data as
            ' consistent. Each pass is a separate read.
            Do
                '--- start a own transaction!!!
                Me.ExecuteReadSegmentInfos()

            Loop Until Me.IsDataVerificationOk

            Me.SpecificOperationStateMessage = "data kept successfully"
        End If

    End Sub

    ''' <summary>
    ''' Writes only the first row of DataSegments, chosen by position, with that row's own Index
    ''' value. At least one data segment row must exist.
    ''' </summary>
    Private Sub ExecuteFirstDataSegmentDownloading()

        Dim aAttributeName As String = Nothing
        Dim aDataSegmentRow As GuiCmdFirmwareDownloadDataSet.DataSegmentsRow = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim anErrorMessage As String = Nothing

        If Me.GuiCmdData.ConfigurationInfos(0).DeviceDataLoadingFileChecked Then

            '--- Load first data segment into device
            aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdWriteDataSegment
            aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

            '---
            Me.OwnCmdData.Attributes.ResetAllSelection(False)
            aSelectorRow.Selected = True

            aSelectorRow.ChildFields(0).ChildFields(0).FieldValue = "0"

            aDataSegmentRow = Me.GuiCmdData.DataSegments(0)
            aSelectorRow.ChildFields(0).ChildFields(1).FieldValue = aDataSegmentRow.Index.ToString
            aSelectorRow.ChildFields(0).ChildFields(2).FieldValue = aDataSegmentRow.Segment

            Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)

            anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
            If Not anErrorMessage Is Nothing Then
                Throw New Exception(anErrorMessage)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Code step of the download, parallel to the data step. It writes code segment 0, tries
    ''' verification, and writes all code segments only if verification did not pass. Without a code
    ''' file it sends nothing to the device.
    ''' </summary>
    Private Sub ExecuteCodeDownloading()

        Dim aAttributeName As String = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim anErrorMessage As String = Nothing

        If Me.GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then

            '--- Load first code segment into device
            Me.ExecuteFirstCodeSegmentDownloading()

            ' As with data, a verification error only means the full write is needed.
            Try
                '--- Verify code if possible
                Me.ExecuteCodeVerification()
            Catch ex As Exception
            End Try
            If Not Me.IsCodeVerificationOk Then
                '--- Load rest of the code into the device
                aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdWriteCodeSegment
                aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

                '---
                Me.OwnCmdData.Attributes.ResetAllSelection(False)
                aSelectorRow.Selected = True

                aSelectorRow.ChildFields(0).ChildFields(0).FieldValue = "0"

                ' Same batched and per-segment choice as for data, using the code segment count
                ' and the write code segment attribute.
                If Me.UseCmdDataReadWriteList Then
                    Dim attributeListDestination() As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
                    Dim attributeIndex As Integer = 0

                    '--- Load rest of the code into the device
                    attributeListDestination = OwnCmdData.Attributes.CreateAttributeList(aSelectorRow, Me.TotalNumberOfCodeSegments)

                    Try
                        '--- Load request
                        attributeIndex = 0
                        ' Requires a CodeSegments row for every index from 0 to
                        ' TotalNumberOfCodeSegments - 1.
                        For Each aSelectorRow In attributeListDestination
                            aSelectorRow.ChildFields(0).ChildFields(1).FieldValue = attributeIndex.ToString
                            aSelectorRow.ChildFields(0).ChildFields(2).FieldValue = Me.GuiCmdData.CodeSegments.FindByIndex(attributeIndex).Segment
                            attributeIndex += 1
                        Next

                        '--- Load model from communication stack
                        Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)

                        '--- Check the responses when using the Cmd read/write list
                        attributeIndex = 0
                        For Each aSelectorRow In attributeListDestination
                            anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
                            If Not anErrorMessage Is Nothing Then
                                Throw New Exception(anErrorMessage)
                            End If
                            attributeIndex += 1
                        Next

                    Catch ex As Exception
                        Throw

                    Finally
                        OwnCmdData.Attributes.DestroyAttributeList()
                    End Try

                Else

                    ' Progress and cancel checks work as in the data step, but the dialog state is
                    ' read for CmdDownloadCode.
                    For Each aCodeSegmentsRow As GuiCmdFirmwareDownloadDataSet.CodeSegmentsRow In Me.GuiCmdData.CodeSegments
                        Me.UpdateDlgOperationProgressInfo(aCodeSegmentsRow.Index + 1, Me.TotalNumberOfCodeSegments)
                        aSelectorRow.ChildFields(0).ChildFields(1).FieldValue = aCodeSegmentsRow.Index.ToString
                        aSelectorRow.ChildFields(0).ChildFields(2).FieldValue = aCodeSegmentsRow.Segment

                        Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)

                        anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
                        If Not anErrorMessage Is Nothing Then
                            Throw New Exception(anErrorMessage)
                        End If

                        If Me.GetDlgOperationState(IFirmwareDownloadDlgProgressInfo.Operations.CmdDownloadCode) = IFirmwareDownloadDlgProgressInfo.OperationStates.Cancelling Then
                            Throw New Exception("Command cancelled")
                        End If
                    Next
                End If

                Me.SpecificOperationStateMessage = "wrote code successfully"

            Else
                Me.SpecificOperationStateMessage = "code verified and not changed"
            End If

        Else
            ' No code file was selected, so the device's code is left as it is.
            Me.SpecificOperationStateMessage = "code not changed"
        End If

    End Sub

    ''' <summary>
    ''' Sends only the first code segment row, chosen by position, with its Index and content. At
    ''' least one code segment row must exist.
    ''' </summary>
    Private Sub ExecuteFirstCodeSegmentDownloading()

        Dim aAttributeName As String = Nothing
        Dim aCodeSegmentRow As GuiCmdFirmwareDownloadDataSet.CodeSegmentsRow = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim anErrorMessage As String = Nothing

        If Me.GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then

            '--- Load first code segment into device
            aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdWriteCodeSegment
            aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

            '---
            Me.OwnCmdData.Attributes.ResetAllSelection(False)
            aSelectorRow.Selected = True

            aSelectorRow.ChildFields(0).ChildFields(0).FieldValue = "0"

            aCodeSegmentRow = Me.GuiCmdData.CodeSegments(0)
            aSelectorRow.ChildFields(0).ChildFields(1).FieldValue = aCodeSegmentRow.Index.ToString
            aSelectorRow.ChildFields(0).ChildFields(2).FieldValue = aCodeSegmentRow.Segment

            Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)
            anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
            If Not anErrorMessage Is Nothing Then
                Throw New Exception(anErrorMessage)
            End If

        End If

    End Sub

    ''' <summary>
    ''' Skipped when the last status read already reported the data as consistent. Otherwise it
    ''' sends a hash of DataSegments computed with DeviceInfos, then reads the status until
    ''' verification is no longer in progress. It fails if the data is still not consistent. Unlike
    ''' the code step, it does not check the data file selection, so it hashes whatever DataSegments
    ''' currently holds.
    ''' </summary>
    Private Sub ExecuteDataVerification()

        Dim aAttributeName As String = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim anErrorMessage As String = Nothing

        If Not Me.IsDataVerificationOk Then

            '--- Verify data
            aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdVerifyData
            aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

            '---
            Me.OwnCmdData.Attributes.ResetAllSelection(False)
            aSelectorRow.Selected = True

            ' The hash is computed locally over the segment rows held in memory; the device is
            ' expected to compare it with its own data.
            aSelectorRow.ChildFields(0).FieldValue = Me.GuiCmdData.DataSegments.GetHash(DeviceInfos)

            Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)

            anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
            If Not anErrorMessage Is Nothing Then
                Throw New Exception(anErrorMessage)
            End If

            ' Always reads at least once, then keeps polling without delay while the device
            ' reports verification in progress.
            Do
                '--- start a own transaction!!!
                Me.ExecuteReadSegmentInfos()
            Loop While Me.IsDataVerificationInProgress

            If Not Me.IsDataVerificationOk Then
                '--- can happen when verify operation is not supported or on wrong firmware!!!
                Throw New Exception("command failed.")
            End If

            Me.SpecificOperationStateMessage = "data verification successful"
        Else
            Me.SpecificOperationStateMessage = "data verification not necessary"
        End If

    End Sub

    ''' <summary>
    ''' Runs only with a code file selected and code not already reported consistent. It sends the
    ''' hash of the loaded code segments and polls the status until verification finishes. It fails
    ''' if the code is then still not consistent.
    ''' </summary>
    Private Sub ExecuteCodeVerification()

        Dim aAttributeName As String = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim anErrorMessage As String = Nothing

        If Me.GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked And Not Me.IsCodeVerificationOk Then
            '--- Verify code
            aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdVerifyCode
            aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

            '---
            Me.OwnCmdData.Attributes.ResetAllSelection(False)
            aSelectorRow.Selected = True

            aSelectorRow.ChildFields(0).FieldValue = Me.GuiCmdData.CodeSegments.GetHash(DeviceInfos)

            Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)

            anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
            If Not anErrorMessage Is Nothing Then
                Throw New Exception(anErrorMessage)
            End If

            Do
                '--- start a own transaction!!!
                Me.ExecuteReadSegmentInfos()
            Loop While Me.IsCodeVerificationInProgress

            ' The last status read decides: verification finished but not OK is reported as a
            ' failure.
            If Not Me.IsCodeVerificationOk Then
                '--- can happen when verify operation is not supported or on wrong firmware!!!
                Throw New Exception("command failed.")
            End If

            Me.SpecificOperationStateMessage = "code verification successful"

        Else
            Me.SpecificOperationStateMessage = "code verification not necessary"
        End If

    End Sub

    ''' <summary>
    ''' Activates downloaded firmware, but only when a code file is selected. After sending the
    ''' activate request, it may wait ActivationTimeInSeconds, then polls the status until
    ''' FirmwareUpdateState leaves ReadyForUpdate. ActivationFailed raises an exception, and any
    ''' other state counts as success.
    ''' </summary>
    Private Sub ExecuteDownloadActivation()

        Dim aAttributeName As String = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim anErrorMessage As String = Nothing

        If Me.GuiCmdData.ConfigurationInfos(0).DeviceCodeLoadingFileChecked Then
            '--- Update the firmware activation
            aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdActivateApplication
            aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

            '---
            Me.OwnCmdData.Attributes.ResetAllSelection(False)
            aSelectorRow.Selected = True

            Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdExecute)

            anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
            If Not anErrorMessage Is Nothing Then
                Throw New Exception(anErrorMessage)
            End If

            ' The fixed wait applies only when the operation was Ready before this attempt, so
            ' resumed attempts go straight to polling.
            If Me.CurrentOperationInitialState = IFirmwareDownloadDlgProgressInfo.OperationStates.Ready Then
                'This operation can take several seconds -> wait until finished.
                Thread.Sleep(Me.ActivationTimeInSeconds * 1000)
            End If

            ' Polls until the device reports a state other than ReadyForUpdate, with no delay
            ' between reads.
            Do
                '--- start a own transaction!!!
                Me.ExecuteReadSegmentInfos()
            Loop While Me.FirmwareUpdateState = FirmwareUpdateStates.ReadyForUpdate

            If Me.FirmwareUpdateState = FirmwareUpdateStates.ActivationFailed Then
                '--- can happen when verify operation is not supported or on wrong firmware!!!
                Throw New Exception("command failed.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' Records the firmware version, closes the session, marks the DD firmware as "undefined" and
    ''' reopens the session. It then reloads the model and reads the version again, reporting the
    ''' change in the form "A -&gt; B".
    ''' </summary>
    Private Sub ExecuteVersionChecking()

        Dim aPreviousFirmwareVersion As String = Nothing

        aPreviousFirmwareVersion = Me.FirmwareVersion

        '--- Close current session to discard the model!!!
        Me.CloseSession()

        ' Written after the session is closed and before it is reopened; ExecuteModelLoading then
        ' reloads the model into the new session.
        Me.OwnCmdData.SingletonDD.DDFirmware = "undefined"
        Me.OpenSession()

        '--- since the session has been closed and will be reopened,
        '    the single firmware model must be reloaded
        Me.ExecuteModelLoading()

        Me.ExecuteReadFirmwareVersion()

        ' If no version was read before, the previous part of the message is empty.
        Me.SpecificOperationStateMessage = aPreviousFirmwareVersion & " -> " & Me.FirmwareVersion

    End Sub

    ''' <summary>
    ''' Central status read used after almost every step. It clears SegmentInfos and reads the
    ''' missing segments attribute with parameter "0". For each response field it updates the
    ''' matching verification or update flag and adds a display row. It then pushes the table to the
    ''' dialog and only afterwards raises any attribute error, so the dialog shows what was read
    ''' even on failure.
    ''' </summary>
    Private Sub ExecuteReadSegmentInfos()

        Dim aAttributeName As String = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim aParameterFieldRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow = Nothing
        Dim aFieldName As String = Nothing
        Dim anAttributeName As String = Nothing
        Dim aValue As String = Nothing
        Dim aMappedValue As String = Nothing
        Dim anErrorMessage As String = Nothing

        '--- Read communication segments
        aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdReadMissingSegments
        aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

        '---
        Me.GuiCmdData.SegmentInfos.Clear()

        Me.OwnCmdData.Attributes.ResetAllSelection(False)
        ' The access selector and the parameter value "0" are set before the single CmdModels
        ' request.
        aSelectorRow.AttributeAccessSelector = "0"
        aSelectorRow.Selected = True

        aParameterFieldRow = Me.OwnCmdData.Fields.GetSelectorParameterFieldAt(aSelectorRow, 0)

        With Me.OwnCmdData.Fields.GetSelectorResponseFieldAt(aSelectorRow, 0)

            aParameterFieldRow.FieldValue = "0"
            Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdModels)

            For Each aResponseFieldRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow In .ChildFields
                Dim aFieldParts() As String = aResponseFieldRow.FieldName.Split("."c)

                ' Takes the text after the last dot. For example, "A.B.CodeConsistencyState" gives
                ' "CodeConsistencyState", and a name without dots is used whole.
                anAttributeName = aFieldParts(aFieldParts.Length - 1)
                aValue = aResponseFieldRow.FieldValue
                Select Case anAttributeName
                    Case FIELDNAME_CODEVERIFYPROGRESSSTATE
                        '---
                        Me.IsCodeVerificationInProgress = CBool(aValue)
                    Case FIELDNAME_CODECONSISTENCYSTATE
                        '---
                        Me.IsCodeVerificationOk = CBool(aValue)

                    Case FIELDNAME_DATAVERIFYPROGRESSSTATE
                        '---
                        Me.IsDataVerificationInProgress = CBool(aValue)
                    Case FIELDNAME_DATACONSISTENCYSTATE
                        '---
                        Me.IsDataVerificationOk = CBool(aValue)
                    Case FIELDNAME_FIRMWAREUPDATESTATE
                        ' The value is parsed as an integer and cast to the enum, so "1" becomes
                        ' ActivationCompleted.
                        Me.FirmwareUpdateState = CType(CInt(aValue), FirmwareUpdateStates)
                End Select

                ' Only the displayed name is reformatted; the flag matching above uses the raw
                ' field name.
                aFieldName = ExtString.SplitAtUpperCase(anAttributeName, " "c)

                ' The raw value is mapped through the model header for display, while the flags
                ' above are set from the unmapped value.
                aMappedValue = Me.OwnCmdHeader.GetMappedValue(anAttributeName, aValue)
                aMappedValue = ExtString.SplitAtUpperCase(aMappedValue, " "c)

                Me.GuiCmdData.SegmentInfos.AddSegmentInfosRow(aFieldName, aMappedValue)
            Next

        End With

        Me.UpdateDlgSegmentInfo(Me.GuiCmdData.SegmentInfos)

        ' Checked after the flags and the dialog table have been updated, so a failed read still
        ' leaves whatever values were returned.
        anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
        If Not anErrorMessage Is Nothing Then
            Throw New Exception(anErrorMessage)
        End If

    End Sub

    ''' <summary>
    ''' Reads the firmware id attribute with a CmdModels request and stores its first child value as
    ''' FirmwareVersion. The value is stored before the error check, then the title is updated.
    ''' </summary>
    Private Sub ExecuteReadFirmwareVersion()

        Dim aAttributeName As String = Nothing
        Dim aSelectorRow As NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesRow = Nothing
        Dim anErrorMessage As String = Nothing

        aAttributeName = Me.DDName & "." & Me.OwnCmdHeader.ModelIdEepromCheckId
        aSelectorRow = Me.OwnCmdData.Attributes.FindByAttributeName(aAttributeName)

        '---
        Me.OwnCmdData.Attributes.ResetAllSelection(False)
        aSelectorRow.Selected = True

        Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.CmdModels)

        '---
        Me.FirmwareVersion = aSelectorRow.ChildFields(0).FieldValue

        anErrorMessage = NORLANIA.MAP.Common.DeviceDescriptionDataSet.AttributesDataTable.GetFirstError(aSelectorRow)
        If Not anErrorMessage Is Nothing Then
            Throw New Exception(anErrorMessage)
        End If

        ' Unlike the title code in SubProcedureToExecute, this line has no fallback and appends
        ' FirmwareVersion even if it is Nothing.
        Me.UpdateDlgTitle(DlgTitle & " - " & DeviceInfos.DlmsDeviceId & " - " & Me.FirmwareVersion)

    End Sub

    ''' <summary>
    ''' Pattern shared by all Dlg helpers below. From another thread, the call is marshalled
    ''' synchronously with Control.Invoke, which blocks until the UI thread runs it. On the UI
    ''' thread with a created handle, the dialog is called directly. Without a handle, the update is
    ''' dropped.
    ''' </summary>
    Private Sub UpdateDlgTitle(ByVal aTitle As String)
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim anUpdateTitleInvokedMethod As New UpdateTitleInvokedMethod(AddressOf Me.m_Dlg.UpdateTitle)
            CType(Me.m_Dlg, Control).Invoke(anUpdateTitleInvokedMethod, aTitle)
        ElseIf CType(Me.m_Dlg, Control).IsHandleCreated Then
            Me.m_Dlg.UpdateTitle(aTitle)
        End If
    End Sub

    Private Sub UpdateDlgOperation(ByVal anOperation As IFirmwareDownloadDlgProgressInfo.Operations)
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim anUpdateOperationInvokedMethod As New UpdateOperationInvokedMethod(AddressOf Me.m_Dlg.UpdateOperation)
            CType(Me.m_Dlg, Control).Invoke(anUpdateOperationInvokedMethod, anOperation)
        ElseIf CType(Me.m_Dlg, Control).IsHandleCreated Then
            Me.m_Dlg.UpdateOperation(anOperation)

        End If
        ' Runs after the operation is shown but before the caller switches it to Running, so it
        ' stores the state left over from any earlier attempt.
        Me.CurrentOperationInitialState = Me.GetDlgOperationState(anOperation)

    End Sub

    ''' <summary>
    ''' The message defaults to Nothing, so callers that pass only the state clear any text shown
    ''' for that operation.
    ''' </summary>
    Private Sub UpdateDlgOperationState(ByVal anOperationState As IFirmwareDownloadDlgProgressInfo.OperationStates, Optional ByVal AMessage As String = Nothing)
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim anUpdateOperationStateInvokedMethod As New UpdateOperationStateInvokedMethod(AddressOf Me.m_Dlg.UpdateOperationState)
            CType(Me.m_Dlg, Control).Invoke(anUpdateOperationStateInvokedMethod, anOperationState, AMessage)
        ElseIf CType(Me.m_Dlg, Control).IsHandleCreated Then
            Me.m_Dlg.UpdateOperationState(anOperationState, AMessage)
        End If
    End Sub

    ''' <summary>
    ''' Invoked only when every download step was already Successful, so the sequence can start
    ''' over.
    ''' </summary>
    Private Sub ResetDlgOperations()
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim anUpdateOperationsInvokedMethod As New ResetOperationsInvokedMethod(AddressOf Me.m_Dlg.ResetOperations)
            CType(Me.m_Dlg, Control).Invoke(anUpdateOperationsInvokedMethod)
        ElseIf CType(Me.m_Dlg, Control).IsHandleCreated Then
            Me.m_Dlg.ResetOperations()
        End If
    End Sub

    ''' <summary>
    ''' The step index is 1-based in every caller, so the last step equals aStepCount.
    ''' </summary>
    Private Sub UpdateDlgOperationProgressInfo(ByVal aStepIndex As Integer, ByVal aStepCount As Integer)
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim anUpdateOperationProgressInfoInvokedMethod As New UpdateOperationProgressInfoInvokedMethod(AddressOf Me.m_Dlg.UpdateOperationProgressInfo)
            CType(Me.m_Dlg, Control).Invoke(anUpdateOperationProgressInfoInvokedMethod, aStepIndex, aStepCount)
        ElseIf CType(Me.m_Dlg, Control).IsHandleCreated Then
            Me.m_Dlg.UpdateOperationProgressInfo(aStepIndex, aStepCount)
        End If
    End Sub

    ''' <summary>
    ''' Shows the default file name. ExecuteDataUploading reads the path the user chose from the
    ''' configuration afterwards.
    ''' </summary>
    Private Sub UpdateDlgDeviceDataSavingFile(ByVal ADefaultFileName As String)
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim anUpdateDeviceDataSavingFileInvokedMethod As New UpdateDeviceDataSavingFileInvokedMethod(AddressOf Me.m_Dlg.UpdateDeviceDataSavingFile)
            CType(Me.m_Dlg, Control).Invoke(anUpdateDeviceDataSavingFileInvokedMethod, ADefaultFileName)
        ElseIf CType(Me.m_Dlg, Control).IsHandleCreated Then
            Me.m_Dlg.UpdateDeviceDataSavingFile(ADefaultFileName)
        End If
    End Sub

    ''' <summary>
    ''' Called at the end of every status read, so the dialog table always follows the latest device
    ''' status.
    ''' </summary>
    Private Sub UpdateDlgSegmentInfo(ByVal ASegmentInfo As System.Data.DataTable)
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim anUpdateSegmentInfoInvokedMethod As New UpdateSegmentInfoInvokedMethod(AddressOf Me.m_Dlg.UpdateSegmentInfo)
            CType(Me.m_Dlg, Control).Invoke(anUpdateSegmentInfoInvokedMethod, ASegmentInfo)
        ElseIf CType(Me.m_Dlg, Control).IsHandleCreated Then
            Me.m_Dlg.UpdateSegmentInfo(ASegmentInfo)
        End If
    End Sub

    ''' <summary>
    ''' Without a handle this returns Failed. The download loop then treats the operation as not
    ''' done, and the write loops never see Cancelling.
    ''' </summary>
    Private Function GetDlgOperationState(ByVal anOperation As IFirmwareDownloadDlgProgressInfo.Operations) As IFirmwareDownloadDlgProgressInfo.OperationStates
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim aGetOperationStateInvokedMethod As New GetOperationStateInvokedMethod(AddressOf Me.m_Dlg.GetOperationState)
            Return CType(CType(Me.m_Dlg, Control).Invoke(aGetOperationStateInvokedMethod, anOperation), IFirmwareDownloadDlgProgressInfo.OperationStates)
        ElseIf CType(Me.m_Dlg, Control).IsHandleCreated Then
            Return Me.m_Dlg.GetOperationState(anOperation)
        Else
            Return IFirmwareDownloadDlgProgressInfo.OperationStates.Failed
        End If
    End Function

    ''' <summary>
    ''' The configuration is read on the UI thread when needed. Without a handle this returns
    ''' Nothing, which callers pass straight to Merge.
    ''' </summary>
    Private Function GetDlgConfiguration() As GuiCmdFirmwareDownloadDataSet.ConfigurationInfosDataTable
        If CType(Me.m_Dlg, Control).InvokeRequired Then
            Dim aGetConfigurationInvokedMethod As New GetConfigurationInvokedMethod(AddressOf Me.m_Dlg.GetConfiguration)
            Return CType(CType(Me.m_Dlg, Control).Invoke(aGetConfigurationInvokedMethod), GuiCmdFirmwareDownloadDataSet.ConfigurationInfosDataTable)
        ElseIf CType(Me.m_Dlg, Control).IsHandleCreated Then
            Return CType(Me.m_Dlg.GetConfiguration, GuiCmdFirmwareDownloadDataSet.ConfigurationInfosDataTable)
        Else
            Return Nothing
        End If
    End Function
#End Region

End Class
