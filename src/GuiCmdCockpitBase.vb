Imports NORLANIA.dMAP110.Common

''' <summary>
''' Used to execute commands which uses the DDCmdApi (NORLANIA.CmdDesk.Client)
''' </summary>
''' <remarks></remarks>
Public MustInherit Class GuiCmdCockpitBase
    Inherits GuiCmdBaseClass

    ''' <summary>
    ''' Both constructors only forward to GuiCmdBaseClass: one takes a ready command header, the
    ''' other a name and command type.
    ''' </summary>
    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet)
        MyBase.New(aMainForm, aCmdHeader)
    End Sub

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As NORLANIA.dMAP110.Client.Forms.GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

End Class
