''' <summary>
''' Declares the dialog class, which has no members of its own here.
''' </summary>
Public Class dlgItpStatus

End Class
