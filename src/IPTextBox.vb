Imports System.ComponentModel
Imports System.Net

''' <summary>
''' Input field for an IP address (IPv4 dotted or IPv6). It takes digits, hex letters, '.' and ':'
''' only; Text is what was typed, IsValid tells whether it is an address. Not a TextBox, so the
''' generic dialogs tell it apart from a plain text field.
''' </summary>
<DefaultEvent("TextChanged"), DefaultProperty("Text")>
Public Class IPTextBox
    Inherits UserControl

    Private WithEvents m_TextBox As TextBox

    Public Sub New()
        MyBase.New()
        m_TextBox = New TextBox()
        m_TextBox.Name = "txtAddress"
        m_TextBox.Dock = DockStyle.Fill
        m_TextBox.MaxLength = 45
        Me.Controls.Add(m_TextBox)
        Me.Size = New Size(130, m_TextBox.PreferredHeight)
    End Sub

    ''' <summary>The address as typed.</summary>
    <Browsable(True), EditorBrowsable(EditorBrowsableState.Always), DesignerSerializationVisibility(DesignerSerializationVisibility.Visible)>
    Public Overrides Property Text As String
        Get
            Return m_TextBox.Text
        End Get
        Set(value As String)
            m_TextBox.Text = If(value, "").Trim()
        End Set
    End Property

    Public Overrides Property BackColor As Color
        Get
            Return m_TextBox.BackColor
        End Get
        Set(value As Color)
            MyBase.BackColor = value
            m_TextBox.BackColor = value
        End Set
    End Property

    <DefaultValue(False)>
    Public Property [ReadOnly] As Boolean
        Get
            Return m_TextBox.ReadOnly
        End Get
        Set(value As Boolean)
            m_TextBox.ReadOnly = value
        End Set
    End Property

    ''' <summary>True when the text is an IPv4 address of four parts or an IPv6 address.</summary>
    <Browsable(False)>
    Public ReadOnly Property IsValid As Boolean
        Get
            Return TryGetAddress(Nothing)
        End Get
    End Property

    ''' <summary>The address, or Nothing when the text is none.</summary>
    <Browsable(False)>
    Public ReadOnly Property Address As IPAddress
        Get
            Dim lAddress As IPAddress = Nothing
            If TryGetAddress(lAddress) Then Return lAddress
            Return Nothing
        End Get
    End Property

    Private Function TryGetAddress(ByRef aAddress As IPAddress) As Boolean
        Dim lText As String = m_TextBox.Text.Trim()
        If lText.Length = 0 Then Return False
        ' IPAddress.TryParse also takes "1" or "1.2" as IPv4; a dotted address needs four parts.
        If lText.IndexOf(":"c) < 0 AndAlso lText.Split("."c).Length <> 4 Then Return False
        Return IPAddress.TryParse(lText, aAddress)
    End Function

    Private Sub m_TextBox_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles m_TextBox.KeyPress
        If Char.IsControl(e.KeyChar) Then Return
        e.Handled = Not (Uri.IsHexDigit(e.KeyChar) OrElse e.KeyChar = "."c OrElse e.KeyChar = ":"c)
    End Sub

    Private Sub m_TextBox_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles m_TextBox.TextChanged
        OnTextChanged(e)
    End Sub

    Private Sub m_TextBox_Validated(ByVal sender As Object, ByVal e As EventArgs) Handles m_TextBox.Validated
        m_TextBox.ForeColor = If(m_TextBox.TextLength = 0 OrElse IsValid, SystemColors.WindowText, Color.Red)
    End Sub

    Protected Overrides Sub OnFontChanged(ByVal e As EventArgs)
        MyBase.OnFontChanged(e)
        If m_TextBox IsNot Nothing Then Me.Height = m_TextBox.PreferredHeight
    End Sub

    Protected Overrides Sub OnEnter(ByVal e As EventArgs)
        MyBase.OnEnter(e)
        m_TextBox.Focus()
    End Sub

End Class
