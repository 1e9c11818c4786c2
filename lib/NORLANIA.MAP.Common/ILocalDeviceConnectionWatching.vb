Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Watches the local device connection (the link from this PC to the meter): its state, whether
    ''' an open session may be aborted, and the last connection error.
    ''' </summary>
    Public Interface ILocalDeviceConnectionWatching
        Inherits IDeviceConnectionWatchingBase

        ''' <summary>
        ''' State of the local connection. Disconnected and Connected are short names of the
        ''' LocalConnection… values.
        ''' </summary>
        Enum LocalConnectionStates
            LocalConnectionDisconnected
            LocalConnectionConnecting
            LocalConnectionConnected
            LocalConnectionError
            Disconnected = LocalConnectionDisconnected
            Connected = LocalConnectionConnected
        End Enum

        ReadOnly Property LocalConnectionState As LocalConnectionStates
        ReadOnly Property IsLocalConnectionConnected As Boolean
        ''' <summary>True while an open session may be aborted by the user.</summary>
        ReadOnly Property IsLocalConnectionAbortAllowed As Boolean
        ''' <summary>The last connection error, or Nothing.</summary>
        ReadOnly Property LocalConnectionErrorMessage As String
        ''' <summary>True: a communication the user cancelled is reported as an error.</summary>
        Property ShowCancelCommunicationAsError As Boolean

        Event LocalConnectionStateChanged As EventHandler(Of LocalConnectionStateEventArgs)
        Event IsLocalConnectionAbortAllowedChanged As EventHandler(Of BooleanValueEventArgs)

    End Interface

End Namespace
