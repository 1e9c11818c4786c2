Imports System.Text
Imports System.Text.RegularExpressions

''' <summary>
''' Text box for an ASCII byte string in which a byte that cannot be typed is written as a token of
''' hex digits in angle brackets, "&lt;0D&gt;" for carriage return. A token counts as one byte
''' against BinMaxLength.
''' </summary>
Public Class AscTextbox
    Inherits TextBox

    Private Shared ReadOnly s_Token As New Regex("<([0-9A-Fa-f]{1,2})>")
    Private m_BinMaxLength As Integer = 32767

    ''' <summary>Most bytes the text may hold; typing stops there.</summary>
    Public Property BinMaxLength() As Integer
        Get
            Return m_BinMaxLength
        End Get
        Set(ByVal value As Integer)
            m_BinMaxLength = Math.Max(0, value)
        End Set
    End Property

    ''' <summary>
    ''' The bytes themselves: tokens read as the characters they stand for. Setting it writes every
    ''' character below 0x20 or above 0x7E, and "&lt;", as a token.
    ''' </summary>
    Public Property binaryText() As String
        Get
            Return s_Token.Replace(Me.Text, Function(m As Match) ChrW(Convert.ToInt32(m.Groups(1).Value, 16)).ToString())
        End Get
        Set(ByVal value As String)
            Dim sb As New StringBuilder()
            For Each c As Char In If(value, String.Empty)
                If AscW(c) < &H20 OrElse AscW(c) > &H7E OrElse c = "<"c Then
                    sb.AppendFormat("<{0:X2}>", AscW(c) And &HFF)
                Else
                    sb.Append(c)
                End If
            Next
            Me.Text = sb.ToString()
        End Set
    End Property

    ''' <summary>
    ''' The text with every token filled to two upper-case hex digits ("&lt;d&gt;" gives
    ''' "&lt;0D&gt;"), the form in which the byte string is sent.
    ''' </summary>
    Public ReadOnly Property binaryTextFilled() As String
        Get
            Return s_Token.Replace(Me.Text, Function(m As Match) "<" & Convert.ToInt32(m.Groups(1).Value, 16).ToString("X2") & ">")
        End Get
    End Property

    ''' <summary>Number of bytes in the text: a token counts one.</summary>
    Private ReadOnly Property BinaryLength() As Integer
        Get
            Return s_Token.Replace(Me.Text, "x").Length
        End Get
    End Property

    Protected Overrides Sub OnKeyPress(ByVal e As KeyPressEventArgs)
        ' Printable characters are refused once the byte string is full (a replaced selection makes room).
        If Not Char.IsControl(e.KeyChar) AndAlso Not Me.ReadOnly AndAlso Me.SelectionLength = 0 AndAlso BinaryLength >= m_BinMaxLength Then
            e.Handled = True
        End If
        MyBase.OnKeyPress(e)
    End Sub

End Class
