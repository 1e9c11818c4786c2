Imports NORLANIA.MAP.Client.GUILayer.Windows

Namespace NORLANIA.dMAP.WPF

    ''' <summary>
    ''' Client session of the clients whose dialogs may be WPF windows. It holds no WPF type, so that
    ''' the session of the main form loads where WPF is missing.
    ''' </summary>
    Public Class dMAPClientSessionWpf
        Inherits dMAPClientSession

        Public Sub New(ByVal aOwner As dMAPClient, ByVal aUseThreadedLocalDeviceConnectionCommand As Boolean)
            MyBase.New(aOwner, aUseThreadedLocalDeviceConnectionCommand)
        End Sub

    End Class

End Namespace
