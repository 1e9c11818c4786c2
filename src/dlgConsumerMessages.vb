''' <summary>
''' Message entry dialog. Set MaxMessageLength before showing it, or typing is blocked.
''' </summary>
Public Class dlgConsumerMessages
    ' Private fields
    Private m_MaxMessageLength As Integer

    Public Property MaxMessageLength() As Integer
        Get
            Return Me.m_MaxMessageLength
        End Get
        Set(ByVal value As Integer)
            Me.m_MaxMessageLength = value
            ' Refreshes the counter so the new limit shows at once.
            UpdateMessageLength()
        End Set
    End Property

    ' Constructors
    Public Sub New()

        ' This call is required by the designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        UpdateMessageLength()

    End Sub

    ''' <summary>
    ''' Handles when the user clicks the cancel button.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The events source.</param>
    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles when the user clicks the ok button.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The events source.</param>
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOk.Click
        Me.DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    ''' <summary>
    ''' Handles when the user changes the text in the message field.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The events source.</param>
    Private Sub txtMessage_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtMessage.TextChanged
        UpdateMessageLength()
    End Sub

    ''' <summary>
    ''' Updates the currently entered text length.
    ''' </summary>
    Private Sub UpdateMessageLength()
        ' Shows typed length over the limit, e.g. 12 characters with a limit of 160 reads
        ' "12/160".
        Me.lblCurrentLength.Text = String.Format("{0}/{1}", CType(Me.txtMessage.TextLength, String), Me.MaxMessageLength)
    End Sub

    ''' <summary>
    ''' Applies custom restrictions to the keys pressed to ensure that all characters are 
    ''' valid.
    ''' </summary>
    ''' <param name="sender">The sender object.</param>
    ''' <param name="e">The event source.</param>
    Private Sub txtMessage_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMessage.KeyPress
        ' The pattern is a single character class, so each keystroke is tested as one character on
        ' its own.
        Dim pattern As String = "[0-9A-Za-z\x20\x21\x23\x25\x28\x29\x2A\x2B\x2D\x2F\x3D\x3F\x40\xA3]" ' Compatible characters

        ' If the key pressed is a backspace, don't check restriction
        If e.KeyChar <> Microsoft.VisualBasic.ChrW(Keys.Back) Then
            Dim match = System.Text.RegularExpressions.Regex.Match(e.KeyChar.ToString, pattern)
            ' With MaxMessageLength left at its default of 0, every key except backspace is
            ' refused. Control keys other than backspace fail the pattern and are refused too.
            If Not match.Success Or Me.txtMessage.Text.Length >= Me.MaxMessageLength Then
                ' If the key pressed doesn't match the pattern, handle it so it doesn't print
                e.Handled = True
            End If
        End If
    End Sub
End Class
