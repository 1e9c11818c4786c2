Namespace NORLANIA.MAP.Common

    Partial Public Class DeviceDescriptionDataSet

        ''' <summary>How a field leaves the table: marked deleted (Delete) or removed at once (Remove).</summary>
        Public Enum DataRowRemovalModes
            Delete = 0
            Remove = 1
            ''' <summary>Marked deleted, as Delete; for an array item the items after it move up (DeleteArrayItem).</summary>
            UpdateLoadOrder = 2
        End Enum

        Partial Public Class FieldsDataTable

            ''' <summary>
            ''' Deletes an array item (a child field of an array) with its sub-fields; the items after it
            ''' move up one index.
            ''' </summary>
            Public Sub DeleteArrayItem(ByVal aItem As FieldsRow, ByVal aMode As DataRowRemovalModes)
                Dim lParent As FieldsRow = aItem.ParentField
                Dim lIndex As Integer = aItem.FieldIndex
                RemoveField(aItem, aMode)
                If lParent Is Nothing Then Return
                For Each lSibling As FieldsRow In lParent.ChildFields
                    If lSibling.FieldIndex > lIndex Then lSibling.FieldIndex -= 1
                Next
            End Sub

            Private Sub RemoveField(ByVal aField As FieldsRow, ByVal aMode As DataRowRemovalModes)
                For Each lChild As FieldsRow In aField.ChildFields.ToArray()
                    RemoveField(lChild, aMode)
                Next
                If aMode = DataRowRemovalModes.Remove Then
                    Me.Rows.Remove(aField)
                Else
                    aField.Delete()
                End If
            End Sub

            ''' <summary>
            ''' Inserts a copy of the array's item at aIndex (its structure, values cleared unless
            ''' aCopyValues) before that index; the items from there on move down one index.
            ''' </summary>
            Public Function InsertArrayItemAt(ByVal aArray As FieldsRow, ByVal aIndex As Integer, ByVal aCopyValues As Boolean) As FieldsRow
                Dim lItems As FieldsRow() = aArray.ChildFields.ToArray()
                Dim lTemplate As FieldsRow = lItems.FirstOrDefault(Function(f) f.FieldIndex = aIndex)
                If lTemplate Is Nothing AndAlso lItems.Length > 0 Then lTemplate = lItems(lItems.Length - 1)
                For Each lItem As FieldsRow In lItems
                    If lItem.FieldIndex >= aIndex Then lItem.FieldIndex += 1
                Next
                Return CopyField(lTemplate, aArray, aIndex, aCopyValues)
            End Function

            Private Function CopyField(ByVal aTemplate As FieldsRow, ByVal aParent As FieldsRow, ByVal aIndex As Integer, ByVal aCopyValues As Boolean) As FieldsRow
                If aTemplate Is Nothing Then
                    Return AddFieldsRow(Nothing, aParent, aIndex, aIndex.ToString(Globalization.CultureInfo.InvariantCulture), CosemTypes.CosemDataTypes.Structure, Nothing)
                End If
                Dim lCopy As FieldsRow = AddFieldsRow(Nothing, aParent, aIndex, aTemplate.FieldName, aTemplate.FieldTypeValue, If(aCopyValues AndAlso Not aTemplate.IsFieldValueNull, aTemplate.FieldValue, Nothing))
                For Each lChild As FieldsRow In aTemplate.ChildFields
                    CopyField(lChild, lCopy, lChild.FieldIndex, aCopyValues)
                Next
                Return lCopy
            End Function

        End Class

    End Class

End Namespace
