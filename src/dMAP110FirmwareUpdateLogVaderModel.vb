' Reformats the cell values that the inherited profile-buffer model produces for the grid,
' choosing the format by each column's COSEM data type. Array-typed columns shown as strings
' become zero-padded hexadecimal. The signature octet-string column is split into space-separated
' groups of four characters. Excel export is told never to write a second cell value for any
' column.
Imports NORLANIA.MAP.Common

Public Class dMAP110FirmwareUpdateLogVaderModel
    Inherits dMAP110ProfileBufferModel

#Region " Construction and Destruction "

    ''' <summary>
    ''' Initializes a new instance of the <see cref="dMAP110ProfileBufferModel" /> class.
    ''' </summary>
    ''' <param name="aOwnerWindow">The owner window.</param>
    Public Sub New(ByVal aOwnerWindow As System.Windows.Forms.IWin32Window)
        MyBase.New(aOwnerWindow)
    End Sub

#End Region


#Region " Methods "

    ''' <summary>
    ''' Handles the GetDataColumnValue event.
    ''' </summary>
    ''' <param name="aDataColumnIndex">Index of the data column.</param>
    ''' <param name="aColumnField">The column field.</param>
    ''' <param name="aSkipEntry">if set to <c>true</c> the entire entry 
    ''' will be skipped.</param>
    ''' <param name="aColumnFieldOfPreviousRow">The column field of previous row.</param>
    ''' <param name="aDataColumnValueOfPreviousRow">The data column value of previous row.</param>
    ''' <returns>New data column value</returns>
    Public Overrides Function GetDataColumnValueAt( _
                ByVal aDataColumnIndex As Integer, _
                ByVal aColumnField As DeviceDescriptionDataSet.FieldsRow, _
                ByRef aSkipEntry As Boolean, _
                Optional ByVal aColumnFieldOfPreviousRow As DeviceDescriptionDataSet.FieldsRow = Nothing, _
                Optional ByVal aDataColumnValueOfPreviousRow As Object = Nothing, _
                Optional ByRef aIsValueFormated As Boolean = False) _
            As Object

        ' The base value is requested with a literal False for the formatted flag, so the caller's
        ' aIsValueFormated is not passed on, while aSkipEntry is still passed ByRef and may be set
        ' by the base.
        Dim lDataColumnValue As Object = MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow, False)
        Dim lDataColumnStructIndex As Integer = CInt(MyBase.GridColumnFieldStructDataIndex(aDataColumnIndex))
        Dim lDataColumnDataType As CosemTypes.CosemDataTypes = CType(MyBase.GridColumnFieldType(aDataColumnIndex), CosemTypes.CosemDataTypes)

        Select Case lDataColumnDataType

            Case CosemTypes.CosemDataTypes.cArrayOfBoolean, CosemTypes.CosemDataTypes.cArrayOfInteger8, CosemTypes.CosemDataTypes.cArrayOfUInteger8, CosemTypes.CosemDataTypes.cArrayOfInteger16, CosemTypes.CosemDataTypes.cArrayOfUInteger16, CosemTypes.CosemDataTypes.cArrayOfInteger32, CosemTypes.CosemDataTypes.cArrayOfUInteger32, CosemTypes.CosemDataTypes.cArrayOfFloat32, CosemTypes.CosemDataTypes.cArrayOfFloat64, CosemTypes.CosemDataTypes.cArrayOfBitString, CosemTypes.CosemDataTypes.cArrayOfHexString, CosemTypes.CosemDataTypes.cArrayOfNibbleString

                Dim lDataTable As DataTable = CType(GridData.Items, DataTable)
                Dim lDataColumn As DataColumn = lDataTable.Columns(aDataColumnIndex)
                ' Only columns whose grid type is String are converted; any other column keeps the
                ' base value unchanged. The value must convert to Long for Hex to succeed.
                If GetType(String) Is GridColumnDataType(aDataColumnIndex) Then
                    'Convert value to HEX
                    lDataColumnValue = Hex(CType(lDataColumnValue, Long))
                    'And pad with zeros
                    Select Case lDataColumnDataType
                        ' PadLeft only adds zeros and never truncates. For example, 26 in a
                        ' cArrayOfUInteger8 column becomes "1A" and then "001A". Array types with
                        ' no Case here, such as unsigned 32-bit, float and string arrays, keep
                        ' their unpadded hex.
                        Case CosemTypes.CosemDataTypes.cArrayOfBoolean
                            lDataColumnValue = CType(lDataColumnValue, String).PadLeft(2, CChar("0"))
                        Case CosemTypes.CosemDataTypes.cArrayOfInteger8, CosemTypes.CosemDataTypes.cArrayOfUInteger8
                            lDataColumnValue = CType(lDataColumnValue, String).PadLeft(4, CChar("0"))
                        Case CosemTypes.CosemDataTypes.cArrayOfInteger16, CosemTypes.CosemDataTypes.cArrayOfUInteger16
                            lDataColumnValue = CType(lDataColumnValue, String).PadLeft(8, CChar("0"))
                        Case CosemTypes.CosemDataTypes.cArrayOfInteger32
                            ' A negative Long already gives 16 hex digits, for example -26 gives
                            ' "FFFFFFFFFFFFFFE6", so this padding changes nothing for it.
                            lDataColumnValue = CType(lDataColumnValue, String).PadLeft(16, CChar("0"))
                    End Select
                End If


            Case CosemTypes.CosemDataTypes.cOctetString

                ' Only the column at gColumnIndexSignature is reformatted; other octet-string
                ' columns pass through as returned by the base.
                Select Case aDataColumnIndex
                    Case gColumnIndexSignature
                        lDataColumnValue = FormatImageSignature(CType(lDataColumnValue, String))
                End Select

        End Select

        Return lDataColumnValue

    End Function


    ''' <summary>
    ''' Only a string of exactly 64 characters is grouped, into 16 four-character groups joined by
    ''' single spaces, which gives 79 characters. A string of any other length is returned
    ''' unchanged, and a Nothing signature fails at the Length check.
    ''' </summary>
    Private Function FormatImageSignature(ByVal aSignature As String) As String
        Dim lDataColumnValue As String = aSignature
        If (64 = aSignature.Length) Then
            Dim lStringBuilder As New System.Text.StringBuilder
            For n As Integer = 0 To 15
                lStringBuilder.Append(aSignature.Substring(4 * n, 4))
                ' The space is added only after groups 0 to 14, so the result has no trailing
                ' space.
                If 15 > n Then
                    lStringBuilder.Append(" ")
                End If
            Next
            lDataColumnValue = lStringBuilder.ToString
        End If
        Return lDataColumnValue

    End Function

    ''' <summary>
    ''' Returns False for every column index.
    ''' </summary>
    Protected Overrides Function IsExcelSecondCellValueRequired(ByVal aDataColumnIndex As Integer) As Boolean

        Return False

    End Function
#End Region

End Class
