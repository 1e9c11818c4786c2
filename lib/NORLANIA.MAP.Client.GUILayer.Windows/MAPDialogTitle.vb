Option Strict On

Imports NORLANIA.General.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Titles of the client's dialogs: the dialog's own text followed by the product name, so
    ''' that every window says which program it belongs to.
    ''' </summary>
    Public NotInheritable Class MAPDialogTitle

        Private Const SEPARATOR As String = " - "

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Returns "<paramref name="aTitle"/> - product"; an empty title gives the product name
        ''' alone, and a title that already ends with the product name is returned unchanged.
        ''' </summary>
        Public Shared Function GetTitle(ByVal aTitle As String) As String
            Dim lProduct As String = AppDataPath.ShortVisibleProductName
            If String.IsNullOrEmpty(aTitle) Then Return lProduct
            If aTitle = lProduct OrElse aTitle.EndsWith(SEPARATOR & lProduct, StringComparison.Ordinal) Then Return aTitle
            Return aTitle & SEPARATOR & lProduct
        End Function

        ''' <summary>
        ''' Sets the dialog's title from <paramref name="aTitle"/>, or from the dialog's current
        ''' text when <paramref name="aTitle"/> is empty (see <see cref="GetTitle"/>).
        ''' </summary>
        Public Shared Sub UpdateTitle(ByVal aDialog As Form, Optional ByVal aTitle As String = "")
            If aDialog Is Nothing Then Return
            aDialog.Text = GetTitle(If(String.IsNullOrEmpty(aTitle), aDialog.Text, aTitle))
        End Sub

    End Class

End Namespace
