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

    End Interface

End Namespace
