Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' The new state of the local device connection.
    ''' </summary>
    Public Class LocalConnectionStateEventArgs
        Inherits EventArgs

        ''' <summary>
        ''' Set once by the constructor and never changed afterwards, so every handler of one raised
        ''' event reads the same connection state, whichever handler runs first.
        ''' </summary>
        Private ReadOnly m_Value As ILocalDeviceConnectionWatching.LocalConnectionStates

        Public Sub New(ByVal aValue As ILocalDeviceConnectionWatching.LocalConnectionStates)
            m_Value = aValue
        End Sub

        Public ReadOnly Property Value As ILocalDeviceConnectionWatching.LocalConnectionStates
            Get
                Return m_Value
            End Get
        End Property

    End Class

End Namespace
