Public Class dlgFUPSoftwareIdentification

    Public SoftwareIdentification As String

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        SoftwareIdentification = SoftwareIdentificationTbx.Text
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        ' Esc also lands here through CancelButton; closing with the title bar skips this and
        ' keeps the old value.
        SoftwareIdentification = String.Empty
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub SoftwareIdentificationTbx_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SoftwareIdentificationTbx.TextChanged

    End Sub

    ''' <summary>
    ''' Activated runs on every activation, not just the first show, so returning from another
    ''' window reloads the box from the field.
    ''' </summary>
    Private Sub dlgFUPSoftwareIdentification_Activated(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.Activated
        SoftwareIdentificationTbx.Text = SoftwareIdentification
    End Sub
End Class
