Option Strict On

Namespace NORLANIA.MAP.Common

    ' Members of the device identity used by the primary values / primary data adaption dialogs.
    Partial Public Interface IDeviceInformation
        Function getNetworkType() As String
        Function getConnectionType() As String
        Function hasPrimaryValues() As Boolean
        Function hasLosses() As Boolean
        Function hasTHD() As Boolean
        Function has2Wire() As Boolean
        Function has3Wire() As Boolean
        Function hasDemandMonitoring() As Boolean
        Function hasSummationChannels() As Boolean
    End Interface

    Partial Public Class DeviceInformation

        ''' <summary>
        ''' The network letter of the model ID: the letter following the meter type ("E650C05"
        ''' gives "C" = one measuring element, "F" = 3-wire with two elements, "A" = 4-wire);
        ''' empty when the model ID has none.
        ''' </summary>
        Public Function getNetworkType() As String Implements IDeviceInformation.getNetworkType
            If String.IsNullOrEmpty(ModelId) Then Return String.Empty
            Dim lType As String = getMeterType()
            If ModelId.Length > lType.Length AndAlso Char.IsLetter(ModelId(lType.Length)) Then
                Return Char.ToUpperInvariant(ModelId(lType.Length)).ToString()
            End If
            Return String.Empty
        End Function

        ''' <summary>
        ''' The connection type: the digit after the network letter of the model ID ("E650C05"
        ''' gives "0"; "5" = transformer-operated meter without voltage transformer).
        ''' </summary>
        Public Function getConnectionType() As String Implements IDeviceInformation.getConnectionType
            Dim lIndex As Integer = getMeterType().Length + getNetworkType().Length
            If getNetworkType() = "" OrElse ModelId.Length <= lIndex OrElse Not Char.IsDigit(ModelId(lIndex)) Then Return String.Empty
            Return ModelId(lIndex).ToString()
        End Function

        ''' <summary>Meters whose registers can show primary (transformer) values: every meter with a network letter that is no communication unit.</summary>
        Public Function hasPrimaryValues() As Boolean Implements IDeviceInformation.hasPrimaryValues
            Return IsModelIdValid AndAlso Not isCuFirmware() AndAlso getNetworkType() <> ""
        End Function

        ''' <summary>Transformer loss compensation: meters with primary values of the Picasso line.</summary>
        Public Function hasLosses() As Boolean Implements IDeviceInformation.hasLosses
            Return hasPrimaryValues() AndAlso isPicassoFirmware()
        End Function

        ''' <summary>Total harmonic distortion registers: the meters with extended power quality.</summary>
        Public Function hasTHD() As Boolean Implements IDeviceInformation.hasTHD
            Return hasExtendedPowerQuality
        End Function

        ''' <summary>One measuring element (network type "C").</summary>
        Public Function has2Wire() As Boolean Implements IDeviceInformation.has2Wire
            Return getNetworkType() = "C"
        End Function

        ''' <summary>Three-wire network with two measuring elements (network type "F").</summary>
        Public Function has3Wire() As Boolean Implements IDeviceInformation.has3Wire
            Return getNetworkType() = "F"
        End Function

        ''' <summary>Demand threshold monitoring: the meters that measure demand and have primary values.</summary>
        Public Function hasDemandMonitoring() As Boolean Implements IDeviceInformation.hasDemandMonitoring
            Return hasDemand() AndAlso hasPrimaryValues()
        End Function

        ''' <summary>Summation channels (meters that add up the energy of other meters): the Picasso line.</summary>
        Public Function hasSummationChannels() As Boolean Implements IDeviceInformation.hasSummationChannels
            Return isPicassoFirmware()
        End Function

    End Class

End Namespace
