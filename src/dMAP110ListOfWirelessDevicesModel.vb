' Turns one array field of a device description into rows of a grid DataTable and can write that
' table to an Excel worksheet. InitArrayItemTable first builds the columns from the array's first
' element, calling CreateDataColumnAt once per leaf field. FillArrayItemTable then walks the array
' elements in the base's parsing direction, formats each cell through GetDataColumnValueAt, drops
' rows the base flags as skipped and loads the rest together with their field errors.
' ExportExcelData writes a header row of column captions and hands each data column to
' ExportExcelRangeData, passing the worksheet row offset through m_ExcelRowOffset. Columns must
' exist before filling or exporting, because both read the column count from
' GridData.Items.Columns.
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Common.DeviceDescriptionDataSet

Public Class dMAP110ListOfWirelessDevicesModel
    Inherits ArrayFieldModel

#Region "Class Members"

    ''' <summary>
    ''' Backing field for ListOfWirelessDevicesFieldsRow; the setter also pushes any non-Nothing
    ''' value into MyBase.ArrayField, which InitArrayItemTable reads.
    ''' </summary>
    Private m_ListOfWirelessDevicesFieldsRow As DeviceDescriptionDataSet.FieldsRow = Nothing
    ''' <summary>
    ''' Filled only through SetDeviceInfo.
    ''' </summary>
    Private m_DeviceInfo As IDeviceInformation = Nothing
    Private m_DeviceTypesInfo As Dictionary(Of String, String) = New Dictionary(Of String, String)
    ''' <summary>
    ''' Worksheet row offset of the current export, written by ExportExcelData just before it calls
    ''' ExportExcelRangeData, which adds it to every data row position it writes.
    ''' </summary>
    Private m_ExcelRowOffset As Integer = 0

#End Region

#Region "Class Constructor"

    ''' <summary>
    ''' Save As is switched off for this model at construction, before any data is loaded.
    ''' </summary>
    Public Sub New(ByVal aOwnerWindow As System.Windows.Forms.IWin32Window)
        MyBase.New(aOwnerWindow)
        SaveAsEnabled = False
        InitDeviceTypesInfo()
    End Sub

    Private Sub InitDeviceTypesInfo()
    End Sub

#End Region

#Region "Class Properties"

    Public Property ListOfWirelessDevicesFieldsRow() As DeviceDescriptionDataSet.FieldsRow
        Get
            Return m_ListOfWirelessDevicesFieldsRow
        End Get
        Set(ByVal value As DeviceDescriptionDataSet.FieldsRow)
            ' A reference check stops re-assigning the same row from touching the base again.
            ' Assigning Nothing clears this field but leaves MyBase.ArrayField pointing at the
            ' previous row.
            If Not Object.ReferenceEquals(value, m_ListOfWirelessDevicesFieldsRow) Then
                m_ListOfWirelessDevicesFieldsRow = value
                If Not IsNothing(m_ListOfWirelessDevicesFieldsRow) Then
                    MyBase.ArrayField = m_ListOfWirelessDevicesFieldsRow
                End If
            End If
        End Set
    End Property

#End Region

