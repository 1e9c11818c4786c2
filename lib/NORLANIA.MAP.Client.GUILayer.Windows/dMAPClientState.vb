Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Snapshot of the connection and command state from which a session enables or disables the
    ''' controls of its client form.
    ''' </summary>
    Public Class dMAPClientState

        Public Property IsCommandExecuting As Boolean = False
        Public Property IsRemoteConnected As Boolean = False
        Public Property IsRemoteDisconnected As Boolean = True
        Public Property IsLocalConnected As Boolean = False
        Public Property IsLocalDisconnected As Boolean = True
        Public Property HasActiveDocument As Boolean = False

        Public Sub New()
        End Sub

        Public Sub New(ByVal aIsCommandExecuting As Boolean, ByVal aIsRemoteConnected As Boolean, ByVal aIsLocalConnected As Boolean, ByVal aHasActiveDocument As Boolean)
            IsCommandExecuting = aIsCommandExecuting
            IsRemoteConnected = aIsRemoteConnected
            IsRemoteDisconnected = Not aIsRemoteConnected
            IsLocalConnected = aIsLocalConnected
            IsLocalDisconnected = Not aIsLocalConnected
            HasActiveDocument = aHasActiveDocument
        End Sub

    End Class

End Namespace
