Imports System.Globalization

Namespace NORLANIA.MAP.Common

    Partial Class CosemDateTimeConversionBase

        ''' <summary>Text of the field's value (empty when not specified).</summary>
        Public Function ToText(ByVal aResultType As ToTextResultTypes) As String
            CheckDisposed()
            Return ToText(GetBytes(), aResultType)
        End Function

    End Class

    ''' <summary>COSEM date (5 bytes: year (2), month, day of month, day of week).</summary>
    Public Class CosemDateConversion
        Inherits CosemDateTimeConversionBase

        Public Sub New(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aDataType As CosemDataType,
                       ByVal aIsPointInTime As Boolean, ByVal aStatusField As DeviceDescriptionDataSet.FieldsRow)
            MyBase.New(aField, aDataType, aIsPointInTime, aStatusField)
        End Sub

        Protected Overrides ReadOnly Property EncodedLength As Integer
            Get
                Return DateLength
            End Get
        End Property

        ''' <summary>The date (time of day not specified).</summary>
        Public Shadows Function ToText(ByVal aResultType As ToTextResultTypes) As String
            CheckDisposed()
            Dim lBytes As Byte() = HexToBytes(Field.FieldValue)
            Dim lFull As Byte() = EmptyValue(12)
            System.Array.Copy(lBytes, lFull, Math.Min(lBytes.Length, DateLength))
            Return CosemDateTimeConversionBase.ToText(lFull, ToTextResultTypes.Date)
        End Function
    End Class

    ''' <summary>COSEM time (4 bytes: hour, minute, second, hundredths).</summary>
    Public Class CosemTimeConversion
        Inherits CosemDateTimeConversionBase

        Public Sub New(ByVal aField As DeviceDescriptionDataSet.FieldsRow, ByVal aDataType As CosemDataType,
                       ByVal aIsPointInTime As Boolean, ByVal aStatusField As DeviceDescriptionDataSet.FieldsRow)
            MyBase.New(aField, aDataType, aIsPointInTime, aStatusField)
        End Sub

        Protected Overrides ReadOnly Property EncodedLength As Integer
            Get
                Return TimeLength
            End Get
        End Property

        ''' <summary>The time of day (empty when not specified).</summary>
        Public Shadows Function ToText(ByVal aResultType As ToTextResultTypes) As String
            CheckDisposed()
            Dim lBytes As Byte() = HexToBytes(Field.FieldValue)
            If lBytes.Length < 3 OrElse lBytes(0) > 23 OrElse lBytes(1) > 59 OrElse lBytes(2) > 59 Then Return String.Empty
            Return New DateTime(1, 1, 1, lBytes(0), lBytes(1), lBytes(2)).ToString("T", CultureInfo.CurrentCulture)
        End Function
    End Class

    Partial Class CosemDataType

        ''' <summary>The type of a field type number (DeviceDescriptionDataSet.FieldsRow.FieldType).</summary>
        Public Shared Narrowing Operator CType(ByVal aValue As Integer) As CosemDataType
            Return New CosemDataType(aValue)
        End Operator

    End Class

End Namespace
