''' <summary>
''' A Windows Forms dialog that lets the user pick one of four status codes with radio buttons and
''' returns the choice either as a code string or as display text. Callers can set EDL21Status
''' before showing it to preselect a button. An empty or unrecognised code leaves OK disabled until
''' a button's CheckedChanged handler enables it. After the dialog closes with OK, callers read
''' EDL21Status or EDL21StatusAsText.
''' </summary>
Public Class dlgIECEDL21Display
    ''' <summary>
    ''' Each code string maps to exactly one radio button, in both the getter and the setter of
    ''' EDL21Status.
    ''' </summary>
    Public Const EDL_OFF As String = "0"
    Public Const EDL_ON As String = "1"
    Public Const EDL_P_ONLY As String = "3"
    Public Const EDL_NO_P As String = "4"

    Sub New()
        MyBase.New()
        ' This call is required by the designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Public Property EDL21Status() As String
        Get
            Dim status As String

            ' Stays empty when no button is checked, for example a dialog shown without a preset.
            status = String.Empty

            If rbEDL21Off.Checked Then
                status = EDL_OFF
            ElseIf rbEDL21On.Checked Then
                status = EDL_ON
            ElseIf rbEDL21POnly.Checked Then
                status = EDL_P_ONLY
            ElseIf rbEDL21noP.Checked Then
                status = EDL_NO_P
            End If

            Return status
        End Get
        Set(ByVal value As String)
            ' With "" or an unknown code such as "2", OK stays disabled and no button changes.
            Dim bEnableOK As Boolean = False

            If Not (String.IsNullOrEmpty(value)) Then
                bEnableOK = True

                Select Case value
                    Case EDL_OFF
                        rbEDL21Off.Checked = True
                    Case EDL_ON
                        rbEDL21On.Checked = True
                    Case EDL_P_ONLY
                        rbEDL21POnly.Checked = True
                    Case EDL_NO_P
                        rbEDL21noP.Checked = True
                    Case Else
                        bEnableOK = False
                End Select
            End If

            ' Checking a button above raises its CheckedChanged handler, which enables OK, so this
            ' final assignment decides the state.
            OK_Button.Enabled = bEnableOK

        End Set
    End Property

    Public ReadOnly Property EDL21StatusAsText() As String
        Get
            Dim status As String

            status = String.Empty

            If rbEDL21Off.Checked Then
                status = rbEDL21Off.Text
            ElseIf rbEDL21On.Checked Then
                ' Only the On choice appends the info label's text on a new line; the others
                ' return the caption alone.
                status = rbEDL21On.Text + ControlChars.CrLf + Me.lblEDL21AllInfo.Text
            ElseIf rbEDL21POnly.Checked Then
                status = rbEDL21POnly.Text
            ElseIf rbEDL21noP.Checked Then
                status = rbEDL21noP.Text
            End If

            Return status
        End Get
    End Property

    Public Function ValidateDlgData() As Boolean
        ' False exactly when EDL21Status would return an empty string.
        Return (rbEDL21Off.Checked OrElse _
            rbEDL21On.Checked OrElse _
            rbEDL21POnly.Checked OrElse _
            rbEDL21noP.Checked)
    End Function

    Private Sub rbEDL21Off_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbEDL21Off.CheckedChanged
        ' Any change of checked state re-enables OK, undoing a disabled state left by an empty or
        ' unknown preset.
        OK_Button.Enabled = True
    End Sub

    Private Sub rbEDL21On_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbEDL21On.CheckedChanged
        OK_Button.Enabled = True
    End Sub

    Private Sub rbEDL21POnly_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbEDL21POnly.CheckedChanged
        OK_Button.Enabled = True
    End Sub

    Private Sub rbEDL21noP_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbEDL21noP.CheckedChanged
        OK_Button.Enabled = True
    End Sub
End Class
