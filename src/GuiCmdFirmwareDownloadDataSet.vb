''' <summary>
''' Data of the segment firmware download (first version): the code and data segments, the
''' segment states read from the meter and the files chosen in the dialog. It has the tables of
''' the V2 set, which only adds the device data table the first version does not use.
''' </summary>
<Serializable(), System.ComponentModel.DesignerCategory("code")>
Public Class GuiCmdFirmwareDownloadDataSet
    Inherits GuiCmdFirmwareDownloadV2DataSet

End Class
