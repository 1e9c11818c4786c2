Option Strict Off

Imports System.Reflection
Imports System.Runtime.InteropServices
Imports NORLANIA.General.Common

Namespace NORLANIA.General.Server.LateBindingComponents

    ''' <summary>
    ''' IExcelProxy on the spreadsheet application, reached by late binding only: the application
    ''' object comes from CreateObject("Excel.Application") and every call on it is resolved at run
    ''' time, so no interop assembly is referenced.
    ''' </summary>
    Public Class ExcelProxyClass
        Implements IExcelProxy

        ''' <summary>
        ''' ProgId that the constructor passes to CreateObject. It is compared without regard to
        ''' case against the ProgIdAttribute values of loaded classes before the system registration
        ''' is tried.
        ''' </summary>
        Public Const EXCEL_PROG_ID As String = "Excel.Application"

        ' Border indexes of the application's object model.
        Private Const xlDiagonalDown As Integer = 5
        Private Const xlDiagonalUp As Integer = 6
        Private Const xlEdgeLeft As Integer = 7
        Private Const xlEdgeTop As Integer = 8
        Private Const xlEdgeBottom As Integer = 9
        Private Const xlEdgeRight As Integer = 10
        Private Const xlInsideVertical As Integer = 11
        Private Const xlInsideHorizontal As Integer = 12

        ''' <summary>
        ''' Set once in the constructor and cleared only by Dispose. Every call on it is resolved at
        ''' run time, which Option Strict Off permits.
        ''' </summary>
        Private m_Application As Object = Nothing
        ''' <summary>
        ''' The workbook that all sheet, cell and page setup members act on. Each NewWorkbook or
        ''' NewWorkbookAs call replaces the reference, and the previous workbook stays open in the
        ''' application. The Workbook property fills it on first use.
        ''' </summary>
        Private m_Workbook As Object = Nothing
        ''' <summary>
        ''' Lets Dispose do its work only once.
        ''' </summary>
        Private m_Disposed As Boolean = False

        Public Sub New()
            ' The application is created at construction, not on first use. An exception from
            ' CreateObject propagates unchanged; only a Nothing result is turned into
            ' InvalidOperationException.
            m_Application = CreateObject(EXCEL_PROG_ID)
            If IsNothing(m_Application) Then
                Throw New InvalidOperationException(String.Format("'{0}' could not be created.", EXCEL_PROG_ID))
            End If
        End Sub

        ''' <summary>
        ''' Creates the object registered under aProgId. A class of a loaded assembly that carries
        ''' this ProgId is taken first; otherwise the system registration is asked.
        ''' </summary>
        Public Shared Function CreateObject(ByVal aProgId As String) As Object
            ' Scans the assemblies loaded in the current AppDomain at the time of the call. The
            ' first matching class in GetAssemblies order and type order wins when several carry
            ' the same ProgId.
            For Each lAssembly As [Assembly] In AppDomain.CurrentDomain.GetAssemblies()
                Dim lTypes() As Type = Nothing
                Try
                    ' GetTypes can fail when some types of an assembly cannot be loaded.
                    lTypes = lAssembly.GetTypes()
                Catch ex As ReflectionTypeLoadException
                    ' Types holds the types that did load, with Nothing in place of each one that
                    ' failed, hence the Nothing test below.
                    lTypes = ex.Types
                Catch
                    ' Any other failure skips the whole assembly instead of ending the scan.
                    Continue For
                End Try
                For Each lType As Type In lTypes
                    ' Only concrete classes are considered, because Activator.CreateInstance(Type)
                    ' needs a parameterless constructor on an instantiable class.
                    If IsNothing(lType) OrElse Not lType.IsClass OrElse lType.IsAbstract Then
                        Continue For
                    End If
                    Dim lProgIds() As Object = Nothing
                    Try
                        ' With inherit False, the attribute must sit on the class itself; a ProgId
                        ' declared only on a base class does not match.
                        lProgIds = lType.GetCustomAttributes(GetType(ProgIdAttribute), False)
                    Catch
                        Continue For
                    End Try
                    For Each lProgId As ProgIdAttribute In lProgIds
                        ' The comparison ignores case, so "excel.application" matches
                        ' "Excel.Application".
                        If String.Equals(lProgId.Value, aProgId, StringComparison.OrdinalIgnoreCase) Then
                            Return Activator.CreateInstance(lType)
                        End If
                    Next
                Next
            Next
            ' Fallback when no loaded class matches: VB's CreateObject resolves the ProgId through
            ' the system's COM registration and throws if it cannot create the object.
            Return Microsoft.VisualBasic.Interaction.CreateObject(aProgId)
        End Function

        ''' <summary>
        ''' Lazily adds a blank workbook, so reading a sheet or cell member on a fresh proxy creates
        ''' one.
        ''' </summary>
        Private ReadOnly Property Workbook As Object
            Get
                If IsNothing(m_Workbook) Then
                    NewWorkbook(Nothing)
                End If
                Return m_Workbook
            End Get
        End Property

        Private ReadOnly Property ActiveSheet As Object
            Get
                ' Read again on every access, so it follows activations made by ActivateWorksheet.
                ' It is the active sheet of this proxy's workbook, not of whichever workbook the
                ' application shows.
                Return Workbook.ActiveSheet
            End Get
        End Property

        Public Property Visible As Boolean Implements IExcelProxy.Visible
            Get
                ' CBool converts the late-bound result, which arrives as Object.
                Return CBool(m_Application.Visible)
            End Get
            Set(value As Boolean)
                m_Application.Visible = value
            End Set
        End Property

        Public Sub NewWorkbook(Optional ByVal aWorkbookName As String = Nothing) Implements IExcelProxy.NewWorkbook
            ' Added with no argument, so the workbook is blank.
            m_Workbook = m_Application.Workbooks.Add()
            If Not String.IsNullOrEmpty(aWorkbookName) Then
                ' Nothing or an empty name leaves Title as the application set it.
                m_Workbook.Title = aWorkbookName
            End If
        End Sub

        Public Sub NewWorkbookAs(ByVal aTemplateFileName As String) Implements IExcelProxy.NewWorkbookAs
            ' The path goes to the application unchecked; a missing or unreadable template fails
            ' inside the late-bound call.
            m_Workbook = m_Application.Workbooks.Add(aTemplateFileName)
        End Sub

        Public Property ActiveWorksheetName As String Implements IExcelProxy.ActiveWorksheetName
            Get
                Return CStr(ActiveSheet.Name)
            End Get
            Set(value As String)
                ' A String argument selects the name branch of ActivateWorksheet, which adds a
                ' sheet when no name matches.
                ActivateWorksheet(value)
            End Set
        End Property

        Public Property ActiveWorksheetIndex As Integer Implements IExcelProxy.ActiveWorksheetIndex
            Get
                Return CInt(ActiveSheet.Index)
            End Get
            Set(value As Integer)
                ' A boxed Integer selects the index branch, which adds sheets until the count
                ' reaches the index.
                ActivateWorksheet(value)
            End Set
        End Property

        ''' <summary>Activates a sheet by index or name; a sheet that does not exist is added.</summary>
        Private Sub ActivateWorksheet(ByVal aSheet As Object)
            ' The Worksheets collection is 1-based, and the loops below count from 1.
            Dim lSheets As Object = Workbook.Worksheets
            If TypeOf aSheet Is Integer Then
                ' With one sheet and index 3, two sheets are added, the count becomes 3, and item
                ' 3 is activated. An index of 0 or less adds nothing and goes unchanged to Item,
                ' where the application decides the outcome.
                Do While CInt(lSheets.Count) < CInt(aSheet)
                    lSheets.Add()
                Loop
                lSheets.Item(CInt(aSheet)).Activate()
            Else
                Dim lName As String = CStr(aSheet)
                ' Names are compared ignoring case, so "Sheet1" matches "SHEET1". The first match
                ' is activated.
                For lIndex As Integer = 1 To CInt(lSheets.Count)
                    If String.Equals(CStr(lSheets.Item(lIndex).Name), lName, StringComparison.OrdinalIgnoreCase) Then
                        lSheets.Item(lIndex).Activate()
                        Return
                    End If
                Next
                Dim lNew As Object = lSheets.Add()
                ' The name is assigned unchanged; the character replacement and 31-character cut
                ' of ChangeActiveWorksheetName do not apply here.
                lNew.Name = lName
                lNew.Activate()
            End If
        End Sub

        Public Sub ChangeActiveWorksheetName(ByVal aName As String) Implements IExcelProxy.ChangeActiveWorksheetName
            ' Sheet names hold at most 31 characters and none of : \ / ? * [ ]
            Dim lName As String = If(aName, String.Empty)
            ' Each forbidden character becomes an underscore, so "Sales/Costs: Total" turns into
            ' "Sales_Costs_ Total".
            For Each lChar As Char In ":\/?*[]"
                lName = lName.Replace(lChar, "_"c)
            Next
            ' The cut happens after the replacement, so a 40-character name keeps its first 31
            ' characters.
            If lName.Length > 31 Then
                lName = lName.Substring(0, 31)
            End If
            ' Nothing or an empty name leaves the sheet name as it was. A name made only of
            ' forbidden characters still becomes underscores.
            If lName.Length > 0 Then
                ActiveSheet.Name = lName
            End If
        End Sub

        Public Property ActiveWorksheetCell(ByVal aRow As Integer, ByVal aColumn As Integer) As Object Implements IExcelProxy.ActiveWorksheetCell
            Get
                ' Row and column are 1-based, as in Cells(1, 1) for A1.
                Return ActiveSheet.Cells(aRow, aColumn).Value
            End Get
            Set(value As Object)
                ' DBNull, as it comes from a DataTable, is written as Nothing, which empties the
                ' cell.
                If IsDBNull(value) Then
                    value = Nothing
                End If
                ActiveSheet.Cells(aRow, aColumn).Value = value
            End Set
        End Property

        Public Property ActiveWorksheetCellComment(ByVal aRow As Integer, ByVal aColumn As Integer) As String Implements IExcelProxy.ActiveWorksheetCellComment
            Get
                ' Comment is Nothing for a cell without a comment, and the getter then returns
                ' Nothing.
                Dim lComment As Object = ActiveSheet.Cells(aRow, aColumn).Comment
                If IsNothing(lComment) Then
                    Return Nothing
                End If
                ' Text with no arguments returns the whole comment text.
                Return CStr(lComment.Text())
            End Get
            Set(value As String)
                Dim lCell As Object = ActiveSheet.Cells(aRow, aColumn)
                ' Clearing first makes the setter a replacement; Nothing or an empty string only
                ' removes the comment.
                lCell.ClearComments()
                If Not String.IsNullOrEmpty(value) Then
                    lCell.AddComment(value)
                End If
            End Set
        End Property

        Private Function GetRange(ByVal aFirstRow As Integer, ByVal aFirstColumn As Integer, ByVal aLastRow As Integer, ByVal aLastColumn As Integer) As Object
            Dim lSheet As Object = ActiveSheet
            ' The range spans the rectangle between the two corner cells, so (1, 1, 3, 2) covers
            ' A1:B3. Both corners come from the same sheet object, read once.
            Return lSheet.Range(lSheet.Cells(aFirstRow, aFirstColumn), lSheet.Cells(aLastRow, aLastColumn))
        End Function

        Private Sub FormatRange(ByVal aRange As Object, ByVal aNumberFormat As String, ByVal aOrientation As IExcelProxy.CellTextOrientations,
                                ByVal aHorizontalAlignment As IExcelProxy.XlHAlign, ByVal aVerticalAlignment As IExcelProxy.XlVAlign,
                                ByVal aBold As Boolean, ByVal aUnderline As IExcelProxy.XlUnderlineStyle, ByVal aFontColor As IExcelProxy.XlColorIndex,
                                ByVal aEdgeLeft As IExcelProxy.XlLineStyle, ByVal aEdgeTop As IExcelProxy.XlLineStyle, ByVal aEdgeBottom As IExcelProxy.XlLineStyle, ByVal aEdgeRight As IExcelProxy.XlLineStyle,
                                ByVal aInsideHorizontal As IExcelProxy.XlLineStyle, ByVal aInsideVertical As IExcelProxy.XlLineStyle,
                                ByVal aDiagonalDown As IExcelProxy.XlLineStyle, ByVal aDiagonalUp As IExcelProxy.XlLineStyle,
                                ByVal aInteriorColor As IExcelProxy.XlColorIndex)
            ' An empty format keeps the range's existing number format; every other setting below
            ' is applied on each call.
            If Not String.IsNullOrEmpty(aNumberFormat) Then
                aRange.NumberFormat = aNumberFormat
            End If
            ' Enum values are passed as their integers unchanged, so each enum member must carry
            ' the object model's numeric value.
            aRange.Orientation = CInt(aOrientation)
            aRange.HorizontalAlignment = CInt(aHorizontalAlignment)
            aRange.VerticalAlignment = CInt(aVerticalAlignment)
            aRange.Font.Bold = aBold
            aRange.Font.Underline = CInt(aUnderline)
            aRange.Font.ColorIndex = CInt(aFontColor)
            ' All eight borders are assigned on every call, so a caller cannot leave one border as
            ' it was.
            aRange.Borders(xlEdgeLeft).LineStyle = CInt(aEdgeLeft)
            aRange.Borders(xlEdgeTop).LineStyle = CInt(aEdgeTop)
            aRange.Borders(xlEdgeBottom).LineStyle = CInt(aEdgeBottom)
            aRange.Borders(xlEdgeRight).LineStyle = CInt(aEdgeRight)
            aRange.Borders(xlInsideHorizontal).LineStyle = CInt(aInsideHorizontal)
            aRange.Borders(xlInsideVertical).LineStyle = CInt(aInsideVertical)
            aRange.Borders(xlDiagonalDown).LineStyle = CInt(aDiagonalDown)
            aRange.Borders(xlDiagonalUp).LineStyle = CInt(aDiagonalUp)
            aRange.Interior.ColorIndex = CInt(aInteriorColor)
        End Sub

        Public Property ActiveWorksheetFormattedRangeAsObject(ByVal aFirstRow As Integer, ByVal aFirstColumn As Integer, ByVal aLastRow As Integer, ByVal aLastColumn As Integer,
                                                              ByVal aNumberFormat As String, ByVal aOrientation As IExcelProxy.CellTextOrientations,
                                                              ByVal aHorizontalAlignment As IExcelProxy.XlHAlign, ByVal aVerticalAlignment As IExcelProxy.XlVAlign,
                                                              ByVal aBold As Boolean, ByVal aUnderline As IExcelProxy.XlUnderlineStyle, ByVal aFontColor As IExcelProxy.XlColorIndex,
                                                              ByVal aEdgeLeft As IExcelProxy.XlLineStyle, ByVal aEdgeTop As IExcelProxy.XlLineStyle, ByVal aEdgeBottom As IExcelProxy.XlLineStyle, ByVal aEdgeRight As IExcelProxy.XlLineStyle,
                                                              ByVal aInsideHorizontal As IExcelProxy.XlLineStyle, ByVal aInsideVertical As IExcelProxy.XlLineStyle,
                                                              ByVal aDiagonalDown As IExcelProxy.XlLineStyle, ByVal aDiagonalUp As IExcelProxy.XlLineStyle,
                                                              ByVal aInteriorColor As IExcelProxy.XlColorIndex) As Object Implements IExcelProxy.ActiveWorksheetFormattedRangeAsObject
            Get
                ' The getter ignores all formatting arguments. For a multi-cell range, the
                ' application returns a two-dimensional array of values.
                Return GetRange(aFirstRow, aFirstColumn, aLastRow, aLastColumn).Value
            End Get
            Set(value As Object)
                Dim lRange As Object = GetRange(aFirstRow, aFirstColumn, aLastRow, aLastColumn)
                ' Formats go on before the value, so the value is written into cells that already
                ' carry the number format.
                FormatRange(lRange, aNumberFormat, aOrientation, aHorizontalAlignment, aVerticalAlignment, aBold, aUnderline, aFontColor,
                            aEdgeLeft, aEdgeTop, aEdgeBottom, aEdgeRight, aInsideHorizontal, aInsideVertical, aDiagonalDown, aDiagonalUp, aInteriorColor)
                lRange.Value = value
            End Set
        End Property

        Public Sub SetActiveWorksheetRangeFormat(ByVal aFirstRow As Integer, ByVal aFirstColumn As Integer, ByVal aLastRow As Integer, ByVal aLastColumn As Integer,
                                                 ByVal aNumberFormat As String, ByVal aOrientation As IExcelProxy.CellTextOrientations,
                                                 ByVal aHorizontalAlignment As IExcelProxy.XlHAlign, ByVal aVerticalAlignment As IExcelProxy.XlVAlign,
                                                 ByVal aBold As Boolean, ByVal aUnderline As IExcelProxy.XlUnderlineStyle, ByVal aFontColor As IExcelProxy.XlColorIndex,
                                                 ByVal aEdgeLeft As IExcelProxy.XlLineStyle, ByVal aEdgeTop As IExcelProxy.XlLineStyle, ByVal aEdgeBottom As IExcelProxy.XlLineStyle, ByVal aEdgeRight As IExcelProxy.XlLineStyle,
                                                 ByVal aInsideHorizontal As IExcelProxy.XlLineStyle, ByVal aInsideVertical As IExcelProxy.XlLineStyle,
                                                 ByVal aDiagonalDown As IExcelProxy.XlLineStyle, ByVal aDiagonalUp As IExcelProxy.XlLineStyle,
                                                 ByVal aInteriorColor As IExcelProxy.XlColorIndex) Implements IExcelProxy.SetActiveWorksheetRangeFormat
            ' Same formatting as the range property's setter, without writing values.
            FormatRange(GetRange(aFirstRow, aFirstColumn, aLastRow, aLastColumn), aNumberFormat, aOrientation, aHorizontalAlignment, aVerticalAlignment, aBold, aUnderline, aFontColor,
                        aEdgeLeft, aEdgeTop, aEdgeBottom, aEdgeRight, aInsideHorizontal, aInsideVertical, aDiagonalDown, aDiagonalUp, aInteriorColor)
        End Sub

        Public Sub AutofitAllActiveColumns() Implements IExcelProxy.AutofitAllActiveColumns
            ' Fits the columns to the contents present at call time, so it belongs after the cells
            ' are written.
            ActiveSheet.Columns.AutoFit()
        End Sub

        Public Property PageSetupLeftHeader As String Implements IExcelProxy.PageSetupLeftHeader
            Get
                Return CStr(ActiveSheet.PageSetup.LeftHeader)
            End Get
            Set(value As String)
                ActiveSheet.PageSetup.LeftHeader = value
            End Set
        End Property

        Public Property PageSetupRightHeader As String Implements IExcelProxy.PageSetupRightHeader
            Get
                Return CStr(ActiveSheet.PageSetup.RightHeader)
            End Get
            Set(value As String)
                ActiveSheet.PageSetup.RightHeader = value
            End Set
        End Property

        Public Function Run(ByVal aMacroName As String) As Object Implements IExcelProxy.Run
            ' Only the macro name is passed, without arguments. The macro's return value comes
            ' back as Object.
            Return m_Application.Run(aMacroName)
        End Function

        ''' <summary>
        ''' Lets go of the application. One the user never saw is closed; a visible one stays with
        ''' the user.
        ''' </summary>
        Public Sub Dispose() Implements IDisposable.Dispose
            ' A second call does nothing.
            If m_Disposed Then
                Return
            End If
            ' Set before the late-bound calls, so even a failed Quit is not retried by a later
            ' call.
            m_Disposed = True
            Try
                ' Only a hidden application is quit. DisplayAlerts False suppresses prompts such
                ' as save confirmations, so unsaved workbooks close without asking.
                If Not IsNothing(m_Application) AndAlso Not CBool(m_Application.Visible) Then
                    m_Application.DisplayAlerts = False
                    m_Application.Quit()
                End If
            Catch
                ' The application may already be gone.
            End Try
            ' Both references are dropped whether Quit ran, was skipped or failed.
            m_Workbook = Nothing
            m_Application = Nothing
            GC.SuppressFinalize(Me)
        End Sub

    End Class

End Namespace
