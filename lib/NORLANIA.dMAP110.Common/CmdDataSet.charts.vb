Namespace NORLANIA.dMAP110.Common

  Partial Public Class CmdDataSet

    ''' <summary>
    ''' Takes the value of each model-mapped device description field (aModelInfo: logical ID →
    ''' row, as GetModelReferences builds it) into the mapping row's Value. Rows that map to no
    ''' field keep the value they have.
    ''' </summary>
    Public Sub InitializeModelFields(ByVal aModelInfo As Dictionary(Of String, DataRow))
      If aModelInfo Is Nothing Then Return
      For Each lMapping As ModelMappingRow In Me.ModelMapping
        Dim lRow As DataRow = Nothing
        If Not aModelInfo.TryGetValue(lMapping.LogicalID, lRow) Then Continue For
        Dim lField As NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow = TryCast(lRow, NORLANIA.MAP.Common.DeviceDescriptionDataSet.FieldsRow)
        If lField IsNot Nothing AndAlso Not lField.IsFieldValueNull() Then lMapping.Value = lField.FieldValue
      Next
    End Sub

  End Class

End Namespace
