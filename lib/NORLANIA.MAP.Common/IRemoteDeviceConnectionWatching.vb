Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Watches the remote connection (modem or network) of a session.
    ''' </summary>
    Public Interface IRemoteDeviceConnectionWatching
        Inherits IDeviceConnectionWatchingBase

        ReadOnly Property IsRemoteConnectionConnected As Boolean
        ''' <summary>True while the remote connection may be hung up by the user.</summary>
        ReadOnly Property IsRemoteConnectionAbortAllowed As Boolean

    End Interface

End Namespace
