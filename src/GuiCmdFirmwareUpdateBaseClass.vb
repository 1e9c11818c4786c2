''' <summary>
''' Base of the firmware-update commands (image transfer wizards). Holds what is shared by all
''' of them, such as whether the wizard may initialise the device before the transfer.
''' </summary>
Public MustInherit Class GuiCmdFirmwareUpdateBaseClass
    Inherits GuiCmdBaseClass

    Private Shared s_DeviceInitializationAllowed As Boolean = False

    Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdName As String, ByVal aCmdType As CommandTypes)
        MyBase.New(aMainForm, aCmdName, aCmdType)
    End Sub

    ''' <summary>
    ''' Whether the wizard offers the device initialisation; set from the user's licence
    ''' (professional group rights) and shared by every firmware-update command.
    ''' </summary>
    Public Shared Property DeviceInitializationAllowed As Boolean
        Get
            Return s_DeviceInitializationAllowed
        End Get
        Set(ByVal value As Boolean)
            s_DeviceInitializationAllowed = value
        End Set
    End Property

End Class
