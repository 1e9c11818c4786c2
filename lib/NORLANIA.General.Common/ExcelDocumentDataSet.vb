Option Strict On

Namespace NORLANIA.General.Common

    ''' <summary>
    ''' One worksheet as a table: column 0 "OneBasedOutlineLevel" holds the row's outline
    ''' (grouping) level, the sheet's columns follow at their one-based numbers (A = 1, B = 2 ...),
    ''' named by their letters; row index = sheet row number - 1.
    ''' </summary>
    <Serializable()>
    Public Class ExcelDocumentDataSet
        Inherits DataSet

        ''' <summary>
        ''' Column 0 of the sheet table. SheetRow.OneBasedOutlineLevel reads and writes the level
        ''' through this name, and so does ExcelDocumentUtility through that property.
        ''' </summary>
        Public Const OutlineLevelColumnName As String = "OneBasedOutlineLevel"

        Public Sub New()
            MyBase.New("ExcelDocumentDataSet")
            ' The table names itself "Sheet" in its constructor, which is the name the Sheet
            ' property looks up.
            Tables.Add(New SheetDataTable())
        End Sub

        Public ReadOnly Property Sheet As SheetDataTable
            Get
                ' If the table were renamed, Tables("Sheet") would return Nothing and so would
                ' this property.
                Return CType(Tables("Sheet"), SheetDataTable)
            End Get
        End Property

        ''' <summary>Column letters of a one-based column number (1 = "A", 27 = "AA").</summary>
        Public Shared Function ColumnLetters(ByVal aColumn As Integer) As String
            Dim lText As String = String.Empty
            Dim lNumber As Integer = aColumn
            ' Base 26 with no zero digit, so 1 is subtracted before Mod and \. For 27: rest 26 Mod
            ' 26 = 0 gives "A" and the number becomes 1; then rest 0 gives "A" again, so the
            ' result is "AA". For 26: rest 25 gives "Z" and the number becomes 0. Zero or negative
            ' input gives an empty string.
            While lNumber > 0
                Dim lRest As Integer = (lNumber - 1) Mod 26
                lText = ChrW(AscW("A"c) + lRest) & lText
                lNumber = (lNumber - 1) \ 26
            End While
            Return lText
        End Function

        Public Class SheetDataTable
            Inherits TypedTableBase(Of SheetRow)

            Public Sub New()
                MyBase.New()
                TableName = "Sheet"
                ' DefaultValue 1 gives every new row level 1, including the empty filler rows
                ' ExcelDocumentUtility adds, unless a level is set.
                Dim lLevel As DataColumn = Columns.Add(OutlineLevelColumnName, GetType(Integer))
                lLevel.DefaultValue = 1
            End Sub

            Default Public ReadOnly Property Item(ByVal aIndex As Integer) As SheetRow
                Get
                    Return CType(Rows(aIndex), SheetRow)
                End Get
            End Property

            ''' <summary>Adds sheet columns up to <paramref name="aColumnCount"/> (one-based).</summary>
            Public Sub EnsureColumns(ByVal aColumnCount As Integer)
                ' Columns.Count is one past the last sheet column because column 0 is the level.
                ' With only the level column (Count 1) and aColumnCount 3, it adds A, B and C. If
                ' aColumnCount is below Count, nothing is added and no column is ever removed.
                For lColumn As Integer = Columns.Count To aColumnCount
                    Columns.Add(ColumnLetters(lColumn), GetType(String))
                Next
            End Sub

            Public Function AddSheetRow(ByVal aOutlineLevel As Integer, ByVal ParamArray aCells As String()) As SheetRow
                EnsureColumns(aCells.Length)
                Dim lRow As SheetRow = CType(NewRow(), SheetRow)
                lRow.OneBasedOutlineLevel = aOutlineLevel
                For i As Integer = 0 To aCells.Length - 1
                    ' Cell i goes to table column i + 1, which is sheet column i + 1, since column
                    ' 0 holds the level.
                    lRow(i + 1) = aCells(i)
                Next
                Rows.Add(lRow)
                Return lRow
            End Function

            ''' <summary>
            ''' These overrides make NewRow and Clone produce SheetRow and SheetDataTable, so the
            ''' CType casts on rows and tables succeed.
            ''' </summary>
            Protected Overrides Function NewRowFromBuilder(ByVal aBuilder As DataRowBuilder) As DataRow
                Return New SheetRow(aBuilder)
            End Function
            Protected Overrides Function GetRowType() As Type
                Return GetType(SheetRow)
            End Function
            Protected Overrides Function CreateInstance() As DataTable
                Return New SheetDataTable()
            End Function
        End Class

        Public Class SheetRow
            Inherits DataRow

            Friend Sub New(ByVal aBuilder As DataRowBuilder)
                MyBase.New(aBuilder)
            End Sub

            Public Property OneBasedOutlineLevel As Integer
                Get
                    ' A null level reads as 1, the same as the column default.
                    If IsNull(OutlineLevelColumnName) Then Return 1
                    Return CInt(Me(OutlineLevelColumnName))
                End Get
                Set(value As Integer)
                    Me(OutlineLevelColumnName) = value
                End Set
            End Property
        End Class
    End Class

End Namespace
