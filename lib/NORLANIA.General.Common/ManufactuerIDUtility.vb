Imports System.Globalization

Namespace NORLANIA.General.Common

  ''' <summary>
  ''' The manufacturer ID of M-Bus and wireless M-Bus devices (EN 13757-3): a 16-bit number that
  ''' packs three letters A..Z, five bits each (letter - 64), the first letter in the highest bits.
  ''' </summary>
  Public NotInheritable Class ManufactuerIDUtility

    Private Sub New()
    End Sub

    ''' <summary>
    ''' The three-letter code of a manufacturer ID given as decimal text (or "0x" hex text); an
    ''' empty text for a value that is no ID or packs no letters.
    ''' </summary>
    Public Shared Function GetManufacturerIDString(ByVal aValue As String) As String
      If String.IsNullOrEmpty(aValue) Then Return String.Empty
      Dim lText As String = aValue.Trim()
      Dim lId As Integer
      If lText.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then
        If Not Integer.TryParse(lText.Substring(2), NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, lId) Then Return String.Empty
      ElseIf Not Integer.TryParse(lText, NumberStyles.Integer, CultureInfo.InvariantCulture, lId) Then
        Return String.Empty
      End If
      If lId < &H421 OrElse lId > &H6B5A Then Return String.Empty
      Dim lChars(2) As Char
      For i As Integer = 0 To 2
        Dim lLetter As Integer = (lId >> (10 - 5 * i)) And &H1F
        If lLetter < 1 OrElse lLetter > 26 Then Return String.Empty
        lChars(i) = ChrW(64 + lLetter)
      Next
      Return New String(lChars)
    End Function

    ''' <summary>The manufacturer ID of a three-letter code (A..Z), or -1.</summary>
    Public Shared Function GetManufacturerID(ByVal aCode As String) As Integer
      If aCode Is Nothing OrElse aCode.Length <> 3 Then Return -1
      Dim lId As Integer = 0
      For Each lChar As Char In aCode.ToUpperInvariant()
        If lChar < "A"c OrElse lChar > "Z"c Then Return -1
        lId = (lId << 5) Or (AscW(lChar) - 64)
      Next
      Return lId
    End Function

  End Class

End Namespace
