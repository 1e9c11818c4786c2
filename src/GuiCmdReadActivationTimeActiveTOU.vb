' Sends the command as XML with no extra arguments and runs it in a session that is opened and
' then closed. It then appends selected response values to the command message.
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdReadActivationTimeActiveTOU
	Inherits GuiCmdBase

	Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
		MyBase.New(aMainFrame, aCommandName, aCommandType)
	End Sub


	Protected Overrides Sub ExecuteCommand()
        SetXmlCommand(CommandName, CBlCommandTypes(CommandType), Nothing, Nothing)
		ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)

		' Item 2 goes after a tab. Items 4, 6, 8 and so on, up to Count, each go on a new line, so
		' odd items after 2 are skipped.
		CommandMessage &= vbTab & CStr(BlValues(2))
		For i As Integer = 4 To BlValues.Count Step 2
			CommandMessage &= vbNewLine & CStr(BlValues(i))
		Next
	End Sub
End Class