#Region "Class Methods"

    Public Sub SetDeviceInfo(aDeviceInfo As IDeviceInformation)
        m_DeviceInfo = aDeviceInfo
    End Sub

    ''' <summary>
    ''' Forces the base write flag to False, so any later column created from it has its read-only
    ''' test true unless the base changes the flag again.
    ''' </summary>
    Protected Overrides Sub UpdateAttributeWriteAccess()
        MyBase.IsAttributeWritable = False
    End Sub

    Public Sub UpdateColumnHeader()
    End Sub

    ''' <summary>
    ''' The default workbook name also becomes the grid table title before the base opens the
    ''' workbook, so the title is set by the time the base reads it; with no name given the title is
    ''' set to Nothing.
    ''' </summary>
    Public Overrides Sub OpenWithExcel(ByVal aOwner As System.Windows.Forms.IWin32Window, Optional ByVal aDefaultWorkbookName As String = Nothing)
        MyBase.GridTableTitle = aDefaultWorkbookName
        MyBase.OpenWithExcel(aOwner, aDefaultWorkbookName)
    End Sub

    ''' <summary>
    ''' Column 1 is centred and column 2 left-aligned; every other column, including any index
    ''' beyond the shown cases, falls back to right alignment.
    ''' </summary>
    Protected Overrides Function GetExcelHorizontalAlignmentFormat(ByVal aDataColumnIndex As Integer) As IExcelProxy.XlHAlign
        Dim excelAlignment As IExcelProxy.XlHAlign = IExcelProxy.XlHAlign.xlHAlignRight

        Select Case aDataColumnIndex
            Case 1 'In case of time stamps
                excelAlignment = IExcelProxy.XlHAlign.xlHAlignCenter
            Case 2 'In case of Manufacturer ID
                excelAlignment = IExcelProxy.XlHAlign.xlHAlignLeft
        End Select

        Return excelAlignment
    End Function

    ''' <summary>
    ''' Returns the worksheet row of the last data line. Example: rowOffset 0 and 10 grid rows put
    ''' the captions on row 1 and the data on rows 2 to 11, so 11 is returned; rowOffset 20 moves
    ''' them to 21 and 22 to 31.
    ''' </summary>
    Public Overrides Function ExportExcelData(aOwner As System.Windows.Forms.IWin32Window, aExcelApplication As IExcelProxy, rowOffset As Integer) As Integer
        Dim rowCount As Integer = GridData.Items.Rows.Count
        Dim columnCount As Integer = GridData.Items.Columns.Count
        ' Worksheet rows here are 1-based and the header row sits one above the data, which is why
        ' data starts at 2 plus the offset.
        Dim firstRowIndex As Integer = 2 + rowOffset
        Dim lastRowIndex As Integer = firstRowIndex + rowCount - 1
        Dim lineStyle As IExcelProxy.XlLineStyle = IExcelProxy.XlLineStyle.xlContinuous
        Dim firstColumnIndex As Integer = 0
        Dim columnOffset As Integer = 0

        ' The splash gets columnCount + 1 steps: one after the headers, one per exported data
        ' column (columnCount - 1 of them, from ExportExcelRangeData) and one after autofit. With
        ' 5 columns that is 6 increments.
        Using splProgress As PercentageProgressSplash = Me.CreateSplash(aOwner, columnCount + 1)
            With aExcelApplication
                Try
                    'Row Labels

                    columnOffset = 0
                    ' Column 0 holds the row index and is not exported, so the loop starts at 1;
                    ' grid column n lands in worksheet column n because columnOffset stays 0.
                    For columnIndex As Integer = 1 To columnCount - 1
                        firstColumnIndex = columnIndex + columnOffset

                        With aExcelApplication
                            ' Formats the single header cell above each data column as text ("@")
                            ' with borders and a fill colour, then the next statement writes the
                            ' column caption into it.
                            .SetActiveWorksheetRangeFormat(firstRowIndex - 1, firstColumnIndex, firstRowIndex - 1, firstColumnIndex, _
                                                 "@", _
                                                 IExcelProxy.CellTextOrientations.Zero, _
                                                 IExcelProxy.XlHAlign.xlHAlignCenter, _
                                                 IExcelProxy.XlVAlign.xlVAlignTop, _
                                                 False, _
                                                 IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone, _
                                                 IExcelProxy.XlColorIndex.xlColorIndex2, _
                                                 IExcelProxy.XlLineStyle.xlContinuous, _
                                                 IExcelProxy.XlLineStyle.xlContinuous, _
                                                 IExcelProxy.XlLineStyle.xlContinuous, _
                                                 lineStyle, _
                                                 IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                 IExcelProxy.XlLineStyle.xlContinuous, _
                                                 IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                 IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                 IExcelProxy.XlColorIndex.xlColorIndex43)
                            .ActiveWorksheetCell(firstRowIndex - 1, firstColumnIndex) = GridData.Items.Columns(columnIndex).Caption
                        End With

                    Next

                    splProgress.Increment(1, Nothing)

                    ' Must be set before ExportExcelRangeData runs, because that method builds its
                    ' row positions from this field rather than from a parameter.
                    m_ExcelRowOffset = rowOffset
                    ' Exports all rows (data offset 0) of columns 1 through columnCount - 1 with a
                    ' single fill colour.
                    ExportExcelRangeData(aExcelApplication, 0, rowCount, 1, columnCount - 1, IExcelProxy.XlColorIndex.xlColorIndex36, splProgress)

                    aExcelApplication.AutofitAllActiveColumns()

                    splProgress.Increment(1, Nothing)
                Catch ex As Exception
                    Throw
                Finally
                    ' Excel is made visible even if an export step throws, so a partly written
                    ' sheet is shown rather than left hidden.
                    aExcelApplication.Visible = True
                End Try
            End With
        End Using

        Return lastRowIndex
    End Function

    ''' <summary>
    ''' Writes each column from aColumnFrom to aColumnTo as one block of cells. A single
    ''' aNumOfRows-by-1 object array is reused for every column: it is refilled and then assigned to
    ''' the formatted range, which applies number format, alignment, borders and colour in the same
    ''' call.
    ''' </summary>
    Private Sub ExportExcelRangeData(ByVal aExcelApplication As IExcelProxy, ByVal aDataRowOffset As Integer, ByVal aNumOfRows As Integer, ByVal aColumnFrom As Integer, ByVal aColumnTo As Integer, ByVal aColorIndex As IExcelProxy.XlColorIndex, ByVal splProgress As PercentageProgressSplash)
        Dim range As Object(,) = New Object(aNumOfRows - 1, 0) {}
        Dim columnDataType As CosemDataType = Nothing
        Dim columnOffset As Integer = 0
        Dim firstColumnIndex As Integer = 0
        For columnIndex As Integer = aColumnFrom To aColumnTo
            firstColumnIndex = columnIndex + columnOffset
            Dim firstRowIndex As Integer
            ' Columns carrying a field type are routed through GetExcelFormattedCellValue with
            ' that type converted to a CosemDataType; columns without one copy the raw grid
            ' values.
            If Not String.IsNullOrEmpty(GridColumnFieldType(columnIndex)) Then
                columnDataType = CType(GridColumnFieldType(columnIndex), CosemDataType)
                ' CreateDataColumnAt always gives data columns the String type, so for the columns
                ' it built this test passes whenever a field type is present.
                If GetType(String) Is GridData.Items.Columns(columnIndex).DataType Then
                    For value As Integer = 0 To (aNumOfRows - 1)
                        range(value, 0) = GetExcelFormattedCellValue(columnDataType, GridData.Items.Rows(value + aDataRowOffset)(columnIndex))
                    Next
                End If
            Else
                For value As Integer = 0 To (aNumOfRows - 1)
                    range(value, 0) = GridData.Items.Rows(value + aDataRowOffset)(columnIndex)
                Next
            End If
            ' Same row arithmetic as ExportExcelData: with aDataRowOffset 0 and m_ExcelRowOffset
            ' 5, data starts on worksheet row 7, directly under the header row 6.
            firstRowIndex = aDataRowOffset + 2 + m_ExcelRowOffset

            ' The number format is chosen from the column index and the already-filled values, so
            ' the range array must be filled before this call.
            aExcelApplication.ActiveWorksheetFormattedRangeAsObject(firstRowIndex, firstColumnIndex, firstRowIndex + aNumOfRows - 1, firstColumnIndex, _
                                                                       GetExcelNumberFormat(columnIndex, range), _
                                                                       IExcelProxy.CellTextOrientations.Zero, _
                                                                       GetExcelHorizontalAlignmentFormat(columnIndex), _
                                                                       IExcelProxy.XlVAlign.xlVAlignTop, _
                                                                       False, _
                                                                       IExcelProxy.XlUnderlineStyle.xlUnderlineStyleNone, _
                                                                       IExcelProxy.XlColorIndex.xlColorIndex56, _
                                                                       IExcelProxy.XlLineStyle.xlContinuous, _
                                                                       IExcelProxy.XlLineStyle.xlContinuous, _
                                                                       IExcelProxy.XlLineStyle.xlContinuous, _
                                                                       IExcelProxy.XlLineStyle.xlContinuous, _
                                                                       IExcelProxy.XlLineStyle.xlContinuous, _
                                                                       IExcelProxy.XlLineStyle.xlContinuous, _
                                                                       IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                                       IExcelProxy.XlLineStyle.xlLineStyleNone, _
                                                                       aColorIndex) = range
            ' One splash step per exported column, matching the count reserved in ExportExcelData.
            splProgress.Increment(1, Nothing)
        Next columnIndex

        ' Clean
        range = New Object(-1, -1) {}
        ' Dropping the array releases the last column's values once the loop is done.
        range = Nothing
    End Sub

    ''' <summary>
    ''' Creates grid column aDataColumnIndex from its description field and appends it to
    ''' GridData.Items. The DataColumn itself is always String; the intended display type and
    ''' numeric format are kept separately in GridColumnDataType and GridColumnFormat, and the field
    ''' type text in GridColumnFieldType, which ExportExcelRangeData later reads.
    ''' </summary>
    Public Overrides Function CreateDataColumnAt(ByVal aDataColumnIndex As Integer, ByVal aColumnField As DeviceDescriptionDataSet.FieldsRow, ByVal aIsReadOnly As Boolean) As DataColumn
        'Stands for time stamp
        Const index1 As Integer = 1
        'Stands for Manufacturer ID  
        Const index2 As Integer = 2

        Dim dataColumn As DataColumn = Nothing

        ' Column names are "c" plus the index, e.g. "c3", so they stay unique as long as each
        ' index is created once.
        dataColumn = New DataColumn("c" & CStr(aDataColumnIndex))

        dataColumn.ReadOnly = aIsReadOnly
        dataColumn.AllowDBNull = True
        dataColumn.Unique = False
        dataColumn.ColumnMapping = MappingType.Attribute
        dataColumn.DataType = GetType(String)
        dataColumn.DefaultValue = Nothing

        ' Without a description field the caption is just the index number and every type and
        ' format entry is empty or String.
        If IsNothing(aColumnField) Then
            dataColumn.Caption = CStr(aDataColumnIndex)
            GridColumnDataType(aDataColumnIndex) = GetType(String)
            GridColumnFormat(aDataColumnIndex) = String.Empty
            GridColumnFieldType(aDataColumnIndex) = String.Empty
        Else
            ' The field type is appended in braces when present, e.g. a field named Status with
            ' type enum gets the caption "Status {enum}".
            If String.IsNullOrEmpty(aColumnField.FieldType) Then
                dataColumn.Caption = aColumnField.FieldLocalName
            Else
                dataColumn.Caption = aColumnField.FieldLocalName & " {" & aColumnField.FieldType & "}"
            End If

            Select Case aDataColumnIndex
                ' Columns 1 and 2 are kept as plain strings whatever their field type, because
                ' GetDataColumnValueAt rewrites them into text forms.
                Case index1, index2
                    GridColumnDataType(aDataColumnIndex) = GetType(String)
                    GridColumnFormat(aDataColumnIndex) = String.Empty
                    GridColumnFieldType(aDataColumnIndex) = aColumnField.FieldType
                Case Else

                    Select Case aColumnField.FieldTypeValue
                        Case CosemTypes.CosemDataTypes.boolean
                            GridColumnDataType(aDataColumnIndex) = GetType(Boolean)
                            GridColumnFormat(aDataColumnIndex) = String.Empty
                        Case CosemTypes.CosemDataTypes.bitstring, _
                             CosemTypes.CosemDataTypes.octet_string, _
                             CosemTypes.CosemDataTypes.visible_string, _
                             CosemTypes.CosemDataTypes.array, _
                             CosemTypes.CosemDataTypes.compact_array, _
                             CosemTypes.CosemDataTypes.bcd, _
                             CosemTypes.CosemDataTypes.string_utf8

                            GridColumnDataType(aDataColumnIndex) = GetType(String)
                            GridColumnFormat(aDataColumnIndex) = String.Empty
                        ' All integer field types are shown as Double with format "F0", i.e. no
                        ' decimal places.
                        Case CosemTypes.CosemDataTypes.int8, _
                             CosemTypes.CosemDataTypes.int16, _
                             CosemTypes.CosemDataTypes.int32, _
                             CosemTypes.CosemDataTypes.int64, _
                             CosemTypes.CosemDataTypes.uint32, _
                             CosemTypes.CosemDataTypes.uint64, _
                             CosemTypes.CosemDataTypes.auto_int8, _
                             CosemTypes.CosemDataTypes.auto_int16, _
                             CosemTypes.CosemDataTypes.auto_int32, _
                             CosemTypes.CosemDataTypes.register_int8, _
                             CosemTypes.CosemDataTypes.register_int16, _
                             CosemTypes.CosemDataTypes.register_int32, _
                             CosemTypes.CosemDataTypes.register_int64, _
                             CosemTypes.CosemDataTypes.register_uint8, _
                             CosemTypes.CosemDataTypes.register_uint16, _
                             CosemTypes.CosemDataTypes.register_uint32

                            GridColumnDataType(aDataColumnIndex) = GetType(Double)
                            GridColumnFormat(aDataColumnIndex) = "F0"
                        Case CosemTypes.CosemDataTypes.time, _
                             CosemTypes.CosemDataTypes.enumX, _
                             CosemTypes.CosemDataTypes.math_variant_time
                            GridColumnDataType(aDataColumnIndex) = GetType(Int32)
                            GridColumnFormat(aDataColumnIndex) = String.Empty
                        Case CosemTypes.CosemDataTypes.float32, _
                             CosemTypes.CosemDataTypes.float64
                            GridColumnDataType(aDataColumnIndex) = GetType(Double)
                            GridColumnFormat(aDataColumnIndex) = String.Empty
                        Case CosemTypes.CosemDataTypes.date, _
                             CosemTypes.CosemDataTypes.date_time, _
                             CosemTypes.CosemDataTypes.date_time_s, _
                             CosemTypes.CosemDataTypes.math_variant_date_time, _
                             CosemTypes.CosemDataTypes.math_date_date_base, _
                             CosemTypes.CosemDataTypes.math_date_date_time_base, _
                             CosemTypes.CosemDataTypes.date_date_time_base

                            GridColumnDataType(aDataColumnIndex) = GetType(String)
                            GridColumnFormat(aDataColumnIndex) = String.Empty
                        ' Any field type not listed above is treated as a string.
                        Case Else
                            GridColumnDataType(aDataColumnIndex) = GetType(String)
                            GridColumnFormat(aDataColumnIndex) = String.Empty
                    End Select

                    GridColumnFieldType(aDataColumnIndex) = aColumnField.FieldType
            End Select
        End If

        ' No unit and a multiplier of 1.0 are recorded for every column, so values are shown
        ' unscaled.
        GridColumnFieldUnit(aDataColumnIndex) = String.Empty
        GridColumnFieldMultiplicator(aDataColumnIndex) = 1.0

        GridData.Items.Columns.Add(dataColumn)

        Return dataColumn
    End Function

    ''' <summary>
    ''' Fetches the base value for a cell and reshapes it for columns 1 to 5; any other column keeps
    ''' the base value unchanged. aSkipEntry is passed by reference to the base, which is how a row
    ''' gets marked for exclusion in FillArrayItemTable.
    ''' </summary>
    Public Overrides Function GetDataColumnValueAt(ByVal aDataColumnIndex As Integer, ByVal aColumnField As DeviceDescriptionDataSet.FieldsRow, ByRef aSkipEntry As Boolean, _
                                                   Optional ByVal aColumnFieldOfPreviousRow As DeviceDescriptionDataSet.FieldsRow = Nothing, Optional ByVal aDataColumnValueOfPreviousRow As Object = Nothing, Optional ByRef aIsValueFormated As Boolean = False) As Object
        Const index1 As Integer = 1
        Const index2 As Integer = 2
        Dim dataColumnValue As Object = Nothing
        Dim value As String

        Select Case aDataColumnIndex
            Case index1
                dataColumnValue = MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow)
                value = dataColumnValue.ToString()
                ' A 12-character value is read as hex groups of 4, 2, 2, 2 and 2 digits. Example:
                ' "00010203040A" gives 1, 2, 3, 4 and 10 and becomes "0001-02-03 04:10". Any other
                ' length keeps the base value.
                If 12 = value.Length Then
                    Try
                        Dim year As Integer = Convert.ToInt32(value.Substring(0, 4), 16)
                        Dim month As Integer = Convert.ToInt32(value.Substring(4, 2), 16)
                        Dim day As Integer = Convert.ToInt32(value.Substring(6, 2), 16)
                        Dim hour As Integer = Convert.ToInt32(value.Substring(8, 2), 16)
                        Dim minute As Integer = Convert.ToInt32(value.Substring(10, 2), 16)


                        dataColumnValue = String.Format("{0:D4}-{1:D2}-{2:D2} {3:D2}:{4:D2}", year, month, day, hour, minute)
                    Catch ex As Exception
                        ' A group that is not valid hex only writes a trace message, and the base
                        ' value is kept.
                        Trace.WriteLine(ex.Message)
                    End Try
                End If
            Case index2
                dataColumnValue = MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow)
                ' Column 2 is replaced by the text ManufactuerIDUtility builds from the base
                ' value's string form.
                dataColumnValue = ManufactuerIDUtility.GetManufacturerIDString(dataColumnValue.ToString())

            Case 3
                dataColumnValue = MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow)
                If IsNumeric(dataColumnValue) Then
                    ' Numeric values become 8 hex digits, e.g. 305419896 becomes "12345678"; other
                    ' text is left-padded with zeros to 8 characters, e.g. "ABC" becomes
                    ' "00000ABC".
                    dataColumnValue = CUInt(dataColumnValue).ToString("X8")
                Else
                    dataColumnValue = dataColumnValue.ToString().PadLeft(8, "0"c)
                End If
            Case 4, 5
                dataColumnValue = MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow)
                Dim val As String = dataColumnValue.ToString()
                If IsNumeric(val) Then
                    ' Numeric text becomes at least two hex digits, e.g. 10 becomes "0A" and 255
                    ' becomes "FF"; otherwise the base value is fetched a second time and returned
                    ' as is.
                    dataColumnValue = CInt(val).ToString("X2")
                Else
                    dataColumnValue = MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow)
                End If

            Case Else
                dataColumnValue = MyBase.GetDataColumnValueAt(aDataColumnIndex, aColumnField, aSkipEntry, aColumnFieldOfPreviousRow, aDataColumnValueOfPreviousRow)
        End Select

        Return dataColumnValue
    End Function

    ''' <summary>
    ''' Converts a field's stored value through a DlmsData of the field's own type and returns the
    ''' converted text without its first two characters; a result of two characters or fewer, or a
    ''' Nothing row, gives an empty string. Example: a 6-character result yields its last 4
    ''' characters.
    ''' </summary>
    Private Function GetStructFieldValue(ByVal aSubFieldsRow As FieldsRow) As String
        If Not IsNothing(aSubFieldsRow) Then
            Dim dlmsRawData As New DlmsData(New CosemDataType(aSubFieldsRow.FieldTypeValue), DeviceDescriptionStatus.ModelValuesFormats.BinaryText)
            dlmsRawData.SetStringValue(aSubFieldsRow.FieldValue, -1, -1)

            Dim rawDataString As String = DlmsDataSetConversion.ConvertData(dlmsRawData).ToString()
            If 2 < rawDataString.Length Then
                Return rawDataString.Substring(2)
            Else
                Return String.Empty
            End If

        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Every path here returns an empty string, so no cell of this grid gets a tooltip.
    ''' </summary>
    Public Overrides Function GetCellToolTipText(ByVal aRowIndex As Integer, ByVal aColumnIndex As Integer, ByVal aContent As String) As String
        Select Case aColumnIndex
            Case 5
            Case 6
            Case 7
            Case 8
            Case 9
            Case 10
            Case 11
        End Select

        Return ""
    End Function

    ''' <summary>
    ''' Builds the form "(value) info", e.g. "(5) text".
    ''' </summary>
    Private Function GetValueString(ByVal aValue As String, ByVal aInfo As String) As String
        Return String.Format("({0}) {1}", aValue, aInfo)
    End Function

    ''' <summary>
    ''' Returns the second child of the device entry at aRowIndex, but only when that entry has at
    ''' least 8 children; otherwise Nothing.
    ''' </summary>
    Private Function GetMBusAddressFieldsRow(ByVal aRowIndex As Integer) As FieldsRow
        Dim deviceFieldsRow As FieldsRow = ListOfWirelessDevicesFieldsRow.ChildFields(aRowIndex)
        If Not IsNothing(deviceFieldsRow) AndAlso 8 <= deviceFieldsRow.ChildFields.Count Then
            Return deviceFieldsRow.ChildFields(1)
        End If
        Return Nothing
    End Function

    ''' <summary>
    ''' Builds the grid columns from the first element of ArrayField, which serves as a template for
    ''' all elements. Returns the number of that element's direct children, not the number of
    ''' columns: children a (leaf), b (3 sub-fields) and c (leaf) produce columns 1 to 5 but return
    ''' 3.
    ''' </summary>
    Public Overrides Function InitArrayItemTable() As Integer

        Dim numOfArrayItems As Integer = 0

        ' BeginInit and the EndInit in Finally bracket the column changes, so EndInit runs even
        ' when building a column throws.
        GridData.Items.BeginInit()

        Try
            Dim iwdFieldsRow As DeviceDescriptionDataSet.FieldsRow = ArrayField.ChildFields(0)
            If Not IsNothing(iwdFieldsRow) Then
                GridData.ColumnInfos.AddColumnInfosRow()
                ' Column 0 is registered as an Int32 index column; FillArrayItemTable later writes
                ' each row's position into it.
                GridColumnDataType(0) = GetType(Int32)
                GridColumnFormat(0) = String.Empty
                ' Columns are built only when the template's FieldTypeValue equals 2; otherwise no
                ' data columns are added and 0 is returned.
                If 2 = iwdFieldsRow.FieldTypeValue Then
                    numOfArrayItems = iwdFieldsRow.ChildFields.Length
                    Dim arrayItemIdx As Integer = 0
                    For i As Integer = 0 To numOfArrayItems - 1
                        Dim subFieldsRow As DeviceDescriptionDataSet.FieldsRow = iwdFieldsRow.ChildFields(i)
                        ' A leaf child yields one column; a child with sub-fields is flattened
                        ' into one column per sub-field. arrayItemIdx keeps counting across both
                        ' cases, so column numbers stay contiguous from 1.
                        If 0 = subFieldsRow.ChildFieldsCount Then
                            ' A column-info row is added before each data column, keeping the
                            ' count of column-info rows level with the count of columns.
                            GridData.ColumnInfos.AddColumnInfosRow()
                            ' A column is read-only unless editing is enabled and the attribute is
                            ' writable.
                            CreateDataColumnAt(arrayItemIdx + 1, subFieldsRow, Not MyBase.EditEnabled OrElse Not MyBase.IsAttributeWritable)
                            arrayItemIdx += 1
                        Else
                            For j As Integer = 0 To subFieldsRow.ChildFieldsCount - 1
                                GridData.ColumnInfos.AddColumnInfosRow()
                                CreateDataColumnAt(arrayItemIdx + 1, subFieldsRow.ChildFields(j), Not MyBase.EditEnabled OrElse Not MyBase.IsAttributeWritable)
                                arrayItemIdx += 1
                            Next j
                        End If

                    Next i
                End If
            End If
        Catch ex As Exception
            Throw
        Finally
            GridData.Items.EndInit()
        End Try

        Return numOfArrayItems
    End Function

    ''' <summary>
    ''' Fill in an array listed in the device description
    ''' </summary>
    Public Shadows Sub FillArrayItemTable(ByVal aArrayField As DeviceDescriptionDataSet.FieldsRow, Optional ByRef aIsValueFormated As Boolean = False)

        Dim numOfArrayItems As Integer = 0

        GridData.Items.Clear()

        numOfArrayItems = aArrayField.ChildFields.Length

        If 0 < numOfArrayItems Then
            Dim numOfGridColumns As Integer = GridData.Items.Columns.Count
            ' Kept rows and their per-column error texts are held in two dictionaries sorted by
            ' array index, so rows are loaded in ascending index order whichever parsing direction
            ' was used.
            Dim arrayOfFilteredKeyRowObjects As New SortedDictionary(Of Integer, Object())
            Dim keyRowOfFilteredObjects() As Object = Nothing
            ' Holds the most recently kept row, whose column 1 value is passed to the base as the
            ' previous row's value in the flat path.
            Dim keyRowOfFilteredObjects2() As Object = Nothing
            Dim arrayOfFilteredKeyRowErrors As New SortedDictionary(Of Integer, String())
            Dim keyRowsOfNonstandardErrors() As String = Nothing

            Dim firstIdx As Integer = -1
            Dim lastIdx As Integer = -1
            Dim stepIdx As Integer = 0

            Dim keyDataRow As DataRow = Nothing
            Dim iwdFieldsRow As DeviceDescriptionDataSet.FieldsRow = Nothing
            Dim rowContainsFilteredObjects As Boolean = False

            ' The direction sets start, end and step. With 3 elements FIFO visits 0, 1, 2 and LIFO
            ' visits 2, 1, 0.
            Select Case MyBase.ArrayFieldParsingDirection
                Case ItemsParsingDirections.FIFO
                    ' First in, first out
                    firstIdx = 0
                    lastIdx = numOfArrayItems - 1
                    stepIdx = 1
                Case ItemsParsingDirections.LIFO
                    firstIdx = numOfArrayItems - 1
                    lastIdx = 0
                    stepIdx = -1 'That means for i = First To Last Step INCREMENT
            End Select

            ' BeginLoadData suspends notifications, index maintenance and constraints on the table
            ' until EndLoadData.
            GridData.Items.BeginLoadData()

            Dim previousIwdFieldsRow As DeviceDescriptionDataSet.FieldsRow

            ' The first element decides the layout for all elements: if it has no children, every
            ' element is treated as one value for column 1.
            If 0 = aArrayField.ChildFields(0).ChildFields.Length Then
                'Structure level (upper one) is skipped

                previousIwdFieldsRow = Nothing
                Dim i As Integer = firstIdx
                ' Multiplying both sides by the step makes one test work for both directions. LIFO
                ' with 3 elements: -2 <= 0, -1 <= 0, 0 <= 0, then i = -1 gives 1 <= 0 and the loop
                ' ends.
                While stepIdx * i <= stepIdx * lastIdx
                    ' The field and value of the previous row are passed along so the base can
                    ' compare against them; the first row gets Nothing for both.
                    previousIwdFieldsRow = iwdFieldsRow
                    iwdFieldsRow = aArrayField.ChildFields(i)

                    ' Reset for every element; GetDataColumnValueAt may set it through its ByRef
                    ' parameter to drop the row.
                    rowContainsFilteredObjects = False
                    keyRowOfFilteredObjects = New Object(numOfGridColumns - 1) {}
                    keyRowsOfNonstandardErrors = New String(numOfGridColumns - 1) {}

                    If IsNothing(keyRowOfFilteredObjects2) Then
                        keyRowOfFilteredObjects(1) = GetDataColumnValueAt(1, iwdFieldsRow, rowContainsFilteredObjects, Nothing, Nothing)
                    Else
                        keyRowOfFilteredObjects(1) = GetDataColumnValueAt(1, iwdFieldsRow, rowContainsFilteredObjects, previousIwdFieldsRow, keyRowOfFilteredObjects2(1))
                    End If
                    keyRowsOfNonstandardErrors(1) = iwdFieldsRow.FirstError

                    If Not (rowContainsFilteredObjects) Then
                        arrayOfFilteredKeyRowObjects.Add(i, keyRowOfFilteredObjects)
                        keyRowOfFilteredObjects2 = arrayOfFilteredKeyRowObjects(i)
                        arrayOfFilteredKeyRowErrors.Add(i, keyRowsOfNonstandardErrors)
                    Else
                        ' Do not add it to the table
                    End If

                    i += stepIdx
                End While
            Else
                Dim subFields() As DeviceDescriptionDataSet.FieldsRow = Nothing
                Dim i As Integer = firstIdx
                While stepIdx * i <= stepIdx * lastIdx
                    ' Each element's sub-fields map to columns as follows: column 1 takes
                    ' sub-field 0, columns 2 to 5 take children 0 to 3 of sub-field 1, and column
                    ' j from 6 upward takes sub-field j - 4, so column 6 reads sub-field 2.
                    subFields = aArrayField.ChildFields(i).ChildFields
                    rowContainsFilteredObjects = False
                    keyRowOfFilteredObjects = New Object(numOfGridColumns - 1) {}
                    keyRowsOfNonstandardErrors = New String(numOfGridColumns - 1) {}

                    'Output to table

                    For j As Integer = 1 To numOfGridColumns - 1
                        If Not j = 1 Then
                            Select Case j
                                Case 2, 3, 4, 5
                                    iwdFieldsRow = subFields(1).ChildFields(j - 2)
                                    keyRowOfFilteredObjects(j) = GetDataColumnValueAt(j, iwdFieldsRow, rowContainsFilteredObjects, Nothing, Nothing)
                                Case Else
                                    iwdFieldsRow = subFields(j - 4)
                                    keyRowOfFilteredObjects(j) = GetDataColumnValueAt(j, iwdFieldsRow, rowContainsFilteredObjects, Nothing, Nothing)
                            End Select
                        Else
                            iwdFieldsRow = subFields(j - 1)
                            keyRowOfFilteredObjects(j) = GetDataColumnValueAt(j, iwdFieldsRow, rowContainsFilteredObjects, Nothing, Nothing)
                        End If

                        ' The error text of the field used for each column is recorded so it can
                        ' be attached to the same cell after loading.
                        keyRowsOfNonstandardErrors(j) = iwdFieldsRow.FirstError
                    Next

                    ' A row is kept only if the flag is still false after all of its columns have
                    ' been read.
                    If Not (rowContainsFilteredObjects) Then
                        arrayOfFilteredKeyRowObjects.Add(i, keyRowOfFilteredObjects)
                        keyRowOfFilteredObjects2 = arrayOfFilteredKeyRowObjects(i)
                        arrayOfFilteredKeyRowErrors.Add(i, keyRowsOfNonstandardErrors)
                    Else
                        ' Do not add it to the table
                    End If
                    i += stepIdx
                End While
            End If

            For i As Integer = 0 To arrayOfFilteredKeyRowObjects.Count - 1
                keyRowOfFilteredObjects = arrayOfFilteredKeyRowObjects.Values(i)
                keyRowsOfNonstandardErrors = arrayOfFilteredKeyRowErrors.Values(i)
                ' Column 0 gets the row's position among kept rows, not its array index, so
                ' skipped elements leave no gaps: keeping elements 0, 2 and 3 numbers them 0, 1
                ' and 2.
                keyRowOfFilteredObjects(0) = i
                ' Passing False loads the row without accepting changes, so it keeps the state
                ' LoadDataRow gives it.
                keyDataRow = GridData.Items.LoadDataRow(keyRowOfFilteredObjects, False)
                keyDataRow.SetColumnError(1, keyRowsOfNonstandardErrors(1))
                ' Errors are attached to columns 1 and up; column 0 never carries an error.
                For j As Integer = 1 To numOfGridColumns - 1
                    keyDataRow.SetColumnError(j, keyRowsOfNonstandardErrors(j))
                Next j
            Next i

            ' Ends bulk loading, which restores notifications and index maintenance and re-enables
            ' the constraints suspended above.
            GridData.Items.EndLoadData()
        End If

    End Sub

#End Region

End Class
