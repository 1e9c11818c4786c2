''' <summary>
''' ERROR MESSAGE
''' GUI commands raise exceptions on the fly
''' </summary>
Public Class GUIException
    Inherits Exception
    'get the details about the exception
    Public sProtocol As String = String.Empty
    Public sErrorMsg As String = String.Empty
    Public oGuiCmd As GuiCmdBase

    ''' <summary>
    ''' Class Constructor.
    ''' </summary>
    Public Sub New(ByRef rGuiCmd As GuiCmdBase, ByVal vErrorMsg As String)
        ' Message keeps its default text; the error text is held only in sErrorMsg.
        MyBase.New()
        oGuiCmd = rGuiCmd
        sErrorMsg = vErrorMsg
    End Sub
End Class
