''' <summary>
''' MAP Command for short readout buffer
''' </summary>
Public Class GuiCmdIECShortReadout
    Inherits GuiCmdIECReadout

    ''' <summary>
    ''' Initializes a new instance of the <see cref="GuiCmdIECShortReadout" /> class.
    ''' </summary>
    ''' <param name="aMainFrame">The dMAP110 object.</param>
    ''' <param name="aCommandName">Name of a command.</param>
    ''' <param name="aCommandType">Type of a command.</param>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        ' All behaviour comes from GuiCmdIECReadout; this type only gives the short readout
        ' command its own class.
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

End Class
