Imports NORLANIA.General.Common

Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Decides whether a typed character is accepted by an input field of a given character class
    ''' (CharValidationTypes). Meant for KeyPress handlers: e.Handled = Not Validate(e.KeyChar).
    ''' </summary>
    Public Class KeyValidation

        Private ReadOnly m_ValidationType As CharValidationTypes
        Private ReadOnly m_Casing As CharacterCasing
        Private ReadOnly m_AllowSpace As Boolean
        Private ReadOnly m_AllowControlKeys As Boolean
        Private ReadOnly m_AllowClipboardKeys As Boolean

        ''' <param name="aValidationType">The character class of the field.</param>
        ''' <param name="aCasing">Upper or Lower: letters of the other case are refused.</param>
        ''' <param name="aAllowSpace">Accept a space in any class.</param>
        ''' <param name="aAllowControlKeys">Accept backspace and the other editing control characters.</param>
        ''' <param name="aAllowClipboardKeys">Accept Ctrl+C, Ctrl+V, Ctrl+X and Ctrl+A.</param>
        Public Sub New(ByVal aValidationType As CharValidationTypes, ByVal aCasing As CharacterCasing, ByVal aAllowSpace As Boolean, ByVal aAllowControlKeys As Boolean, ByVal aAllowClipboardKeys As Boolean)
            m_ValidationType = aValidationType
            m_Casing = aCasing
            m_AllowSpace = aAllowSpace
            m_AllowControlKeys = aAllowControlKeys
            m_AllowClipboardKeys = aAllowClipboardKeys
        End Sub

        Public ReadOnly Property ValidationType As CharValidationTypes
            Get
                Return m_ValidationType
            End Get
        End Property

        ''' <summary>
        ''' True when the field accepts the character.
        ''' </summary>
        Public Function Validate(ByVal aChar As Char) As Boolean
            ' Ctrl+A, Ctrl+C, Ctrl+V, Ctrl+X
            If aChar = ChrW(1) OrElse aChar = ChrW(3) OrElse aChar = ChrW(22) OrElse aChar = ChrW(24) Then
                Return m_AllowClipboardKeys
            End If
            If Char.IsControl(aChar) Then Return m_AllowControlKeys
            If aChar = " "c AndAlso m_AllowSpace Then Return True

            If Char.IsLetter(aChar) Then
                If m_Casing = CharacterCasing.Upper AndAlso Char.IsLower(aChar) Then Return False
                If m_Casing = CharacterCasing.Lower AndAlso Char.IsUpper(aChar) Then Return False
            End If

            Return IsInClass(aChar)
        End Function

        Private Function IsInClass(ByVal aChar As Char) As Boolean
            Dim lIsDigit As Boolean = aChar >= "0"c AndAlso aChar <= "9"c
            Dim lDecimalSeparator As String = Globalization.CultureInfo.CurrentCulture.NumberFormat.NumberDecimalSeparator
            Dim lIsSeparator As Boolean = aChar = "."c OrElse aChar = ","c OrElse lDecimalSeparator.IndexOf(aChar) >= 0

            Select Case m_ValidationType.ToString().ToUpperInvariant()
                Case "ALLCHARS"
                    Return True
                Case "HEXCHARACTERS", "IECHEX"
                    Return Uri.IsHexDigit(aChar)
                Case "ONLYDIGITS", "DIGITSONLY", "CVT_DIGIT", "DIGITAL", "ONLYPOSITIVEINTEGERS", "UNSIGNEDINTEGER", "ISNUMERAL"
                    Return lIsDigit
                Case "INTEGER", "CVT_INTEGER"
                    Return lIsDigit OrElse aChar = "-"c
                Case "NONNEGATIVEDECIMAL", "FRACTIONAL", "DEZZEICHEN"
                    Return lIsDigit OrElse lIsSeparator
                Case "NUMERIC"
                    Return lIsDigit OrElse lIsSeparator OrElse aChar = "-"c OrElse aChar = "+"c
                Case "CVT_ALPHADIGIT"
                    Return lIsDigit OrElse (aChar < ChrW(128) AndAlso Char.IsLetter(aChar))
                Case "STRINGTOIDENTIFIER"
                    Return lIsDigit OrElse aChar = "_"c OrElse (aChar < ChrW(128) AndAlso Char.IsLetter(aChar))
                Case "IECADDRESSLOWERCASE"
                    ' Printable ASCII except the characters that delimit an IEC 62056-21 address.
                    Return aChar > " "c AndAlso aChar < ChrW(127) AndAlso aChar <> "/"c AndAlso aChar <> "!"c AndAlso aChar <> "?"c
                Case Else
                    Return Not Char.IsControl(aChar)
            End Select
        End Function

        ' Constructor used by the communication-unit settings tabs.

        ''' <summary>
        ''' A field of the class aValidationType in either casing, without space, with the editing
        ''' and clipboard keys.
        ''' </summary>
        Public Sub New(ByVal aValidationType As CharValidationTypes)
            Me.New(aValidationType, CharacterCasing.Normal, False, True, True)
        End Sub

    End Class

End Namespace
