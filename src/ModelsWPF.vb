' Three WPF profile buffer models, each built from a device description field row and differing
' only in the array field model they create. Each override creates its model with Nothing and then
' turns editing off, so the grid it backs is read-only.
Imports NORLANIA.dMAP.GenericDoc.WPF
Imports NORLANIA.MAP.Common


<CLSCompliant(False)>
Public Class CUFirmwareUpdateEventLogModelWPF
    Inherits DeviceDescriptionProfileBufferModel

    Public Sub New(ByVal aFieldRow As DeviceDescriptionDataSet.FieldsRow)
        MyBase.New(aFieldRow)
    End Sub

    ''' <summary>
    ''' Sets m_ArrayFieldModel to a firmware transfer log model, and EditEnabled is cleared right
    ''' after creation.
    ''' </summary>
    Protected Overrides Sub CreateArrayFieldModel()
        m_ArrayFieldModel = New dMAP110CUFirmwareTransferLogModel(Nothing)
        m_ArrayFieldModel.EditEnabled = False
    End Sub
End Class

<CLSCompliant(False)>
Public Class dMAP110VoltageQualityIndicatorProfileModelWPF
    Inherits DeviceDescriptionProfileBufferModel

    Public Sub New(ByVal aFieldRow As DeviceDescriptionDataSet.FieldsRow)
        MyBase.New(aFieldRow)
    End Sub

    Protected Overrides Sub CreateArrayFieldModel()
        m_ArrayFieldModel = New dMAP110VoltageQualityIndicatorProfileModel(Nothing)
        m_ArrayFieldModel.EditEnabled = False
    End Sub
End Class

<CLSCompliant(False)>
Public Class dMAP110VoltageQualityProfileModelWPF
    Inherits DeviceDescriptionProfileBufferModel

    Public Sub New(ByVal aFieldRow As DeviceDescriptionDataSet.FieldsRow)
        MyBase.New(aFieldRow)
    End Sub

    Protected Overrides Sub CreateArrayFieldModel()
        m_ArrayFieldModel = New dMAP110VoltageQualityProfileModel(Nothing)
        m_ArrayFieldModel.EditEnabled = False
    End Sub
End Class
