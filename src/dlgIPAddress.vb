''' <summary>
''' Dialog whose OK and Cancel buttons each set the matching DialogResult before closing, so the
''' code that opened it can tell which button dismissed it.
''' </summary>
Public Class dlgIPAddress

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        ' The result is set before Close so it is already in place when the form closes.
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub GroupBox1_Enter(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles GroupBoxFixedIP.Enter

    End Sub
End Class
