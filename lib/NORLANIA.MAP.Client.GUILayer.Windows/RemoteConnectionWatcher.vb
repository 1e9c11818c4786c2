Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Watches the remote (modem or network) connection of a session and reports when it gets
    ''' connected or disconnected.
    ''' </summary>
    Public Class RemoteConnectionWatcher
        Implements IRemoteDeviceConnectionWatching

        Private m_IsRemoteConnectionConnected As Boolean = False
        Private m_RemoteConnectionErrorMessage As String = Nothing

        Public Event IsRemoteConnectionConnectedChanged(ByVal sender As Object, ByVal e As BooleanValueEventArgs)
        Public Event IsRemoteConnectionDisconnectedChanged(ByVal sender As Object, ByVal e As BooleanValueEventArgs)

        Public Property ErrorHandlingSilentModeRequired As Boolean = False Implements IDeviceConnectionWatchingBase.ErrorHandlingSilentModeRequired

        Public ReadOnly Property IsRemoteConnectionConnected As Boolean Implements IRemoteDeviceConnectionWatching.IsRemoteConnectionConnected
            Get
                Return m_IsRemoteConnectionConnected
            End Get
        End Property

        ''' <summary>An open remote connection may be hung up by the user.</summary>
        Public ReadOnly Property IsRemoteConnectionAbortAllowed As Boolean Implements IRemoteDeviceConnectionWatching.IsRemoteConnectionAbortAllowed
            Get
                Return m_IsRemoteConnectionConnected
            End Get
        End Property

        Public ReadOnly Property IsRemoteConnectionDisconnected As Boolean
            Get
                Return Not m_IsRemoteConnectionConnected
            End Get
        End Property

        ''' <summary>
        ''' Reason of the last disconnection (Nothing after a regular one).
        ''' </summary>
        Public ReadOnly Property RemoteConnectionErrorMessage As String
            Get
                Return m_RemoteConnectionErrorMessage
            End Get
        End Property

        ''' <summary>
        ''' Records a change of the remote connection and raises the two events.
        ''' </summary>
        Public Sub SetRemoteConnectionState(ByVal aIsConnected As Boolean, Optional ByVal aErrorMessage As String = Nothing)
            m_RemoteConnectionErrorMessage = aErrorMessage
            If m_IsRemoteConnectionConnected <> aIsConnected Then
                m_IsRemoteConnectionConnected = aIsConnected
                RaiseEvent IsRemoteConnectionConnectedChanged(Me, New BooleanValueEventArgs(aIsConnected))
                RaiseEvent IsRemoteConnectionDisconnectedChanged(Me, New BooleanValueEventArgs(Not aIsConnected))
            End If
        End Sub

    End Class

    ''' <summary>
    ''' Dials or opens a remote connection on a worker thread; while it waits it asks the GUI
    ''' thread to pump its messages.
    ''' </summary>
    Public Class ThreadedRemoteConnection

        Private ReadOnly m_Watcher As RemoteConnectionWatcher

        Public Event WindowsMessagesPumpingRequired(ByVal sender As Object, ByVal e As EventArgs)

        Public Sub New(ByVal aWatcher As RemoteConnectionWatcher)
            m_Watcher = aWatcher
        End Sub

        ''' <summary>
        ''' Connects to a remote address. No modem or network dialling exists in this build: the
        ''' connection fails with a message.
        ''' </summary>
        Public Function Connect(ByVal aRemoteAddress As String) As Boolean
            Dim worker As New System.Threading.Thread(Sub() m_Watcher.SetRemoteConnectionState(False, String.Format("No remote connection to '{0}' available.", aRemoteAddress)))
            worker.IsBackground = True
            worker.Start()
            While Not worker.Join(50)
                RaiseEvent WindowsMessagesPumpingRequired(Me, EventArgs.Empty)
            End While
            Return m_Watcher.IsRemoteConnectionConnected
        End Function

        Public Sub Disconnect()
            m_Watcher.SetRemoteConnectionState(False)
        End Sub

    End Class

End Namespace
