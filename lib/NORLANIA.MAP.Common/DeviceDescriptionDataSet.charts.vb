Namespace NORLANIA.MAP.Common

    ' Members the communication-statistics model uses (added by helper charts).
    Partial Public Class DeviceDescriptionDataSet

        ''' <summary>When the value expressions of the description are brought up to date.</summary>
        Public Enum ValueExpressionUpdateModes
            ''' <summary>Not updated (while a description is being built).</summary>
            UpdateSuspended = 0
            ''' <summary>Updated once, when the description is first read from outside.</summary>
            UpdateOnceAtFirstExternalAccess = 1
        End Enum

        ''' <summary>How the description's value expressions are updated.</summary>
        Public Property ValueExpressionUpdateMode As ValueExpressionUpdateModes = ValueExpressionUpdateModes.UpdateOnceAtFirstExternalAccess

        Partial Public Class ObjectsRow

            ''' <summary>The device description the object belongs to.</summary>
            Public ReadOnly Property DDDataSet As DeviceDescriptionDataSet
                Get
                    Return TryCast(Table.DataSet, DeviceDescriptionDataSet)
                End Get
            End Property

            ''' <summary>The DD row of the object's description (a description has one).</summary>
            Public ReadOnly Property ParentDD As DDsRow
                Get
                    Return If(DDDataSet Is Nothing, Nothing, DDDataSet.SingletonDD)
                End Get
            End Property

        End Class

        Partial Public Class AttributesDataTable

            ''' <summary>The attribute aAttributeIndex of the object named aObjectName (see ObjectsRow.FindAttributeBy).</summary>
            Public Function FindByAttribute(ByVal aObjectName As String, ByVal aAttributeIndex As Integer,
                                            Optional ByVal aThrowIfMissing As Boolean = False, Optional ByVal aIncludeDeleted As Boolean = False) As AttributesRow
                Dim lSet As DeviceDescriptionDataSet = TryCast(DataSet, DeviceDescriptionDataSet)
                Dim lObject As ObjectsRow = If(lSet Is Nothing, Nothing, lSet.Objects.FindByObjectName(aObjectName))
                If lObject IsNot Nothing Then Return lObject.FindAttributeBy(aAttributeIndex, aThrowIfMissing, aIncludeDeleted)
                If aThrowIfMissing Then Throw New KeyNotFoundException(String.Format(Globalization.CultureInfo.InvariantCulture, "Object '{0}' not found in the device description.", aObjectName))
                Return Nothing
            End Function

            ''' <summary>
            ''' Adds an attribute with the parts of a full description. This data set keeps the name,
            ''' local name, index, value expression, access right, access selector and selection; the
            ''' other parts (Nothing from every caller) are not held.
            ''' </summary>
            Public Function AddAttributesRow(ByVal aParentObject As ObjectsRow, ByVal aAttributeName As String, ByVal aAttributeLocalName As String,
                                             ByVal aAttributeIndex As Integer, ByVal aAttributeVisibleName As String, ByVal aAttributeDescription As String,
                                             ByVal aAttributeValueExpression As String, ByVal aAccessRight As String, ByVal aAttributeAccessSelector As String,
                                             ByVal aAttributeUnit As String, ByVal aSelected As Boolean, ByVal aStatus As Object,
                                             ByVal aMinimum As Object, ByVal aMaximum As Object, ByVal aDefault As Object,
                                             ByVal aScaler As Object, ByVal aSubset As Object) As AttributesRow
                Dim lRow As AttributesRow = AddAttributesRow(aParentObject, aAttributeIndex, aAttributeName, aAttributeLocalName)
                If aAttributeValueExpression IsNot Nothing Then lRow.AttributeValueExpression = aAttributeValueExpression
                If aAccessRight IsNot Nothing Then lRow.AccessRight = aAccessRight
                If aAttributeAccessSelector IsNot Nothing Then lRow.AttributeAccessSelector = aAttributeAccessSelector
                lRow.Selected = aSelected
                Return lRow
            End Function

        End Class

        Partial Public Class FieldsDataTable

            ''' <summary>
            ''' Adds a field behind the last child of aParentField (or behind the attribute's last
            ''' top-level field): its index is the number of children already there. This data set
            ''' keeps name, type, value, unit, multiplicator and dynamic-type flag; the local name
            ''' (taken from the name) and the other parts are not held.
            ''' </summary>
            Public Function AddFieldsRow(ByVal aAttribute As AttributesRow, ByVal aParentField As FieldsRow, ByVal aFieldName As String,
                                         ByVal aFieldLocalName As String, ByVal aFieldType As CosemTypes.CosemDataTypes, ByVal aFieldValue As String,
                                         ByVal aFieldUnit As String, ByVal aFieldMultiplicator As Object, ByVal aFieldHasDynamicType As Object,
                                         ByVal aFieldVisibleName As String, ByVal aFieldDescription As String, ByVal aFieldValueExpression As String,
                                         ByVal aStatus As Object) As FieldsRow
                Dim lIndex As Integer = If(aParentField IsNot Nothing, aParentField.ChildFieldsCount,
                                           If(aAttribute IsNot Nothing, aAttribute.ChildFields.Count, 0))
                Dim lRow As FieldsRow = AddFieldsRow(aAttribute, aParentField, lIndex, aFieldName, aFieldType, aFieldValue)
                If aFieldUnit IsNot Nothing Then lRow.FieldUnit = aFieldUnit
                If aFieldMultiplicator IsNot Nothing Then lRow.FieldMultiplicator = Convert.ToDouble(aFieldMultiplicator, Globalization.CultureInfo.InvariantCulture)
                If aFieldHasDynamicType IsNot Nothing Then lRow.FieldHasDynamicType = Convert.ToBoolean(aFieldHasDynamicType, Globalization.CultureInfo.InvariantCulture)
                Return lRow
            End Function

        End Class

        Partial Public Class FieldsRow

            ''' <summary>The table the field belongs to.</summary>
            Public ReadOnly Property Fields As FieldsDataTable
                Get
                    Return CType(Table, FieldsDataTable)
                End Get
            End Property

        End Class

    End Class

End Namespace
