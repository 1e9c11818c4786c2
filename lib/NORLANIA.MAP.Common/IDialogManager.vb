Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' What a command's worker thread tells the dialog it drives: the transfer status line, the
    ''' busy indicator, a lost connection and whether the dialog takes input.
    ''' </summary>
    Public Interface IDialogManager
        Sub UpdateTransferStatus(ByVal aString As String)
        Sub UpdateWorkInProgress(ByVal aVisible As Boolean, Optional ByVal aLabel As String = "")
        Sub UpdateConnectionError()
        Sub SetEnabled(ByVal aState As Boolean)
    End Interface

End Namespace
