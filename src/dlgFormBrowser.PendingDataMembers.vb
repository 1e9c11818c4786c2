Imports System.ComponentModel

Partial Class dlgFormBrowser

    ''' <summary>Members the grids were given while the binding source was still initialising.</summary>
    Private ReadOnly m_PendingDataMembers As New Dictionary(Of DataGridView, String)

    ''' <summary>
    ''' The designer gives the grids their member ("ValidForms"/"InvalidForms") and the binding
    ''' source between the binding source's BeginInit and EndInit. Windows Forms on .NET waits
    ''' until the source is initialised before it binds; Mono binds at once, finds the member in
    ''' the still empty source and throws. A member given while the source is initialising is
    ''' therefore kept back and handed to the grid once the source is initialised.
    ''' </summary>
    Private Sub dgvForms_DataMemberChanged(sender As Object, e As EventArgs) Handles dgvValidForms.DataMemberChanged, dgvInvalidForms.DataMemberChanged
        Dim grid As DataGridView = DirectCast(sender, DataGridView)
        Dim source As ISupportInitializeNotification = TryCast(bsFormBrowser, ISupportInitializeNotification)
        If String.IsNullOrEmpty(grid.DataMember) OrElse source Is Nothing OrElse source.IsInitialized Then Return
        If m_PendingDataMembers.Count = 0 Then AddHandler source.Initialized, AddressOf bsFormBrowser_Initialized
        m_PendingDataMembers(grid) = grid.DataMember
        grid.DataMember = String.Empty
    End Sub

    Private Sub bsFormBrowser_Initialized(sender As Object, e As EventArgs)
        RemoveHandler DirectCast(sender, ISupportInitializeNotification).Initialized, AddressOf bsFormBrowser_Initialized
        For Each pending As KeyValuePair(Of DataGridView, String) In m_PendingDataMembers.ToList()
            pending.Key.DataMember = pending.Value
        Next
        m_PendingDataMembers.Clear()
    End Sub

End Class
