' Extends the dialog manager contract with one click event, whose EventTypes argument tells
' listeners which cancel, navigation, download, image or polling action was triggered.
Imports NORLANIA.MAP.Common

''' <summary>
''' known from MAP 110
''' </summary>
Public Interface IFirmwareUpdateDialogManager
    Inherits IDialogManager

    Event DlgClick(ByVal sender As Object, aEventType As EventTypes)

    Enum EventTypes
        None
        Cancel
        NextDialog
        Back
        Download
        DownloadNext
        DownloadAll
        Finish
        PrepareImage
        PollDevice
    End Enum
End Interface
