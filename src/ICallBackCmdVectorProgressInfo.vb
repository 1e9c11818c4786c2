''' <summary>
''' Extends the progress callback with UpdateValues, which receives a device id, an XML response and
''' a by-reference voltage flag.
''' </summary>
Public Interface ICallBackCmdVectorProgressInfo
    Inherits ICallBackCmdProgressInfo
    Sub UpdateValues(ByVal aDlmsDeviceId As String, ByVal aXmlBlResponse As String, ByRef aOwnVoltage As Boolean)
End Interface
