Namespace NORLANIA.General.Common

    ''' <summary>
    ''' Translation context of the general (product-independent) layer that a client session hands
    ''' to its windows. The client's own texts and lookups are NORLANIA.dMAP110.Client.Translation;
    ''' inside the program's namespace that class is the one the plain name Translation finds.
    ''' </summary>
    Public Class Translation

        Public Sub New()
        End Sub

    End Class

End Namespace
