' Writes grid contents as tab-separated text to a StreamWriter. ExportDataGridToTXT takes the
' header and data DataSets behind a MyDataGrid, and DoExport calls Init, writes the optional date
' lines, then writes the header table's rows and then the data table's rows. The overridable hooks
' IsRowExport, IsColumnExport and GetColumnText decide what each row writes.
' ExportDataGridToTXT_Formatted fills m_ColumnWidth in Init, before any row is written, and pads
' every value to its column's widest value. It can also export a plain DataGridView as header
' text, tooltip text and formatted cells of visible columns.
Imports System.IO

Imports System.ComponentModel

Imports NORLANIA.General.Common
Friend Class ExportDataGridToTXT
    Public Overridable Property FromDate As String = Nothing
    Public Overridable Property ToDate As String = Nothing
    Public Enum ExportDataTypes
        ExportUndefined
        ExportHeader
        ExportData
        ExportSpecialHeader
        ExportSpecialData
    End Enum

    ' From Grid
    Protected m_DataGrid As MyDataGrid = Nothing

    ' From DataSet
    Protected m_DataSet_Header As DataSet = Nothing
    Protected m_DataSet_Data As DataSet = Nothing

    ' For export Structure
    Protected Overridable Property ExportType As ExportDataTypes = ExportDataTypes.ExportUndefined

    ''' <summary>
    ''' Constructor with Grid and DateFrom/DateTo
    ''' </summary>
    ''' <param name="aDataGrid"></param>
    ''' <param name="aFromDate"></param>
    ''' <param name="aToDate"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal aDataGrid As MyDataGrid, Optional aFromDate As String = Nothing, Optional aToDate As String = Nothing)
        m_DataGrid = aDataGrid
        If Not IsNothing(m_DataGrid) Then
            ' The DataSets are the grid's own objects, so the renaming below is also seen by the
            ' grid. With a Nothing grid both stay Nothing, and DataTable_Header, DataTable_Data
            ' and the base DoExport then need a grid.
            m_DataSet_Header = m_DataGrid.m_HeaderDataSet
            m_DataSet_Header.DataSetName = "Header"
            ' The grid's DataSource must be a DataTable that belongs to a DataSet; otherwise this
            ' cast or the next line fails.
            m_DataSet_Data = CType(m_DataGrid.DataSource, DataTable).DataSet
            m_DataSet_Data.DataSetName = "Data"
        End If
        FromDate = aFromDate
        ToDate = aToDate
    End Sub

    Protected ReadOnly Property DataTable_Header As DataTable
        Get
            ' Only the first table of each DataSet is used, both here and in DoExport.
            Return m_DataSet_Header.Tables(0)
        End Get
    End Property

    Protected ReadOnly Property DataTable_Data As DataTable
        Get
            Return m_DataSet_Data.Tables(0)
        End Get
    End Property

    Protected Overridable Sub Init()
    End Sub

    Protected Overridable Sub WriteDates(ByRef aStreamWriter As StreamWriter)
        ' The dates are written only as a pair; a FromDate without a ToDate writes nothing.
        If Not String.IsNullOrEmpty(FromDate) AndAlso
           Not String.IsNullOrEmpty(ToDate) Then
            aStreamWriter.WriteLine("FromDate: " & FromDate)
            aStreamWriter.WriteLine("ToDate: " & ToDate)
        End If
    End Sub

    ''' <summary>
    ''' Test if Row shall be exported
    ''' </summary>
    ''' <param name="aRowIndex"></param>
    ''' <param name="aRow"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function IsRowExport(ByVal aRowIndex As Integer, ByVal aRow As DataRow) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Test if Column shall be exported
    ''' </summary>
    ''' <param name="aColumnIndex"></param>
    ''' <param name="aColumn"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function IsColumnExport(ByVal aColumnIndex As Integer, ByVal aColumn As DataColumn) As Boolean
        Return True
    End Function

    ''' <summary>
    ''' Gets Value of Column
    ''' </summary>
    ''' <param name="aRow"></param>
    ''' <param name="aColumnIndex"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overridable Function GetColumnValue(ByVal aRow As DataRow, ByVal aColumnIndex As Integer) As String
        ' Returns an empty string for a Nothing row, an index outside the row or a DBNull value.
        ' For example, index 5 on a 3-column row gives "".
        GetColumnValue = String.Empty
        If Not IsNothing(aRow) AndAlso
           0 <= aColumnIndex AndAlso
           aRow.ItemArray.Count() > aColumnIndex AndAlso
            Not TypeOf (aRow(aColumnIndex)) Is DBNull Then
            GetColumnValue = aRow(aColumnIndex).ToString
        End If
    End Function

    ''' <summary>
    ''' Starts the export
    ''' </summary>
    ''' <param name="aStreamWriter"></param>
    ''' <remarks></remarks>
    Public Overridable Sub DoExport(ByRef aStreamWriter As StreamWriter)
        ' Init must run before anything is written, because the formatted subclass computes its
        ' column widths here.
        Init()

        ' Export MetaData
        WriteDates(aStreamWriter)

        ' Export Header
        ExportType = ExportDataTypes.ExportHeader
        ExportDataSet(aStreamWriter, m_DataSet_Header.Tables(0))

        ' Export Data
        ExportType = ExportDataTypes.ExportData
        ExportDataSet(aStreamWriter, m_DataSet_Data.Tables(0))
    End Sub

    Protected Overridable Sub ExportDataSet(ByRef aStreamWriter As StreamWriter, ByVal aTable As DataTable)
        Dim lColumns As Integer = aTable.Columns.Count
        ' Each exported row writes every exported cell followed by a tab, then a newline. For
        ' example, cells "A" and "B" give "A<tab>B<tab>" and then the line end.
        For lRowNumber As Integer = 0 To aTable.Rows.Count - 1
            Dim lRow As DataRow = aTable.Rows(lRowNumber)
            If IsRowExport(lRowNumber, lRow) Then
                For lColNumber As Integer = 0 To lColumns - 1
                    If IsColumnExport(lColNumber, aTable.Columns(lColNumber)) Then
                        ' The cell is read by column name rather than index, so an override can
                        ' map names to its own widths.
                        Dim lText As String = GetColumnText(lRow, aTable.Columns(lColNumber).ColumnName)
                        aStreamWriter.Write(lText & vbTab)
                    End If
                Next
                aStreamWriter.WriteLine()
            End If
        Next
    End Sub

    Protected Overridable Function GetColumnText(ByVal aRow As DataRow, ByVal aColumnName As String) As String
        GetColumnText = String.Empty
        ' A DBNull value is not Nothing, so it passes this test, and its ToString gives an empty
        ' string.
        If Not IsNothing(aRow(aColumnName)) Then _
            GetColumnText = aRow(aColumnName).ToString
    End Function

