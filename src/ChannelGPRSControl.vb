Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows

''' <summary>
''' GPRS tab; all behaviour comes from ChannelModemEthernetBaseControl.
''' </summary>
Public Class ChannelGPRSControl
    Inherits ChannelModemEthernetBaseControl

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

End Class
