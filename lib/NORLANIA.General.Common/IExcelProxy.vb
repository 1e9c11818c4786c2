Namespace NORLANIA.General.Common

    ''' <summary>
    ''' Spreadsheet application as the result exports see it: one workbook with an active worksheet
    ''' whose cells, ranges, formats and page headers are written. Indexes are one-based. The
    ''' enumerations carry the spreadsheet application's own constant values.
    ''' </summary>
    Public Interface IExcelProxy
        Inherits IDisposable

        ''' <summary>
        ''' Values 1 to 56 are positions in the workbook's color palette. The named members after
        ''' them are aliases that reuse those numbers, so xlColorIndexBlack and xlColorIndex1 are
        ''' the same value. Because values are duplicated, ToString of such a value may return
        ''' either name.
        ''' </summary>
        Enum XlColorIndex
            xlColorIndexAutomatic = -4105
            xlColorIndexNone = -4142
            xlColorIndex1 = 1
            xlColorIndex2 = 2
            xlColorIndex3 = 3
            xlColorIndex4 = 4
            xlColorIndex5 = 5
            xlColorIndex6 = 6
            xlColorIndex7 = 7
            xlColorIndex8 = 8
            xlColorIndex9 = 9
            xlColorIndex10 = 10
            xlColorIndex11 = 11
            xlColorIndex12 = 12
            xlColorIndex13 = 13
            xlColorIndex14 = 14
            xlColorIndex15 = 15
            xlColorIndex16 = 16
            xlColorIndex17 = 17
            xlColorIndex18 = 18
            xlColorIndex19 = 19
            xlColorIndex20 = 20
            xlColorIndex21 = 21
            xlColorIndex22 = 22
            xlColorIndex23 = 23
            xlColorIndex24 = 24
            xlColorIndex25 = 25
            xlColorIndex26 = 26
            xlColorIndex27 = 27
            xlColorIndex28 = 28
            xlColorIndex29 = 29
            xlColorIndex30 = 30
            xlColorIndex31 = 31
            xlColorIndex32 = 32
            xlColorIndex33 = 33
            xlColorIndex34 = 34
            xlColorIndex35 = 35
            xlColorIndex36 = 36
            xlColorIndex37 = 37
            xlColorIndex38 = 38
            xlColorIndex39 = 39
            xlColorIndex40 = 40
            xlColorIndex41 = 41
            xlColorIndex42 = 42
            xlColorIndex43 = 43
            xlColorIndex44 = 44
            xlColorIndex45 = 45
            xlColorIndex46 = 46
            xlColorIndex47 = 47
            xlColorIndex48 = 48
            xlColorIndex49 = 49
            xlColorIndex50 = 50
            xlColorIndex51 = 51
            xlColorIndex52 = 52
            xlColorIndex53 = 53
            xlColorIndex54 = 54
            xlColorIndex55 = 55
            xlColorIndex56 = 56
            ''' <summary>
            ''' These aliases add no new values, so a color outside 1 to 56 needs no new palette
            ''' member here.
            ''' </summary>
            xlColorIndexBlack = 1
            xlColorIndexWhite = 2
            xlColorIndexRed = 3
            xlColorIndexLime = 4
            xlColorIndexBlue = 5
            xlColorIndexYellow = 6
            xlColorIndexGray25 = 15
            xlColorIndexGray50 = 16
            xlColorIndexLightGreen = 35
            xlColorIndexLightYellow = 36
            xlColorIndexPaleBlue = 37
            xlColorIndexGray40 = 48
            xlColorIndexGray80 = 56
        End Enum

        ''' <summary>
        ''' The members mix positive and negative values because each carries the application's own
        ''' constant, which an implementation can pass on unchanged. xlLineStyleNone shares its
        ''' value with xlColorIndexNone and xlUnderlineStyleNone, but the types stay distinct in the
        ''' signatures.
        ''' </summary>
        Enum XlLineStyle
            xlContinuous = 1
            xlDash = -4115
            xlDashDot = 4
            xlDashDotDot = 5
            xlDot = -4118
            xlDouble = -4119
            xlSlantDashDot = 13
            xlLineStyleNone = -4142
        End Enum

        ''' <summary>
        ''' xlHAlignCenter and xlVAlignCenter share -4108, and both Justify members share -4130.
        ''' They are separate enums, so one cannot be passed for the other without a cast.
        ''' </summary>
        Enum XlHAlign
            xlHAlignGeneral = 1
            xlHAlignLeft = -4131
            xlHAlignCenter = -4108
            xlHAlignRight = -4152
            xlHAlignFill = 5
            xlHAlignJustify = -4130
        End Enum

        Enum XlVAlign
            xlVAlignTop = -4160
            xlVAlignCenter = -4108
            xlVAlignBottom = -4107
            xlVAlignJustify = -4130
        End Enum

        ''' <summary>
        ''' Only three underline styles are available, and xlUnderlineStyleDouble has the same value
        ''' as xlDouble in XlLineStyle.
        ''' </summary>
        Enum XlUnderlineStyle
            xlUnderlineStyleNone = -4142
            xlUnderlineStyleSingle = 2
            xlUnderlineStyleDouble = -4119
        End Enum

        ''' <summary>Text orientation of cells; Zero and Horizontal both mean level text.</summary>
        Enum CellTextOrientations
            ''' <summary>
            ''' Zero and Horizontal have different values, yet both stand for level text. Horizontal
            ''' and xlHorizontal are the same value under two names.
            ''' </summary>
            Zero = 0
            Horizontal = -4128
            xlHorizontal = -4128
            xlDown = -4170
            xlUpward = -4171
            xlVertical = -4166
        End Enum

        ''' <summary>Shows or hides the application; showing it hands the workbook to the user.</summary>
        Property Visible As Boolean

        ''' <summary>Starts an empty workbook, optionally named aWorkbookName.</summary>
        Sub NewWorkbook(Optional ByVal aWorkbookName As String = Nothing)

        ''' <summary>Starts a workbook from the template file aTemplateFileName.</summary>
        Sub NewWorkbookAs(ByVal aTemplateFileName As String)

        ''' <summary>
        ''' This is the name of the worksheet that the cell, range, format and header members work
        ''' on.
        ''' </summary>
        Property ActiveWorksheetName As String

        ''' <summary>
        ''' Like all indexes here, this one is one-based, so the first worksheet is 1.
        ''' </summary>
        Property ActiveWorksheetIndex As Integer

        Sub ChangeActiveWorksheetName(ByVal aName As String)

        ''' <summary>
        ''' The row and column are one-based. The value is an Object, so numbers, text and dates
        ''' pass through without conversion here.
        ''' </summary>
        Property ActiveWorksheetCell(ByVal aRow As Integer, ByVal aColumn As Integer) As Object

        ''' <summary>
        ''' This is the comment text attached to the cell at the same one-based row and column.
        ''' </summary>
        Property ActiveWorksheetCellComment(ByVal aRow As Integer, ByVal aColumn As Integer) As String

        ''' <summary>
        ''' Values of the range (a two-dimensional array on read; on write a scalar or an array of
        ''' the range's size) with the range's format set first.
        ''' </summary>
        ''' <remarks>Border order: left, top, bottom, right, inside horizontal, inside vertical, diagonal down, diagonal up.</remarks>
        Property ActiveWorksheetFormattedRangeAsObject(ByVal aFirstRow As Integer, ByVal aFirstColumn As Integer, ByVal aLastRow As Integer, ByVal aLastColumn As Integer,
                                                       ByVal aNumberFormat As String, ByVal aOrientation As CellTextOrientations,
                                                       ByVal aHorizontalAlignment As XlHAlign, ByVal aVerticalAlignment As XlVAlign,
                                                       ByVal aBold As Boolean, ByVal aUnderline As XlUnderlineStyle, ByVal aFontColor As XlColorIndex,
                                                       ByVal aEdgeLeft As XlLineStyle, ByVal aEdgeTop As XlLineStyle, ByVal aEdgeBottom As XlLineStyle, ByVal aEdgeRight As XlLineStyle,
                                                       ByVal aInsideHorizontal As XlLineStyle, ByVal aInsideVertical As XlLineStyle,
                                                       ByVal aDiagonalDown As XlLineStyle, ByVal aDiagonalUp As XlLineStyle,
                                                       ByVal aInteriorColor As XlColorIndex) As Object

        ''' <summary>Sets the format of a range; the border order is that of ActiveWorksheetFormattedRangeAsObject.</summary>
        Sub SetActiveWorksheetRangeFormat(ByVal aFirstRow As Integer, ByVal aFirstColumn As Integer, ByVal aLastRow As Integer, ByVal aLastColumn As Integer,
                                          ByVal aNumberFormat As String, ByVal aOrientation As CellTextOrientations,
                                          ByVal aHorizontalAlignment As XlHAlign, ByVal aVerticalAlignment As XlVAlign,
                                          ByVal aBold As Boolean, ByVal aUnderline As XlUnderlineStyle, ByVal aFontColor As XlColorIndex,
                                          ByVal aEdgeLeft As XlLineStyle, ByVal aEdgeTop As XlLineStyle, ByVal aEdgeBottom As XlLineStyle, ByVal aEdgeRight As XlLineStyle,
                                          ByVal aInsideHorizontal As XlLineStyle, ByVal aInsideVertical As XlLineStyle,
                                          ByVal aDiagonalDown As XlLineStyle, ByVal aDiagonalUp As XlLineStyle,
                                          ByVal aInteriorColor As XlColorIndex)

        ''' <summary>
        ''' Autofitting sizes the columns to the content they hold at the time of the call, so it
        ''' belongs after the cells have been written.
        ''' </summary>
        Sub AutofitAllActiveColumns()

        ''' <summary>
        ''' This is the left part of the printed page header of the active worksheet.
        ''' </summary>
        Property PageSetupLeftHeader As String

        ''' <summary>
        ''' This is the right part of the same page header.
        ''' </summary>
        Property PageSetupRightHeader As String

        ''' <summary>Runs a macro of the workbook.</summary>
        Function Run(ByVal aMacroName As String) As Object

    End Interface

End Namespace
