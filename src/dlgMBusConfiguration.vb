Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common

''' <summary>
''' M-Bus configuration dialog of the meters without the scheduler (models 0..3 and 20..23):
''' one configuration page with OK and Cancel.
''' </summary>
Public Class dlgMBusConfiguration
    Inherits Form

    Friend WithEvents OK_Button As New Button
    Friend WithEvents Cancel_Button As New Button
    Friend MBusConfigurationControl As MBusConfigurationControl

    Public Sub New(ByVal aTranslation As Translation)
        MBusConfigurationControl = New MBusConfigurationControl(aTranslation)
        MBusDialogLayout.Build(Me, MBusConfigurationControl, OK_Button, Cancel_Button)
    End Sub

    Public Sub SetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        MBusConfigurationControl.SetValues(aKeyValueDataSet)
    End Sub

    Public Sub GetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        MBusConfigurationControl.GetValues(aKeyValueDataSet)
    End Sub

End Class

''' <summary>Lays out the code-built M-Bus dialogs: content above, OK and Cancel below.</summary>
Friend Module MBusDialogLayout

    Friend Sub Build(ByVal aForm As Form, ByVal aContent As Control, ByVal aOk As Button, ByVal aCancel As Button)
        aForm.ClientSize = New Size(560, 360)
        aForm.FormBorderStyle = FormBorderStyle.FixedDialog
        aForm.StartPosition = FormStartPosition.CenterParent
        aForm.MaximizeBox = False
        aForm.MinimizeBox = False
        aForm.ShowInTaskbar = False
        ' The buttons keep their distance to the right edge when a dialog sets another width.
        Dim lButtons As New Panel With {.Dock = DockStyle.Bottom, .Height = 40, .Width = aForm.ClientSize.Width}
        aOk.Text = "OK"
        aOk.DialogResult = DialogResult.OK
        aOk.Location = New Point(380, 8)
        aOk.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        aCancel.Text = "Cancel"
        aCancel.DialogResult = DialogResult.Cancel
        aCancel.Location = New Point(465, 8)
        aCancel.Anchor = AnchorStyles.Top Or AnchorStyles.Right
        lButtons.Controls.Add(aOk)
        lButtons.Controls.Add(aCancel)
        aContent.Dock = DockStyle.Fill
        aForm.Controls.Add(aContent)
        aForm.Controls.Add(lButtons)
        aForm.AcceptButton = aOk
        aForm.CancelButton = aCancel
    End Sub

End Module
