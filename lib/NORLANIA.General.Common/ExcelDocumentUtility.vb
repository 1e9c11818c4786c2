Imports System.IO
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports NORLANIA.MAP.Common

Namespace NORLANIA.General.Common

    ''' <summary>
    ''' Reads a worksheet of an .xlsx workbook (Open XML, through the DocumentFormat.OpenXml
    ''' package) into m_SheetTable: column 0 holds the row's one-based outline (grouping) level,
    ''' table column n holds sheet column n (A = 1, named by its letters); one row per sheet row from
    ''' row 1 on. Empty rows in between are kept as empty rows, so the row index is the sheet row
    ''' number minus one.
    ''' </summary>
    Public Class ExcelDocumentUtility

        ''' <summary>
        ''' Public and refilled by every load. FillTable clears its rows first but keeps the columns
        ''' of earlier loads.
        ''' </summary>
        Public m_SheetTable As New ExcelDocumentDataSet.SheetDataTable()

        ''' <summary>Names of the worksheets in workbook order; Nothing when there is none.</summary>
        Public Shared Function GetSheetNames(ByVal aFileName As String) As String()
            ' Opened read-only; the False argument means the package is not editable.
            Using lDocument As SpreadsheetDocument = SpreadsheetDocument.Open(aFileName, False)
                Dim lSheets As Sheets = lDocument.WorkbookPart.Workbook.Sheets
                If IsNothing(lSheets) Then
                    Return Nothing
                End If
                Dim lNames As String() = lSheets.Elements(Of Sheet)().Select(Function(s) CStr(s.Name)).ToArray()
                ' An empty sheet list is reported as Nothing, just like a missing Sheets element.
                Return If(lNames.Length = 0, Nothing, lNames)
            End Using
        End Function

        Public Function LoadSheetFromFileAsync(ByVal aFileName As String, ByVal aSheetName As String, ByVal aTracer As TracingClass, ByVal aMaxRows As Integer, ByVal aMaxColumns As Integer) As Task
            ' Captured on the calling thread before Task.Run, because inside the task Current is
            ' the thread pool's, usually Nothing.
            Dim lContext As Threading.SynchronizationContext = Threading.SynchronizationContext.Current
            Return Task.Run(Sub() LoadSheetFromFile(aFileName, aSheetName, aTracer, aMaxRows, aMaxColumns, lContext))
        End Function

        ''' <summary>
        ''' Reads the cells off the UI thread; the rows are added to m_SheetTable in the caller's
        ''' synchronisation context (when there is one), so RowChanged handlers may touch controls.
        ''' </summary>
        Private Sub LoadSheetFromFile(ByVal aFileName As String, ByVal aSheetName As String, ByVal aTracer As TracingClass, ByVal aMaxRows As Integer, ByVal aMaxColumns As Integer, ByVal aContext As Threading.SynchronizationContext)
            ' Each entry holds the sheet row number, the one-based outline level, and the cell
            ' texts keyed by column number. Everything is gathered here so the table itself is
            ' touched only in FillTable.
            Dim lRows As New List(Of Tuple(Of Integer, Integer, Dictionary(Of Integer, String)))
            Dim lColumnCount As Integer = 0

            Using lDocument As SpreadsheetDocument = SpreadsheetDocument.Open(aFileName, False)
                Dim lWorkbookPart As WorkbookPart = lDocument.WorkbookPart
                ' Sheet names are compared case-insensitively, and the first match wins.
                Dim lSheet As Sheet = lWorkbookPart.Workbook.Sheets.Elements(Of Sheet)().FirstOrDefault(Function(s) String.Equals(CStr(s.Name), aSheetName, StringComparison.OrdinalIgnoreCase))
                If IsNothing(lSheet) Then
                    Throw New ArgumentException(String.Format("No worksheet ""{0}"" in ""{1}"".", aSheetName, aFileName))
                End If
                Dim lSharedStrings As SharedStringTable = If(IsNothing(lWorkbookPart.SharedStringTablePart), Nothing, lWorkbookPart.SharedStringTablePart.SharedStringTable)
                ' The shared strings are read once, in index order, so CellText can pick a text by
                ' its index.
                Dim lSharedTexts As List(Of String) = If(IsNothing(lSharedStrings), New List(Of String), lSharedStrings.Elements(Of SharedStringItem)().Select(Function(i) i.InnerText).ToList())
                Dim lWorksheetPart As WorksheetPart = CType(lWorkbookPart.GetPartById(CStr(lSheet.Id)), WorksheetPart)
                Dim lSheetData As SheetData = lWorksheetPart.Worksheet.GetFirstChild(Of SheetData)()

                If Not IsNothing(lSheetData) Then
                    Dim lLastRow As Integer = 0
                    For Each lRow As Row In lSheetData.Elements(Of Row)()
                        ' A row without RowIndex counts as the one after the previous row. For
                        ' example, rows 3, (none), 7 are read as 3, 4, 7.
                        Dim lRowNumber As Integer = If(IsNothing(lRow.RowIndex), lLastRow + 1, CInt(lRow.RowIndex.Value))
                        lLastRow = lRowNumber
                        ' Row aMaxRows itself is still read. The first row past it ends the whole
                        ' sheet.
                        If lRowNumber > aMaxRows Then
                            Exit For
                        End If
                        Dim lCells As New Dictionary(Of Integer, String)
                        Dim lLastColumn As Integer = 0
                        For Each lCell As Cell In lRow.Elements(Of Cell)()
                            ' A cell without a reference gets the column after the previous cell,
                            ' and the first cell past aMaxColumns ends that row.
                            Dim lColumn As Integer = If(IsNothing(lCell.CellReference), lLastColumn + 1, ColumnNumber(lCell.CellReference.Value))
                            lLastColumn = lColumn
                            If lColumn > aMaxColumns Then
                                Exit For
                            End If
                            lCells(lColumn) = CellText(lCell, lSharedTexts)
                            ' This ends as the highest column that has a read cell in any row;
                            ' FillTable creates columns up to it.
                            lColumnCount = Math.Max(lColumnCount, lColumn)
                        Next
                        ' The sheet stores levels from 0, with an absent level meaning 0. The
                        ' level is stored plus one, so sheet level 2 becomes 3.
                        Dim lOutline As Integer = If(IsNothing(lRow.OutlineLevel), 0, CInt(lRow.OutlineLevel.Value))
                        lRows.Add(System.Tuple.Create(lRowNumber, lOutline + 1, lCells))
                    Next
                End If
            End Using

            If Not IsNothing(aTracer) Then
                aTracer.Trace(String.Format("Sheet '{0}': {1} rows, {2} columns", aSheetName, lRows.Count, lColumnCount))
            End If

            ' Send blocks until FillTable has run on the caller's context thread. Without a
            ' context, as on a pool or console thread, the table is filled right here on the
            ' worker thread.
            Dim lFill As Threading.SendOrPostCallback = Sub(state) FillTable(lRows, lColumnCount)
            If IsNothing(aContext) Then
                lFill(Nothing)
            Else
                aContext.Send(lFill, Nothing)
            End If
        End Sub

        Private Sub FillTable(ByVal aRows As List(Of Tuple(Of Integer, Integer, Dictionary(Of Integer, String))), ByVal aColumnCount As Integer)
            m_SheetTable.Clear()
            ' Column 0 is the outline level; sheet column n (A = 1) is table column n.
            m_SheetTable.EnsureColumns(aColumnCount)
            ' lNextRow is the sheet row number that the next table row stands for.
            Dim lNextRow As Integer = 1
            For Each lEntry In aRows
                ' Rows the sheet leaves out are added empty, so the row index stays the sheet row - 1.
                While lNextRow < lEntry.Item1
                    ' For entries for sheet rows 1 and 4, row 1 is added, then two empty rows
                    ' stand for rows 2 and 3, so row 4 lands at index 3.
                    m_SheetTable.Rows.Add(m_SheetTable.NewRow())
                    lNextRow += 1
                End While
                Dim lRow As ExcelDocumentDataSet.SheetRow = CType(m_SheetTable.NewRow(), ExcelDocumentDataSet.SheetRow)
                lRow.OneBasedOutlineLevel = lEntry.Item2
                For Each lCell As KeyValuePair(Of Integer, String) In lEntry.Item3
                    ' The key is already the table column index, because sheet column n is table
                    ' column n.
                    lRow(lCell.Key) = lCell.Value
                Next
                m_SheetTable.Rows.Add(lRow)
                lNextRow += 1
            Next
        End Sub

        Private Shared Function CellText(ByVal aCell As Cell, ByVal aSharedTexts As List(Of String)) As String
            If Not IsNothing(aCell.DataType) AndAlso aCell.DataType.Value = CellValues.InlineString Then
                ' Inline strings keep their text in their own element, not in CellValue.
                Return If(IsNothing(aCell.InlineString), String.Empty, aCell.InlineString.InnerText)
            End If
            If IsNothing(aCell.CellValue) Then
                ' A cell without a value gives Nothing.
                Return Nothing
            End If
            Dim lText As String = aCell.CellValue.Text
            If Not IsNothing(aCell.DataType) Then
                If aCell.DataType.Value = CellValues.SharedString Then
                    Dim lIndex As Integer
                    ' An index that is not a number or lies outside the table falls through and
                    ' returns the raw index text.
                    If Integer.TryParse(lText, lIndex) AndAlso lIndex >= 0 AndAlso lIndex < aSharedTexts.Count Then
                        Return aSharedTexts(lIndex)
                    End If
                ElseIf aCell.DataType.Value = CellValues.Boolean Then
                    ' Boolean cells hold "1" or "0". Anything other than "1" reads as FALSE.
                    Return If(lText = "1", "TRUE", "FALSE")
                End If
            End If
            ' Numbers, and dates stored as serial numbers, come back as their stored text.
            Return lText
        End Function

        ''' <summary>"C12" gives 3, "AA7" gives 27.</summary>
        Private Shared Function ColumnNumber(ByVal aReference As String) As Integer
            Dim lNumber As Integer = 0
            ' Letters are read until the first non-letter, which is where the row digits start.
            ' They are read as base 26 with A = 1, so "AB5" gives 1 * 26 + 2 = 28. A reference
            ' that starts with no letter gives 0.
            For Each lChar As Char In aReference.ToUpperInvariant()
                If lChar < "A"c OrElse lChar > "Z"c Then
                    Exit For
                End If
                lNumber = lNumber * 26 + (AscW(lChar) - AscW("A"c) + 1)
            Next
            Return lNumber
        End Function

    End Class

End Namespace
