Imports NORLANIA.MAP.Common

''' <summary>
''' known from MAP 110
''' </summary>
Public Interface IFirmwareDownloadDlgProgressInfoV2
    Inherits IFirmwareDownloadDlgProgressInfo

    Function UpdateMeterSpecificParameterList(ADDDataSet As DeviceDescriptionDataSet, _
                                              AShortNameArray As DeviceDescriptionDataSet.FieldsRow) As Boolean

    Function UpdateDownloadActivation() As Boolean
    ''' <summary>
    ''' When ActivationTime is omitted it is 90. The unit is set by the implementing dialog.
    ''' </summary>
    Sub EnableActivationTimer(Enable As Boolean, Optional ActivationTime As Integer = 90)

    ''' <summary>
    ''' Sub-dialog added to retrieve data for the pdu software identification to be exported
    ''' </summary>
    Function GetPDUExportFileName() As String
    ''' <summary>
    ''' This and PDUExportFinished complete the PDU export sub-dialog begun by GetPDUExportFileName.
    ''' </summary>
    Function GetPDUSoftwareIdentification() As String
    Sub PDUExportFinished()

End Interface
