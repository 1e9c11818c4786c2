Namespace NORLANIA.MAP.Common

    Partial Public Class DeviceDescriptionDataSet

        ''' <summary>
        ''' The set that holds the attribute copies of CreateAttributeList: this set itself, so
        ''' that one request sends them together with the rest of the model.
        ''' </summary>
        Public ReadOnly Property AttributeListDataSet As DeviceDescriptionDataSet
            Get
                Return Me
            End Get
        End Property

        Partial Public Class AttributesDataTable

            ''' <summary>
            ''' aCount selected copies of aSource (fields and access selector included) that one
            ''' request sends in this order; aSource itself is deselected. DestroyAttributeList
            ''' removes them.
            ''' </summary>
            Public Function CreateAttributeList(ByVal aSource As AttributesRow, ByVal aCount As Integer) As AttributesRow()
                Dim lList As New List(Of AttributesRow)
                For lIndex As Integer = 1 To aCount
                    Dim lCopy As AttributesRow = AddAttributeListCopy(aSource)
                    If Not aSource.IsAttributeAccessSelectorNull Then lCopy.AttributeAccessSelector = aSource.AttributeAccessSelector
                    lList.Add(lCopy)
                Next
                aSource.Selected = False
                Return lList.ToArray()
            End Function
        End Class

        Partial Public Class FieldsDataTable

            ''' <summary>
            ''' The field named aFieldName among the fields of aAttribute (copies of an attribute
            ''' carry the same field names), else the first field of that name in the table.
            ''' </summary>
            Private Function FindByFieldNameOf(ByVal aAttribute As AttributesRow, ByVal aFieldName As String) As FieldsRow
                For Each lRow As FieldsRow In aAttribute.GetChildRows("Attributes_Fields")
                    If lRow.RowState <> DataRowState.Deleted AndAlso String.Equals(lRow.FieldName, aFieldName, StringComparison.OrdinalIgnoreCase) Then Return lRow
                Next
                Return FindByFieldName(aFieldName)
            End Function
        End Class

    End Class

End Namespace
