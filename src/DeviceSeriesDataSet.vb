''' <summary>
''' The device series the program knows (the lookup tables of the command tree: series, their
''' protocol support and firmware prefixes, without tree items), shared by the whole program.
''' </summary>
<Global.System.ComponentModel.DesignerCategory("code")>
Public Class DeviceSeriesDataSet
    Inherits CommandTreeDataSetV1

    Private Shared ReadOnly s_Lock As New Object
    Private Shared s_Instance As DeviceSeriesDataSet = Nothing

    ''' <summary>The device series of the program, filled when first asked for.</summary>
    Public Shared ReadOnly Property Instance As DeviceSeriesDataSet
        Get
            SyncLock s_Lock
                If IsNothing(s_Instance) Then
                    s_Instance = New DeviceSeriesDataSet()
                End If
                Return s_Instance
            End SyncLock
        End Get
    End Property

    ''' <summary>
    ''' The device series of a firmware (model ID): the series with the longest firmware prefix
    ''' that starts it, case ignored; Nothing when no series fits.
    ''' </summary>
    Public Shadows Function DeviceSeries(ByVal aFirmware As String) As DeviceSeriesRow
        SyncLock s_Lock
            Return Me.FirmwarePrefixes.GetDeviceSerie(aFirmware)
        End SyncLock
    End Function

End Class
