Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows

''' <summary>
''' Ethernet tab; all behaviour comes from ChannelModemEthernetBaseControl.
''' </summary>
Public Class ChannelEthernetControl
    Inherits ChannelModemEthernetBaseControl

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

End Class
