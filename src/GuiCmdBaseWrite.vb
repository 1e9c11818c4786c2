' Skips the read step by overriding DoExecuteRead to return True, so ExecuteCommand goes straight
' to the dialog using whatever BlValues already holds.
Imports NORLANIA.dMAP110.Common

Public MustInherit Class GuiCmdBaseWrite : Inherits GuiCmdBaseReadWrite

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Tracer.Trace("New")
  End Sub

#End Region

  Protected Overrides Function DoExecuteRead() As Boolean
    '''''''''''''''''''''''''''''''''''''''''
    'hier brauche nicht machen
    '''''''''''''''''''''''''''''''''''''''''
    Return True
  End Function

End Class
