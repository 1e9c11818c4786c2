''' <summary>
''' Describes one visible column of a MyDataGrid: the logical name (OBIS code or key) read from
''' the header data set, the full caption shown as tooltip and in the second spreadsheet row,
''' and the unit text, which also marks columns whose values the event analyser decodes
''' ("Class 8", "Class 4-20090").
''' </summary>
Public Class clsDataGridHeaderInfo

    Public Property ColumnLogicalName As String = String.Empty

    Public Property FullColumnName As String = String.Empty

    Public Property Unit As String = String.Empty

    Public Overrides Function ToString() As String
        Return FullColumnName
    End Function

End Class
