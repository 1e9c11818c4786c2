Imports System.Globalization
Imports System.Text

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' One DLMS value as the device description holds it: its data type, the format of its text
    ''' (plain text or the binary text of the encoded value) and the text itself.
    ''' </summary>
    Public Class DlmsData

        Public Sub New(ByVal aDataType As CosemDataType, ByVal aFormat As DeviceDescriptionStatus.ModelValuesFormats)
            DataType = aDataType
            Format = aFormat
        End Sub

        Public ReadOnly Property DataType As CosemDataType
        Public ReadOnly Property Format As DeviceDescriptionStatus.ModelValuesFormats
        Public ReadOnly Property StringValue As String = String.Empty

        ''' <summary>Takes aLength characters of aText from aStart; -1 takes the start, or the rest.</summary>
        Public Sub SetStringValue(ByVal aText As String, ByVal aStart As Integer, ByVal aLength As Integer)
            Dim lText As String = If(aText, String.Empty)
            Dim lStart As Integer = Math.Min(Math.Max(0, aStart), lText.Length)
            Dim lLength As Integer = If(aLength < 0, lText.Length - lStart, Math.Min(aLength, lText.Length - lStart))
            _StringValue = lText.Substring(lStart, lLength)
        End Sub

    End Class

    ''' <summary>Conversions of DLMS values between their text forms.</summary>
    Public NotInheritable Class DlmsDataSetConversion

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The value of aData for display: plain text as it is; binary text as "0x" and the
        ''' hexadecimal digits of the value (numbers in their hexadecimal form, hexadecimal text
        ''' kept, other text byte by byte).
        ''' </summary>
        Public Shared Function ConvertData(ByVal aData As DlmsData) As Object
            Dim lText As String = aData.StringValue.Trim()
            If aData.Format = DeviceDescriptionStatus.ModelValuesFormats.Text Then
                Return lText
            End If
            Dim lNumber As Long
            If Long.TryParse(lText, NumberStyles.Integer, CultureInfo.InvariantCulture, lNumber) Then
                Return "0x" & lNumber.ToString("X", CultureInfo.InvariantCulture)
            End If
            If lText.Length > 0 AndAlso lText.Length Mod 2 = 0 AndAlso lText.All(Function(c) Uri.IsHexDigit(c)) Then
                Return "0x" & lText.ToUpperInvariant()
            End If
            Return "0x" & String.Concat(Encoding.UTF8.GetBytes(lText).Select(Function(b) b.ToString("X2", CultureInfo.InvariantCulture)))
        End Function

    End Class

End Namespace
