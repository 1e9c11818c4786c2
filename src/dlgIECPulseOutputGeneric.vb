' Lets the user pick one pulse-output setting from a fixed group of radio buttons, each carrying
' its value in its Tag and its label in its Text. The PulseValue setter preselects a button and
' refreshes the label and OK button, and the getter and ValidateDlgData read the choice back after
' the dialog closes. The OK button stays disabled when the preset value matches no button, until
' the user checks one.
Imports System.Windows.Forms
Public Class dlgIECPulseOutputGeneric
    ''' <summary>
    ''' The buttons are searched in this order, and the first checked one supplies the value and the
    ''' text.
    ''' </summary>
    Private m_RadioButtons As New List(Of RadioButton)

    Public Sub New()
        Me.InitializeComponent()
        m_RadioButtons.Clear()
        m_RadioButtons.Add(Me.rbDisabled)
        m_RadioButtons.Add(Me.rb_1)
        m_RadioButtons.Add(Me.rb_2)
        m_RadioButtons.Add(Me.rb_3)
        m_RadioButtons.Add(Me.rb_4)
        m_RadioButtons.Add(Me.rb_5)
        m_RadioButtons.Add(Me.rb_6)
        m_RadioButtons.Add(Me.rb_7)
        m_RadioButtons.Add(Me.rb_8)
        m_RadioButtons.Add(Me.rb_9)
        m_RadioButtons.Add(Me.rb_A)
        m_RadioButtons.Add(Me.rb_F)
    End Sub

    Private Sub OK_Button_Click(sender As System.Object, e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()

    End Sub
    Private Sub Cancel_Button_Click(sender As System.Object, e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Property PulseValue As String
        Get
            ' Returns the Tag of the checked button, or an empty string when none is checked.
            For Each rb As RadioButton In Me.m_RadioButtons
                If rb.Checked Then
                    Return rb.Tag.ToString
                End If
            Next
            Return String.Empty
        End Get
        Set(value As String)
            ' A value that matches no Tag checks nothing, so any button already checked stays
            ' checked, but OK is disabled anyway.
            Dim found = False
            For Each rb As RadioButton In Me.m_RadioButtons
                If rb.Tag.ToString = value Then
                    rb.Checked = True
                    found = True
                    Exit For
                End If
            Next
            ' The label shows the checked button's Text, or the undefined resource text if no
            ' button is checked.
            Me.lblCurrentValue.Text = Me.PulseValueAsText
            Me.OK_Button.Enabled = found
        End Set
    End Property

    Public ReadOnly Property PulseValueAsText As String
        Get
            For Each rb As RadioButton In Me.m_RadioButtons
                If rb.Checked Then
                    Return rb.Text
                End If
            Next
            Return My.Resources.IDS_UNDEFINED
        End Get
    End Property

    Private Sub rb_CheckedChanged(sender As System.Object, e As System.EventArgs) Handles rb_1.CheckedChanged, rb_2.CheckedChanged, rb_3.CheckedChanged, rb_4.CheckedChanged, rb_5.CheckedChanged, rb_6.CheckedChanged, rb_7.CheckedChanged, rb_8.CheckedChanged, rb_9.CheckedChanged, rb_A.CheckedChanged, rb_F.CheckedChanged, rbDisabled.CheckedChanged
        ' This only ever enables OK, so the first button the user checks after an unmatched preset
        ' unlocks it.
        If Not Me.OK_Button.Enabled Then
            Dim rb As RadioButton = TryCast(sender, RadioButton)
            If Not IsNothing(rb) Then
                If rb.Checked Then
                    Me.OK_Button.Enabled = True
                End If
            End If
        End If
    End Sub

    Public Function ValidateDlgData() As Boolean
        ' True as soon as any button is checked.
        For Each rb As RadioButton In Me.m_RadioButtons
            If rb.Checked Then
                Return True
            End If
        Next
        Return False

    End Function

End Class
