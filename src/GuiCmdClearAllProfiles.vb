' Runs this command as one device write of type WriteDeviceSpecialAdditional inside a session
' opened and closed around it; the constructor names its tracer after the runtime class.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.MAP.Common

Public Class GuiCmdClearAllProfiles
    Inherits GuiCmdBaseClass


    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' CmdIdent is now known
        Tracer.Name = Me.GetType.Name

    End Sub

    Protected Overrides Sub ExecuteCommand()
        DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.WriteDeviceSpecialAdditional)
    End Sub

End Class
