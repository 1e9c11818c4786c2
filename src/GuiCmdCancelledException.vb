''' <summary>
''' Signals a cancelled GUI command, carries that command in GuiCmd, and always reports the resource
''' cancelled text as Message, whichever constructor was used.
''' </summary>
Public Class GuiCmdCancelledException : Inherits Exception
  Public m_GuiCmd As GuiCmdBase = Nothing
  Public ReadOnly Property GuiCmd() As GuiCmdBase
    Get
      Return m_GuiCmd
    End Get
  End Property

  Public Overrides ReadOnly Property Message() As String
    Get
      Return My.Resources.MAPMessages.IDS_CANCELLED()
    End Get
  End Property


  Public Sub New(ByVal aGuiCmd As GuiCmdBase)
    m_GuiCmd = aGuiCmd
  End Sub

  Public Sub New(ByVal aGuiCmd As GuiCmdBase, ByVal aInnerException As Exception)
    MyBase.New(String.Empty, aInnerException)
    m_GuiCmd = aGuiCmd
  End Sub

End Class
