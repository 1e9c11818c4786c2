Option Strict On

Namespace NORLANIA.MAP.Common

    ' Members of the device identity used by the integration-period dialog.
    Partial Public Interface IDeviceInformation
        Function hasDemand() As Boolean
        Function isDiacomFirmware() As Boolean
    End Interface

    Partial Public Class DeviceInformation

        ''' <summary>
        ''' Meters that measure demand (integration period, restart options): every meter that is
        ''' not a communication unit.
        ''' </summary>
        Public Function hasDemand() As Boolean Implements IDeviceInformation.hasDemand
            Return IsModelIdValid AndAlso Not isCuFirmware()
        End Function

        ''' <summary>DIACOM line: EOS meters of model or firmware B31 and later.</summary>
        Public Function isDiacomFirmware() As Boolean Implements IDeviceInformation.isDiacomFirmware
            Return checkModelId("B31+") OrElse checkFirmware("B31+")
        End Function

    End Class

End Namespace
