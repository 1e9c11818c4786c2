Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>Lets the user pick one text of a list (a double click or OK takes it).</summary>
    Public Class SelectStringFromListDialog
        Inherits Form

        ''' <summary>
        ''' WithEvents is needed so that the Handles clauses below attach to these controls;
        ''' cmdCancel needs no events, only its DialogResult.
        ''' </summary>
        Private WithEvents lstItems As ListBox
        Private WithEvents cmdOk As Button
        Private ReadOnly cmdCancel As Button

        ''' <param name="aItems">Texts to choose from.</param>
        ''' <param name="aSelectedItemNumber">One-based number of the text chosen at the start.</param>
        Public Sub New(ByVal aItems As String(), ByVal aSelectedItemNumber As Integer)
            MyBase.New()
            ' IntegralHeight is off so the list keeps its exact height and grows cleanly with its
            ' anchors when the form is resized.
            lstItems = New ListBox() With {.Location = New Point(12, 12), .Size = New Size(296, 184), .Anchor = AnchorStyles.Top Or AnchorStyles.Bottom Or AnchorStyles.Left Or AnchorStyles.Right, .IntegralHeight = False}
            cmdOk = New Button() With {.Text = "OK", .DialogResult = DialogResult.OK, .Location = New Point(152, 206), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            cmdCancel = New Button() With {.Text = "Cancel", .DialogResult = DialogResult.Cancel, .Location = New Point(233, 206), .Size = New Size(75, 23), .Anchor = AnchorStyles.Bottom Or AnchorStyles.Right}
            Controls.AddRange(New Control() {lstItems, cmdOk, cmdCancel})
            AcceptButton = cmdOk
            CancelButton = cmdCancel
            ClientSize = New Size(320, 241)
            StartPosition = FormStartPosition.CenterParent
            MinimizeBox = False
            MaximizeBox = False
            ShowInTaskbar = False
            If Not IsNothing(aItems) Then
                lstItems.Items.AddRange(aItems)
            End If
            ' The one-based number becomes a zero-based index, e.g. 3 selects index 2. A number of
            ' 0, a negative number or one beyond the count, or any number when aItems is Nothing,
            ' leaves nothing selected.
            If aSelectedItemNumber >= 1 AndAlso aSelectedItemNumber <= lstItems.Items.Count Then
                lstItems.SelectedIndex = aSelectedItemNumber - 1
            End If
            ' OK stays disabled until something is selected; SelectedIndexChanged keeps this in
            ' step afterwards.
            cmdOk.Enabled = lstItems.SelectedIndex >= 0
        End Sub

        Public ReadOnly Property SelectedItem As String
            Get
                ' Nothing when no item is selected. Items come only from the String array, so CStr
                ' cannot fail.
                Return If(lstItems.SelectedIndex < 0, Nothing, CStr(lstItems.SelectedItem))
            End Get
        End Property

        Private Sub lstItems_SelectedIndexChanged(sender As Object, e As EventArgs) Handles lstItems.SelectedIndexChanged
            cmdOk.Enabled = lstItems.SelectedIndex >= 0
        End Sub

        ''' <summary>
        ''' A double click on empty list space with no selection does nothing; otherwise setting
        ''' DialogResult closes the modal form with OK, just as the OK button would.
        ''' </summary>
        Private Sub lstItems_DoubleClick(sender As Object, e As EventArgs) Handles lstItems.DoubleClick
            If lstItems.SelectedIndex >= 0 Then
                DialogResult = DialogResult.OK
            End If
        End Sub

    End Class

End Namespace
