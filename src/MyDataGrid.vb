Imports NORLANIA.dMAP110.Client
Imports NORLANIA.MAP.Common

''' <summary>
''' Legacy DataGrid of the result child windows. Besides the data it keeps the header data set
''' the columns were built from (saved with the data and read back by LoadXML), the header info
''' of every visible column (1-based, in column-style order) and the number of data rows.
''' </summary>
''' <remarks>
''' Header data set layout (first table, one column per data column, matched by name or else by
''' position): row 0 the logical name of the column, row 1 its unit, row 2 a free text, row 3 the
''' attribute index of the value.
''' </remarks>
Public Class MyDataGrid
    Inherits System.Windows.Forms.DataGrid

    Private Const HEADER_ROW_NAME As Integer = 0
    Private Const HEADER_ROW_UNIT As Integer = 1
    Private Const HEADER_ROW_ATTRIBUTE_INDEX As Integer = 3

    ''' <summary>Number of data rows shown; 0 when nothing was loaded.</summary>
    Public m_RowsCount As Integer = 0

    ''' <summary>The header data set the columns were built from.</summary>
    Public m_HeaderDataSet As DataSet = New DataSet("Header")

    ''' <summary>clsDataGridHeaderInfo of every visible column, 1-based.</summary>
    Public m_HeaderInfoCollection As New Collection

    Private m_TableStyleName As String = String.Empty
    Private m_FirstGroupColor As Color = Color.FromArgb(235, 245, 255)
    Private m_SecondGroupColor As Color = Color.FromArgb(255, 245, 230)

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>
    ''' Mapping name of the table style in use. Setting it points the style of that name at the
    ''' table bound to the grid, so the style applies whatever the table is called.
    ''' </summary>
    Public Property TableStyleName As String
        Get
            Return m_TableStyleName
        End Get
        Set(value As String)
            m_TableStyleName = If(value, String.Empty)
            Dim lTable As DataTable = TryCast(Me.DataSource, DataTable)
            If Not IsNothing(lTable) AndAlso Me.TableStyles.Contains(m_TableStyleName) Then
                Dim lStyle As DataGridTableStyle = Me.TableStyles(m_TableStyleName)
                If lStyle.MappingName <> lTable.TableName AndAlso Not Me.TableStyles.Contains(lTable.TableName) Then
                    lStyle.MappingName = lTable.TableName
                End If
            End If
        End Set
    End Property

    ''' <summary>Background of the columns named in the first group of BuildHeader.</summary>
    Public Property FirstGroupColor As Color
        Get
            Return m_FirstGroupColor
        End Get
        Set(value As Color)
            m_FirstGroupColor = value
        End Set
    End Property

    ''' <summary>Background of the columns named in the second group of BuildHeader.</summary>
    Public Property SecondGroupColor As Color
        Get
            Return m_SecondGroupColor
        End Get
        Set(value As Color)
            m_SecondGroupColor = value
        End Set
    End Property

    ''' <summary>
    ''' Builds the table style of the bound DataTable from a header data set: one
    ''' MyDataGridTextBoxColumn and one clsDataGridHeaderInfo per visible data column.
    ''' </summary>
    ''' <param name="aTranslator">Translation of the session (kept for derived grids).</param>
    ''' <param name="aHeader">Header data set; becomes m_HeaderDataSet.</param>
    ''' <param name="aFirstGroup">Comma-terminated column names of the first group ("c2,c3,").</param>
    ''' <param name="aSecondGroup">Comma-terminated column names of the second group.</param>
    ''' <param name="aDeviceInfo">Device the data came from; may be Nothing.</param>
    Public Sub BuildHeader(ByVal aTranslator As Translation, ByVal aHeader As DataSet, ByVal aFirstGroup As String, ByVal aSecondGroup As String, ByVal aDeviceInfo As IDeviceInformation)
        Dim lData As DataTable = TryCast(Me.DataSource, DataTable)

        If IsNothing(aHeader) Then
            aHeader = New DataSet("Header")
        End If
        m_HeaderDataSet = aHeader
        m_HeaderInfoCollection.Clear()

        If IsNothing(lData) Then
            Return
        End If

        Dim lHeaderTable As DataTable = Nothing
        If aHeader.Tables.Count > 0 Then
            lHeaderTable = aHeader.Tables(0)
        End If

        Dim lFirstGroup As List(Of String) = SplitGroup(aFirstGroup)
        Dim lSecondGroup As List(Of String) = SplitGroup(aSecondGroup)

        Dim lStyle As New DataGridTableStyle()
        lStyle.MappingName = lData.TableName
        lStyle.AllowSorting = Me.AllowSorting
        lStyle.ReadOnly = Me.ReadOnly
        lStyle.HeaderForeColor = Me.HeaderForeColor

        For lIndex As Integer = 0 To lData.Columns.Count - 1
            Dim lColumn As DataColumn = lData.Columns(lIndex)
            If lColumn.ColumnMapping = MappingType.Hidden Then
                Continue For
            End If

            Dim lName As String = GetHeaderValue(lHeaderTable, HEADER_ROW_NAME, lColumn.ColumnName, lIndex)
            If String.IsNullOrEmpty(lName) Then
                lName = lColumn.ColumnName
            End If
            Dim lUnit As String = GetHeaderValue(lHeaderTable, HEADER_ROW_UNIT, lColumn.ColumnName, lIndex)
            Dim lAttributeIndex As Integer = 0
            Integer.TryParse(GetHeaderValue(lHeaderTable, HEADER_ROW_ATTRIBUTE_INDEX, lColumn.ColumnName, lIndex), lAttributeIndex)

            Dim lInfo As New clsDataGridHeaderInfo()
            lInfo.ColumnLogicalName = lName
            lInfo.Unit = If(String.IsNullOrEmpty(lUnit), " ", lUnit)
            If String.IsNullOrWhiteSpace(lUnit) OrElse lUnit.StartsWith("Class ", StringComparison.Ordinal) Then
                lInfo.FullColumnName = lName
            Else
                lInfo.FullColumnName = String.Format("{0} [{1}]", lName, lUnit.Trim())
            End If

            Dim lColumnStyle As New MyDataGridTextBoxColumn()
            lColumnStyle.MappingName = lColumn.ColumnName
            lColumnStyle.HeaderText = lName
            lColumnStyle.TrinityAttrIndex = lAttributeIndex
            lColumnStyle.NullText = String.Empty
            If lFirstGroup.Contains(lColumn.ColumnName) Then
                lColumnStyle.BackColor = m_FirstGroupColor
            ElseIf lSecondGroup.Contains(lColumn.ColumnName) Then
                lColumnStyle.BackColor = m_SecondGroupColor
            End If
            lStyle.GridColumnStyles.Add(lColumnStyle)

            m_HeaderInfoCollection.Add(lInfo)
        Next

        If Me.TableStyles.Contains(lStyle.MappingName) Then
            Me.TableStyles.Remove(Me.TableStyles(lStyle.MappingName))
        End If
        Me.TableStyles.Add(lStyle)
        m_TableStyleName = lStyle.MappingName

        AutoFitColumns(20, 400)
    End Sub

    ''' <summary>
    ''' Sets every column of the first table style to the width of its widest text (header or
    ''' cell), kept between aMinWidth and aMaxWidth. Columns named in aHiddenColumns get width 0.
    ''' </summary>
    Public Sub AutoFitColumns(ByVal aMinWidth As Integer, ByVal aMaxWidth As Integer, Optional ByVal aHiddenColumns() As String = Nothing)
        If Me.TableStyles.Count = 0 Then
            Return
        End If
        Dim lTable As DataTable = TryCast(Me.DataSource, DataTable)
        Dim lHidden As New List(Of String)
        If Not IsNothing(aHiddenColumns) Then
            lHidden.AddRange(aHiddenColumns)
        End If

        Using g As Graphics = Me.CreateGraphics()
            For Each lColumnStyle As DataGridColumnStyle In Me.TableStyles(0).GridColumnStyles
                If lHidden.Contains(lColumnStyle.MappingName) Then
                    lColumnStyle.Width = 0
                    Continue For
                End If

                Dim lWidth As Single = g.MeasureString(If(lColumnStyle.HeaderText, String.Empty), Me.HeaderFont).Width
                If Not IsNothing(lTable) AndAlso lTable.Columns.Contains(lColumnStyle.MappingName) Then
                    Dim lColumn As DataColumn = lTable.Columns(lColumnStyle.MappingName)
                    For Each lRow As DataRow In lTable.Rows
                        If lRow.RowState <> DataRowState.Deleted AndAlso Not IsDBNull(lRow(lColumn)) Then
                            Dim lCellWidth As Single = g.MeasureString(lRow(lColumn).ToString(), Me.Font).Width
                            If lCellWidth > lWidth Then
                                lWidth = lCellWidth
                            End If
                        End If
                    Next
                End If

                Dim lNewWidth As Integer = CInt(Math.Ceiling(lWidth)) + 8
                lNewWidth = Math.Max(aMinWidth, Math.Min(aMaxWidth, lNewWidth))
                lColumnStyle.Width = lNewWidth
            Next
        End Using
    End Sub

    ''' <summary>
    ''' Widens the last visible column so the columns fill the client width of the grid.
    ''' </summary>
    Public Sub WidenRightColumn()
        If Me.TableStyles.Count = 0 Then
            Return
        End If
        Dim lStyles As GridColumnStylesCollection = Me.TableStyles(0).GridColumnStyles
        Dim lLast As DataGridColumnStyle = Nothing
        Dim lTotal As Integer = Me.TableStyles(0).RowHeaderWidth
        For Each lColumnStyle As DataGridColumnStyle In lStyles
            If lColumnStyle.Width > 0 Then
                lTotal += lColumnStyle.Width
                lLast = lColumnStyle
            End If
        Next
        If IsNothing(lLast) Then
            Return
        End If
        Dim lAvailable As Integer = Me.ClientSize.Width - SystemInformation.VerticalScrollBarWidth - 4
        If lTotal < lAvailable Then
            lLast.Width += lAvailable - lTotal
        End If
    End Sub

    ''' <summary>
    ''' A click on the header of a MyDataGridTextBoxColumn whose Sortable is False does not sort.
    ''' </summary>
    Protected Overrides Sub OnMouseDown(ByVal e As MouseEventArgs)
        Dim lHit As DataGrid.HitTestInfo = Me.HitTest(e.X, e.Y)
        If lHit.Type = DataGrid.HitTestType.ColumnHeader AndAlso Me.TableStyles.Count > 0 AndAlso _
           lHit.Column >= 0 AndAlso lHit.Column < Me.TableStyles(0).GridColumnStyles.Count Then
            Dim lColumn As MyDataGridTextBoxColumn = TryCast(Me.TableStyles(0).GridColumnStyles(lHit.Column), MyDataGridTextBoxColumn)
            If Not IsNothing(lColumn) AndAlso Not lColumn.Sortable Then
                Return
            End If
        End If
        MyBase.OnMouseDown(e)
    End Sub

    Private Shared Function SplitGroup(ByVal aGroup As String) As List(Of String)
        Dim lResult As New List(Of String)
        If Not String.IsNullOrEmpty(aGroup) Then
            For Each lName As String In aGroup.Split(","c)
                If lName.Trim().Length > 0 Then
                    lResult.Add(lName.Trim())
                End If
            Next
        End If
        Return lResult
    End Function

    Private Shared Function GetHeaderValue(ByVal aHeaderTable As DataTable, ByVal aRow As Integer, ByVal aColumnName As String, ByVal aColumnIndex As Integer) As String
        If IsNothing(aHeaderTable) OrElse aHeaderTable.Rows.Count <= aRow Then
            Return String.Empty
        End If
        Dim lValue As Object = Nothing
        If aHeaderTable.Columns.Contains(aColumnName) Then
            lValue = aHeaderTable.Rows(aRow)(aColumnName)
        ElseIf aColumnIndex < aHeaderTable.Columns.Count Then
            lValue = aHeaderTable.Rows(aRow)(aColumnIndex)
        End If
        If IsNothing(lValue) OrElse IsDBNull(lValue) Then
            Return String.Empty
        End If
        Return lValue.ToString()
    End Function

End Class
