' Lets the user pick a measured quantity for an extended test mode, either one of five fixed
' options mapped to the codes 1, 2, 3, 4 and 15, or a value typed into a text box. Load checks the
' first option and creates a key validator that filters keystrokes in the text box. Editing the
' text or selecting the user-defined option runs a 1–255 range check, records any error on the
' error provider and enables OK only while no error is recorded. Callers read MeasuredQuantity for
' the code and MeasuredQuantityAsText for a readable label.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

Public Class dlgIECExtendedTestMode

    ''' <summary>
    ''' Inclusive bounds for the user-defined value: "0" and "256" are flagged out of range, while
    ''' "1" and "255" pass.
    ''' </summary>
    Private Const MIN_MEASURED_QUANTITY As Integer = 1
    Private Const MAX_MEASURED_QUANTITY As Integer = 255


    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        DialogResult = DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        DialogResult = DialogResult.Cancel
        Me.Close()
    End Sub

    Public ReadOnly Property MeasuredQuantity() As String
        Get
            ' Stays "0" only if none of the six options is checked.
            Dim sRes As String = "0"

            If (rbEtmActiveImport.Checked = True) Then
                sRes = "1"

            ElseIf (rbEtmActiveExport.Checked = True) Then
                sRes = "2"

            ElseIf (rbEtmReactiveImport.Checked = True) Then
                sRes = "3"

            ElseIf (rbEtmReactiveExport.Checked = True) Then
                sRes = "4"

            ElseIf (rbEtmActiveSummed.Checked = True) Then
                sRes = "15"

            ElseIf (rbEtmUserDefined.Checked = True) Then
                ' Returned as typed; validity is tracked only through the error provider and
                ' HasError, not here.
                sRes = tbUserDefined.Text

            End If

            Return sRes
        End Get
    End Property

    Public ReadOnly Property MeasuredQuantityAsText() As String
        Get
            Dim sRes As String = String.Empty

            If (rbEtmActiveImport.Checked = True) Then
                sRes = rbEtmActiveImport.Text

            ElseIf (rbEtmActiveExport.Checked = True) Then
                sRes = rbEtmActiveExport.Text

            ElseIf (rbEtmReactiveImport.Checked = True) Then
                sRes = rbEtmReactiveImport.Text

            ElseIf (rbEtmReactiveExport.Checked = True) Then
                sRes = rbEtmReactiveExport.Text

            ElseIf (rbEtmActiveSummed.Checked = True) Then
                sRes = rbEtmActiveSummed.Text

            ElseIf (rbEtmUserDefined.Checked = True) Then
                ' For example, the text "7" gives "(7) " followed by the option's caption.
                sRes = String.Format("({0}) {1}", tbUserDefined.Text, rbEtmUserDefined.Text)

            End If

            Return sRes
        End Get
    End Property

    Private Sub dlgIECExtendedTestMode_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        grpExtendedTestMode.Text = Text
        MAPDialogTitle.UpdateTitle(Me, "")

        rbEtmActiveImport.Checked = True

        ' The validator is created here, and KeyPress passes every key through unchanged while it
        ' is still Nothing.
        m_UserDefined_KeyValidator = New KeyValidation(CharValidationTypes.UnsignedInteger, CharacterCasing.Normal, False, False, True)
    End Sub

    Private Sub rbEtmUserDefined_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles rbEtmUserDefined.CheckedChanged
        tbUserDefined.Enabled = rbEtmUserDefined.Checked
        If rbEtmUserDefined.Checked Then
            CheckMeasuredQuantity()
        Else
            ' Leaving the user-defined option clears its error and re-enables OK, because the
            ' typed value no longer affects the result.
            m_ErrorProvider.SetError(tbUserDefined, String.Empty)
            OK_Button.Enabled = True
        End If
    End Sub

    Private Sub tbUserDefined_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) _
        Handles tbUserDefined.TextChanged
        CheckMeasuredQuantity()
    End Sub

    Private Sub CheckMeasuredQuantity()
        Try
            Dim tbControl As Control = tbUserDefined
            If IsNumeric(tbUserDefined.Text) Then
                Dim iVal As Integer = CType(tbUserDefined.Text, Integer)

                If (iVal < MIN_MEASURED_QUANTITY) OrElse (iVal > MAX_MEASURED_QUANTITY) Then
                    m_ErrorProvider.SetError(tbControl, MAPMessages.IDS_ERR_VALUE_OUT_OF_RANGE)

                Else
                    m_ErrorProvider.SetError(tbControl, String.Empty)

                End If
            Else
                ' Non-numeric text, including an empty box, gets the "enter a numeric value" error
                ' rather than a range error.
                m_ErrorProvider.SetError(tbControl, MAPMessages.IDS_COMM_SETTINGS_ERR_ENTER_NUM_VALUE)

            End If

        Catch e As InvalidCastException
            ' A failed conversion is reported the same way as non-numeric text.
            m_ErrorProvider.SetError(tbUserDefined, MAPMessages.IDS_COMM_SETTINGS_ERR_ENTER_NUM_VALUE)

        Finally
            ' Finally runs on every path, so after each check OK's state matches whatever error is
            ' now recorded.
            OK_Button.Enabled = Not HasError()

        End Try
    End Sub

    Public Function HasError() As Boolean
        ' Any non-empty message on the text box counts as an error; the checks clear it by setting
        ' String.Empty.
        Return Not String.IsNullOrEmpty(m_ErrorProvider.GetError(tbUserDefined))
    End Function

    Private m_UserDefined_KeyValidator As General.Client.GUILayer.Windows.KeyValidation = Nothing

    Private Sub tbUserDefined_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tbUserDefined.KeyPress
        If Not IsNothing(m_UserDefined_KeyValidator) Then
            ' Marking the key as handled drops each keystroke the validator rejects before it
            ' reaches the box.
            e.Handled = Not m_UserDefined_KeyValidator.Validate(e.KeyChar)
        End If
    End Sub


End Class
