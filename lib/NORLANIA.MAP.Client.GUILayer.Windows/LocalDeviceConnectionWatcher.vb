Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Watches a LocalDeviceConnectionCommand and reports its state through
    ''' ILocalDeviceConnectionWatching. Events are raised on the thread that changed the state.
    ''' </summary>
    Public Class LocalDeviceConnectionWatcher
        Implements ILocalDeviceConnectionWatching

        ''' <summary>
        ''' Handles m_Command.ConnectionStateChanged is wired through this WithEvents field, so
        ''' assigning it (also in the constructor) attaches the handler. A Nothing command attaches
        ''' nothing, and every property below then reports disconnected.
        ''' </summary>
        Private WithEvents m_Command As DeviceConnectionCommandBase
        ''' <summary>
        ''' These are the last values reported through the two events. They start as Disconnected
        ''' and False and are not read from the command at construction, so a command that is
        ''' already connected is first reported on its next ConnectionStateChanged.
        ''' </summary>
        Private m_LastState As ILocalDeviceConnectionWatching.LocalConnectionStates = ILocalDeviceConnectionWatching.LocalConnectionStates.LocalConnectionDisconnected
        Private m_LastAbortAllowed As Boolean = False

        Public Event LocalConnectionStateChanged As EventHandler(Of LocalConnectionStateEventArgs) Implements ILocalDeviceConnectionWatching.LocalConnectionStateChanged
        Public Event IsLocalConnectionAbortAllowedChanged As EventHandler(Of BooleanValueEventArgs) Implements ILocalDeviceConnectionWatching.IsLocalConnectionAbortAllowedChanged

        Public Sub New(ByVal aCommand As DeviceConnectionCommandBase)
            m_Command = aCommand
        End Sub

        Public Property ErrorHandlingSilentModeRequired As Boolean = False Implements IDeviceConnectionWatchingBase.ErrorHandlingSilentModeRequired

        Public Property ShowCancelCommunicationAsError As Boolean = True Implements ILocalDeviceConnectionWatching.ShowCancelCommunicationAsError

        Public ReadOnly Property LocalConnectionState As ILocalDeviceConnectionWatching.LocalConnectionStates Implements ILocalDeviceConnectionWatching.LocalConnectionState
            Get
                ' Precedence: a connected command counts as connected even when ErrorMessage is
                ' set. The error state needs both not connected and a non-empty message; an empty
                ' message falls through to disconnected.
                If m_Command Is Nothing Then Return ILocalDeviceConnectionWatching.LocalConnectionStates.LocalConnectionDisconnected
                If m_Command.IsConnected Then Return ILocalDeviceConnectionWatching.LocalConnectionStates.LocalConnectionConnected
                If Not String.IsNullOrEmpty(m_Command.ErrorMessage) Then Return ILocalDeviceConnectionWatching.LocalConnectionStates.LocalConnectionError
                Return ILocalDeviceConnectionWatching.LocalConnectionStates.LocalConnectionDisconnected
            End Get
        End Property

        Public ReadOnly Property IsLocalConnectionConnected As Boolean Implements ILocalDeviceConnectionWatching.IsLocalConnectionConnected
            Get
                Return m_Command IsNot Nothing AndAlso m_Command.IsConnected
            End Get
        End Property

        ''' <summary>An open session may be aborted while the connection is up.</summary>
        Public ReadOnly Property IsLocalConnectionAbortAllowed As Boolean Implements ILocalDeviceConnectionWatching.IsLocalConnectionAbortAllowed
            Get
                Return IsLocalConnectionConnected
            End Get
        End Property

        Public ReadOnly Property LocalConnectionErrorMessage As String Implements ILocalDeviceConnectionWatching.LocalConnectionErrorMessage
            Get
                If m_Command Is Nothing Then Return Nothing
                Return m_Command.ErrorMessage
            End Get
        End Property

        ''' <summary>
        ''' Derives both values fresh from the command and raises each event only when its value
        ''' differs from the last one reported, state first. For example, connecting moves
        ''' Disconnected to Connected and abort False to True, so both events fire; Error to
        ''' Disconnected fires only the state event because abort stays False.
        ''' </summary>
        Private Sub m_Command_ConnectionStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_Command.ConnectionStateChanged
            Dim lState As ILocalDeviceConnectionWatching.LocalConnectionStates = LocalConnectionState
            If lState <> m_LastState Then
                m_LastState = lState
                RaiseEvent LocalConnectionStateChanged(Me, New LocalConnectionStateEventArgs(lState))
            End If
            Dim lAbortAllowed As Boolean = IsLocalConnectionAbortAllowed
            If lAbortAllowed <> m_LastAbortAllowed Then
                m_LastAbortAllowed = lAbortAllowed
                RaiseEvent IsLocalConnectionAbortAllowedChanged(Me, New BooleanValueEventArgs(lAbortAllowed))
            End If
        End Sub

    End Class

End Namespace
