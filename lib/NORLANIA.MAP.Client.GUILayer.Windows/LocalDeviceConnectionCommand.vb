Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' The local device connection (this PC to the meter) of a client session, with its watcher,
    ''' the device description document of the connected device and the connection itself.
    ''' </summary>
    Public Class LocalDeviceConnectionCommand
        Inherits DeviceConnectionCommandBase

        Private ReadOnly m_Settings As DeviceCommunicationDataSet
        Private ReadOnly m_UseThreadedExecution As Boolean
        Private ReadOnly m_Watcher As LocalDeviceConnectionWatcher
        Private ReadOnly m_DeviceConnection As LocalDeviceConnection
        Private m_Document As NORLANIA.MAP.Server.DeviceDescriptionDocument = Nothing

        Public Sub New()
            Me.New(Nothing, False)
        End Sub

        ''' <param name="aSettings">The communication settings the connection is made with.</param>
        ''' <param name="aUseThreadedExecution">Run the connection's work on its own thread.</param>
        Public Sub New(ByVal aSettings As DeviceCommunicationDataSet, ByVal aUseThreadedExecution As Boolean)
            m_Settings = aSettings
            m_UseThreadedExecution = aUseThreadedExecution
            m_Watcher = New LocalDeviceConnectionWatcher(Me)
            m_DeviceConnection = New LocalDeviceConnection(Me)
        End Sub

        Public ReadOnly Property Settings As DeviceCommunicationDataSet
            Get
                Return m_Settings
            End Get
        End Property

        Public ReadOnly Property UseThreadedExecution As Boolean
            Get
                Return m_UseThreadedExecution
            End Get
        End Property

        ''' <summary>The watcher of this connection.</summary>
        Public ReadOnly Property LocalConnectionWatcher As ILocalDeviceConnectionWatching
            Get
                Return m_Watcher
            End Get
        End Property

        ''' <summary>The connection a session runs on.</summary>
        Public ReadOnly Property DeviceConnection As ILocalDeviceConnection
            Get
                Return m_DeviceConnection
            End Get
        End Property

        ''' <summary>The device description document the connection works on, or Nothing.</summary>
        Public Property Document As NORLANIA.MAP.Server.DeviceDescriptionDocument
            Get
                Return m_Document
            End Get
            Set(value As NORLANIA.MAP.Server.DeviceDescriptionDocument)
                m_Document = value
            End Set
        End Property

        ''' <summary>
        ''' The connection itself: a session is open while the command is connected.
        ''' </summary>
        Private Class LocalDeviceConnection
            Implements ILocalDeviceConnection

            Private ReadOnly m_Command As LocalDeviceConnectionCommand

            Public Sub New(ByVal aCommand As LocalDeviceConnectionCommand)
                m_Command = aCommand
            End Sub

            Public ReadOnly Property IsSessionOpen As Boolean Implements ILocalDeviceConnection.IsSessionOpen
                Get
                    Return m_Command.IsConnected
                End Get
            End Property

            Public Sub AbortSession() Implements ILocalDeviceConnection.AbortSession
                m_Command.Disconnect()
            End Sub

            Public Sub UngetSession() Implements ILocalDeviceConnection.UngetSession
                m_Command.Disconnect()
            End Sub

            Public Sub ResetSessionError() Implements ILocalDeviceConnection.ResetSessionError
                m_Command.SetError(Nothing)
            End Sub
        End Class

    End Class

End Namespace
