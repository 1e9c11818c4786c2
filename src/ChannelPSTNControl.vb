''' <summary>
''' Reuses the modem and Ethernet base control unchanged and adds no members.
''' </summary>
Public Class ChannelPSTNControl
	Inherits ChannelModemEthernetBaseControl
End Class
