' Stand-in for the message layer's disconnector-control object description (NORLANIA.Message); only the value sets the dialogs name.
Namespace NORLANIA.Message

    ''' <summary>
    ''' The disconnect-control object of a meter: the values of its control state and control mode
    ''' attributes as the meter reports them.
    ''' </summary>
    Public NotInheritable Class DisconnectorControl

        Private Sub New()
        End Sub

        ''' <summary>
        ''' State of the disconnector: open, closed, or open and released for a local reconnection.
        ''' </summary>
        Public Enum ControlState
            Disconnected = 0
            Connected = 1
            Released = 2
        End Enum

        ''' <summary>
        ''' Configured behaviour of the disconnector (which remote/manual/local transitions are
        ''' allowed); the meter reports one of seven modes.
        ''' </summary>
        Public Enum ControlMode
            Mode_0 = 0
            Mode_1 = 1
            Mode_2 = 2
            Mode_3 = 3
            Mode_4 = 4
            Mode_5 = 5
            Mode_6 = 6
        End Enum
    End Class
End Namespace
