''' <summary>
''' Edits one software identification string: the caller sets SoftwareIdentification before showing,
''' the first activation copies it into the text box, and OK copies the box back.
''' identificationLoaded is reset on close so that a reused instance reloads the field the next time
''' it is shown.
''' </summary>
Public Class dlgFUPSoftwareIdentification

    Public SoftwareIdentification As String

    Private identificationLoaded As Boolean

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The box text is copied back only here, so closing the form any other way leaves the
        ' field as the caller set it.
        SoftwareIdentification = SoftwareIdentificationTbx.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Cancel overwrites the field with an empty string, so the caller loses any value it
        ' passed in.
        SoftwareIdentification = String.Empty
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SoftwareIdentificationTbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoftwareIdentificationTbx.TextChanged

    End Sub

    ''' <summary>
    ''' Activated runs on every activation, not just the first show, so the box is loaded from the
    ''' field only on the first activation of each showing.
    ''' </summary>
    Private Sub dlgFUPSoftwareIdentification_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        If Not identificationLoaded Then
            SoftwareIdentificationTbx.Text = SoftwareIdentification
            identificationLoaded = True
        End If
    End Sub

    Private Sub dlgFUPSoftwareIdentification_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        identificationLoaded = False
    End Sub
End Class
