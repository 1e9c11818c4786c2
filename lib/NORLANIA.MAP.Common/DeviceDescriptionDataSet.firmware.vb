Imports System.Globalization
Imports System.Text

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' The kind and code of an error the business layer puts on a row of a device description
    ''' (RowError "#Type#Code#Text"); a row without such a prefix has type None and code 0.
    ''' </summary>
    Public Class DeviceRowError

        Public Enum RowErrorTypes
            None = 0
            DataAccess
            Communication
            Conversion
        End Enum

        Private Const MARK As Char = "#"c

        Public Sub New(ByVal aType As RowErrorTypes, ByVal aCode As Integer, ByVal aText As String)
            RowErrorType = aType
            RowErrorCode = aCode
            Text = If(aText, String.Empty)
        End Sub

        Public ReadOnly Property RowErrorType As RowErrorTypes
        Public ReadOnly Property RowErrorCode As Integer
        Public ReadOnly Property Text As String

        ''' <summary>The RowError text that carries type, code and text.</summary>
        Public Overrides Function ToString() As String
            Return String.Format(CultureInfo.InvariantCulture, "{0}{1}{0}{2}{0}{3}", MARK, RowErrorType, RowErrorCode, Text)
        End Function

        ''' <summary>Reads a RowError text; plain text gives type None and code 0.</summary>
        Public Shared Function Parse(ByVal aRowError As String) As DeviceRowError
            If String.IsNullOrEmpty(aRowError) Then Return New DeviceRowError(RowErrorTypes.None, 0, String.Empty)
            If aRowError(0) = MARK Then
                Dim lParts As String() = aRowError.Split(New Char() {MARK}, 4)
                Dim lType As RowErrorTypes
                Dim lCode As Integer
                If lParts.Length = 4 AndAlso [Enum].TryParse(lParts(1), lType) AndAlso Integer.TryParse(lParts(2), NumberStyles.Integer, CultureInfo.InvariantCulture, lCode) Then
                    Return New DeviceRowError(lType, lCode, lParts(3))
                End If
            End If
            Return New DeviceRowError(RowErrorTypes.None, 0, aRowError)
        End Function
    End Class

    Partial Public Class DeviceDescriptionDataSet

        Private m_ImageIdentifiers As DeviceImageIdentifierDataSet = Nothing

        ''' <summary>The image identifiers the model's firmware accepts (filled by the model's loader).</summary>
        Public ReadOnly Property ImageIdentifiers As DeviceImageIdentifierDataSet
            Get
                If m_ImageIdentifiers Is Nothing Then m_ImageIdentifiers = New DeviceImageIdentifierDataSet()
                Return m_ImageIdentifiers
            End Get
        End Property

        Partial Public Class DDsRow

            ''' <summary>
            ''' The image identifiers of the active firmware, as a view whose texts follow aPattern
            ''' (undefined keeps the current pattern).
            ''' </summary>
            Public Function GetFirmwareSpecificImageIdentifiers(ByVal aPattern As DeviceImageIdentifierDataSet.TextPatterns) As DataView
                Dim lSet As DeviceImageIdentifierDataSet = CType(Table.DataSet, DeviceDescriptionDataSet).ImageIdentifiers
                If aPattern <> DeviceImageIdentifierDataSet.TextPatterns.undefined Then lSet.TextPattern = aPattern
                Return New DataView(lSet.FirmwareSpecificImageIdentifiers)
            End Function

            ''' <summary>
            ''' Fills the parameters of image_transfer_initiate (method 1 of the image transfer
            ''' object, class 18): the identifier as octet string (hex of its characters) and the
            ''' image size in bytes.
            ''' </summary>
            Public Sub SetPredefinedImageTransferInitiateService(ByVal aImageIdentifier As String, ByVal aImageSize As Integer)
                Dim lSet As DeviceDescriptionDataSet = CType(Table.DataSet, DeviceDescriptionDataSet)
                Dim lObject As ObjectsRow = lSet.Objects.FindByClassID(CosemClassImageTransfer)
                If lObject Is Nothing Then Throw New KeyNotFoundException("The model has no image transfer object.")
                Dim lMethod As AttributesRow = lObject.FindAttributeBy(-1, True)
                Dim lParameters As FieldsRow = lMethod.ChildFields(0)
                Dim lHex As New StringBuilder
                For Each lByte As Byte In Encoding.ASCII.GetBytes(If(aImageIdentifier, String.Empty))
                    lHex.Append(lByte.ToString("X2", CultureInfo.InvariantCulture))
                Next
                lParameters.ChildFields(0).FieldValue = lHex.ToString()
                lParameters.ChildFields(1).FieldValue = aImageSize.ToString(CultureInfo.InvariantCulture)
            End Sub
        End Class

        ''' <summary>COSEM interface class of the image transfer object.</summary>
        Public Const CosemClassImageTransfer As Integer = 18

        Partial Public Class AttributesDataTable

            ''' <summary>Marks the rows AddAttributeListCopy made (AttributeLocalName).</summary>
            Public Const ATTRIBUTE_LIST_MARK As String = "#AttributeList"

            ''' <summary>
            ''' A copy of aSource with its fields (values included), selected, that one request
            ''' sends together with others; DestroyAttributeList removes all such copies.
            ''' </summary>
            Public Function AddAttributeListCopy(ByVal aSource As AttributesRow) As AttributesRow
                Dim lSet As DeviceDescriptionDataSet = CType(DataSet, DeviceDescriptionDataSet)
                Dim lCopy As AttributesRow = AddAttributesRow(aSource.ParentObject, aSource.AttributeIndex, aSource.AttributeName, ATTRIBUTE_LIST_MARK)
                For Each lField As FieldsRow In aSource.ChildFields
                    CopyField(lSet, lField, lCopy, Nothing)
                Next
                lCopy.Selected = True
                Return lCopy
            End Function

            Private Shared Sub CopyField(ByVal aSet As DeviceDescriptionDataSet, ByVal aSource As FieldsRow, ByVal aAttribute As AttributesRow, ByVal aParent As FieldsRow)
                Dim lCopy As FieldsRow = aSet.Fields.AddFieldsRow(If(aParent Is Nothing, aAttribute, Nothing), aParent, aSource.FieldIndex, aSource.FieldName, aSource.FieldTypeValue, If(aSource.IsFieldValueNull, Nothing, aSource.FieldValue))
                For Each lChild As FieldsRow In aSource.ChildFields
                    CopyField(aSet, lChild, aAttribute, lCopy)
                Next
            End Sub

            ''' <summary>Removes the attribute copies of AddAttributeListCopy and their fields.</summary>
            Public Sub DestroyAttributeList()
                Dim lSet As DeviceDescriptionDataSet = CType(DataSet, DeviceDescriptionDataSet)
                Dim lCopies As New List(Of AttributesRow)
                For Each lRow As AttributesRow In Me
                    If lRow.RowState <> DataRowState.Deleted AndAlso ATTRIBUTE_LIST_MARK = lRow.AttributeLocalName Then lCopies.Add(lRow)
                Next
                For Each lRow As AttributesRow In lCopies
                    For Each lField As FieldsRow In lSet.Fields.Select("AttributeID = " & lRow.AttributeID.ToString(CultureInfo.InvariantCulture))
                        lField.Delete()
                    Next
                    lRow.Delete()
                Next
                lSet.AcceptChanges()
            End Sub
        End Class

        Partial Public Class AttributesRow

            ''' <summary>The typed error of the row (type None and code 0 when it has none).</summary>
            Public ReadOnly Property TypedRowError As DeviceRowError
                Get
                    Return DeviceRowError.Parse(AttributesDataTable.GetFirstError(Me))
                End Get
            End Property

            Public ReadOnly Property RowErrorType As DeviceRowError.RowErrorTypes
                Get
                    Return TypedRowError.RowErrorType
                End Get
            End Property

            Public ReadOnly Property RowErrorCode As Integer
                Get
                    Return TypedRowError.RowErrorCode
                End Get
            End Property

            ''' <summary>The text of the first error of the attribute or its fields ("" if none).</summary>
            Public ReadOnly Property FirstError As String
                Get
                    Return TypedRowError.Text
                End Get
            End Property

            ''' <summary>Puts a typed error on the row (the business layer's answer).</summary>
            Public Sub SetTypedRowError(ByVal aType As DeviceRowError.RowErrorTypes, ByVal aCode As Integer, ByVal aText As String)
                RowError = New DeviceRowError(aType, aCode, aText).ToString()
            End Sub
        End Class

    End Class

End Namespace
