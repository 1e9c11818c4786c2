' Runs a wizard over the pages of a tab control. Loading shows the first page, and Next and Back
' move one page each way through MakeStep. MakeStep also sets the step caption and the Back, Next
' and Finish buttons.
Imports NORLANIA.MAP.Client.GUILayer.Windows
Public Class dlgPvaWizard
    Dim ActiveStep As Integer
    Dim title As String

    Private Sub dlgPvaWizard_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' Kept before MakeStep appends the step suffix, so the suffix is never stacked.
        title = Me.Text

        ActiveStep = 0
        MakeStep(0)

        ' Lays a 20-pixel panel over the tab control's top strip; sending the tab control back
        ' keeps the panel visible.
        panelGrey.Location = New Point(Me.WizTabControl.Location.X, Me.WizTabControl.Location.Y - 1)
        panelGrey.Height = 20
        panelGrey.Width = Me.WizTabControl.Width

        Me.WizTabControl.SendToBack()

        Call MAPDialogTitle.UpdateTitle(Me, "")
    End Sub

    Private Sub MakeStep(ByVal ofset As Integer)

        ' Unchecked, but the disabled Back and Next buttons keep the step within the page range.
        ActiveStep = ActiveStep + ofset
        WizTabControl.SelectedIndex = ActiveStep

        cmdBack.Enabled = True
        cmdNext.Enabled = True
        cmdFinish.Enabled = False

        ' For example, title "Setup", step index 1 of 3, tab "Options" gives "Setup (2/3) -
        ' Options".
        Me.Text = title & " (" & (ActiveStep + 1).ToString & "/" & WizTabControl.TabPages.Count.ToString & ")" & " - " & WizTabControl.SelectedTab.Text
        Call MAPDialogTitle.UpdateTitle(Me, "")

        If ActiveStep = 0 Then
            cmdBack.Enabled = False
        End If

        ' With a single page, Back and Next are both disabled and only Finish stays enabled.
        If ActiveStep = WizTabControl.TabPages.Count - 1 Then
            cmdNext.Enabled = False
            cmdFinish.Enabled = True
        End If

    End Sub

    Private Sub cmdNext_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        MakeStep(1)
    End Sub

    Private Sub cmdBack_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        MakeStep(-1)
    End Sub
End Class
