Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Connection session of a client form: the local (device) connection and its watcher, the
    ''' remote (modem/network) connection watcher, the communication settings, and the enabling of
    ''' the form's controls from the connection and command state.
    ''' </summary>
    Public Class dMAPClientSession

        Private ReadOnly m_Owner As dMAPClient
        Protected m_IsInitialized As Boolean = False

        Private m_LocalConnection As LocalDeviceConnectionCommand = Nothing
        Private m_LocalConnectionWatcher As ILocalDeviceConnectionWatching = Nothing
        Protected m_RemoteConnectionWatcher As RemoteConnectionWatcher = Nothing
        Protected WithEvents m_DeviceConnectionSettings As CommunicationSettingsManagement = Nothing
        Protected WithEvents m_ThreadedRemoteConnection As ThreadedRemoteConnection = Nothing

        Private m_IsCommandExecuting As Boolean = False
        Private m_ContinuousExecutionCancelled As Boolean = False
        Private m_IsOpen As Boolean = False

        Public Sub New(ByVal aOwner As dMAPClient, ByVal aUseThreadedLocalDeviceConnectionCommand As Boolean)
            m_Owner = aOwner
            m_DeviceConnectionSettings = New CommunicationSettingsManagement(aOwner)
            InitializeConnection(aUseThreadedLocalDeviceConnectionCommand)
        End Sub

#Region " Properties "

        Public ReadOnly Property Owner As dMAPClient
            Get
                Return m_Owner
            End Get
        End Property

        Public ReadOnly Property IsInitialized As Boolean
            Get
                Return m_IsInitialized
            End Get
        End Property

        Public ReadOnly Property LocalConnection As LocalDeviceConnectionCommand
            Get
                Return m_LocalConnection
            End Get
        End Property

        Public ReadOnly Property LocalConnectionWatcher As ILocalDeviceConnectionWatching
            Get
                Return m_LocalConnectionWatcher
            End Get
        End Property

        Public ReadOnly Property RemoteConnectionWatcher As RemoteConnectionWatcher
            Get
                Return m_RemoteConnectionWatcher
            End Get
        End Property

        Public ReadOnly Property DeviceConnectionSettings As CommunicationSettingsManagement
            Get
                Return m_DeviceConnectionSettings
            End Get
        End Property

        ''' <summary>
        ''' Set by the user to stop a continuous (repeated) command execution.
        ''' </summary>
        Public Property ContinuousExecutionCancelled As Boolean
            Get
                Return m_ContinuousExecutionCancelled
            End Get
            Set(ByVal value As Boolean)
                m_ContinuousExecutionCancelled = value
            End Set
        End Property

        ''' <summary>
        ''' True while a command is being executed on this session.
        ''' </summary>
        Public Property IsCommandExecuting As Boolean
            Get
                Return m_IsCommandExecuting
            End Get
            Set(ByVal value As Boolean)
                If m_IsCommandExecuting <> value Then
                    m_IsCommandExecuting = value
                    UpdateGuiState(New Nullable(Of Boolean)(value))
                End If
            End Set
        End Property

        ''' <summary>
        ''' True while a device session (association) is open.
        ''' </summary>
        Public Property IsOpen As Boolean
            Get
                Return m_IsOpen
            End Get
            Set(ByVal value As Boolean)
                m_IsOpen = value
            End Set
        End Property

#End Region

