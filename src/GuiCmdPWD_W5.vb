' Password command whose constructor only forwards to GuiCmdPassword, adding no behavior of its
' own.
Imports NORLANIA.General.Client.GUILayer.Windows.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdPWD_W5 : Inherits GuiCmdPassword

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

End Class
