''' <summary>The trace calls of the communication settings command go to the command's tracer.</summary>
Partial Public Class GuiCmdCommSettings

    Private Sub Trace(ByVal aText As String)
        Tracer.Trace(aText)
    End Sub

End Class
