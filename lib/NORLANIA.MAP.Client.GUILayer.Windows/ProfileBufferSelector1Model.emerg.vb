Imports System.Globalization
Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ' The range fields of selector 1 (added by helper emerg for the emergency readout and the
    ' load profile analysis, which hand the chosen range on as field values).
    Partial Public Class ProfileBufferSelector1Model

        ''' <summary>The from_value element of the selector parameter (element 1), or Nothing.</summary>
        Public ReadOnly Property FromDateTimeField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return GetRangeField(1)
            End Get
        End Property

        ''' <summary>The to_value element of the selector parameter (element 2), or Nothing.</summary>
        Public ReadOnly Property ToDateTimeField As DeviceDescriptionDataSet.FieldsRow
            Get
                Return GetRangeField(2)
            End Get
        End Property

        Private Function GetRangeField(ByVal aIndex As Integer) As DeviceDescriptionDataSet.FieldsRow
            If IsNothing(m_Field) OrElse m_Field.RowState = DataRowState.Deleted OrElse m_Field.RowState = DataRowState.Detached Then Return Nothing
            Dim lFields As DeviceDescriptionDataSet.FieldsRow() = m_Field.ChildFields
            Return If(lFields.Length > aIndex, lFields(aIndex), Nothing)
        End Function

        ''' <summary>
        ''' Keeps the selector parameter in step with the selection: all entries read the buffer
        ''' without selector (access selector null); a range sets selector 1 and writes the from/to
        ''' times as COSEM date-time octet strings (local time, deviation not specified).
        ''' </summary>
        Private Sub WriteSelectionToFields() Handles Me.SelectionChanged
            If IsNothing(m_Field) OrElse m_Field.RowState = DataRowState.Deleted OrElse m_Field.RowState = DataRowState.Detached Then Return
            Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = m_Field.ParentAttribute
            If m_Option = SelectorOptions.All Then
                If Not IsNothing(lAttribute) Then lAttribute.SetAttributeAccessSelectorNull()
                Return
            End If
            If Not IsNothing(lAttribute) Then lAttribute.AttributeAccessSelector = "1"
            SetDateTimeField(FromDateTimeField, Selector1ParameterFromValue)
            SetDateTimeField(ToDateTimeField, Selector1ParameterToValue)
        End Sub

        Private Shared Sub SetDateTimeField(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aValue As DateTime)
            If IsNothing(aField) Then Return
            Dim lDayOfWeek As Integer = If(aValue.DayOfWeek = DayOfWeek.Sunday, 7, CInt(aValue.DayOfWeek))
            aField.FieldTypeValue = CosemTypes.CosemDataTypes.OctetString
            aField.FieldValue = String.Format(CultureInfo.InvariantCulture, "{0:X4}{1:X2}{2:X2}{3:X2}{4:X2}{5:X2}{6:X2}FF800000",
                                              aValue.Year, aValue.Month, aValue.Day, lDayOfWeek, aValue.Hour, aValue.Minute, aValue.Second)
        End Sub

    End Class

End Namespace
