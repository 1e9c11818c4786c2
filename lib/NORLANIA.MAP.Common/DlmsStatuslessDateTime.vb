Option Strict On

Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' A COSEM date-time without its clock status (hex: year (2), month, day of month, day of
    ''' week, hour, minute, second, hundredths, deviation (2)).
    ''' </summary>
    Public Class DlmsStatuslessDateTime
        Inherits DlmsDateTimeBase

        ''' <summary>
        ''' Date and time of the encoding (hex) in the given calendar; DateTime.MinValue when the
        ''' value is too short or its date is not specified.
        ''' </summary>
        Public Shared Function GetDateTime(ByVal aValue As String, ByVal aCalendar As Calendar) As DateTime
            Dim lBytes As Byte() = HexToBytes(aValue)
            If lBytes.Length < 9 Then Return DateTime.MinValue
            Dim lDate As DateTime = CosemDateTimeUtility.GetShortDate(BytesToHex(lBytes, 0, 5), aCalendar)
            If lDate = DateTime.MinValue Then Return lDate
            Return CosemDateTimeUtility.GetLongTime(BytesToHex(lBytes, 5, 4), aCalendar, lDate)
        End Function

    End Class

End Namespace
