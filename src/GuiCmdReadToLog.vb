' Reads the mapped model values and writes each to the command message as text, one value per
' line. Each value is first tried as a hex stream of ASCII text; a value that does not convert is
' shown unchanged. On a read error, the whole message is replaced with the command's error text.
Option Explicit On

Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdReadToLog
    Inherits GuiCmdBaseClass

#Region "Command methods, override members"
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)
    End Sub
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As CmdDataSet)
        MyBase.New(aMainForm, aCmdHeader)
    End Sub

    Protected Overrides Sub ExecuteCommand()
        Tracer.Trace("ExecuteCommand", TracingDataSet.VerboseLevels.INFO)
        DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.READ_CMD)
        If String.IsNullOrEmpty(CommandErrorMessage) Then
            ' The first value follows a tab and each later value starts a new line. At least one
            ' mapping row is expected, because row 0 is read directly.
            CommandMessage += vbTab + GetVisibleValue(CmdHeader.ModelMapping(0).Value)
            For i As Integer = 1 To CmdHeader.ModelMapping.Count - 1
                CommandMessage += vbCrLf + GetVisibleValue(CmdHeader.ModelMapping(i).Value)
            Next
        Else
            CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
        End If
    End Sub
#End Region

#Region "Command private methods"
    ''' <summary>
    ''' Returns the converted text when ConvertHexStreamToAsciiText reports success, otherwise the
    ''' raw input, so values that are not hex pass through as they are.
    ''' </summary>
    Private Function GetVisibleValue(ByVal aModelMappingValue As String) As String
        Dim visibleText As String = Nothing
        Dim asciiTextInHexFormat As String = aModelMappingValue
        Dim resultIndex As Integer = 0
        Dim ret As Boolean = ExtString.ConvertHexStreamToAsciiText(asciiTextInHexFormat, visibleText, resultIndex, False, False, False)
        If (ret) Then
            Return visibleText
        Else
            Return aModelMappingValue
        End If
    End Function
#End Region

End Class
