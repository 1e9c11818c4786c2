Option Strict On

Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP.Common

    ''' <summary>
    ''' A reference to one field of a device description, kept by field name so that it finds
    ''' the field again after the description has been reloaded or merged. Built from a
    ''' FieldsRow or from an AttributesRow (then: the attribute's first field).
    ''' </summary>
    Public Class FieldsRowReference

        Private ReadOnly m_DataSet As DeviceDescriptionDataSet
        Private ReadOnly m_FieldName As String
        Private m_Row As DeviceDescriptionDataSet.FieldsRow

        Public Sub New(ByVal aRow As DataRow)
            If aRow Is Nothing Then Throw New ArgumentNullException(NameOf(aRow))
            Dim lField As DeviceDescriptionDataSet.FieldsRow = TryCast(aRow, DeviceDescriptionDataSet.FieldsRow)
            If lField Is Nothing Then
                Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = TryCast(aRow, DeviceDescriptionDataSet.AttributesRow)
                If lAttribute Is Nothing Then Throw New ArgumentException("A fields or attributes row of a device description is expected.", NameOf(aRow))
                Dim lFields As DeviceDescriptionDataSet.FieldsRow() = lAttribute.ChildFields
                If lFields.Length = 0 Then Throw New ArgumentException("The attribute '" & lAttribute.AttributeName & "' has no field.", NameOf(aRow))
                lField = lFields(0)
            End If
            m_Row = lField
            m_DataSet = TryCast(lField.Table.DataSet, DeviceDescriptionDataSet)
            m_FieldName = lField.FieldName
        End Sub

        Public ReadOnly Property FieldName As String
            Get
                Return m_FieldName
            End Get
        End Property

        ''' <summary>The referenced row; looked up again by name when the kept row left its table.</summary>
        Public ReadOnly Property Row As DeviceDescriptionDataSet.FieldsRow
            Get
                If (m_Row Is Nothing OrElse m_Row.RowState = DataRowState.Detached OrElse m_Row.RowState = DataRowState.Deleted) _
                    AndAlso m_DataSet IsNot Nothing AndAlso m_FieldName IsNot Nothing Then
                    m_Row = m_DataSet.Fields.FindByFieldName(m_FieldName)
                End If
                Return m_Row
            End Get
        End Property

        Public Property FieldValue As String
            Get
                Return Row.FieldValue
            End Get
            Set(value As String)
                Row.FieldValue = value
            End Set
        End Property

        Public ReadOnly Property FieldTypeValue As CosemTypes.CosemDataTypes
            Get
                Return Row.FieldTypeValue
            End Get
        End Property

        ''' <summary>The fields below this one (of a structure or array), each as a reference.</summary>
        Public ReadOnly Property ChildFields As FieldsRowReference()
            Get
                Return Row.ChildFields.Select(Function(f) New FieldsRowReference(f)).ToArray()
            End Get
        End Property

        Public ReadOnly Property ParentAttribute As DeviceDescriptionDataSet.AttributesRow
            Get
                Return Row.ParentAttribute
            End Get
        End Property

        Public Overrides Function ToString() As String
            Return m_FieldName
        End Function

        ' Member added for the WPF feature commands: their code accepts the edits of a
        ' referenced model row through ModelRow.

        ''' <summary>The referenced model row (the field row of the device description).</summary>
        Public ReadOnly Property ModelRow As DataRow
            Get
                Return Row
            End Get
        End Property

    End Class

End Namespace
