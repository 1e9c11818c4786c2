' Extends the progress dialog contract with a status poll, device information and status text
' updates.
Option Strict On
Option Explicit On
Imports NORLANIA.MAP.Common


#Region "ICallBackCmdProgressInfo"

Public Interface ICallBackCmdProgressInfo
    Inherits IDlgProgressInfo

    ''' <summary>
    ''' Values GetStatus returns.
    ''' </summary>
    Enum Status
        Idle
        SendNewCmd
        CloseDialog
    End Enum


#Region "Call Methods"

    ''' <summary>
    ''' Returns an Integer rather than Status, so callers compare against the enum's default values:
    ''' Idle 0, SendNewCmd 1, CloseDialog 2.
    ''' </summary>
    Function GetStatus() As Integer

#End Region

#Region "Set Properties"

    Sub SetDeviceInfo(ByVal ADeviceInfo As IDeviceInformation)

    ''' <summary>
    ''' When sAText is omitted, it is an empty string.
    ''' </summary>
    Sub UpdateStatus(ByVal AStatus As String, Optional ByVal sAText As String = "")

#End Region

End Interface

#End Region