End Class

Friend Class ExportDataGridToTXT_Formatted
    Inherits ExportDataGridToTXT

    ' For Columnwidth
    ' Header and data share the same structure -> one dictionary
    Protected m_ColumnWidth As New Dictionary(Of String, Integer)

    ' From dataGrid
    Protected m_DatGridView As DataGridView = Nothing

    ''' <summary>
    ''' Constructor With Grid and Dates
    ''' </summary>
    ''' <param name="aDataGrid"></param>
    ''' <param name="aFromDate"></param>
    ''' <param name="aToDate"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal aDataGrid As MyDataGrid, Optional aFromDate As String = Nothing, Optional aToDate As String = Nothing)
        MyBase.New(aDataGrid, aFromDate, aToDate)
    End Sub

    ''' <summary>
    ''' Constructor with datagridview
    ''' </summary>
    ''' <param name="aDataGridView"></param>
    ''' <remarks></remarks>
    Public Sub New(ByVal aDataGridView As DataGridView)
        ' The grid-less base call leaves both DataSets Nothing, and a non-Nothing m_DatGridView
        ' selects the DataGridView path in Init and DoExport.
        MyBase.New(Nothing, Nothing, Nothing)
        m_DatGridView = aDataGridView
    End Sub

    Protected Overrides Sub Init()
        If Not IsNothing(m_DatGridView) Then
            InitColumnWidthDictionary()
        Else
            InitColumnWidthDictionary(DataTable_Header)
            InitColumnWidthDictionary(DataTable_Data)
        End If
    End Sub

    ''' <summary>
    ''' Trims every non-DBNull value and writes the trimmed text back into the row, which changes
    ''' the source table itself. The width is the trimmed length: "  abc " becomes "abc" with width
    ''' 3. A column holding only DBNull gets no entry and is therefore not padded. This overload
    ''' does not clear the dictionary, so widths only grow across repeated Init calls.
    ''' </summary>
    Protected Sub InitColumnWidthDictionary(aDataTable As DataTable)
        For Each lRow As DataRow In aDataTable.Rows
            For Each lColumn As DataColumn In aDataTable.Columns
                If Not TypeOf (lRow.Item(lColumn.ColumnName)) Is DBNull Then
                    Dim lValueWidth As Integer = lRow.Item(lColumn.ColumnName).ToString.Length
                    Dim lTrimmedValue As String = lRow.Item(lColumn.ColumnName).ToString.Trim()
                    If lTrimmedValue.Length < lValueWidth Then
                        lRow.Item(lColumn.ColumnName) = lTrimmedValue
                        lValueWidth = lTrimmedValue.Length
                    End If
                    If m_ColumnWidth.ContainsKey(lColumn.ColumnName) Then
                        If m_ColumnWidth.Item(lColumn.ColumnName) < lValueWidth Then
                            m_ColumnWidth.Item(lColumn.ColumnName) = lValueWidth
                        End If
                    Else
                        m_ColumnWidth.Add(lColumn.ColumnName, lValueWidth)
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Iterate over all Rows to update the dictionary
    ''' </summary>
    ''' <remarks></remarks>
    Protected Sub InitColumnWidthDictionary()
        ' Cleared first so each DataGridView export measures from scratch.
        m_ColumnWidth.Clear()
        If Not IsNothing(m_DatGridView) Then
            ' Header
            For Each lColumn As DataGridViewColumn In m_DatGridView.Columns
                Dim lMax As Integer
                Dim lValue As String = lColumn.HeaderText
                Dim lTooltip As String = lColumn.ToolTipText
                ' Both the header text and the tooltip are written as header lines, so the wider
                ' of the two sets the starting width. For example, "Qty" with tooltip "Quantity
                ' ordered" gives 16.
                lMax = lValue.Length
                If lMax < lTooltip.Length Then lMax = lTooltip.Length
                If m_ColumnWidth.ContainsKey(lColumn.Name) Then
                    If m_ColumnWidth(lColumn.Name) < lMax Then
                        m_ColumnWidth(lColumn.Name) = lMax
                    End If
                Else
                    m_ColumnWidth.Add(lColumn.Name, lMax)
                End If
            Next

            For Each lRow As DataGridViewRow In m_DatGridView.Rows
                For lColumn As Integer = 0 To lRow.Cells.Count - 1
                    Dim lMax As Integer
                    Dim lValue As String = lRow.Cells(lColumn).FormattedValue.ToString
                    lMax = lValue.Length
                    ' Cell positions map to grid columns by index. The header loop has already
                    ' added every column, so only a larger value changes an entry here.
                    Dim lColumnName As String = m_DatGridView.Columns(lColumn).Name
                    If (m_ColumnWidth.ContainsKey(lColumnName) AndAlso m_ColumnWidth(lColumnName) < lMax) Then
                        m_ColumnWidth.Item(lColumnName) = lMax
                    End If
                Next
            Next
        End If
    End Sub

    Protected Overrides Function IsColumnExport(ByVal aColumnIndex As Integer, ByVal aColumn As DataColumn) As Boolean
        ' A column, in the header table as well as the data table, is written only if the data
        ' table has a column of the same name that is not mapped as Hidden. For example, a header
        ' column absent from Data is skipped.
        IsColumnExport = False
        If DataTable_Data.Columns.Contains(aColumn.ColumnName) Then _
            IsColumnExport = DataTable_Data.Columns(aColumn.ColumnName).ColumnMapping <> MappingType.Hidden
    End Function

    Protected Overrides Function GetColumnText(ByVal aRow As DataRow, ByVal aColumnName As String) As String
        GetColumnText = MyBase.GetColumnText(aRow, aColumnName)
        If m_ColumnWidth.ContainsKey(aColumnName) Then
            ' PadRight only lengthens text and never cuts it, so a value wider than the stored
            ' width is written whole.
            GetColumnText = GetColumnText.PadRight(m_ColumnWidth(aColumnName))
        End If
    End Function

    ''' <summary>
    ''' Starts the export
    ''' </summary>
    ''' <param name="aStreamWriter"></param>
    ''' <remarks></remarks>
    Public Overrides Sub DoExport(ByRef aStreamWriter As StreamWriter)
        ' Init is called here for the DataGridView path because the base DoExport, which would
        ' call it, is bypassed.
        If Not IsNothing(m_DatGridView) Then
            Init()
            ExportDataGridView(aStreamWriter)
        Else
            MyBase.DoExport(aStreamWriter)
        End If
    End Sub

    ''' <summary>
    ''' Writes three kinds of lines: the header texts, the tooltip texts, and one line per grid row.
    ''' Each line covers visible columns only, with a tab after each value. Hidden columns still
    ''' have widths, but they are never written.
    ''' </summary>
    Protected Overridable Sub ExportDataGridView(ByRef aStreamWriter As StreamWriter)
        If Not IsNothing(m_DatGridView) Then
            For Each lColumn As DataGridViewColumn In m_DatGridView.Columns
                Dim lText As String = lColumn.HeaderText
                If lColumn.Visible Then
                    If m_ColumnWidth.ContainsKey(lColumn.Name) Then
                        lText = lText.PadRight(m_ColumnWidth(lColumn.Name))
                    End If
                    aStreamWriter.Write(lText & vbTab)
                End If
            Next
            aStreamWriter.WriteLine()

            For Each lColumn As DataGridViewColumn In m_DatGridView.Columns
                Dim lText As String = lColumn.ToolTipText
                If lColumn.Visible Then
                    If m_ColumnWidth.ContainsKey(lColumn.Name) Then
                        lText = lText.PadRight(m_ColumnWidth(lColumn.Name))
                    End If
                    aStreamWriter.Write(lText & vbTab)
                End If
            Next
            aStreamWriter.WriteLine()

            For Each lRow As DataGridViewRow In m_DatGridView.Rows
                For lColumn As Integer = 0 To lRow.Cells.Count - 1
                    ' Visibility is checked by column index, matching the cell index used for the
                    ' value.
                    If m_DatGridView.Columns(lColumn).Visible Then
                        Dim lColumnName As String = m_DatGridView.Columns(lColumn).Name
                        Dim lText As String = lRow.Cells(lColumn).FormattedValue.ToString
                        If m_ColumnWidth.ContainsKey(lColumnName) Then
                            lText = lText.PadRight(m_ColumnWidth(lColumnName))
                        End If
                        aStreamWriter.Write(lText & vbTab)
                    End If
                Next
                aStreamWriter.WriteLine()
            Next
        End If
    End Sub

End Class
