''' <summary>
''' Lets the user choose the energy register that drives the second LED. The command fills
''' cboEnergyRegisterChoice with "type  [code]" entries and reads the chosen one back.
''' </summary>
Public Class dlgEnergyReg2LED

    Private Sub OK_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles OK_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub Cancel_Button_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Cancel_Button.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    ''' <summary>OK needs a chosen register.</summary>
    Private Sub cboEnergyRegisterChoice_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboEnergyRegisterChoice.SelectedIndexChanged
        OK_Button.Enabled = cboEnergyRegisterChoice.SelectedIndex >= 0
    End Sub

End Class
