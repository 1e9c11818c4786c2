''' <summary>
''' Column layout of the firmware update log of the Vader meters, as dMAP110FirmwareUpdateLogVaderModel
''' reads it: 0 capture time, 1 event, 2 image identifier, 3 image signature.
''' </summary>
Friend Module dMAP110FirmwareUpdateLogVaderColumns

    ''' <summary>Data column of the image signature (octet string, shown in groups of four).</summary>
    Public Const gColumnIndexSignature As Integer = 3

End Module
