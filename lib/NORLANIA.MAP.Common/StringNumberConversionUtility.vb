Option Strict On

Imports System.Globalization
Imports System.Text

Namespace NORLANIA.MAP.Common

    ''' <summary>Conversions between numbers and their decimal / hexadecimal text forms.</summary>
    Public NotInheritable Class StringNumberConversionUtility

        Private Sub New()
        End Sub

        ''' <summary>Decimal (or "0x"/"&amp;H" hex) text as Long; 0 for empty or invalid text.</summary>
        Public Shared Function Str2Long(ByVal aText As String) As Long
            If String.IsNullOrEmpty(aText) Then Return 0L
            Dim lText As String = aText.Trim()
            If lText.StartsWith("0x", StringComparison.OrdinalIgnoreCase) OrElse lText.StartsWith("&H", StringComparison.OrdinalIgnoreCase) Then
                Return CLng(Hex2ULong(lText.Substring(2)))
            End If
            Dim lValue As Long
            If Long.TryParse(lText, NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) Then Return lValue
            Dim lDouble As Double
            If Double.TryParse(lText, NumberStyles.Float, CultureInfo.InvariantCulture, lDouble) Then Return CLng(Math.Truncate(lDouble))
            Return 0L
        End Function

        Private Shared Function Hex2ULong(ByVal aHex As String) As ULong
            If String.IsNullOrEmpty(aHex) Then Return 0UL
            Dim lValue As ULong
            Dim lHex As String = aHex.Trim().Replace(" ", "")
            ' A VB ("&H4C") or C ("0x4C") hex prefix is allowed.
            If lHex.StartsWith("&H", StringComparison.OrdinalIgnoreCase) OrElse lHex.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then lHex = lHex.Substring(2)
            If ULong.TryParse(lHex, NumberStyles.HexNumber, CultureInfo.InvariantCulture, lValue) Then Return lValue
            Return 0UL
        End Function

        ''' <summary>Hex text ("1A2B") as unsigned number; 0 for empty or invalid text.</summary>
        Public Shared Function Hex2UInt(ByVal aHex As String) As UInteger
            Return CUInt(Hex2ULong(aHex) And &HFFFFFFFFUL)
        End Function

        ''' <summary>Hex text as signed number (two's complement of its digit count: "FF" = -1).</summary>
        Public Shared Function Hex2Int(ByVal aHex As String) As Integer
            If String.IsNullOrEmpty(aHex) Then Return 0
            Dim lHex As String = aHex.Trim().Replace(" ", "")
            Dim lValue As Long = CLng(Hex2ULong(lHex) And &HFFFFFFFFUL)
            Dim lBits As Integer = Math.Min(32, lHex.Length * 4)
            If lBits > 0 AndAlso lBits < 64 AndAlso (lValue And (1L << (lBits - 1))) <> 0 Then lValue -= (1L << lBits)
            Return CInt(Math.Max(Integer.MinValue, Math.Min(Integer.MaxValue, lValue)))
        End Function

        ''' <summary>The lowest <paramref name="aByteCount"/> bytes of a number as hex (2 digits per byte).</summary>
        Public Shared Function Int2Hex(ByVal aValue As Long, ByVal aByteCount As Integer) As String
            Dim lDigits As Integer = Math.Max(1, aByteCount) * 2
            Dim lMask As ULong = If(lDigits >= 16, ULong.MaxValue, (1UL << (lDigits * 4)) - 1UL)
            Return (CULng(aValue And &H7FFFFFFFFFFFFFFFL) Or If(aValue < 0, &H8000000000000000UL, 0UL)).ToString("X", CultureInfo.InvariantCulture) _
                .PadLeft(16, "0"c).Substring(16 - Math.Min(16, lDigits)).PadLeft(lDigits, "0"c)
        End Function

        ''' <summary>
        ''' The number in bytes <paramref name="aByteIndex"/> .. +count-1 of a hex string; bytes
        ''' count from 0 at the left (the event filter's byte (event - 1) \ 8 is its first byte
        ''' for events 1..8).
        ''' </summary>
        Public Shared Function GetIntFromHEXString(ByVal aHex As String, ByVal aByteIndex As Integer, ByVal aByteCount As Integer) As Integer
            If String.IsNullOrEmpty(aHex) Then Return 0
            Dim lStart As Integer = aByteIndex * 2
            If lStart < 0 OrElse lStart >= aHex.Length Then Return 0
            Dim lLength As Integer = Math.Min(aByteCount * 2, aHex.Length - lStart)
            Return CInt(Hex2ULong(aHex.Substring(lStart, lLength)) And &H7FFFFFFFUL)
        End Function

        ''' <summary>
        ''' Writes <paramref name="aValue"/> into bytes <paramref name="aByteIndex"/> .. +count-1
        ''' (counted from 0, as GetIntFromHEXString) of the hex string (which is extended with "00"
        ''' where too short); returns it.
        ''' </summary>
        Public Shared Function SetIntInHEXString(ByRef aHex As String, ByVal aValue As Integer, ByVal aByteIndex As Integer, ByVal aByteCount As Integer) As String
            Dim lHex As String = If(aHex, String.Empty)
            Dim lStart As Integer = aByteIndex * 2
            Dim lEnd As Integer = lStart + aByteCount * 2
            If lHex.Length < lEnd Then lHex = lHex.PadRight(lEnd, "0"c)
            lHex = lHex.Substring(0, lStart) & Int2Hex(aValue, aByteCount) & lHex.Substring(lEnd)
            aHex = lHex
            Return lHex
        End Function

        ''' <summary>Hex bytes as text (Latin-1); non-printable bytes become ".".</summary>
        Public Shared Function GetTextFromHex(ByVal aHex As String) As String
            If String.IsNullOrEmpty(aHex) Then Return String.Empty
            Dim lHex As String = aHex.Trim().Replace(" ", "")
            Dim lText As New StringBuilder()
            For i As Integer = 0 To lHex.Length - 2 Step 2
                Dim lByte As Integer
                If Not Integer.TryParse(lHex.Substring(i, 2), NumberStyles.HexNumber, CultureInfo.InvariantCulture, lByte) Then Exit For
                lText.Append(If(lByte >= 32 AndAlso lByte <> 127, ChrW(lByte), "."c))
            Next
            Return lText.ToString()
        End Function
    End Class

    ''' <summary>File names that depend on the device model.</summary>
    Public NotInheritable Class DeviceInfoUtility

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The most specific existing file "&lt;folder&gt;&lt;base&gt;_&lt;model prefix&gt;.&lt;ext&gt;" for the
        ''' model (longest prefix first), else "&lt;folder&gt;&lt;base&gt;.&lt;ext&gt;"
        ''' when that file exists, else Nothing (no template).
        ''' </summary>
        Public Shared Function GetFilename(ByVal aFolder As String, ByVal aBaseName As String, ByVal aModelId As String, ByVal aExtension As String) As String
            Dim lFolder As String = If(aFolder, String.Empty)
            Dim lExtension As String = If(aExtension, String.Empty).TrimStart("."c)
            Dim lModel As String = If(aModelId, String.Empty)
            While lModel.Length > 0 AndAlso lModel <> "-"
                Dim lCandidate As String = String.Format(CultureInfo.InvariantCulture, "{0}{1}_{2}.{3}", lFolder, aBaseName, lModel, lExtension)
                If IO.File.Exists(lCandidate) Then Return lCandidate
                lModel = lModel.Substring(0, lModel.Length - 1)
            End While
            Dim lGeneric As String = String.Format(CultureInfo.InvariantCulture, "{0}{1}.{2}", lFolder, aBaseName, lExtension)
            If IO.File.Exists(lGeneric) Then Return lGeneric
            Return Nothing
        End Function
    End Class

    ''' <summary>Who is signed in (set by the program after a successful login).</summary>
    Public NotInheritable Class UserLoginStaus

        Private Sub New()
        End Sub

        Public Shared Property IsUserLoggedIn As Boolean = False
        Public Shared Property UserID As String = Nothing
    End Class

End Namespace
