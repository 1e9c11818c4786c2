Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Base of the dialogs shown while a command runs (progress, cockpit, firmware update …).
    ''' It holds the client session and the device connection the dialog watches; a derived dialog
    ''' chooses that connection in GetNewDeviceConnection. IsCancelling is set once the user has
    ''' asked to cancel; the main window then leaves closing the dialog to the dialog itself.
    ''' </summary>
    Public Class CommandExecutionDialogBase
        Inherits Form

        Private m_Session As dMAPClientSession = Nothing
        Private m_DeviceConnectionCommand As DeviceConnectionCommandBase = Nothing
        Private m_DeviceConnectionWatcher As IDeviceConnectionWatchingBase = Nothing
        Private m_IsCancelling As Boolean = False

        ''' <summary>
        ''' A dialog without session (designer, tests).
        ''' </summary>
        Public Sub New()
            MyBase.New()
            Me.ShowInTaskbar = False
            Me.StartPosition = FormStartPosition.CenterParent
            Me.Name = "CommandExecutionDialogBase"
        End Sub

        ''' <summary>
        ''' A dialog of the given session; the device connection comes from GetNewDeviceConnection.
        ''' </summary>
        Public Sub New(ByVal aSession As dMAPClientSession)
            Me.New()
            m_Session = aSession
            GetNewDeviceConnection(m_DeviceConnectionCommand, m_DeviceConnectionWatcher)
        End Sub

        Protected ReadOnly Property Session As dMAPClientSession
            Get
                Return m_Session
            End Get
        End Property

        Protected ReadOnly Property DeviceConnectionCommand As DeviceConnectionCommandBase
            Get
                Return m_DeviceConnectionCommand
            End Get
        End Property

        Protected ReadOnly Property DeviceConnectionWatcher As IDeviceConnectionWatchingBase
            Get
                Return m_DeviceConnectionWatcher
            End Get
        End Property

        ''' <summary>
        ''' True once the user has asked to cancel the running command.
        ''' </summary>
        Public Overridable Property IsCancelling As Boolean
            Get
                Return m_IsCancelling
            End Get
            Set(value As Boolean)
                m_IsCancelling = value
            End Set
        End Property

        ''' <summary>
        ''' Chooses the device connection the dialog watches; by default the session's local one.
        ''' Called from the constructor, after Session is set.
        ''' </summary>
        Protected Overridable Sub GetNewDeviceConnection(ByRef aDeviceConnectionCommand As DeviceConnectionCommandBase, ByRef aDeviceConnectionWatcher As IDeviceConnectionWatchingBase)
            If m_Session IsNot Nothing Then
                aDeviceConnectionCommand = m_Session.LocalConnection
                aDeviceConnectionWatcher = m_Session.LocalConnectionWatcher
            End If
        End Sub

    End Class

End Namespace
