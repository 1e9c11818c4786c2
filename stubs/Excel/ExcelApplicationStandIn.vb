' Stand-in for the spreadsheet application "Excel.Application" (no COM here; see README): ExcelProxyClass finds it by its ProgId and drives it by late binding. It keeps workbooks in memory and writes each workbook to a SpreadsheetML 2003 file when the application is shown (and again on each later change while it is shown) or the workbook saved, so that an export can be read back.

Imports System.Globalization
Imports System.IO
Imports System.Runtime.InteropServices
Imports System.Xml

Namespace ExcelStandIn

    ''' <summary>The application object: workbooks, visibility, macros.</summary>
    <ProgId("Excel.Application")>
    Public Class Application

        Private Shared ReadOnly s_SavedFiles As New List(Of String)
        Private Shared s_OutputFolder As String = Nothing

        Private ReadOnly m_Workbooks As Workbooks
        Private m_Visible As Boolean = False

        Public Sub New()
            m_Workbooks = New Workbooks(Me)
        End Sub

        ''' <summary>
        ''' Folder the workbooks are written to: the environment variable EXCEL_STANDIN_OUTPUT or,
        ''' without it, the folder ExcelStandIn in the temporary folder.
        ''' </summary>
        Public Shared Property OutputFolder As String
            Get
                If String.IsNullOrEmpty(s_OutputFolder) Then
                    Dim lFolder As String = Environment.GetEnvironmentVariable("EXCEL_STANDIN_OUTPUT")
                    If String.IsNullOrEmpty(lFolder) Then
                        lFolder = Path.Combine(Path.GetTempPath(), "ExcelStandIn")
                    End If
                    Return lFolder
                End If
                Return s_OutputFolder
            End Get
            Set(value As String)
                s_OutputFolder = value
            End Set
        End Property

        ''' <summary>Every file written so far, oldest first.</summary>
        Public Shared ReadOnly Property SavedFiles As List(Of String)
            Get
                SyncLock s_SavedFiles
                    Return New List(Of String)(s_SavedFiles)
                End SyncLock
            End Get
        End Property

        Friend Shared Sub AddSavedFile(ByVal aFileName As String)
            SyncLock s_SavedFiles
                If Not s_SavedFiles.Contains(aFileName) Then s_SavedFiles.Add(aFileName)
            End SyncLock
        End Sub

        Public ReadOnly Property Workbooks As Workbooks
            Get
                Return m_Workbooks
            End Get
        End Property

        Public ReadOnly Property ActiveWorkbook As Workbook
            Get
                Return m_Workbooks.Active
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                If IsNothing(ActiveWorkbook) Then
                    Return Nothing
                End If
                Return ActiveWorkbook.ActiveSheet
            End Get
        End Property

        ''' <summary>
        ''' Stored only: nothing in this stub reads it, so no prompt is ever shown or held back,
        ''' whereas Excel uses it to decide whether to show alerts such as the save prompt when a
        ''' workbook is closed.
        ''' </summary>
        Public Property DisplayAlerts As Boolean = True

        ''' <summary>Showing the application hands every workbook to the user: each is written to a file.</summary>
        Public Property Visible As Boolean
            Get
                Return m_Visible
            End Get
            Set(value As Boolean)
                ' Setting True writes every open workbook to a SpreadsheetML file under
                ' OutputFolder, and while it stays True later value changes rewrite those files
                ' through Workbook.Changed; Excel only shows its window and saves nothing.
                m_Visible = value
                If value Then
                    For Each lWorkbook As Workbook In m_Workbooks.Items
                        lWorkbook.Save()
                    Next
                End If
            End Set
        End Property

        ''' <summary>
        ''' Runs a macro of the active workbook. No macro language is available here: the call is
        ''' recorded in the workbook and returns without changing anything, so the export goes on as
        ''' after the template's macro.
        ''' </summary>
        Public Function Run(ByVal aMacro As Object) As Object
            ' The macro is never run: only its name is added to RequestedMacros of the active
            ' workbook, and Nothing is returned. Excel runs the macro, passes it any further
            ' arguments and returns its result; this stub takes no further arguments.
            Dim lName As String = CStr(aMacro)
            If Not IsNothing(ActiveWorkbook) Then
                ActiveWorkbook.RequestedMacros.Add(lName)
            End If
            Return Nothing
        End Function

        Public Sub Quit()
            ' Drops every workbook without saving or asking and leaves this object usable
            ' afterwards. Excel closes the application and, while DisplayAlerts is True, asks
            ' about unsaved workbooks first.
            m_Workbooks.Items.Clear()
        End Sub

    End Class

    Public Class Workbooks

        Private ReadOnly m_Application As Application
        Private m_Active As Workbook = Nothing
        Friend ReadOnly Items As New List(Of Workbook)

        Friend Sub New(ByVal aApplication As Application)
            m_Application = aApplication
        End Sub

        Friend ReadOnly Property Active As Workbook
            Get
                Return m_Active
            End Get
        End Property

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(ByVal aIndex As Integer) As Workbook
            Get
                Return Items(aIndex - 1)
            End Get
        End Property

        ''' <summary>New workbook, empty or from a template file (SpreadsheetML written by this application).</summary>
        Public Function Add(Optional ByVal aTemplate As Object = Nothing) As Workbook
            Dim lWorkbook As New Workbook(m_Application, Items.Count + 1)
            If Not IsNothing(aTemplate) AndAlso Not String.IsNullOrEmpty(CStr(aTemplate)) Then
                ' A template is read only as a SpreadsheetML XML file, and only its sheet names
                ' and cell values are taken. A file that is not XML leaves the new workbook with
                ' its single empty Sheet1. Excel opens workbooks and templates of its own formats
                ' together with their formatting and macros.
                lWorkbook.LoadTemplate(CStr(aTemplate))
            End If
            Items.Add(lWorkbook)
            m_Active = lWorkbook
            Return lWorkbook
        End Function

    End Class

    Public Class Workbook

        Private ReadOnly m_Application As Application
        Private ReadOnly m_Worksheets As Worksheets
        Private m_ActiveSheet As Worksheet
        Private m_FullName As String = Nothing

        Friend Sub New(ByVal aApplication As Application, ByVal aNumber As Integer)
            m_Application = aApplication
            m_Worksheets = New Worksheets(Me)
            Name = "Book" & aNumber.ToString(CultureInfo.InvariantCulture)
            m_ActiveSheet = m_Worksheets.Add()
        End Sub

        Public Property Name As String
        Public Property Title As String = Nothing
        Public Property TemplateName As String = Nothing

        ''' <summary>Macros asked for through Application.Run.</summary>
        Public ReadOnly Property RequestedMacros As New List(Of String)

        Public ReadOnly Property Worksheets As Worksheets
            Get
                Return m_Worksheets
            End Get
        End Property

        Public ReadOnly Property Sheets As Worksheets
            Get
                Return m_Worksheets
            End Get
        End Property

        Public ReadOnly Property ActiveSheet As Worksheet
            Get
                Return m_ActiveSheet
            End Get
        End Property

        Public ReadOnly Property FullName As String
            Get
                Return m_FullName
            End Get
        End Property

        Friend Sub SetActive(ByVal aSheet As Worksheet)
            m_ActiveSheet = aSheet
        End Sub

        ''' <summary>A workbook the user has in front of them shows every change: its file is written again.</summary>
        Friend Sub Changed()
            If m_Application.Visible Then
                Save()
            End If
        End Sub

        ''' <summary>Writes the workbook to its file, named after the title or name, in the output folder.</summary>
        Public Sub Save()
            If String.IsNullOrEmpty(m_FullName) Then
                Dim lName As String = If(String.IsNullOrEmpty(Title), Name, Title)
                For Each lChar As Char In Path.GetInvalidFileNameChars()
                    lName = lName.Replace(lChar, "_"c)
                Next
                Directory.CreateDirectory(Application.OutputFolder)
                Dim lFile As String = Path.Combine(Application.OutputFolder, lName & ".xml")
                Dim lCount As Integer = 1
                While File.Exists(lFile)
                    lCount += 1
                    lFile = Path.Combine(Application.OutputFolder, String.Format(CultureInfo.InvariantCulture, "{0} ({1}).xml", lName, lCount))
                End While
                m_FullName = lFile
            End If
            SaveAs(m_FullName)
        End Sub

        Public Sub SaveAs(ByVal aFileName As Object)
            ' Always writes SpreadsheetML XML, whatever extension the name has, and takes nothing
            ' but the file name. Excel's SaveAs also takes a file format and other optional
            ' arguments that choose how the file is written.
            m_FullName = CStr(aFileName)
            SpreadsheetMLWriter.Write(Me, m_FullName)
            Application.AddSavedFile(m_FullName)
        End Sub

        Public Sub Close(Optional ByVal aSaveChanges As Object = Nothing)
            ' Saves only when SaveChanges is given and True; otherwise changes are dropped without
            ' a prompt. The workbook also stays in Workbooks and stays the active one. Excel
            ' removes a closed workbook from Workbooks and, with SaveChanges omitted, may ask
            ' whether to save.
            If Not IsNothing(aSaveChanges) AndAlso CBool(aSaveChanges) Then
                Save()
            End If
        End Sub

        Friend Sub LoadTemplate(ByVal aFileName As String)
            TemplateName = aFileName
            If Not File.Exists(aFileName) Then
                Throw New FileNotFoundException("Template not found.", aFileName)
            End If
            Dim lDocument As New XmlDocument()
            Try
                lDocument.Load(aFileName)
            Catch ex As XmlException
                ' Not a SpreadsheetML file: the workbook starts empty from it.
                Return
            End Try
            SpreadsheetMLWriter.Read(Me, lDocument)
        End Sub

    End Class

    Public Class Worksheets
        Implements IEnumerable

        Private ReadOnly m_Workbook As Workbook
        Friend ReadOnly Items As New List(Of Worksheet)

        Friend Sub New(ByVal aWorkbook As Workbook)
            m_Workbook = aWorkbook
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return Items.Count
            End Get
        End Property

        ''' <summary>A sheet by 1-based index or by name.</summary>
        Default Public ReadOnly Property Item(ByVal aIndex As Object) As Worksheet
            Get
                If TypeOf aIndex Is String Then
                    For Each lSheet As Worksheet In Items
                        If String.Equals(lSheet.Name, CStr(aIndex), StringComparison.OrdinalIgnoreCase) Then
                            Return lSheet
                        End If
                    Next
                    Throw New ArgumentException("No sheet named '" & CStr(aIndex) & "'.")
                End If
                Return Items(CInt(aIndex) - 1)
            End Get
        End Property

        Public Function Add() As Worksheet
            ' Always appends the new sheet at the end and takes no Before, After or Count
            ' arguments. It is named with the first free number counted from Count + 1: with
            ' Sheet1 and Sheet3 present, 3 is taken, so the sheet becomes Sheet4. Excel's Add puts
            ' the new sheet before the active one by default.
            Dim lNumber As Integer = Items.Count + 1
            Dim lName As String = "Sheet" & lNumber.ToString(CultureInfo.InvariantCulture)
            While Items.Exists(Function(s) String.Equals(s.Name, lName, StringComparison.OrdinalIgnoreCase))
                lNumber += 1
                lName = "Sheet" & lNumber.ToString(CultureInfo.InvariantCulture)
            End While
            Dim lSheet As New Worksheet(m_Workbook, lName)
            Items.Add(lSheet)
            m_Workbook.SetActive(lSheet)
            Return lSheet
        End Function

        Friend Function IndexOf(ByVal aSheet As Worksheet) As Integer
            Return Items.IndexOf(aSheet) + 1
        End Function

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return Items.GetEnumerator()
        End Function

    End Class

    Public Class Worksheet

        Private ReadOnly m_Workbook As Workbook
        Friend ReadOnly CellData As New Dictionary(Of Long, Cell)
        Friend ReadOnly ColumnWidths As New Dictionary(Of Integer, Double)
        Private ReadOnly m_PageSetup As New PageSetup()

        Friend Sub New(ByVal aWorkbook As Workbook, ByVal aName As String)
            m_Workbook = aWorkbook
            Name = aName
        End Sub

        Public Property Name As String

        Public ReadOnly Property Index As Integer
            Get
                Return m_Workbook.Worksheets.IndexOf(Me)
            End Get
        End Property

        Public ReadOnly Property PageSetup As PageSetup
            Get
                Return m_PageSetup
            End Get
        End Property

        Public Sub Activate()
            m_Workbook.SetActive(Me)
        End Sub

        Friend Sub Changed()
            m_Workbook.Changed()
        End Sub

        Public Function Cells(ByVal aRow As Integer, ByVal aColumn As Integer) As Range
            Return New Range(Me, aRow, aColumn, aRow, aColumn)
        End Function

        ''' <summary>The rectangle between two cells (Range objects of this sheet).</summary>
        Public Function Range(ByVal aCell1 As Object, Optional ByVal aCell2 As Object = Nothing) As Range
            ' Both arguments must be Range objects, so an address string such as "A1" ends in an
            ' InvalidCastException here. Excel also accepts address strings.
            Dim lFirst As Range = DirectCast(aCell1, Range)
            Dim lLast As Range = If(IsNothing(aCell2), lFirst, DirectCast(aCell2, Range))
            Return New Range(Me, Math.Min(lFirst.Row, lLast.Row), Math.Min(lFirst.Column, lLast.Column), Math.Max(lFirst.LastRow, lLast.LastRow), Math.Max(lFirst.LastColumn, lLast.LastColumn))
        End Function

        Public ReadOnly Property Columns As Columns
            Get
                Return New Columns(Me)
            End Get
        End Property

        Friend Function GetCell(ByVal aRow As Integer, ByVal aColumn As Integer, ByVal aCreate As Boolean) As Cell
            Dim lKey As Long = CLng(aRow) * 100000L + aColumn
            Dim lCell As Cell = Nothing
            If Not CellData.TryGetValue(lKey, lCell) AndAlso aCreate Then
                lCell = New Cell(aRow, aColumn)
                CellData.Add(lKey, lCell)
            End If
            Return lCell
        End Function

    End Class

    Public Class PageSetup
        Public Property LeftHeader As String = String.Empty
        Public Property CenterHeader As String = String.Empty
        Public Property RightHeader As String = String.Empty
    End Class

    Public Class Columns

        Private ReadOnly m_Sheet As Worksheet

        Friend Sub New(ByVal aSheet As Worksheet)
            m_Sheet = aSheet
        End Sub

        ''' <summary>Sets every used column to the width of its longest text (in characters).</summary>
        Public Sub AutoFit()
            m_Sheet.ColumnWidths.Clear()
            For Each lCell As Cell In m_Sheet.CellData.Values
                If IsNothing(lCell.Value) Then
                    Continue For
                End If
                ' The width is the character count of the value's text plus one, ignoring font,
                ' bold and number format. For example, 12345.5 gives 8, which is written as 42
                ' points. Excel measures the text as it is displayed.
                Dim lWidth As Double = Convert.ToString(lCell.Value, CultureInfo.CurrentCulture).Length + 1
                Dim lCurrent As Double = 0
                If Not m_Sheet.ColumnWidths.TryGetValue(lCell.Column, lCurrent) OrElse lCurrent < lWidth Then
                    m_Sheet.ColumnWidths(lCell.Column) = lWidth
                End If
            Next
            m_Sheet.Changed()
        End Sub

    End Class

    ''' <summary>Content and format of one cell.</summary>
    Public Class Cell

        Friend Sub New(ByVal aRow As Integer, ByVal aColumn As Integer)
            Row = aRow
            Column = aColumn
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Public Property Value As Object = Nothing
        Public Property Comment As String = Nothing
        Public Property NumberFormat As String = "General"
        Public Property Orientation As Integer = 0
        Public Property HorizontalAlignment As Integer = 1
        Public Property VerticalAlignment As Integer = -4107
        Public Property Bold As Boolean = False
        Public Property Underline As Integer = -4142
        Public Property FontColorIndex As Integer = -4105
        Public Property InteriorColorIndex As Integer = -4142
        Public ReadOnly Property Borders As New Dictionary(Of Integer, Integer)

        Friend Function StyleKey() As String
            Dim lBorders As New List(Of String)
            For Each lPair As KeyValuePair(Of Integer, Integer) In Borders.OrderBy(Function(p) p.Key)
                lBorders.Add(lPair.Key.ToString(CultureInfo.InvariantCulture) & "=" & lPair.Value.ToString(CultureInfo.InvariantCulture))
            Next
            Return String.Join("|", New String() {NumberFormat, Orientation.ToString(CultureInfo.InvariantCulture), HorizontalAlignment.ToString(CultureInfo.InvariantCulture),
                                                  VerticalAlignment.ToString(CultureInfo.InvariantCulture), Bold.ToString(), Underline.ToString(CultureInfo.InvariantCulture),
                                                  FontColorIndex.ToString(CultureInfo.InvariantCulture), InteriorColorIndex.ToString(CultureInfo.InvariantCulture), String.Join(",", lBorders)})
        End Function

    End Class

    ''' <summary>A rectangle of cells; its format properties apply to every cell in it.</summary>
    Public Class Range

        Private ReadOnly m_Sheet As Worksheet

        Friend Sub New(ByVal aSheet As Worksheet, ByVal aRow As Integer, ByVal aColumn As Integer, ByVal aLastRow As Integer, ByVal aLastColumn As Integer)
            If aRow < 1 OrElse aColumn < 1 Then
                Throw New ArgumentOutOfRangeException("aRow", "Rows and columns start at 1.")
            End If
            m_Sheet = aSheet
            Row = aRow
            Column = aColumn
            LastRow = aLastRow
            LastColumn = aLastColumn
        End Sub

        Public ReadOnly Property Row As Integer
        Public ReadOnly Property Column As Integer
        Friend ReadOnly Property LastRow As Integer
        Friend ReadOnly Property LastColumn As Integer

        Private Iterator Function AllCells() As IEnumerable(Of Cell)
            For lRow As Integer = Row To LastRow
                For lColumn As Integer = Column To LastColumn
                    Yield m_Sheet.GetCell(lRow, lColumn, True)
                Next
            Next
        End Function

        ''' <summary>
        ''' One cell: its value. Several cells: a 1-based two-dimensional array. Writing an array
        ''' fills the cells from its first element; a single value goes into every cell.
        ''' </summary>
        Public Property Value As Object
            Get
                If Row = LastRow AndAlso Column = LastColumn Then
                    Dim lCell As Cell = m_Sheet.GetCell(Row, Column, False)
                    Return If(IsNothing(lCell), Nothing, lCell.Value)
                End If
                Dim lValues As Array = Array.CreateInstance(GetType(Object), New Integer() {LastRow - Row + 1, LastColumn - Column + 1}, New Integer() {1, 1})
                For lRow As Integer = Row To LastRow
                    For lColumn As Integer = Column To LastColumn
                        Dim lCell As Cell = m_Sheet.GetCell(lRow, lColumn, False)
                        lValues.SetValue(If(IsNothing(lCell), Nothing, lCell.Value), lRow - Row + 1, lColumn - Column + 1)
                    Next
                Next
                Return lValues
            End Get
            Set(value As Object)
                Dim lArray As Array = TryCast(value, Array)
                If Not IsNothing(lArray) AndAlso lArray.Rank = 2 Then
                    Dim lRowBase As Integer = lArray.GetLowerBound(0)
                    Dim lColumnBase As Integer = lArray.GetLowerBound(1)
                    ' A two-dimensional array smaller than the range fills only its own size, and
                    ' the remaining cells keep their content. Excel puts #N/A into the cells
                    ' beyond the array. Values are stored exactly as given, so text that looks
                    ' like a number stays a string, while Excel converts such text as if it were
                    ' typed.
                    For lRow As Integer = Row To Math.Min(LastRow, Row + lArray.GetLength(0) - 1)
                        For lColumn As Integer = Column To Math.Min(LastColumn, Column + lArray.GetLength(1) - 1)
                            m_Sheet.GetCell(lRow, lColumn, True).Value = NormalizeValue(lArray.GetValue(lRowBase + lRow - Row, lColumnBase + lColumn - Column))
                        Next
                    Next
                ElseIf Not IsNothing(lArray) AndAlso lArray.Rank = 1 AndAlso Not TypeOf value Is String Then
                    ' A one-dimensional array fills only the first row of the range. Excel repeats
                    ' the array on every row of the range.
                    Dim lBase As Integer = lArray.GetLowerBound(0)
                    For lColumn As Integer = Column To Math.Min(LastColumn, Column + lArray.Length - 1)
                        m_Sheet.GetCell(Row, lColumn, True).Value = NormalizeValue(lArray.GetValue(lBase + lColumn - Column))
                    Next
                Else
                    For Each lCell As Cell In AllCells()
                        lCell.Value = NormalizeValue(value)
                    Next
                End If
                m_Sheet.Changed()
            End Set
        End Property

        Private Shared Function NormalizeValue(ByVal aValue As Object) As Object
            If IsNothing(aValue) OrElse IsDBNull(aValue) Then
                Return Nothing
            End If
            Return aValue
        End Function

        Public Property Value2 As Object
            Get
                ' Same as Value in this stub. Excel's Value2 gives dates and currency as plain
                ' numbers instead.
                Return Value
            End Get
            Set(value As Object)
                Me.Value = value
            End Set
        End Property

        Public Property NumberFormat As Object
            Get
                ' Reading creates the first cell if it is missing, so that cell is later written
                ' to the file as an empty styled cell. A range of several cells reports only its
                ' first cell, while Excel returns Null when the cells' formats differ.
                Return m_Sheet.GetCell(Row, Column, True).NumberFormat
            End Get
            Set(value As Object)
                For Each lCell As Cell In AllCells()
                    lCell.NumberFormat = CStr(value)
                Next
            End Set
        End Property

        Public Property Orientation As Object
            Get
                Return m_Sheet.GetCell(Row, Column, True).Orientation
            End Get
            Set(value As Object)
                For Each lCell As Cell In AllCells()
                    lCell.Orientation = CInt(value)
                Next
            End Set
        End Property

        Public Property HorizontalAlignment As Object
            Get
                Return m_Sheet.GetCell(Row, Column, True).HorizontalAlignment
            End Get
            Set(value As Object)
                For Each lCell As Cell In AllCells()
                    lCell.HorizontalAlignment = CInt(value)
                Next
            End Set
        End Property

        Public Property VerticalAlignment As Object
            Get
                Return m_Sheet.GetCell(Row, Column, True).VerticalAlignment
            End Get
            Set(value As Object)
                For Each lCell As Cell In AllCells()
                    lCell.VerticalAlignment = CInt(value)
                Next
            End Set
        End Property

        Public ReadOnly Property Font As Font
            Get
                Return New Font(AllCells().ToList())
            End Get
        End Property

        Public ReadOnly Property Interior As Interior
            Get
                Return New Interior(AllCells().ToList())
            End Get
        End Property

        ''' <summary>One border of the range (index as in the application: 5 to 12).</summary>
        Public Function Borders(ByVal aIndex As Integer) As Border
            Return New Border(Me, aIndex)
        End Function

        Friend Sub SetBorder(ByVal aIndex As Integer, ByVal aLineStyle As Integer)
            For Each lCell As Cell In AllCells()
                Select Case aIndex
                    Case 7 ' left edge
                        If lCell.Column = Column Then lCell.Borders(7) = aLineStyle
                    Case 8 ' top edge
                        If lCell.Row = Row Then lCell.Borders(8) = aLineStyle
                    Case 9 ' bottom edge
                        If lCell.Row = LastRow Then lCell.Borders(9) = aLineStyle
                    Case 10 ' right edge
                        If lCell.Column = LastColumn Then lCell.Borders(10) = aLineStyle
                    Case 11 ' inside vertical: right side of all but the last column
                        If lCell.Column < LastColumn Then lCell.Borders(10) = aLineStyle
                    Case 12 ' inside horizontal: bottom side of all but the last row
                        If lCell.Row < LastRow Then lCell.Borders(9) = aLineStyle
                    Case Else ' diagonals
                        lCell.Borders(aIndex) = aLineStyle
                End Select
            Next
        End Sub

        Public ReadOnly Property Comment As Comment
            Get
                Dim lCell As Cell = m_Sheet.GetCell(Row, Column, False)
                If IsNothing(lCell) OrElse IsNothing(lCell.Comment) Then
                    Return Nothing
                End If
                Return New Comment(lCell.Comment)
            End Get
        End Property

        Public Function AddComment(Optional ByVal aText As Object = Nothing) As Comment
            Dim lCell As Cell = m_Sheet.GetCell(Row, Column, True)
            If Not IsNothing(lCell.Comment) Then
                Throw New InvalidOperationException("The cell already has a comment.")
            End If
            lCell.Comment = If(IsNothing(aText), String.Empty, CStr(aText))
            Return New Comment(lCell.Comment)
        End Function

        Public Sub ClearComments()
            For Each lCell As Cell In AllCells()
                lCell.Comment = Nothing
            Next
        End Sub

    End Class

    Public Class Font

        Private ReadOnly m_Cells As List(Of Cell)

        Friend Sub New(ByVal aCells As List(Of Cell))
            m_Cells = aCells
        End Sub

        Public Property Bold As Object
            Get
                Return m_Cells.Count > 0 AndAlso m_Cells(0).Bold
            End Get
            Set(value As Object)
                m_Cells.ForEach(Sub(c) c.Bold = CBool(value))
            End Set
        End Property

        Public Property Underline As Object
            Get
                Return If(m_Cells.Count > 0, m_Cells(0).Underline, -4142)
            End Get
            Set(value As Object)
                m_Cells.ForEach(Sub(c) c.Underline = CInt(value))
            End Set
        End Property

        Public Property ColorIndex As Object
            Get
                Return If(m_Cells.Count > 0, m_Cells(0).FontColorIndex, -4105)
            End Get
            Set(value As Object)
                m_Cells.ForEach(Sub(c) c.FontColorIndex = CInt(value))
            End Set
        End Property

    End Class

    Public Class Interior

        Private ReadOnly m_Cells As List(Of Cell)

        Friend Sub New(ByVal aCells As List(Of Cell))
            m_Cells = aCells
        End Sub

        Public Property ColorIndex As Object
            Get
                Return If(m_Cells.Count > 0, m_Cells(0).InteriorColorIndex, -4142)
            End Get
            Set(value As Object)
                m_Cells.ForEach(Sub(c) c.InteriorColorIndex = CInt(value))
            End Set
        End Property

    End Class

    Public Class Border

        Private ReadOnly m_Range As Range
        Private ReadOnly m_Index As Integer
        Private m_LineStyle As Integer = -4142

        Friend Sub New(ByVal aRange As Range, ByVal aIndex As Integer)
            m_Range = aRange
            m_Index = aIndex
        End Sub

        Public Property LineStyle As Object
            Get
                ' Reports only what was set through this Border object, so a fresh Borders(i)
                ' always shows its starting value, whatever the cells hold. Excel reads the border
                ' actually on the range.
                Return m_LineStyle
            End Get
            Set(value As Object)
                m_LineStyle = CInt(value)
                m_Range.SetBorder(m_Index, m_LineStyle)
            End Set
        End Property

    End Class

    Public Class Comment

        Private ReadOnly m_Text As String

        Friend Sub New(ByVal aText As String)
            m_Text = aText
        End Sub

        ''' <summary>
        ''' Read only. Excel's Comment.Text also takes optional arguments that change the comment's
        ''' text; this stub does not accept them.
        ''' </summary>
        Public Function Text() As String
            Return m_Text
        End Function

    End Class

    ''' <summary>Reads and writes workbooks as SpreadsheetML 2003 (XML Spreadsheet).</summary>
    Friend NotInheritable Class SpreadsheetMLWriter

        Private Const NS_SS As String = "urn:schemas-microsoft-com:office:spreadsheet"
        Private Const NS_O As String = "urn:schemas-microsoft-com:office:office"
        Private Const NS_X As String = "urn:schemas-microsoft-com:office:excel"

        Private Sub New()
        End Sub

        ' The 56 colours of the default palette, by colour index.
        Private Shared ReadOnly s_Palette() As String = {
            "#000000", "#FFFFFF", "#FF0000", "#00FF00", "#0000FF", "#FFFF00", "#FF00FF", "#00FFFF",
            "#800000", "#008000", "#000080", "#808000", "#800080", "#008080", "#C0C0C0", "#808080",
            "#9999FF", "#993366", "#FFFFCC", "#CCFFFF", "#660066", "#FF8080", "#0066CC", "#CCCCFF",
            "#000080", "#FF00FF", "#FFFF00", "#00FFFF", "#800080", "#800000", "#008080", "#0000FF",
            "#00CCFF", "#CCFFFF", "#CCFFCC", "#FFFF99", "#99CCFF", "#FF99CC", "#CC99FF", "#FFCC99",
            "#3366FF", "#33CCCC", "#99CC00", "#FFCC00", "#FF9900", "#FF6600", "#666699", "#969696",
            "#003366", "#339966", "#003300", "#333300", "#993300", "#993366", "#333399", "#333333"}

        Private Shared Function ColorOf(ByVal aIndex As Integer) As String
            If aIndex >= 1 AndAlso aIndex <= s_Palette.Length Then
                Return s_Palette(aIndex - 1)
            End If
            Return Nothing
        End Function

        Private Shared Function HAlignName(ByVal aValue As Integer) As String
            Select Case aValue
                Case -4131 : Return "Left"
                Case -4108 : Return "Center"
                Case -4152 : Return "Right"
                Case 5 : Return "Fill"
                Case -4130 : Return "Justify"
                Case Else : Return Nothing
            End Select
        End Function

        Private Shared Function VAlignName(ByVal aValue As Integer) As String
            Select Case aValue
                Case -4160 : Return "Top"
                Case -4108 : Return "Center"
                Case -4107 : Return "Bottom"
                Case -4130 : Return "Justify"
                Case Else : Return Nothing
            End Select
        End Function

        Private Shared Function BorderPosition(ByVal aIndex As Integer) As String
            Select Case aIndex
                Case 5 : Return "DiagonalLeft"
                Case 6 : Return "DiagonalRight"
                Case 7 : Return "Left"
                Case 8 : Return "Top"
                Case 9 : Return "Bottom"
                Case 10 : Return "Right"
                Case Else : Return Nothing
            End Select
        End Function

        Private Shared Function LineStyleName(ByVal aValue As Integer) As String
            Select Case aValue
                Case 1 : Return "Continuous"
                Case -4115 : Return "Dash"
                Case -4118 : Return "Dot"
                Case -4119 : Return "Double"
                Case 4 : Return "DashDot"
                Case 5 : Return "DashDotDot"
                Case 13 : Return "SlantDashDot"
                Case Else : Return Nothing
            End Select
        End Function

        Friend Shared Sub Write(ByVal aWorkbook As Workbook, ByVal aFileName As String)
            Dim lStyles As New Dictionary(Of String, Cell)
            For Each lSheet As Worksheet In aWorkbook.Worksheets.Items
                For Each lCell As Cell In lSheet.CellData.Values
                    Dim lKey As String = lCell.StyleKey()
                    If Not lStyles.ContainsKey(lKey) Then
                        lStyles.Add(lKey, lCell)
                    End If
                Next
            Next
            Dim lStyleIds As New Dictionary(Of String, String)

            Dim lSettings As New XmlWriterSettings()
            lSettings.Indent = True
            lSettings.Encoding = New System.Text.UTF8Encoding(False)
            Using w As XmlWriter = XmlWriter.Create(aFileName, lSettings)
                w.WriteStartDocument()
                w.WriteProcessingInstruction("mso-application", "progid=""Excel.Sheet""")
                w.WriteStartElement("Workbook", NS_SS)
                w.WriteAttributeString("xmlns", "o", Nothing, NS_O)
                w.WriteAttributeString("xmlns", "x", Nothing, NS_X)
                w.WriteAttributeString("xmlns", "ss", Nothing, NS_SS)

                w.WriteStartElement("DocumentProperties", NS_O)
                If Not String.IsNullOrEmpty(aWorkbook.Title) Then
                    w.WriteElementString("Title", NS_O, aWorkbook.Title)
                End If
                If Not String.IsNullOrEmpty(aWorkbook.TemplateName) Then
                    w.WriteElementString("Template", NS_O, Path.GetFileName(aWorkbook.TemplateName))
                End If
                w.WriteEndElement()

                w.WriteStartElement("Styles", NS_SS)
                Dim lNumber As Integer = 0
                For Each lPair As KeyValuePair(Of String, Cell) In lStyles
                    lNumber += 1
                    Dim lId As String = "s" & lNumber.ToString(CultureInfo.InvariantCulture)
                    lStyleIds.Add(lPair.Key, lId)
                    WriteStyle(w, lId, lPair.Value)
                Next
                w.WriteEndElement()

                For Each lSheet As Worksheet In aWorkbook.Worksheets.Items
                    WriteSheet(w, lSheet, lStyleIds)
                Next

                w.WriteEndElement()
                w.WriteEndDocument()
            End Using
        End Sub

        Private Shared Sub WriteStyle(ByVal w As XmlWriter, ByVal aId As String, ByVal aCell As Cell)
            w.WriteStartElement("Style", NS_SS)
            w.WriteAttributeString("ID", NS_SS, aId)

            w.WriteStartElement("Alignment", NS_SS)
            If Not IsNothing(HAlignName(aCell.HorizontalAlignment)) Then w.WriteAttributeString("Horizontal", NS_SS, HAlignName(aCell.HorizontalAlignment))
            If Not IsNothing(VAlignName(aCell.VerticalAlignment)) Then w.WriteAttributeString("Vertical", NS_SS, VAlignName(aCell.VerticalAlignment))
            Select Case aCell.Orientation
                Case -4170 : w.WriteAttributeString("Rotate", NS_SS, "-90")
                Case -4171 : w.WriteAttributeString("Rotate", NS_SS, "90")
                Case -4166 : w.WriteAttributeString("VerticalText", NS_SS, "1")
            End Select
            w.WriteEndElement()

            Dim lBorders = aCell.Borders.Where(Function(p) Not IsNothing(BorderPosition(p.Key)) AndAlso Not IsNothing(LineStyleName(p.Value))).ToList()
            If lBorders.Count > 0 Then
                w.WriteStartElement("Borders", NS_SS)
                For Each lPair As KeyValuePair(Of Integer, Integer) In lBorders
                    w.WriteStartElement("Border", NS_SS)
                    w.WriteAttributeString("Position", NS_SS, BorderPosition(lPair.Key))
                    w.WriteAttributeString("LineStyle", NS_SS, LineStyleName(lPair.Value))
                    w.WriteAttributeString("Weight", NS_SS, "1")
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
            End If

            w.WriteStartElement("Font", NS_SS)
            If aCell.Bold Then w.WriteAttributeString("Bold", NS_SS, "1")
            If aCell.Underline = 2 Then w.WriteAttributeString("Underline", NS_SS, "Single")
            If aCell.Underline = -4119 Then w.WriteAttributeString("Underline", NS_SS, "Double")
            If Not IsNothing(ColorOf(aCell.FontColorIndex)) Then w.WriteAttributeString("Color", NS_SS, ColorOf(aCell.FontColorIndex))
            w.WriteEndElement()

            If Not IsNothing(ColorOf(aCell.InteriorColorIndex)) Then
                w.WriteStartElement("Interior", NS_SS)
                w.WriteAttributeString("Color", NS_SS, ColorOf(aCell.InteriorColorIndex))
                w.WriteAttributeString("Pattern", NS_SS, "Solid")
                w.WriteEndElement()
            End If

            If Not String.IsNullOrEmpty(aCell.NumberFormat) AndAlso aCell.NumberFormat <> "General" Then
                w.WriteStartElement("NumberFormat", NS_SS)
                w.WriteAttributeString("Format", NS_SS, aCell.NumberFormat)
                w.WriteEndElement()
            End If
            w.WriteEndElement()
        End Sub

        Private Shared Sub WriteSheet(ByVal w As XmlWriter, ByVal aSheet As Worksheet, ByVal aStyleIds As Dictionary(Of String, String))
            w.WriteStartElement("Worksheet", NS_SS)
            w.WriteAttributeString("Name", NS_SS, aSheet.Name)
            w.WriteStartElement("Table", NS_SS)

            For Each lPair As KeyValuePair(Of Integer, Double) In aSheet.ColumnWidths.OrderBy(Function(p) p.Key)
                w.WriteStartElement("Column", NS_SS)
                w.WriteAttributeString("Index", NS_SS, lPair.Key.ToString(CultureInfo.InvariantCulture))
                ' Width in points; about 5.25 points per character.
                w.WriteAttributeString("Width", NS_SS, (lPair.Value * 5.25).ToString("0.##", CultureInfo.InvariantCulture))
                w.WriteEndElement()
            Next

            For Each lRowGroup In aSheet.CellData.Values.GroupBy(Function(c) c.Row).OrderBy(Function(g) g.Key)
                w.WriteStartElement("Row", NS_SS)
                w.WriteAttributeString("Index", NS_SS, lRowGroup.Key.ToString(CultureInfo.InvariantCulture))
                For Each lCell As Cell In lRowGroup.OrderBy(Function(c) c.Column)
                    w.WriteStartElement("Cell", NS_SS)
                    w.WriteAttributeString("Index", NS_SS, lCell.Column.ToString(CultureInfo.InvariantCulture))
                    w.WriteAttributeString("StyleID", NS_SS, aStyleIds(lCell.StyleKey()))
                    If Not IsNothing(lCell.Value) Then
                        w.WriteStartElement("Data", NS_SS)
                        w.WriteAttributeString("Type", NS_SS, DataType(lCell.Value))
                        w.WriteString(DataText(lCell.Value))
                        w.WriteEndElement()
                    End If
                    If Not IsNothing(lCell.Comment) Then
                        w.WriteStartElement("Comment", NS_SS)
                        w.WriteStartElement("Data", NS_SS)
                        w.WriteString(lCell.Comment)
                        w.WriteEndElement()
                        w.WriteEndElement()
                    End If
                    w.WriteEndElement()
                Next
                w.WriteEndElement()
            Next
            w.WriteEndElement()

            w.WriteStartElement("WorksheetOptions", NS_X)
            w.WriteStartElement("PageSetup", NS_X)
            If Not String.IsNullOrEmpty(aSheet.PageSetup.LeftHeader) OrElse Not String.IsNullOrEmpty(aSheet.PageSetup.RightHeader) Then
                w.WriteStartElement("Header", NS_X)
                w.WriteAttributeString("Data", NS_X, "&L" & aSheet.PageSetup.LeftHeader & "&C" & aSheet.PageSetup.CenterHeader & "&R" & aSheet.PageSetup.RightHeader)
                w.WriteEndElement()
            End If
            w.WriteEndElement()
            w.WriteEndElement()

            w.WriteEndElement()
        End Sub

        Private Shared Function DataType(ByVal aValue As Object) As String
            Select Case Type.GetTypeCode(aValue.GetType())
                Case TypeCode.Boolean
                    Return "Boolean"
                Case TypeCode.Byte, TypeCode.SByte, TypeCode.Int16, TypeCode.UInt16, TypeCode.Int32, TypeCode.UInt32,
                     TypeCode.Int64, TypeCode.UInt64, TypeCode.Single, TypeCode.Double, TypeCode.Decimal
                    Return "Number"
                Case TypeCode.DateTime
                    Return "DateTime"
                Case Else
                    Return "String"
            End Select
        End Function

        Private Shared Function DataText(ByVal aValue As Object) As String
            Select Case Type.GetTypeCode(aValue.GetType())
                Case TypeCode.Boolean
                    Return If(CBool(aValue), "1", "0")
                Case TypeCode.DateTime
                    Return CDate(aValue).ToString("yyyy-MM-ddTHH:mm:ss.fff", CultureInfo.InvariantCulture)
                Case Else
                    Return Convert.ToString(aValue, CultureInfo.InvariantCulture)
            End Select
        End Function

        ''' <summary>Fills a workbook with the sheets and cell values of a SpreadsheetML document.</summary>
        Friend Shared Sub Read(ByVal aWorkbook As Workbook, ByVal aDocument As XmlDocument)
            Dim lNs As New XmlNamespaceManager(aDocument.NameTable)
            lNs.AddNamespace("ss", NS_SS)
            Dim lSheets As XmlNodeList = aDocument.SelectNodes("/ss:Workbook/ss:Worksheet", lNs)
            If lSheets.Count = 0 Then
                Return
            End If
            aWorkbook.Worksheets.Items.Clear()
            For Each lSheetNode As XmlElement In lSheets
                Dim lSheet As Worksheet = aWorkbook.Worksheets.Add()
                lSheet.Name = lSheetNode.GetAttribute("Name", NS_SS)
                Dim lRowIndex As Integer = 0
                For Each lRowNode As XmlElement In lSheetNode.SelectNodes("ss:Table/ss:Row", lNs)
                    Dim lText As String = lRowNode.GetAttribute("Index", NS_SS)
                    lRowIndex = If(String.IsNullOrEmpty(lText), lRowIndex + 1, Integer.Parse(lText, CultureInfo.InvariantCulture))
                    Dim lColumnIndex As Integer = 0
                    For Each lCellNode As XmlElement In lRowNode.SelectNodes("ss:Cell", lNs)
                        lText = lCellNode.GetAttribute("Index", NS_SS)
                        lColumnIndex = If(String.IsNullOrEmpty(lText), lColumnIndex + 1, Integer.Parse(lText, CultureInfo.InvariantCulture))
                        Dim lData As XmlElement = TryCast(lCellNode.SelectSingleNode("ss:Data", lNs), XmlElement)
                        If Not IsNothing(lData) Then
                            Dim lCell As Cell = lSheet.GetCell(lRowIndex, lColumnIndex, True)
                            Select Case lData.GetAttribute("Type", NS_SS)
                                Case "Number"
                                    lCell.Value = Double.Parse(lData.InnerText, CultureInfo.InvariantCulture)
                                Case "Boolean"
                                    lCell.Value = (lData.InnerText = "1")
                                Case "DateTime"
                                    lCell.Value = DateTime.Parse(lData.InnerText, CultureInfo.InvariantCulture)
                                Case Else
                                    lCell.Value = lData.InnerText
                            End Select
                        End If
                    Next
                Next
            Next
            aWorkbook.SetActive(aWorkbook.Worksheets.Items(0))
        End Sub

    End Class

End Namespace
