' Stand-in for the WPF device info of NORLANIA.dMAP110.Common: the Picasso family check that feature commands P-Z read (WPF is not available under Mono; see README).
Namespace NORLANIA.dMAP110.Common

  Partial Public Class WpfDeviceInfo

    ''' <summary>
    ''' A Picasso meter: model ID starting with "E", except the E355 family (as
    ''' DeviceInformation.isPicassoFirmware).
    ''' </summary>
    Public ReadOnly Property IsPICASSO As Boolean
      Get
        Return ModelId IsNot Nothing AndAlso ModelId.StartsWith("E", StringComparison.OrdinalIgnoreCase) AndAlso
               Not ModelId.StartsWith("E355", StringComparison.OrdinalIgnoreCase)
      End Get
    End Property

  End Class

End Namespace