#Region " Connection "

        ''' <summary>
        ''' Creates the local device connection, its watcher and the remote connection watcher.
        ''' </summary>
        Protected Overridable Sub InitializeConnection(ByVal aUseThreadedLocalDeviceConnectionCommand As Boolean)
            m_LocalConnection = New LocalDeviceConnectionCommand(m_DeviceConnectionSettings.Settings, aUseThreadedLocalDeviceConnectionCommand)
            m_LocalConnectionWatcher = m_LocalConnection.LocalConnectionWatcher
            m_RemoteConnectionWatcher = New RemoteConnectionWatcher()
            m_ThreadedRemoteConnection = New ThreadedRemoteConnection(m_RemoteConnectionWatcher)
            m_IsInitialized = True
        End Sub

        ''' <summary>
        ''' Releases the connection objects.
        ''' </summary>
        Protected Overridable Sub DeinitializeConnection()
            m_IsInitialized = False
            If m_LocalConnection IsNot Nothing Then
                Dim disposable As IDisposable = TryCast(m_LocalConnection, IDisposable)
                If disposable IsNot Nothing Then disposable.Dispose()
            End If
            m_LocalConnection = Nothing
            m_LocalConnectionWatcher = Nothing
            m_ThreadedRemoteConnection = Nothing
            m_RemoteConnectionWatcher = Nothing
        End Sub

        ''' <summary>
        ''' Rebuilds the connection after a licence or settings change (aReconnect: also when the
        ''' connection is already set up).
        ''' </summary>
        Public Sub UpdateSessionData(ByVal aReconnect As Boolean)
            If aReconnect OrElse m_LocalConnection Is Nothing Then
                DeinitializeConnection()
                InitializeConnection(False)
            End If
            UpdateGuiState(New Nullable(Of Boolean)())
        End Sub

        ''' <summary>
        ''' Hangs up the remote connection when it is up, else dials the address of the selected
        ''' connection.
        ''' </summary>
        Public Sub ChangeRemoteConnectionState()
            If m_RemoteConnectionWatcher.IsRemoteConnectionConnected OrElse m_RemoteConnectionWatcher.IsRemoteConnectionAbortAllowed Then
                m_ThreadedRemoteConnection.Disconnect()
            Else
                Dim lConnection As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow = m_DeviceConnectionSettings.SelectedConnection
                m_ThreadedRemoteConnection.Connect(If(lConnection Is Nothing, String.Empty, lConnection.ActivePhysicalRemoteAddress))
            End If
            UpdateGuiState(New Nullable(Of Boolean)())
        End Sub

#End Region

#Region " GUI state "

        ''' <summary>
        ''' Enables the controls of the owner from the current state (aIsCommandExecuting Nothing:
        ''' the session's own command state).
        ''' </summary>
        Public Overloads Sub UpdateGuiState(ByVal aIsCommandExecuting As Nullable(Of Boolean))
            If m_Owner Is Nothing OrElse Not m_Owner.IsInitialized OrElse m_Owner.IsDisposed Then Return
            Dim isExecuting As Boolean = If(aIsCommandExecuting.HasValue, aIsCommandExecuting.Value, m_IsCommandExecuting)
            Dim isRemoteConnected As Boolean = m_RemoteConnectionWatcher IsNot Nothing AndAlso m_RemoteConnectionWatcher.IsRemoteConnectionConnected
            Dim isLocalConnected As Boolean = m_LocalConnectionWatcher IsNot Nothing AndAlso m_LocalConnectionWatcher.IsLocalConnectionConnected
            Dim state As New dMAPClientState(isExecuting, isRemoteConnected, isLocalConnected, m_Owner.HasActiveDocument)
            If m_Owner.InvokeRequired Then
                m_Owner.BeginInvoke(New Action(Of dMAPClientState)(AddressOf UpdateGuiState), state)
            Else
                UpdateGuiState(state)
            End If
        End Sub

        ''' <summary>
        ''' Enables the base controls of the owner for the given state.
        ''' </summary>
        Protected Overridable Overloads Sub UpdateGuiState(ByVal aState As dMAPClientState)
            If aState Is Nothing Then Return
            With m_Owner
                Dim idle As Boolean = Not aState.IsCommandExecuting
                .OpenToolStripMenuItem.Enabled = idle AndAlso .OpenDocumentAllowed
                .OpenTOUToolStripMenuItem.Enabled = idle AndAlso .OpenTOUDocumentAllowed
                .SaveToolStripMenuItem.Enabled = idle AndAlso .SaveDocumentAllowed AndAlso aState.HasActiveDocument
                .SaveAsToolStripMenuItem.Enabled = idle AndAlso .SaveDocumentAllowed
                .SaveToolStripButton.Enabled = .SaveAsToolStripMenuItem.Enabled
                .DeviceToolStripComboBox.Enabled = idle AndAlso aState.IsLocalDisconnected
                .ConnectToolStripMenuItem.Enabled = idle AndAlso aState.IsRemoteDisconnected
                .DisConnectToolStripMenuItem.Enabled = idle AndAlso aState.IsRemoteConnected
                .AbortSessionToolStripMenuItem.Enabled = aState.IsCommandExecuting
                .AbortSessionToolStripButton.Enabled = aState.IsCommandExecuting
                .ReadToolStripButton.Enabled = idle AndAlso .ReadCommandsAllowed
                .WriteToolStripButton.Enabled = idle AndAlso .WriteCommandsAllowed
                .CommunicationLogToolStripMenuItem.Enabled = .CommunicationLogAllowed
                .UpdateConnectionStatus(aState)
            End With
        End Sub

#End Region

        Private Sub m_DeviceConnectionSettings_SelectedConnectionChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_DeviceConnectionSettings.SelectedConnectionChanged
            UpdateGuiState(New Nullable(Of Boolean)())
        End Sub

        Private m_Translation As NORLANIA.General.Common.Translation = Nothing

        ''' <summary>
        ''' Translation context of the session (general layer), made when first asked for and then
        ''' kept for the life of the session.
        ''' </summary>
        Public ReadOnly Property Translation As NORLANIA.General.Common.Translation
            Get
                If IsNothing(m_Translation) Then
                    m_Translation = New NORLANIA.General.Common.Translation()
                End If
                Return m_Translation
            End Get
        End Property

    End Class

End Namespace
