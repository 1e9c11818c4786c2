Option Strict On

Namespace NORLANIA.MAP.Common

    ' Members of the device identity used by the time-of-use and billing-reset dialogs.
    Partial Public Interface IDeviceInformation
        Function isEosFirmware() As Boolean
        Function isFoxFunctionalRangeKorea() As Boolean
        Function isFoxFunctionalRangeTedas() As Boolean
        Function getTouConfiguration(ByRef aSeasonTableItemCount As Integer, ByRef aDayTableCount As Integer,
                                     ByRef aDayTableItemCount As Integer, ByRef anAllDayTablesItemCount As Integer,
                                     ByRef aSpecialDayCount As Integer, ByRef aControlSignalList As String()) As Boolean
    End Interface

    Partial Public Class DeviceInformation

        ''' <summary>Control signal names of the TOU day tables of DLMS meters.</summary>
        Public Shared ReadOnly TouControlSignals As String() = {"E1", "E2", "E3", "E4", "E5", "E6", "P1", "P2", "P3", "P4", "P5", "P6", "K1", "K2", "K3", "Spec"}

        ''' <summary>EOS line: firmware version code letter "B" (e.g. "B14").</summary>
        Public Function isEosFirmware() As Boolean Implements IDeviceInformation.isEosFirmware
            Return FirmwareLetter() = "B"c
        End Function

        ''' <summary>
        ''' Functional range of a Fox meter: the software configuration ID starts with the range
        ''' code ("KOR..." Korea, "TED..." Tedas).
        ''' </summary>
        Private Function IsFoxFunctionalRange(ByVal aRangeCode As String) As Boolean
            Return isFoxFamily() AndAlso Not String.IsNullOrEmpty(m_SoftwareConfigId) AndAlso
                   m_SoftwareConfigId.Trim().StartsWith(aRangeCode, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function isFoxFunctionalRangeKorea() As Boolean Implements IDeviceInformation.isFoxFunctionalRangeKorea
            Return IsFoxFunctionalRange("KOR")
        End Function

        Public Function isFoxFunctionalRangeTedas() As Boolean Implements IDeviceInformation.isFoxFunctionalRangeTedas
            Return IsFoxFunctionalRange("TED")
        End Function

        ''' <summary>
        ''' Size limits of the TOU calendar of the device: season table entries, day tables,
        ''' switching points per day table and over all day tables, special days and the control
        ''' signal names. False (and nothing set) when the device has no TOU calendar
        ''' (communication units, unknown model).
        ''' </summary>
        Public Function getTouConfiguration(ByRef aSeasonTableItemCount As Integer, ByRef aDayTableCount As Integer,
                                            ByRef aDayTableItemCount As Integer, ByRef anAllDayTablesItemCount As Integer,
                                            ByRef aSpecialDayCount As Integer, ByRef aControlSignalList As String()) As Boolean Implements IDeviceInformation.getTouConfiguration
            If Not IsModelIdValid OrElse isCuFirmware() Then Return False
            If isPicassoFirmware() OrElse isVaderFirmware() Then
                aSeasonTableItemCount = 12 : aDayTableCount = 12 : aDayTableItemCount = 12 : aSpecialDayCount = 64
            Else
                aSeasonTableItemCount = 8 : aDayTableCount = 8 : aDayTableItemCount = 10 : aSpecialDayCount = 32
            End If
            anAllDayTablesItemCount = aDayTableCount * aDayTableItemCount
            aControlSignalList = CType(TouControlSignals.Clone(), String())
            Return True
        End Function

    End Class

End Namespace
