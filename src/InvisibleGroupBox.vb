''' <summary>
''' A group box that only groups controls (e.g. radio buttons) and is never meant to be seen as
''' such; the main window hides it when it turns a dialog into a view-only result.
''' </summary>
Public Class InvisibleGroupBox
    Inherits System.Windows.Forms.GroupBox
    Implements IInvisibleControl

    Public Sub New()
        MyBase.New()
    End Sub

    Public Sub New(ByVal aContainer As System.ComponentModel.IContainer)
        MyBase.New()
        If aContainer IsNot Nothing Then aContainer.Add(Me)
    End Sub
End Class
