''' <summary>
''' GSM tab; all behaviour comes from ChannelModemEthernetBaseControl.
''' </summary>
Public Class ChannelGSMControl
    Inherits ChannelModemEthernetBaseControl

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub


End Class
