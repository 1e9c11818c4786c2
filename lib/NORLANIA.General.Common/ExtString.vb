Imports System.Text

Namespace NORLANIA.General.Common

  ''' <summary>Kinds of text a validation accepts (ExtString.Validate).</summary>
  Public Enum CharValidationTypes As Integer
    AllChars = 0
    HexCharacters
    IECHex
    IECAddressLowerCase
    DigitsOnly
    OnlyDigits
    Digital
    DezZeichen
    IsNumeral
    [Integer]
    UnsignedInteger
    OnlyPositiveIntegers
    Numeric
    NonNegativeDecimal
    Fractional
    CVT
    StringToIdentifier
    CVT_DIGIT
    CVT_ALPHADIGIT
    CVT_Integer
  End Enum

  ''' <summary>String helpers: hex streams, validation, splitting.</summary>
  Public NotInheritable Class ExtString

    Public Enum CharacterCasing As Integer
      Normal = 0
      Upper = 1
      Lower = 2
    End Enum

    Private Sub New()
    End Sub

    ''' <summary>True when the text is not empty and has only hex digits.</summary>
    Public Shared Function IsHexOnlyString(ByVal aText As String) As Boolean
      If String.IsNullOrEmpty(aText) Then Return False
      For Each lChar As Char In aText
        If Not Uri.IsHexDigit(lChar) Then Return False
      Next
      Return True
    End Function

    ''' <summary>
    ''' True when the text is a hex byte stream: hex digits in pairs. With aAllowPrefix a
    ''' leading "0x" is accepted.
    ''' </summary>
    Public Shared Function IsHexString(ByVal aText As String, Optional ByVal aAllowPrefix As Boolean = False) As Boolean
      If String.IsNullOrEmpty(aText) Then Return False
      Dim lText As String = aText
      If aAllowPrefix AndAlso lText.StartsWith("0x", StringComparison.OrdinalIgnoreCase) Then lText = lText.Substring(2)
      Return (lText.Length Mod 2 = 0) AndAlso IsHexOnlyString(lText)
    End Function

    ''' <summary>
    ''' Converts a hex byte stream from anIndex (in characters) to text, one character per
    ''' byte; anIndex ends behind the converted part. aStopAtNull ends at the first 00 byte,
    ''' aReplaceNonPrintable shows control bytes as '.', aTrim removes leading/trailing
    ''' blanks and 00 bytes. False (text unchanged) when the stream is not hex.
    ''' </summary>
    Public Shared Function ConvertHexStreamToAsciiText(ByVal aHexStream As String, ByRef aText As String, ByRef anIndex As Integer,
                                                       Optional ByVal aStopAtNull As Boolean = False,
                                                       Optional ByVal aReplaceNonPrintable As Boolean = False,
                                                       Optional ByVal aTrim As Boolean = False) As Boolean
      If aHexStream Is Nothing Then Return False
      If anIndex < 0 OrElse anIndex > aHexStream.Length Then Return False
      Dim lHex As String = aHexStream.Substring(anIndex).Replace(" ", String.Empty)
      If lHex.Length Mod 2 <> 0 OrElse (lHex.Length > 0 AndAlso Not IsHexOnlyString(lHex)) Then Return False
      Dim lResult As New StringBuilder(lHex.Length \ 2)
      Dim lPos As Integer = 0
      While lPos < lHex.Length
        Dim lByte As Integer = Convert.ToInt32(lHex.Substring(lPos, 2), 16)
        lPos += 2
        If lByte = 0 AndAlso aStopAtNull Then Exit While
        If aReplaceNonPrintable AndAlso lByte < 32 AndAlso Not (lByte = 0 AndAlso aTrim) Then
          lResult.Append("."c)
        Else
          lResult.Append(ChrW(lByte))
        End If
      End While
      anIndex += lPos
      Dim lText As String = lResult.ToString()
      If aTrim Then lText = lText.Trim(ChrW(0), " "c, ControlChars.Tab)
      aText = lText
      Return True
    End Function

    ''' <summary>
    ''' Converts text to a hex byte stream (two upper-case digits per character, which must be
    ''' below 256) and writes it into aHexStream from anIndex on (the part before is kept).
    ''' aMinByteLength pads with 00 bytes. anIndex ends behind the written part.
    ''' </summary>
    Public Shared Function ConvertAsciiTextToHexStream(ByVal aText As String, ByRef aHexStream As String, ByRef anIndex As Integer,
                                                       Optional ByVal aAppendNull As Boolean = False,
                                                       Optional ByVal aLowerCase As Boolean = False,
                                                       Optional ByVal aMinByteLength As Integer = 0) As Boolean
      Dim lBuilder As New StringBuilder()
      Dim lCount As Integer = 0
      For Each lChar As Char In If(aText, String.Empty)
        Dim lCode As Integer = AscW(lChar)
        If lCode > 255 Then Return False
        lBuilder.Append(lCode.ToString("X2"))
        lCount += 1
      Next
      If aAppendNull Then
        lBuilder.Append("00")
        lCount += 1
      End If
      While lCount < aMinByteLength
        lBuilder.Append("00")
        lCount += 1
      End While
      Dim lHex As String = lBuilder.ToString()
      If aLowerCase Then lHex = lHex.ToLowerInvariant()
      Dim lPrefix As String = If(aHexStream, String.Empty)
      If anIndex < 0 Then anIndex = 0
      If lPrefix.Length > anIndex Then lPrefix = lPrefix.Substring(0, anIndex) Else lPrefix = lPrefix.PadRight(anIndex, "0"c)
      aHexStream = lPrefix & lHex
      anIndex += lHex.Length
      Return True
    End Function

    ''' <summary>"ActiveEnergyImport" with " " gives "Active Energy Import".</summary>
    Public Shared Function SplitAtUpperCase(ByVal aText As String, ByVal aSeparator As Char) As String
      If String.IsNullOrEmpty(aText) Then Return aText
      Dim lResult As New StringBuilder(aText.Length + 8)
      For lIndex As Integer = 0 To aText.Length - 1
        Dim lChar As Char = aText(lIndex)
        If lIndex > 0 AndAlso Char.IsUpper(lChar) AndAlso Not Char.IsUpper(aText(lIndex - 1)) AndAlso aText(lIndex - 1) <> aSeparator Then
          lResult.Append(aSeparator)
        End If
        lResult.Append(lChar)
      Next
      Return lResult.ToString()
    End Function

    ''' <summary>
    ''' True when every character of the text fits the validation type (characters of
    ''' anAllowedChars always fit). aCasing Upper/Lower checks the text in that casing;
    ''' anAllowEmpty decides for an empty text.
    ''' </summary>
    Public Shared Function Validate(ByVal aType As CharValidationTypes, ByVal aText As String, ByVal anAllowedChars As Char(),
                                    Optional ByVal aCasing As CharacterCasing = CharacterCasing.Normal, Optional ByVal anAllowEmpty As Boolean = False) As Boolean
      If String.IsNullOrEmpty(aText) Then Return anAllowEmpty
      Dim lText As String = aText
      Select Case aCasing
        Case CharacterCasing.Upper
          lText = lText.ToUpperInvariant()
        Case CharacterCasing.Lower
          lText = lText.ToLowerInvariant()
      End Select
      Dim lSeparator As Char = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator(0)
      For lIndex As Integer = 0 To lText.Length - 1
        Dim lChar As Char = lText(lIndex)
        If anAllowedChars IsNot Nothing AndAlso Array.IndexOf(anAllowedChars, lChar) >= 0 Then Continue For
        If Not IsValidChar(aType, lChar, lIndex, lSeparator) Then Return False
      Next
      Return True
    End Function

    Private Shared Function IsValidChar(ByVal aType As CharValidationTypes, ByVal aChar As Char, ByVal anIndex As Integer, ByVal aSeparator As Char) As Boolean
      Select Case aType
        Case CharValidationTypes.AllChars
          Return True
        Case CharValidationTypes.HexCharacters, CharValidationTypes.IECHex
          Return Uri.IsHexDigit(aChar)
        Case CharValidationTypes.IECAddressLowerCase
          ' IEC 62056-21 device address: printable characters except / ! ? and upper case.
          Return AscW(aChar) > 32 AndAlso AscW(aChar) < 127 AndAlso "/!?".IndexOf(aChar) < 0 AndAlso Not Char.IsUpper(aChar)
        Case CharValidationTypes.DigitsOnly, CharValidationTypes.OnlyDigits, CharValidationTypes.Digital, CharValidationTypes.IsNumeral,
             CharValidationTypes.UnsignedInteger, CharValidationTypes.OnlyPositiveIntegers, CharValidationTypes.CVT
          Return Char.IsDigit(aChar)
        Case CharValidationTypes.Integer
          Return Char.IsDigit(aChar) OrElse (anIndex = 0 AndAlso aChar = "-"c)
        Case CharValidationTypes.Numeric, CharValidationTypes.DezZeichen, CharValidationTypes.Fractional
          Return Char.IsDigit(aChar) OrElse aChar = aSeparator OrElse aChar = "."c OrElse aChar = ","c OrElse (anIndex = 0 AndAlso aChar = "-"c)
        Case CharValidationTypes.NonNegativeDecimal
          Return Char.IsDigit(aChar) OrElse aChar = aSeparator OrElse aChar = "."c OrElse aChar = ","c
        Case CharValidationTypes.StringToIdentifier
          Return Char.IsLetterOrDigit(aChar) OrElse aChar = "_"c
        Case Else
          Return True
      End Select
    End Function

  End Class

End Namespace
