Option Strict On

Imports System.Globalization

Namespace NORLANIA.dMAP110.Common

    Partial Public NotInheritable Class Util

        ''' <summary>Text shown in place of a time stamp the device left unspecified.</summary>
        Public Const INVALID_TIMESTAMP_TEXT As String = "-"

        ''' <summary>
        ''' A duration in seconds as "hh:mm:ss", with the days in front ("2.03:04:05") from one day
        ''' on; text that is no whole number of seconds is returned as it is.
        ''' </summary>
        Public Shared Function GetDurationText(ByVal aSeconds As String) As String
            Dim lSeconds As Long
            If Not Long.TryParse(aSeconds, NumberStyles.Integer, CultureInfo.InvariantCulture, lSeconds) OrElse lSeconds < 0 Then
                Return If(aSeconds, String.Empty)
            End If
            Dim lSpan As TimeSpan = TimeSpan.FromSeconds(lSeconds)
            Return lSpan.ToString(If(lSpan.Days > 0, "d\.hh\:mm\:ss", "hh\:mm\:ss"), CultureInfo.InvariantCulture)
        End Function

        ''' <summary>
        ''' A time stamp text as it is, or INVALID_TIMESTAMP_TEXT when the device left it unspecified
        ''' (empty, or only "not specified" bytes FF / wildcards).
        ''' </summary>
        Public Shared Function ReplaceInvalidTimeStamp(ByVal aTimeStamp As String) As String
            Dim lText As String = If(aTimeStamp, String.Empty).Trim()
            If lText.Length = 0 OrElse lText.Replace("F", "").Replace("f", "").Replace("*", "").Replace(" ", "").Length = 0 Then
                Return INVALID_TIMESTAMP_TEXT
            End If
            Return aTimeStamp
        End Function

        ''' <summary>True when bit aBit (0 = least significant) of aValue is set.</summary>
        Public Shared Function IsBitEnabled(ByVal aValue As Integer, ByVal aBit As Integer) As Boolean
            Return ((aValue >> aBit) And 1) = 1
        End Function

    End Class

End Namespace
