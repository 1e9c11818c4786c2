Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ' Members of the emergency readout (added by helper emerg): the profile generic class, the
    ' clearing and merging of values before a read, and the class template of a profile object
    ' that a model is built from when no model file exists.
    Partial Public Class DeviceDescriptionDataSet

        ''' <summary>COSEM interface classes.</summary>
        Public Enum ClassIDs
            ProfileGeneric = 7
        End Enum

        ''' <summary>Which values of an attribute ClearValue clears: the values read from the device (Current, All); request parameters stay.</summary>
        Public Enum AttributeValueSelectionTypes
            Current
            All
        End Enum

        ''' <summary>Whether setting a field value raises the table's change events.</summary>
        Public Enum FieldValueSettingNotificationMode
            [RaiseEvent]
            None
        End Enum

        Partial Public Class AttributesDataTable

            Public ReadOnly Property AttributeAccessSelectorColumn As DataColumn
                Get
                    Return Columns("AttributeAccessSelector")
                End Get
            End Property

        End Class

        Partial Public Class AttributesRow

            Public ReadOnly Property ChildFieldsCount As Integer
                Get
                    Return ChildFields.Length
                End Get
            End Property

            ''' <summary>
            ''' Clears the values read from the device: every field of the attribute except the
            ''' selector parameters ("&lt;attribute&gt;.Selector&lt;n&gt;"), which are request values.
            ''' </summary>
            Public Sub ClearValue(ByVal aSelection As AttributeValueSelectionTypes, ByVal aNotification As FieldValueSettingNotificationMode, ByVal aAcceptChanges As Boolean)
                For Each lField As FieldsRow In ChildFields
                    If Not IsSelectorParameter(lField) Then lField.ClearValueRecursive()
                Next
                If aAcceptChanges Then AcceptChanges()
            End Sub

            Private Function IsSelectorParameter(ByVal aField As FieldsRow) As Boolean
                If aField.IsFieldNameNull OrElse IsAttributeNameNull Then Return False
                Dim lPrefix As String = AttributeName & ".Selector"
                If Not aField.FieldName.StartsWith(lPrefix, StringComparison.OrdinalIgnoreCase) Then Return False
                Dim lNumber As Integer
                Return Integer.TryParse(aField.FieldName.Substring(lPrefix.Length), NumberStyles.None, CultureInfo.InvariantCulture, lNumber)
            End Function

        End Class

        Partial Public Class FieldsDataTable

            ''' <summary>Starts loading many rows (constraints and events off); aAcceptPendingChanges takes the pending changes first.</summary>
            Public Overloads Sub BeginLoadData(ByVal aAcceptPendingChanges As Boolean, ByVal aSuspendValidation As Boolean)
                If aAcceptPendingChanges Then AcceptChanges()
                MyBase.BeginLoadData()
            End Sub

            ''' <summary>Ends the load; aAcceptChanges takes the loaded rows as unchanged.</summary>
            Public Overloads Sub EndLoadData(ByVal aAcceptChanges As Boolean, ByVal aValidate As Boolean)
                MyBase.EndLoadData()
                If aAcceptChanges Then AcceptChanges()
            End Sub

        End Class

        Partial Public Class FieldsRow

            Public Sub SetFieldValueNull()
                Me("FieldValue") = DBNull.Value
            End Sub

            Friend Sub ClearValueRecursive()
                For Each lChild As FieldsRow In ChildFields
                    lChild.ClearValueRecursive()
                Next
                If Not IsFieldValueNull() Then SetFieldValueNull()
            End Sub

            ''' <summary>
            ''' Takes the value and type of aSource and, element by element, of its child fields
            ''' (as far as both have them).
            ''' </summary>
            Public Sub MergeCurrentValuesRecursive(ByVal aSource As FieldsRow, ByVal aSourceType As SourceDataSetTypes)
                If aSource Is Nothing Then Return
                FieldType = aSource.FieldType
                If aSource.IsFieldValueNull() Then
                    If Not IsFieldValueNull() Then SetFieldValueNull()
                Else
                    FieldValue = aSource.FieldValue
                End If
                Dim lSources As FieldsRow() = aSource.ChildFields
                Dim lTargets As FieldsRow() = ChildFields
                For lIndex As Integer = 0 To Math.Min(lSources.Length, lTargets.Length) - 1
                    lTargets(lIndex).MergeCurrentValuesRecursive(lSources(lIndex), aSourceType)
                Next
            End Sub

        End Class

        Partial Public Class ObjectsRow

            ''' <summary>
            ''' Adds the attributes and fields of the object's interface class (named
            ''' "&lt;object name&gt;.&lt;index&gt;"); False for a class without template. A profile
            ''' generic: logical_name (1); buffer (2) with the entries (field 0), the selector 1
            ''' parameter (field 1: restricting object {class, logical name, attribute, data
            ''' index}, from_value, to_value, selected_values) and its response (field 2);
            ''' capture_objects (3); capture_period (4).
            ''' </summary>
            Friend Function AddClassTemplateAttributes() As Boolean
                If ClassID <> ClassIDs.ProfileGeneric Then Return False
                Dim lSet As DeviceDescriptionDataSet = CType(Table.DataSet, DeviceDescriptionDataSet)
                Dim lAttributes As AttributesDataTable = lSet.Attributes
                Dim lFields As FieldsDataTable = lSet.Fields
                Dim lName As String = ObjectName & "."

                Dim lLogicalName As AttributesRow = lAttributes.AddAttributesRow(Me, 1, lName & "1", "logical_name")
                lFields.AddFieldsRow(lLogicalName, Nothing, 0, lName & "1.0", CosemTypes.CosemDataTypes.OctetString, If(IsObjectLogicalNameNull(), Nothing, ObjectLogicalName))

                Dim lBuffer As AttributesRow = lAttributes.AddAttributesRow(Me, 2, lName & "2", "buffer")
                lFields.AddFieldsRow(lBuffer, Nothing, 0, lName & "2.0", CosemTypes.CosemDataTypes.Array, Nothing)
                Dim lSelector As FieldsRow = lFields.AddFieldsRow(lBuffer, Nothing, 1, lName & "2.Selector1", CosemTypes.CosemDataTypes.Structure, Nothing)
                Dim lRestricting As FieldsRow = lFields.AddFieldsRow(Nothing, lSelector, 0, lSelector.FieldName & ".restricting_object", CosemTypes.CosemDataTypes.Structure, Nothing)
                lFields.AddFieldsRow(Nothing, lRestricting, 0, lRestricting.FieldName & ".class_id", CosemTypes.CosemDataTypes.LONG_UNSIGNED, Nothing)
                lFields.AddFieldsRow(Nothing, lRestricting, 1, lRestricting.FieldName & ".logical_name", CosemTypes.CosemDataTypes.OctetString, Nothing)
                lFields.AddFieldsRow(Nothing, lRestricting, 2, lRestricting.FieldName & ".attribute_index", CosemTypes.CosemDataTypes.int_8, Nothing)
                lFields.AddFieldsRow(Nothing, lRestricting, 3, lRestricting.FieldName & ".data_index", CosemTypes.CosemDataTypes.LONG_UNSIGNED, Nothing)
                lFields.AddFieldsRow(Nothing, lSelector, 1, lSelector.FieldName & ".FromValue", CosemTypes.CosemDataTypes.OctetString, Nothing)
                lFields.AddFieldsRow(Nothing, lSelector, 2, lSelector.FieldName & ".ToValue", CosemTypes.CosemDataTypes.OctetString, Nothing)
                lFields.AddFieldsRow(Nothing, lSelector, 3, lSelector.FieldName & ".selected_values", CosemTypes.CosemDataTypes.Array, Nothing)
                lFields.AddFieldsRow(lBuffer, Nothing, 2, lName & "2.Selector1Response", CosemTypes.CosemDataTypes.Array, Nothing)

                Dim lCaptureObjects As AttributesRow = lAttributes.AddAttributesRow(Me, 3, lName & "3", "capture_objects")
                lFields.AddFieldsRow(lCaptureObjects, Nothing, 0, lName & "3.0", CosemTypes.CosemDataTypes.Array, Nothing)
                Dim lCapturePeriod As AttributesRow = lAttributes.AddAttributesRow(Me, 4, lName & "4", "capture_period")
                lFields.AddFieldsRow(lCapturePeriod, Nothing, 0, lName & "4.0", CosemTypes.CosemDataTypes.DOUBLE_LONG_UNSIGNED, Nothing)
                Return True
            End Function

        End Class

    End Class

End Namespace
