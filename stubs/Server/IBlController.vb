' Stand-in for the business layer NORLANIA.dMAP110.Server (the layer that talks to real meters is not available here; see README): the contract the program calls, implemented by the simulated meter in BlController.vb.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Server

    ''' <summary>
    ''' Business layer as the GUI commands use it: sessions, the XML transport (ExecuteCommand),
    ''' the DataSet transport (ExecuteCmd) and the look-ups around them.
    ''' </summary>
    Public Interface IBlController
        Inherits IDisposable

        ''' <summary>
        ''' Access a session is opened with.
        ''' </summary>
        Enum MapSessionTypes
            None
            [ReadOnly]
            WriteAccess
        End Enum

        ''' <summary>
        ''' Protocol of an opened session.
        ''' </summary>
        Enum MapSessionProtocols
            Unknown
            DLMS
            IEC
        End Enum

        ''' <summary>
        ''' The connection the commands go through.
        ''' </summary>
        Property SelectedConnection As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow

        ''' <summary>
        ''' Writes every request and answer to the trace when set.
        ''' </summary>
        Property CommandsTracingEnabled As Boolean

        ''' <summary>
        ''' Read the association object list when the next session opens.
        ''' </summary>
        Property LoadAssociationObjectList As Boolean

        ''' <summary>
        ''' The association object list read by the last session that asked for it, or Nothing.
        ''' </summary>
        ReadOnly Property AsssociationObjectList As Object

        Sub UpdateSessionData(ByVal aLocalConnection As NORLANIA.MAP.Client.GUILayer.Windows.LocalDeviceConnectionCommand, ByVal aLocalConnectionWatcher As ILocalDeviceConnectionWatching)

        Function ExecuteOpenSession(ByVal aCommandName As String, ByVal aSessionType As MapSessionTypes) As MapSessionProtocols
        Sub ExecuteCloseSession()
        Sub ExecuteAbortSession()

        ''' <summary>
        ''' XML transport: the request element named after the command in, the answer (Device,
        ''' Error elements, then the command element with its values) out.
        ''' </summary>
        Function ExecuteCommand(ByVal aXml As String) As String

        ''' <summary>
        ''' DataSet transport: fills the header's device info and errors and replaces aCmdData by
        ''' the data set the command expects.
        ''' </summary>
        Sub ExecuteCmd(ByRef aCmdHeader As CmdDataSet, ByRef aCmdData As DataSet)

        ''' <summary>
        ''' True when the device supports the command; aConditionally tells a command the device
        ''' only supports under conditions.
        ''' </summary>
        Function CheckCommandAvailability(ByVal aCommandName As String, ByVal aCommandType As CmdDataSet.CmdTypes, ByVal aDeviceInformation As IDeviceInformation, ByVal aAllVersions As Boolean, ByRef aConditionally As Boolean) As Boolean

        Function LoadConverterToCmdHeader(ByVal aCmdHeader As CmdDataSet, ByVal aDeviceInformation As IDeviceInformation, Optional ByVal aWithValues As Boolean = False) As Boolean
        Sub RefreshDeviceMappingDataSet(ByVal aDeviceDescription As DeviceDescriptionDataSet)
        Function GetDeviceModelIdList() As Collection
        Sub GetDisplayScalingByKey(ByVal aPhysicalQuantity As Integer, ByVal aScaler As Integer, ByVal aModelId As String, ByRef aUnit As String, ByRef aDisplayScaling As Integer)

    End Interface

    ''' <summary>
    ''' Options of the value transport shared by all commands.
    ''' </summary>
    Public NotInheritable Class BlValuesCollectionContainer

        Private Sub New()
        End Sub

        ''' <summary>
        ''' When set, the business layer reads a written value back and compares it.
        ''' </summary>
        Public Shared Property WriteWithCompare As Boolean = False

    End Class

End Namespace
