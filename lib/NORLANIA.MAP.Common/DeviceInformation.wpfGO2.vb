Option Strict On

Namespace NORLANIA.MAP.Common

    ' Members of the device identity used by the load-control state feature command (wpfGO2).
    Partial Public Interface IDeviceInformation
        ReadOnly Property ConfigIdValueInfos As DeviceIdentityValueInfo
    End Interface

    ''' <summary>
    ''' An identity value as the device gave it and as it is shown: VisibleValue is the value
    ''' with its segments separated by "." as the device reports it; Nothing when the device gave none.
    ''' </summary>
    Public Class DeviceIdentityValueInfo

        Private ReadOnly m_Value As String

        Public Sub New(ByVal aValue As String)
            m_Value = aValue
        End Sub

        Public ReadOnly Property VisibleValue As String
            Get
                If String.IsNullOrEmpty(m_Value) Then Return Nothing
                Return m_Value.Trim()
            End Get
        End Property

    End Class

    Partial Public Class DeviceInformation

        Public ReadOnly Property ConfigIdValueInfos As DeviceIdentityValueInfo Implements IDeviceInformation.ConfigIdValueInfos
            Get
                Return New DeviceIdentityValueInfo(m_ConfigId)
            End Get
        End Property

    End Class

End Namespace
