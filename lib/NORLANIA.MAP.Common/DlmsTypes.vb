Option Strict On

Namespace NORLANIA.MAP.Common

    ''' <summary>DLMS/COSEM constants.</summary>
    Public NotInheritable Class DlmsTypes

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Bits of the COSEM clock status byte; both name sets in use name the same bits.
        ''' NoStatus asks for timestamps as stored; FullDstAndTimeZone asks for local time
        ''' (daylight saving bit plus the pseudo-bit &amp;H100 "apply the deviation").
        ''' </summary>
        <Flags()>
        Public Enum ClockStatusBits
            NoStatus = 0
            ClockInvalid = &H1
            INVALID_VALUE = &H1
            ClockIsDoubtful = &H2
            DOUBTFUL_VALUE = &H2
            DifferentClockBase = &H4
            DIFFERENT_CLOCK_BASE = &H4
            InvalidClockStatus = &H8
            INVALID_CLOCK_STATUS = &H8
            Reserved1 = &H10
            RESERVED4 = &H10
            Reserved2 = &H20
            RESERVED5 = &H20
            Reserved3 = &H40
            RESERVED6 = &H40
            DaylightSaving = &H80
            DAYLIGHT_SAVING_ACTIVE = &H80
            FullDstAndTimeZone = &H180
        End Enum
    End Class

End Namespace
