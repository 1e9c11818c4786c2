Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' A connection to a device that the GUI opens and closes: it tells whether it is connected
    ''' and raises ConnectionStateChanged when that changes. Thread safe; the business layer
    ''' connects and disconnects from its execution thread.
    ''' </summary>
    Public MustInherit Class DeviceConnectionCommandBase
        Implements IDisposable

        Private ReadOnly m_Lock As New Object
        Private m_IsConnected As Boolean = False
        Private m_ErrorMessage As String = Nothing
        Private m_IsDisposed As Boolean = False

        ''' <summary>Raised after IsConnected or ErrorMessage changed.</summary>
        Public Event ConnectionStateChanged As EventHandler

        Public ReadOnly Property IsConnected As Boolean
            Get
                SyncLock m_Lock
                    Return m_IsConnected
                End SyncLock
            End Get
        End Property

        ''' <summary>The last connection error, or Nothing.</summary>
        Public ReadOnly Property ErrorMessage As String
            Get
                SyncLock m_Lock
                    Return m_ErrorMessage
                End SyncLock
            End Get
        End Property

        Public ReadOnly Property IsDisposed As Boolean
            Get
                Return m_IsDisposed
            End Get
        End Property

        ''' <summary>The device is now connected; clears the last error.</summary>
        Public Overridable Sub Connect()
            SetState(True, Nothing)
        End Sub

        ''' <summary>The device is no longer connected.</summary>
        Public Overridable Sub Disconnect()
            SetState(False, ErrorMessage)
        End Sub

        ''' <summary>The connection failed with the given error.</summary>
        Public Overridable Sub SetError(ByVal aErrorMessage As String)
            SetState(False, aErrorMessage)
        End Sub

        Private Sub SetState(ByVal aConnected As Boolean, ByVal aErrorMessage As String)
            Dim lChanged As Boolean
            SyncLock m_Lock
                lChanged = (m_IsConnected <> aConnected) OrElse Not String.Equals(m_ErrorMessage, aErrorMessage)
                m_IsConnected = aConnected
                m_ErrorMessage = aErrorMessage
            End SyncLock
            If lChanged Then OnConnectionStateChanged(EventArgs.Empty)
        End Sub

        Protected Overridable Sub OnConnectionStateChanged(ByVal e As EventArgs)
            RaiseEvent ConnectionStateChanged(Me, e)
        End Sub

        Protected Overridable Sub Dispose(ByVal aDisposing As Boolean)
            If Not m_IsDisposed Then
                m_IsDisposed = True
                If aDisposing AndAlso IsConnected Then Disconnect()
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            Dispose(True)
            GC.SuppressFinalize(Me)
        End Sub

    End Class

End Namespace
