Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Watches a device connection and tells its state; the base of the local (and remote)
    ''' connection watchers.
    ''' </summary>
    Public Interface IDeviceConnectionWatchingBase

        ''' <summary>
        ''' While set, a connection error is only recorded (LocalConnectionErrorMessage), not
        ''' reported to the user.
        ''' </summary>
        Property ErrorHandlingSilentModeRequired As Boolean

    End Interface

End Namespace
