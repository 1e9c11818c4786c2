Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' The local device connection itself (the physical link a session runs on).
    ''' </summary>
    Public Interface ILocalDeviceConnection

        ''' <summary>
        ''' When the association object list is read again from the device.
        ''' </summary>
        Enum ObjectListSyncConditions
            Never
            ConnectionReconnected
            Always
        End Enum

        ReadOnly Property IsSessionOpen As Boolean

        ''' <summary>
        ''' Ends the open session at once, without closing it in order.
        ''' </summary>
        Sub AbortSession()

        ''' <summary>
        ''' Releases the session the connection holds, so that the next command opens a new one.
        ''' </summary>
        Sub UngetSession()

        ''' <summary>
        ''' Clears the error the last session left on the connection.
        ''' </summary>
        Sub ResetSessionError()

    End Interface

End Namespace
