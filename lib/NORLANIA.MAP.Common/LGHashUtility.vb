Imports System.Globalization
Imports System.Security.Cryptography
Imports System.Text

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' The hash a meter of the segment firmware download checks its received code or data
    ''' against (verify code / verify data): SHA-256 of the segment bytes, as upper-case hex.
    ''' </summary>
    Public NotInheritable Class LGHashUtility

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Hash of aValue: when aIsHexString the text is the hex of the bytes (two characters a
        ''' byte), else its ASCII bytes are hashed. The meters of all firmware versions use the
        ''' same algorithm; aDeviceInfo names the meter for the error text of a bad value.
        ''' </summary>
        Public Shared Function GetHash(ByVal aValue As String, ByVal aIsHexString As Boolean, ByVal aDeviceInfo As IDeviceInformation) As String
            Dim lBytes As Byte() = If(aIsHexString, FromHex(If(aValue, String.Empty)), Encoding.ASCII.GetBytes(If(aValue, String.Empty)))
            If lBytes Is Nothing Then
                Dim lDevice As String = If(aDeviceInfo Is Nothing, String.Empty, aDeviceInfo.DlmsDeviceId)
                Throw New FormatException(String.Format(CultureInfo.InvariantCulture, "The segments for {0} are no hex string.", lDevice))
            End If
            Using lSha As SHA256 = SHA256.Create()
                Return BitConverter.ToString(lSha.ComputeHash(lBytes)).Replace("-", String.Empty)
            End Using
        End Function

        ''' <summary>Bytes of a hex string; Nothing when it is not one.</summary>
        Public Shared Function FromHex(ByVal aHex As String) As Byte()
            If aHex Is Nothing OrElse aHex.Length Mod 2 <> 0 Then Return Nothing
            Dim lBytes(aHex.Length \ 2 - 1) As Byte
            For lIndex As Integer = 0 To lBytes.Length - 1
                If Not Byte.TryParse(aHex.Substring(lIndex * 2, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, lBytes(lIndex)) Then Return Nothing
            Next
            Return lBytes
        End Function

    End Class

End Namespace
