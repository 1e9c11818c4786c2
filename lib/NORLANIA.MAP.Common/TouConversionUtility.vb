Option Strict On

Imports System.Globalization
Imports System.Text

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Helpers for time-of-use calendars (<see cref="TOUDataSet"/>).
    ''' </summary>
    Public NotInheritable Class TouConversionUtility

        ''' <summary>
        ''' The private constructor keeps the class from being instantiated, so its members are used
        ''' only through the class name.
        ''' </summary>
        Private Sub New()
        End Sub

        ''' <summary>
        ''' Compares an edited calendar with the original one, table by table and row by row (in
        ''' row order, all columns as text). Returns one line per table that differs, e.g.
        ''' "DayTable: 1 changed, 2 added", or an empty string when both are the same.
        ''' </summary>
        Public Shared Function HasChanges(ByVal aOriginal As TOUDataSet, ByVal aEdited As TOUDataSet) As String
            ' When exactly one argument is Nothing, the comparison still runs: RowTexts yields no
            ' rows for the missing set, so every row of the other set counts as added or removed.
            If aOriginal Is Nothing AndAlso aEdited Is Nothing Then Return String.Empty
            ' The editor may work on the original instance itself: then the row states (changes
            ' since AcceptChanges) tell what the user edited.
            If aOriginal Is aEdited Then Return ChangesByRowState(aEdited)
            Dim lResult As New StringBuilder()
            Dim lNames As New List(Of String)
            ' Table names are gathered from both sets in order of first appearance, original
            ' first. A table that exists in only one set is still reported, with all its rows
            ' counted as added or removed.
            For Each lSet As DataSet In New DataSet() {aOriginal, aEdited}
                If lSet Is Nothing Then Continue For
                For Each lTable As DataTable In lSet.Tables
                    If Not lNames.Contains(lTable.TableName) Then lNames.Add(lTable.TableName)
                Next
            Next
            For Each lName As String In lNames
                Dim lOld As List(Of String) = RowTexts(aOriginal, lName)
                Dim lNew As List(Of String) = RowTexts(aEdited, lName)
                Dim lChanged As Integer = 0
                ' Rows are matched by position only, not by key. Inserting a row in the middle
                ' therefore makes every later row count as changed, plus one added at the end.
                For i As Integer = 0 To Math.Min(lOld.Count, lNew.Count) - 1
                    If lOld(i) <> lNew(i) Then lChanged += 1
                Next
                ' For example, with 3 original rows and 5 edited rows, positions 0 to 2 are
                ' compared, lAdded is 2 and lRemoved is 0.
                Dim lAdded As Integer = Math.Max(0, lNew.Count - lOld.Count)
                Dim lRemoved As Integer = Math.Max(0, lOld.Count - lNew.Count)
                If lChanged + lAdded + lRemoved = 0 Then Continue For
                Dim lParts As New List(Of String)
                If lChanged > 0 Then lParts.Add(String.Format(CultureInfo.InvariantCulture, "{0} changed", lChanged))
                If lAdded > 0 Then lParts.Add(String.Format(CultureInfo.InvariantCulture, "{0} added", lAdded))
                If lRemoved > 0 Then lParts.Add(String.Format(CultureInfo.InvariantCulture, "{0} removed", lRemoved))
                ' A line break goes only between entries, so the result never starts or ends with
                ' one.
                If lResult.Length > 0 Then lResult.AppendLine()
                lResult.Append(lName).Append(": ").Append(String.Join(", ", lParts))
            Next
            Return lResult.ToString()
        End Function

        ''' <summary>
        ''' Used only when the original and the edited set are the same instance. Deleted rows are
        ''' counted here, while RowTexts skips them.
        ''' </summary>
        Private Shared Function ChangesByRowState(ByVal aData As TOUDataSet) As String
            Dim lResult As New StringBuilder()
            For Each lTable As DataTable In aData.Tables
                Dim lChanged As Integer = 0, lAdded As Integer = 0, lRemoved As Integer = 0
                For Each lRow As DataRow In lTable.Rows
                    Select Case lRow.RowState
                        Case DataRowState.Added : lAdded += 1
                        Case DataRowState.Deleted : lRemoved += 1
                        Case DataRowState.Modified
                            For Each lColumn As DataColumn In lTable.Columns
                                ' A modified row counts once, however many columns differ. A row
                                ' whose values were set back to their originals stays Modified but
                                ' is not counted.
                                If Not Object.Equals(lRow(lColumn, DataRowVersion.Original), lRow(lColumn, DataRowVersion.Current)) Then
                                    lChanged += 1
                                    Exit For
                                End If
                            Next
                    End Select
                Next
                If lChanged + lAdded + lRemoved = 0 Then Continue For
                Dim lParts As New List(Of String)
                If lChanged > 0 Then lParts.Add(String.Format(CultureInfo.InvariantCulture, "{0} changed", lChanged))
                If lAdded > 0 Then lParts.Add(String.Format(CultureInfo.InvariantCulture, "{0} added", lAdded))
                If lRemoved > 0 Then lParts.Add(String.Format(CultureInfo.InvariantCulture, "{0} removed", lRemoved))
                If lResult.Length > 0 Then lResult.AppendLine()
                lResult.Append(lTable.TableName).Append(": ").Append(String.Join(", ", lParts))
            Next
            Return lResult.ToString()
        End Function

        Private Shared Function RowTexts(ByVal aSet As DataSet, ByVal aTableName As String) As List(Of String)
            Dim lResult As New List(Of String)
            ' A missing set or table gives an empty list, so the caller sees all rows of the other
            ' side as added or removed.
            If aSet Is Nothing OrElse Not aSet.Tables.Contains(aTableName) Then Return lResult
            Dim lTable As DataTable = aSet.Tables(aTableName)
            For Each lRow As DataRow In lTable.Rows
                ' Reading a column of a deleted row throws DeletedRowInaccessibleException. Such
                ' rows are also no longer part of the content, so they are skipped.
                If lRow.RowState = DataRowState.Deleted Then Continue For
                Dim lCells As New List(Of String)
                For Each lColumn As DataColumn In lTable.Columns
                    Dim lValue As Object = lRow(lColumn)
                    ' Invariant culture keeps numbers and dates comparable on any locale. Nothing
                    ' and DBNull both become an empty text, so a null cell and an empty string
                    ' compare equal.
                    lCells.Add(If(lValue Is Nothing OrElse IsDBNull(lValue), String.Empty, Convert.ToString(lValue, CultureInfo.InvariantCulture)))
                Next
                ' Cells are joined with a control character that ordinary cell text does not
                ' contain, so "ab" + "c" and "a" + "bc" give different row texts.
                lResult.Add(String.Join(ChrW(31), lCells))
            Next
            Return lResult
        End Function

    End Class

End Namespace
