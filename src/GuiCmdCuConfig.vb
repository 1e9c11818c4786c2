''' <summary>
''' Class GuiCmdCuConfig
''' </summary>
Public Class GuiCmdCuConfig
    Inherits GuiCmdBase

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Sub ExecuteCommand()
        ' The command name and its mapped command type form the XML request, which is then sent in
        ' a session that is opened and closed around it.
        SetXmlCommand(CommandName, GuiCmdBase.CBlCommandTypes(CommandType))
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)
        ' Only on success is the ?MyValue placeholder replaced, using the translated text for the
        ' first four characters of the third returned value.
        If CommandErrorMessage.Length = 0 Then
            Dim mode As String = Left(BlValues(2), 4)
            CommandMessage = CommandMessage.Replace("?MyValue", TranslationManager.GetCommandText(CommandName, CommandType, "MyValue", mode))
        End If
    End Sub

End Class
