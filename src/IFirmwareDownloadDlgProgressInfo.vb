#Region "Imports declarations"
Imports NORLANIA.MAP.Common
#End Region

''' <summary>
''' known from MAP 110
''' </summary>
Public Interface IFirmwareDownloadDlgProgressInfo
    Inherits IDlgProgressInfo

    '***************************************************************************************
#Region "Events definitions"

    ''' <summary>
    ''' Enumeration to qualify in the DlgClick callback the type of event which has occured
    ''' </summary>
    Enum EventTypes
        ''' <summary>
        ''' Activation of the close button
        ''' </summary>
        Close

        ''' <summary>
        ''' Activation of the firmware upload button
        ''' </summary>
        Upload

        ''' <summary>
        ''' Activation of the firmware download button
        ''' </summary>
        Download

        ''' <summary>
        ''' Activation of the MSP List button
        ''' </summary>
        MSPList

        ''' <summary>
        ''' Activation of the reset button
        ''' </summary>
        Reset

        ''' <summary>
        ''' Activation of the "Restart Download" button
        ''' </summary>
        RestartDownload

        ''' <summary>
        ''' Activation of init_pdu command / export PDU information
        ''' </summary>
        PDUExport

    End Enum

    ''' <summary>
    ''' Handlers tell the buttons apart only by AnEventType. The event carries no sender, unlike the
    ''' dialog manager's DlgClick.
    ''' </summary>
    Event DlgClick(ByVal AnEventType As EventTypes)

#End Region
    '***************************************************************************************
#Region "Operations state enumeration definitions"
    ''' <summary>
    ''' Types of possible operations states for the generic update
    ''' remember: Please pay attention that this enumeration has a corresponding entry in the MAP.Protocol component (IFirmwareUpdateOperationStates)
    ''' </summary>
    Enum OperationStates
        ''' <summary>
        ''' The values are explicit, so each state keeps its number when members are added or
        ''' reordered. Renumbering breaks the correspondence with the protocol states noted above.
        ''' </summary>
        Ready = 0
        Running = 1
        Successful = 2
        Failed = 3
        Cancelling = 4
        Cancelled = 5
    End Enum

    ''' <summary>
    ''' Types of possible generic operations for the generic update
    ''' </summary>
    Enum Operations
        ''' <summary>
        ''' None is -1, outside the command range 0 to 10, so "no operation" never equals a real
        ''' step.
        ''' </summary>
        None = -1
        CmdInitialize = 0
        CmdUploadData = 1
        CmdInitiateDownload = 2
        CmdDownloadCode = 3
        CmdDownloadData = 4
        CmdSendMissingCodeAndDataSegments = 5
        CmdUpdateMeterSpecificParmeterList = 6
        CmdVerifyCode = 7
        CmdVerifyData = 8
        CmdActivateDownload = 9
        CmdCheckVersion = 10

        ''' <summary>
        ''' The dialog events continue the numbering at 11 and 12. A new command needs an unused
        ''' number, because a duplicate value makes two members compare equal.
        ''' </summary>
        DlgOpen = 11
        DlgClose = 12
    End Enum

#End Region
    '***************************************************************************************
#Region "Operations state info udate / initialization"

    Sub UpdateOperation(ByVal AnOperation As Operations)
    ''' <summary>
    ''' When AMessage is omitted it is Nothing, so implementations must accept a missing message.
    ''' </summary>
    Sub UpdateOperationState(ByVal AnOperationState As OperationStates, Optional ByVal AMessage As String = Nothing)
    Sub UpdateOperationProgressInfo(ByVal AStepIndex As Integer, ByVal AStepCount As Integer)
    Sub UpdateSegmentInfo(ByVal ASegmentInfo As DataTable)
    Sub UpdateDeviceDataSavingFile(ByVal ADefaultFileName As String)
    Sub UpdateFirmwareVersion(ByVal Firmware As String)

    ''' <summary>
    ''' Remove all operations from the progress info
    ''' </summary>
    Sub ResetOperations()

#End Region
    '***************************************************************************************
#Region "Retrieve operation states"

    Function GetOperationState(ByVal AnOperation As Operations) As OperationStates
    Function GetConfiguration() As DataTable

#End Region
    '***************************************************************************************
End Interface
