' Provides an editor for day tables, each a list of switching points kept as rows of the DAY table
' in a TOUData dataset, split into an active and a passive set and numbered by tab. The default
' indexed dataSource setter has to run first: it binds the grid to the table's default view,
' builds one table style per tab and calls modifyDataView, which filters that view to the selected
' tab's number and the current type. Cell moves, clicks, tab changes and pastes then normalize
' times, run setDayTableErrors (which marks row errors and raises ValueChanged) and recompute tab
' images and the view's AllowNew and AllowDelete. Two Boolean fields block that processing and
' validation while the control rewrites rows itself. ReadXML and WriteXML convert the table to and
' from TIME_SPAN elements, whose SCRIPT attribute is a bitmask of the control signals.
#Region "Imports"

Imports System
Imports System.Collections
Imports System.Windows.Forms
Imports System.ComponentModel
Imports System.Drawing
Imports System.Data
Imports System.Diagnostics
Imports System.Globalization
Imports System.Xml

Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

#End Region

#Region ""

Public Class DayTablesCtrl

#Region ""

    '*** *** Class Variables *** ***

    Private m_DayTableCount As Integer = TOUGlobal.DEFAULT_DAY_TABLE_COUNT
    ''' <summary>
    ''' Switching-point limit per day table; setDayTableErrors flags a table holding more rows than
    ''' this, and reaching it exactly stops the AllowNew update.
    ''' </summary>
    Private m_DayTableItemCount As Integer = TOUGlobal.DEFAULT_DAY_TABLE_ITEM_COUNT
    ''' <summary>
    ''' Control signal labels; their count sets how many signal columns writeTimeSpan encodes into
    ''' SCRIPT.
    ''' </summary>
    Private m_ControlSignalList As String() = TOUGlobal.DEFAULT_CONTROL_SIGNAL_LIST

    ''' <summary>
    ''' Number of table styles built, one per possible tab; it does not follow later changes to
    ''' numOfDayTables.
    ''' </summary>
    Private ReadOnly MAX_NUM_OF_DAY_TAB_PAGES As Integer = TOUGlobal.DEFAULT_DAY_TABLE_COUNT
    ''' <summary>
    ''' Number of signal column styles built in each table style, whatever length
    ''' m_ControlSignalList has.
    ''' </summary>
    Private ReadOnly MAX_NUM_OF_CONTROL_SIGNAL_COLUMNS As Integer = TOUGlobal.DEFAULT_CONTROL_SIGNAL_LIST.GetLength(0)

    ''' <summary>
    ''' Valid_from is the only grid column ahead of the signals, so signal labels start at column
    ''' style index 1.
    ''' </summary>
    Private Const NUM_OF_NOT_CONTROL_SIGNAL_VISIBLE_COLUMNS As Integer = 1
    Private Const NUM_OF_NOT_CONTROL_SIGNAL_NOT_VISIBLE_COLUMNS As Integer = 2

    ''' <summary>
    ''' One back colour per table style index, which is also the tab index; AddDataGridTableStyles
    ''' reads it for each of MAX_NUM_OF_DAY_TAB_PAGES styles, so that count must not exceed the 16
    ''' entries here.
    ''' </summary>
    Private ReadOnly GRID_TABLE_BACKCOLORS As Color() = New Color() _
        {Color.Magenta, Color.Blue, Color.Cyan, Color.LightGreen, Color.Yellow, Color.Red, Color.DarkBlue, Color.Brown, Color.Beige, _
         Color.DarkGreen, Color.Gold, Color.Gray, Color.LightBlue, Color.Chartreuse, Color.BlueViolet, Color.Chocolate}
    ''' <summary>
    ''' Fore colour paired by index with GRID_TABLE_BACKCOLORS, white on dark backgrounds and black
    ''' on light ones.
    ''' </summary>
    Private ReadOnly GRID_TABLE_FORECOLORS As Color() = New Color() _
        {Color.Black, Color.White, Color.Black, Color.Black, Color.Black, Color.White, Color.White, Color.Black, Color.Black, _
         Color.White, Color.Black, Color.White, Color.Black, Color.Black, Color.White, Color.White}

    ''' <summary>
    ''' Set only through the dataSource property; most members test it for Nothing before touching
    ''' the table.
    ''' </summary>
    Private m_TOUData As TOUData

    ''' <summary>
    ''' Day table number shown now, equal to the selected tab index; it drives the row filter, the
    ''' default Number of new rows and every validation rule.
    ''' </summary>
    Private m_CurrentDayNum As Int32 = 0
    Private m_TOUtype As TOUGlobal.TOUTypes

    ''' <summary>
    ''' Last tab selected for each type, so switching TOUType brings back the tab last used for that
    ''' type.
    ''' </summary>
    Private m_ActiveTabCache As Int32 = 0
    Private m_PassiveTabCache As Int32 = 0
    ''' <summary>
    ''' Re-entry guards: code that rewrites rows itself clears them, so processDayTableData and the
    ''' checks in setDayTableErrors do not act on half-written data.
    ''' </summary>
    Private m_ProcessingDayTableAllowed As Boolean = True
    Private m_CheckingDayDataAllowed As Boolean = True

#End Region

    '*** *** Class Events *** ***
#Region "dMAP Global Events"

    ''' <summary>
    ''' Raised by setDayTableErrors with True when no check failed for the current day table,
    ''' otherwise False.
    ''' </summary>
    Public Event ValueChanged(ByVal obj As Object, ByVal data As Boolean)

#End Region

#Region "Constructor"

    ''' <summary>
    ''' Nothing is bound here; the dataSource setter must run before the grid shows any data.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent() call
    End Sub

#End Region

    '*** *** Class Methods *** ***
#Region "DayTable Specific Class Methods"

    ''' <summary>
    ''' Builds one style per possible tab, all with the same columns but their own colours;
    ''' modifyDataView later activates one by giving it the table's mapping name.
    ''' </summary>
    Private Sub AddDataGridTableStyles()
        DayTableDG.AllowSorting = False
        For Style As Int32 = 0 To MAX_NUM_OF_DAY_TAB_PAGES - 1
            Dim ts As New DataGridTableStyle()

            ts.BackColor = GRID_TABLE_BACKCOLORS(Style)
            ts.AlternatingBackColor = GRID_TABLE_BACKCOLORS(Style)
            ts.ForeColor = GRID_TABLE_FORECOLORS(Style)
            ts.AllowSorting = False

            AddDataGridColumnStyles(ts)

            DayTableDG.TableStyles.Add(ts)
        Next
    End Sub

    ''' <summary>
    ''' Adds the Valid_from time column, then one bool-style column per signal, mapped by ordinal
    ''' from C1Column onwards; if C1Column had ordinal 3 and there were 4 signals, data columns 3 to
    ''' 6 would get styles.
    ''' </summary>
    Private Sub AddDataGridColumnStyles(ByVal ADataGridTableStyle As DataGridTableStyle)
        Dim wColumnStyle As DataGridTextBoxColumn = New DataGridTextBoxColumn()
        wColumnStyle.MappingName = m_TOUData.DAY.Valid_fromColumn.ColumnName
        wColumnStyle.HeaderText = MessageCenter.GetMessage("IDS_TOU_DAY_TABLE_VALID_FROM")
        wColumnStyle.Width = 75
        ' Only hour and minute are shown, because processDayTableData puts every time on the same
        ' date.
        wColumnStyle.Format = "HH:mm"
        ADataGridTableStyle.GridColumnStyles.Add(wColumnStyle)

        For ControlSignalColumn As Int32 = m_TOUData.DAY.C1Column.Ordinal To _
            (MAX_NUM_OF_CONTROL_SIGNAL_COLUMNS + m_TOUData.DAY.C1Column.Ordinal) - 1
            Dim wColumnStyle2 As DataGridTextBoxBoolColumn = New DataGridTextBoxBoolColumn()
            wColumnStyle2.MappingName = m_TOUData.DAY.Columns(ControlSignalColumn).ColumnName
            wColumnStyle2.Alignment = HorizontalAlignment.Center
            ADataGridTableStyle.GridColumnStyles.Add(wColumnStyle2)
        Next
    End Sub

    ''' <summary>
    ''' Reads HasErrors of the whole bound table, so row errors left on other day tables or the
    ''' other type also count.
    ''' </summary>
    Public Function hasErrors() As Boolean
        If Not DayTableDG.DataSource Is Nothing Then
            Return CType(DayTableDG.DataSource, DataView).Table.HasErrors
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Relabels signal columns in every table style; the start index skips the Valid_from column.
    ''' </summary>
    Public WriteOnly Property ShowSignals() As String()
        Set(ByVal value As String())
            m_ControlSignalList = value
            s_setSignalColumns(m_ControlSignalList, DayTableDG, NUM_OF_NOT_CONTROL_SIGNAL_VISIBLE_COLUMNS)

        End Set
    End Property

    ''' <summary>
    ''' For each table style, label Col goes to column style Col + AStartIndex and sets its width:
    ''' an empty label hides the column, one or two characters give 25 pixels and longer labels 40.
    ''' For example "T1" gives 25 and "Tariff" gives 40. An exception outside the per-column block
    ''' is swallowed and leaves the remaining styles as they were.
    ''' </summary>
    Friend Shared Sub s_setSignalColumns(ByRef TheSignalLabels As String(), ByRef ADataGrid As DataGrid, ByVal AStartIndex As Int32)
        Dim wE As IEnumerator = ADataGrid.TableStyles.GetEnumerator
        Try
            While wE.MoveNext()
                Dim wStyle As DataGridTableStyle = CType(wE.Current, DataGridTableStyle)
                For Col As Int32 = 0 To TheSignalLabels.Length - 1
                    Dim wColumnStyle As DataGridColumnStyle = wStyle.GridColumnStyles(Col + AStartIndex)
                    Try
                        wColumnStyle.HeaderText = TheSignalLabels(Col)
                        wColumnStyle.Width = 0
                        If 0 < wColumnStyle.HeaderText.Length Then
                            If 2 < wColumnStyle.HeaderText.Length Then
                                wColumnStyle.Width = 40
                            Else
                                wColumnStyle.Width = 25
                            End If
                        End If
                    Catch ex As Exception
                        ' A column whose label cannot be applied is hidden rather than left with a
                        ' stale header.
                        wColumnStyle.HeaderText = String.Empty
                        wColumnStyle.Width = 0
                    End Try
                    wColumnStyle = Nothing
                Next
            End While

        Catch ex As Exception

        End Try
    End Sub

    ''' <summary>
    ''' Setting a shorter list unmaps the column styles of the dropped signals and blanks their
    ''' cells in every row. For example, with 8 signal columns and a new list of 5, column styles 8
    ''' down to 6 and data columns 10 down to 8 are cleared, since signal k sits at column style k
    ''' and data column k + 2. If the list is not shorter, both loops do nothing.
    ''' </summary>
    Public Property ControlSignalList() As String()
        Get
            Return m_ControlSignalList
        End Get
        Set(ByVal value As String())
            m_ControlSignalList = value
            ' The guards stop the cell writes below from starting time normalization or validation
            ' halfway through.
            m_ProcessingDayTableAllowed = False
            m_CheckingDayDataAllowed = False
            If Not IsNothing(m_TOUData) Then
                For Style As Int32 = MAX_NUM_OF_DAY_TAB_PAGES - 1 To 0 Step -1
                    For ColumnStyle As Int32 = MAX_NUM_OF_CONTROL_SIGNAL_COLUMNS To m_ControlSignalList.GetLength(0) + 1 Step -1
                        DayTableDG.TableStyles(Style).GridColumnStyles(ColumnStyle).MappingName = ""
                    Next
                Next

                For Row As Int32 = m_TOUData.DAY.Rows.Count - 1 To 0 Step -1
                    For Column As Int32 = MAX_NUM_OF_CONTROL_SIGNAL_COLUMNS + 2 To m_ControlSignalList.GetLength(0) + 3 Step -1
                        m_TOUData.DAY.Rows(Row)(Column) = " "
                    Next
                Next
            End If
            m_ProcessingDayTableAllowed = True
            m_CheckingDayDataAllowed = True
        End Set
    End Property

    ''' <summary>
    ''' Only shrinks: removes tabs at or above the new count, returns to the first tab and deletes
    ''' rows of both types whose Number is at or above the count. With a count of 3, tabs 3 onwards
    ''' and rows numbered 3 onwards go. No tabs are added for a larger value.
    ''' </summary>
    Public Property numOfDayTables() As Integer
        Get
            Return m_DayTableCount
        End Get
        Set(ByVal value As Integer)
            m_DayTableCount = value

            If Not IsNothing(m_TOUData) Then
                Try
                    m_ProcessingDayTableAllowed = False
                    ' While checking is off, each DAYRowDeleted call made during the deletions
                    ' only raises ValueChanged and runs no checks.
                    m_CheckingDayDataAllowed = False
                    For g As Integer = DayTableTC.TabPages.Count - 1 To m_DayTableCount Step -1
                        DayTableTC.TabPages.Remove(DayTableTC.GetControl(g))
                    Next
                    DayTableTC.SelectedIndex = 0
                    For Row As Int32 = m_TOUData.DAY.Rows.Count - 1 To 0 Step -1
                        If CType(m_TOUData.DAY.Rows(Row)(m_TOUData.DAY.NumberColumn.ColumnName), Integer) >= m_DayTableCount Then
                            m_TOUData.DAY.Rows.RemoveAt(Row)
                        End If
                    Next
                    ' The guards are restored before setDayTableErrors so that the final call
                    ' actually validates.
                    m_ProcessingDayTableAllowed = True
                    m_CheckingDayDataAllowed = True
                    setDayTableErrors()
                Catch ex As Exception
                    Trace.WriteLine("Exception in DayTablesCtrl.numOfDayTables()")
                    Trace.WriteLine(ex.Message)
                End Try
            End If
        End Set
    End Property

    ''' <summary>
    ''' Only the limit changes; rows over it stay and are flagged by setDayTableErrors.
    ''' </summary>
    Public Property maxNumOfSwitchingPoints() As Integer
        Get
            Return m_DayTableItemCount
        End Get
        Set(ByVal value As Integer)
            m_DayTableItemCount = value


            If Not IsNothing(m_TOUData) Then
                setDayTableErrors()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Attached in the dataSource setter and detached around ReadXML; it refreshes errors, tab
    ''' images and grid permissions after a row is deleted.
    ''' </summary>
    Private Sub DayTableDataRowDeleted(ByVal sender As Object, ByVal e As TOUData.DAYRowChangeEvent)
        setDayTableErrors()
        setDayTableTabsSquareAndAllowNewAndDelete()
    End Sub

    ''' <summary>
    ''' Default indexed property: the index gives the starting type and is ignored by the getter.
    ''' The order matters: the grid is bound and sorted first, the styles need the table's column
    ''' names, and modifyDataView needs the styles before it can map one to the selected tab.
    ''' </summary>
    Default Public Property dataSource(ByVal initialType As TOUGlobal.TOUTypes) As TOUData
        Get
            Return m_TOUData
        End Get
        Set(ByVal value As TOUData)
            m_TOUData = value
            m_TOUtype = initialType
            Try
                If Not IsNothing(value) Then
                    DayTableDG.DataSource = m_TOUData.DAY.DefaultView
                    ' Sorting by Valid_from shows switching points in time order whatever order
                    ' they were entered in.
                    CType(DayTableDG.DataSource, DataView).Sort = m_TOUData.DAY.Valid_fromColumn.ColumnName
                    DayTableDG.ContextMenu = ContextMenuDayTable
                    AddHandler m_TOUData.DAY.DAYRowDeleted, AddressOf DayTableDataRowDeleted
                    AddDataGridTableStyles()
                    modifyDataView()
                    setDayTableErrors()
                End If
            Catch e As Exception
                Trace.WriteLine("Exception in DayTablesCtrl.dataSource()")
                Trace.WriteLine(e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Switching type swaps the caption and restores the tab cached for that type. If the index is
    ''' unchanged no SelectedIndexChanged event fires, so modifyDataView is also called here to
    ''' apply the new type to the filter.
    ''' </summary>
    Public Property TOUType() As TOUGlobal.TOUTypes
        Get
            Return m_TOUtype
        End Get
        Set(ByVal value As TOUGlobal.TOUTypes)
            m_TOUtype = value
            If value = TOUGlobal.TOUTypes.ACTIVE Then
                DayTableDG.CaptionText = My.Resources.GeneralTouResources.TOU_ACTIVE_DAY_TABLE_TITLE
                DayTableTC.SelectedIndex = m_ActiveTabCache
            Else
                DayTableDG.CaptionText = My.Resources.GeneralTouResources.TOU_PASSIVE_DAY_TABLE_TITLE
                DayTableTC.SelectedIndex = m_PassiveTabCache
            End If
            modifyDataView()
        End Set
    End Property

    Private Sub DayTableTC_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DayTableTC.SelectedIndexChanged
        modifyDataView()
    End Sub

    ''' <summary>
    ''' Filters the shared default view to one day table. For ACTIVE on tab 2, the filter selects
    ''' rows whose type column is 'ACTIVE' and whose number column is '2'. The type and number then
    ''' become column defaults, so a row added through the grid lands in the day table on show.
    ''' Afterwards it caches the tab for the type and refreshes errors and permissions.
    ''' </summary>
    Public Sub modifyDataView()
        Dim selectedDayTable As Int32 = DayTableTC.SelectedIndex
        m_CurrentDayNum = selectedDayTable
        Try
            If Not IsNothing(m_TOUData) Then
                With m_TOUData.DAY
                    .DefaultView.RowFilter = .ActivePassiveColumn.ColumnName & " = '" & m_TOUtype.ToString() & _
                    "' and " & .NumberColumn.ColumnName & " = '" & String.Format(m_CurrentDayNum) & "'"
                    .ActivePassiveColumn.DefaultValue = m_TOUtype.ToString()
                    .NumberColumn.DefaultValue = m_CurrentDayNum
                End With

                ' All styles are unmapped first so that only the style for the selected tab
                ' matches the table and supplies the grid's colours.
                Dim c As IEnumerator = DayTableDG.TableStyles.GetEnumerator()
                Do While c.MoveNext()
                    CType(c.Current, DataGridTableStyle).MappingName = String.Empty
                Loop
                DayTableDG.TableStyles(selectedDayTable).MappingName = "DAY"

                ' From data column 3 on, new rows start with a blank in every signal cell, which
                ' the click handler and writeTimeSpan treat as off.
                For Col As Int32 = 3 To m_TOUData.DAY.Columns.Count - 1
                    m_TOUData.DAY.Columns(Col).DefaultValue = " "
                Next

                If m_TOUtype = TOUGlobal.TOUTypes.ACTIVE Then
                    m_ActiveTabCache = DayTableTC.SelectedIndex
                ElseIf m_TOUtype = TOUGlobal.TOUTypes.PASSIVE Then
                    m_PassiveTabCache = DayTableTC.SelectedIndex
                End If

                setDayTableErrors()
                setDayTableTabsSquareAndAllowNewAndDelete()
                DayTableDG.Refresh()
            End If
        Catch e As Exception
            Trace.WriteLine("Exception in DayTablesCtrl.selectedIndexChanged()")
            Trace.WriteLine(e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Tab images show which day tables hold rows: a filled table shows the image with its own
    ''' index and an empty one shows image 30. AllowNew lets day table 0 always take rows, but a
    ''' later table only when the one before it has rows, so tables are filled in order. AllowDelete
    ''' blocks deleting the only row of a table that sits in front of a filled table. For example,
    ''' with counts 2, 1, 3 and table 1 current, delete is off.
    ''' </summary>
    Private Sub setDayTableTabsSquareAndAllowNewAndDelete()
        Try
            If Not IsNothing(m_TOUData) Then
                ' Daytable tabs
                For Row As Int32 = 0 To m_DayTableCount - 1
                    If getNumberOfRows(m_TOUtype, Row) > 0 Then
                        DayTableTC.TabPages.Item(Row).ImageIndex = Row
                    Else
                        DayTableTC.TabPages.Item(Row).ImageIndex = 30
                    End If
                Next

                ' AllowDelete and AllowNew for DayTable
                If getNumberOfRows(m_TOUtype, m_CurrentDayNum) = m_DayTableItemCount Then
                    ' At exactly the row limit AllowNew is left as it was; assigning a different
                    ' sort first makes the ascending assignment an actual change, so the view
                    ' re-sorts.
                    m_TOUData.DAY.DefaultView.Sort = m_TOUData.DAY.Valid_fromColumn.ColumnName & " DESC"
                    m_TOUData.DAY.DefaultView.Sort = m_TOUData.DAY.Valid_fromColumn.ColumnName & " ASC"
                ElseIf m_CurrentDayNum = 0 Then
                    m_TOUData.DAY.DefaultView.Sort = m_TOUData.DAY.Valid_fromColumn.ColumnName
                    m_TOUData.DAY.DefaultView.AllowNew = True
                ElseIf getNumberOfRows(m_TOUtype, m_CurrentDayNum - 1) = 0 Then
                    m_TOUData.DAY.DefaultView.AllowNew = False
                Else
                    m_TOUData.DAY.DefaultView.Sort = m_TOUData.DAY.Valid_fromColumn.ColumnName
                    m_TOUData.DAY.DefaultView.AllowNew = True
                End If

                If m_CurrentDayNum = m_DayTableCount - 1 Then
                    m_TOUData.DAY.DefaultView.AllowDelete = True
                ElseIf getNumberOfRows(m_TOUtype, m_CurrentDayNum + 1) = 0 Then
                    m_TOUData.DAY.DefaultView.AllowDelete = True
                ElseIf getNumberOfRows(m_TOUtype, m_CurrentDayNum) > 1 Then
                    m_TOUData.DAY.DefaultView.AllowDelete = True
                Else
                    m_TOUData.DAY.DefaultView.AllowDelete = False
                End If
            End If
        Catch e As Exception
            Trace.WriteLine("Exception in DayTablesCtrl.setDayTableTabsSquareAndAllowNewAndDelete()")
            Trace.WriteLine(e.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Counts non-detached rows of one type and day number over the whole table, not the filtered
    ''' view, so neighbouring day tables can be checked too. The type is compared in invariant upper
    ''' case.
    ''' </summary>
    Private Function getNumberOfRows(ByVal ActivePassive As TOUGlobal.TOUTypes, ByVal DayTableNumber As Int32) As Int32
        getNumberOfRows = 0
        Try
            If Not IsNothing(m_TOUData) Then
                ' Check all rows counting the rows visible in actual view
                For Each row As TOUData.DAYRow In m_TOUData.DAY
                    If row.RowState <> DataRowState.Detached Then
                        If row.ActivePassive = ActivePassive.ToString.ToUpper(CultureInfo.InvariantCulture) And row.Number = DayTableNumber Then
                            getNumberOfRows += 1
                        End If
                    End If
                Next row
            End If
        Catch e As Exception
            Trace.WriteLine("Exception in DayTablesCtrl.getNumberOfRows()")
            Trace.WriteLine(e.Message)
        End Try
    End Function

    ''' <summary>
    ''' After a cell move, normalizes times, validates and updates permissions, then pushes the
    ''' current cell one column right when it is past column 0; landing on grid column 2, for
    ''' example, moves it to column 3.
    ''' </summary>
    Private Sub DayTableDG_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles DayTableDG.CurrentCellChanged
        processDayTableData()
        setDayTableErrors()
        setDayTableTabsSquareAndAllowNewAndDelete()
        If 0 < DayTableDG.CurrentCell.ColumnNumber Then
            DayTableDG.CurrentCell = New DataGridCell(DayTableDG.CurrentCell.RowNumber, DayTableDG.CurrentCell.ColumnNumber + 1)
        End If
    End Sub

    ''' <summary>
    ''' Writes one TIME_SPAN: FROM is the time as HH:mm when set, and SCRIPT adds 2^(i - 3) for each
    ''' signal column i that holds "x". With "x" in data columns 3 and 5 the result is 1 + 4 = 5.
    ''' Only as many columns as m_ControlSignalList has labels are read.
    ''' </summary>
    Private Sub writeTimeSpan(ByRef tw As XmlTextWriter, ByVal rowView As DataRowView)
        Try
            tw.WriteStartElement("TIME_SPAN")
            If rowView.Item(m_TOUData.DAY.Valid_fromColumn.ColumnName) IsNot DBNull.Value Then
                Dim validFrom As Date = CType(rowView.Item(m_TOUData.DAY.Valid_fromColumn.ColumnName), Date)
                Dim timeSpan As String = validFrom.ToString("HH:mm")
                tw.WriteAttributeString("FROM", timeSpan)
            End If
            Dim res As Int32 = 0
            For i As Int32 = 3 To 3 + m_ControlSignalList.GetLength(0) - 1
                If rowView.Item(i) IsNot DBNull.Value AndAlso CType(rowView.Item(i), String) = "x" Then
                    ' Math.Pow gives a Double, which is converted back to Integer on assignment.
                    res += Math.Pow(2, i - 3)
                End If
            Next
            tw.WriteAttributeString("SCRIPT", CType(res, String))
            tw.WriteEndElement()
        Catch ex As Exception
            Trace.WriteLine("Exception in DayTablesCtrl.writeTimeSpan()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' The caller passes a one-based ID and a view already narrowed to that day table and sorted by
    ''' time; each row becomes one TIME_SPAN in view order.
    ''' </summary>
    Private Sub writeDay(ByRef tw As XmlTextWriter, ByVal id As Integer, ByVal dv As DataView)
        Try
            tw.WriteStartElement("DAY")
            tw.WriteAttributeString("ID", CType(id, String))
            Dim i As Int32 = 0
            Dim rowView As DataRowView
            For i = 0 To dv.Count - 1
                rowView = dv.Item(i)
                writeTimeSpan(tw, rowView)
            Next
            tw.WriteEndElement()
        Catch ex As Exception
            Trace.WriteLine("Exception in DayTablesCtrl.writeDay()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Moves every time onto 2000-01-01, keeping hour and minute and dropping seconds, so the
    ''' checks can compare times of day alone; 14:35 on any other date becomes 2000-01-01 14:35.
    ''' Rows already in the year 2000 are left as they are. The guard is reset in the Catch block
    ''' too, so one failure does not stop later runs.
    ''' </summary>
    Private Sub processDayTableData()
        Try
            If m_ProcessingDayTableAllowed Then
                m_ProcessingDayTableAllowed = False
                Dim currentTime As DateTime = New DateTime
                Dim valTime As DateTime = New DateTime

                ' Normalize all valid-from times to the date 2000-01-01
                For Each row As TOUData.DAYRow In m_TOUData.DAY.Rows
                    If row.RowState <> DataRowState.Detached AndAlso Not row.IsValid_fromNull() Then
                        currentTime = row.Valid_from
                        If currentTime.Year <> 2000 Then
                            valTime = New DateTime(2000, 1, 1, currentTime.Hour, currentTime.Minute, 0, 0)
                            row.Valid_from = valTime
                        End If
                    End If
                Next
                m_ProcessingDayTableAllowed = True
            End If
        Catch ex As Exception
            m_ProcessingDayTableAllowed = True
            Trace.WriteLine("Exception in DayTablesCtrl.processDayTableData()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Checks only the rows of the current day table and type: it clears their errors, then marks
    ''' duplicate times, empty times, an earliest time other than midnight, too many rows and an
    ''' empty previous table. ValueChanged carries the checks' result, while the return value is
    ''' hasErrors for the whole table. With checking switched off no checks run, but ValueChanged
    ''' still fires with True.
    ''' </summary>
    Private Function setDayTableErrors() As Boolean
        Try
            setDayTableErrors = True
            Dim firstTime As DateTime = DateTime.MinValue
            Dim latestTime As DateTime = DateTime.MinValue
            Dim midnight As DateTime = New DateTime(2000, 1, 1, 0, 0, 0)
            Dim lastTime As DateTime = New DateTime(2000, 1, 1, 23, 59, 0)
            Dim latestrow As TOUData.DAYRow = Nothing
            Dim Table As TOUData.DAYDataTable = m_TOUData.DAY

            ' Clear all error in begining
            If m_CheckingDayDataAllowed Then
                m_CheckingDayDataAllowed = False
                For Each row As TOUData.DAYRow In Table.Rows
                    If row.RowState <> DataRowState.Detached AndAlso (row.Number = m_CurrentDayNum And row.ActivePassive = m_TOUtype.ToString) Then
                        row.ClearErrors()
                    End If
                Next

                ' Check if ambigus times
                setDayTableErrors = True
                ' The inner scan also meets the outer row itself, so the count reaches 2 on the
                ' first other row with the same time and marks both. Three rows at 08:00 all end
                ' up marked.
                Dim ambigusnumber As Integer = 0
                For Each row As TOUData.DAYRow In Table.Rows
                    If row.RowState <> DataRowState.Detached AndAlso (row.Number = m_CurrentDayNum And row.ActivePassive = m_TOUtype.ToString) Then
                        ambigusnumber = 0
                        For Each row2 As TOUData.DAYRow In Table.Rows
                            If row2.RowState <> DataRowState.Detached AndAlso (row2.Number = m_CurrentDayNum And row2.ActivePassive = m_TOUtype.ToString) _
                                AndAlso (Not row.IsValid_fromNull() And Not row2.IsValid_fromNull()) Then
                                If row2.Valid_from = row.Valid_from Then
                                    ambigusnumber += 1
                                End If
                                If row2.Valid_from = row.Valid_from And ambigusnumber >= 2 Then
                                    row2.SetColumnError(Table.Valid_fromColumn, "Ambigous time")
                                    row.SetColumnError(Table.Valid_fromColumn, "Ambigous time")
                                    setDayTableErrors = False
                                End If
                            End If
                        Next
                    End If
                Next

                ' Validation if not ValidFromTime -error is not empty time
                For Each row As TOUData.DAYRow In Table.Rows
                    If row.RowState <> DataRowState.Detached AndAlso (row.Number = m_CurrentDayNum And row.ActivePassive = m_TOUtype.ToString) _
                        AndAlso row.IsValid_fromNull() Then
                        row.SetColumnError(Table.Valid_fromColumn, "not a valid time")
                        setDayTableErrors = False
                    End If
                Next

                ' Validation if 00.00 is entered for each table
                firstTime = lastTime
                For Each row As TOUData.DAYRow In Table.Rows
                    If row.RowState <> DataRowState.Detached AndAlso (row.Number = m_CurrentDayNum And row.ActivePassive = m_TOUtype.ToString) _
                        AndAlso Not row.IsValid_fromNull() AndAlso row.Valid_from < firstTime Then
                        firstTime = row.Valid_from
                    End If
                Next
                If firstTime <> midnight Then
                    For Each row As TOUData.DAYRow In Table.Rows
                        If row.RowState <> DataRowState.Detached AndAlso (row.Number = m_CurrentDayNum And row.ActivePassive = m_TOUtype.ToString) _
                            AndAlso Not row.IsValid_fromNull() AndAlso row.Valid_from = firstTime Then
                            row.SetColumnError(Table.Valid_fromColumn, "First time has to be 00.00")
                            setDayTableErrors = False
                        End If
                    Next
                End If

                ' Error if there are too many rows - and if the last valid time is not first
                If getNumberOfRows(m_TOUtype, m_CurrentDayNum) > m_DayTableItemCount Then
                    setDayTableErrors = False
                    latestTime = midnight

                    For Each row As TOUData.DAYRow In Table.Rows
                        If row.RowState <> DataRowState.Detached AndAlso Not row.IsValid_fromNull() AndAlso (row.Valid_from > latestTime _
                            And row.Number = m_CurrentDayNum And row.ActivePassive = m_TOUtype.ToString) Then
                            latestTime = row.Valid_from
                            latestrow = row
                        End If
                    Next

                    If Not IsNothing(latestrow) Then
                        latestrow.SetColumnError(Table.Valid_fromColumn, "Maximum number of rows exceeded.")
                    End If
                End If

                ' Error if  the previous day table has zero switching points
                Dim previousDayTables As Int32 = 1
                If m_CurrentDayNum > 0 Then
                    previousDayTables = getNumberOfRows(m_TOUtype, m_CurrentDayNum - 1)
                End If

                If previousDayTables = 0 Then
                    For Each row As TOUData.DAYRow In Table.Rows
                        If row.RowState <> DataRowState.Detached AndAlso (row.Number = m_CurrentDayNum And row.ActivePassive = m_TOUtype.ToString) _
                            AndAlso Not row.IsValid_fromNull() Then
                            row.SetColumnError(Table.Valid_fromColumn, "Previous day table has no switching points.")
                            setDayTableErrors = False
                        End If
                    Next
                End If
                m_CheckingDayDataAllowed = True
            End If
            RaiseEvent ValueChanged(Me, setDayTableErrors)
        Catch ex As Exception
            m_CheckingDayDataAllowed = True
            Trace.WriteLine("Exception in DayTablesCtrl.setDayTableErrors()")
            Trace.WriteLine(ex.Message)
        End Try
        ' Reflects errors anywhere in the table, including those left from earlier calls on other
        ' day tables.
        Return Me.hasErrors()
    End Function

    ''' <summary>
    ''' A left click on a signal cell of an existing row toggles it between "x" and blank. Grid
    ''' column c maps to data column c + 2, so grid column 1 is data column 3, the first signal. Row
    ''' must be below the view count, which leaves out the grid's new-row line, and the row's first
    ''' column must not be null. Validation runs after every click, whatever the guard's state.
    ''' </summary>
    Private Sub DayTableDG_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DayTableDG.MouseDown
        Dim grid As DataGrid = CType(sender, DataGrid)
        Dim ht As DataGrid.HitTestInfo = grid.HitTest(e.X, e.Y)
        Dim Row As Int32 = ht.Row
        Dim column As Int32 = ht.Column
        Try
            If (m_ProcessingDayTableAllowed) Then
                m_ProcessingDayTableAllowed = False
                If (column > 0) And (Row > -1) And (Row < m_TOUData.DAY.DefaultView.Count) And _
                (e.Button = MouseButtons.Left) And (grid.Controls(2).Enabled) Then
                    Select Case ht.Type
                        Case DataGrid.HitTestType.Cell
                            Dim value As String = CType(m_TOUData.DAY.DefaultView(Row)(column + 2), String)
                            If m_TOUData.DAY.DefaultView(Row)(0) IsNot DBNull.Value Then
                                If value Is DBNull.Value Then
                                    m_TOUData.DAY.DefaultView(Row)(column + 2) = "x"
                                ElseIf value.CompareTo(" ") = 0 Or value.CompareTo("") = 0 Then
                                    m_TOUData.DAY.DefaultView(Row)(column + 2) = "x"
                                Else
                                    m_TOUData.DAY.DefaultView(Row)(column + 2) = " "
                                End If
                                DayTableDG.Refresh()
                            End If

                    End Select
                Else
                    If (Row = -1) And (e.Button = MouseButtons.Left) Then
                        Debug.WriteLine("Mousedown on column header")
                    End If
                End If
                m_ProcessingDayTableAllowed = True
            End If
            setDayTableErrors()
        Catch ex As Exception
            m_ProcessingDayTableAllowed = True
            Trace.WriteLine("Exception in DayTablesCtrl.DayTableDG_MouseDown()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Paste is offered only when CopyPasteTOU.s_ClipboardHasTable reports data for this table's
    ''' name.
    ''' </summary>
    Private Sub ContextMenuDayTable_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuDayTable.Popup
        MenuItemPaste.Enabled = CopyPasteTOU.s_ClipboardHasTable(m_TOUData.DAY.TableName)
    End Sub

    ''' <summary>
    ''' Copies only the day table on show, identified by type and day number.
    ''' </summary>
    Private Sub MenuItemCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemCopy.Click
        CopyPasteTOU.s_CopyTableToClipboard(m_TOUData, m_TOUData.DAY.TableName, m_TOUtype, m_CurrentDayNum)
    End Sub

    ''' <summary>
    ''' The guards stay off during the paste so its row writes trigger no processing. Validation and
    ''' permissions are refreshed once afterwards.
    ''' </summary>
    Private Sub MenuItemPaste_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemPaste.Click
        Try
            m_ProcessingDayTableAllowed = False
            m_CheckingDayDataAllowed = False
            CopyPasteTOU.s_PasteTableFromClipboard(m_TOUData, m_TOUData.DAY.TableName, m_TOUtype, m_CurrentDayNum)
            m_ProcessingDayTableAllowed = True
            m_CheckingDayDataAllowed = True
            setDayTableErrors()
            setDayTableTabsSquareAndAllowNewAndDelete()
        Catch ex As Exception
            m_ProcessingDayTableAllowed = True
            m_CheckingDayDataAllowed = True
            Trace.WriteLine("Exception in DayTablesCtrl.MenuItemPaste_Click()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the rows of both types with one row per TIME_SPAN. The type comes from the
    ''' grandparent element (ACTIVE_DAY_TABLE, anything else counts as passive), and Number is the
    ''' parent DAY's ID minus one. FROM is read by position as hh:mm on 2000-01-01. For example,
    ''' FROM "07:30" with SCRIPT 6 gives 07:30 with signals 2 and 3 set. The handler is detached so
    ''' Clear does not validate on each deletion. The Finally block restores the handler and guards
    ''' and revalidates even when the exception is rethrown.
    ''' </summary>
    Public Sub ReadXML(ByVal xmlDoc As Xml.XmlDocument)
        Try
            RemoveHandler m_TOUData.DAY.DAYRowDeleted, AddressOf DayTableDataRowDeleted
            m_ProcessingDayTableAllowed = False
            m_CheckingDayDataAllowed = False
            m_TOUData.DAY.Clear()

            For Each xNode As XmlNode In xmlDoc.SelectNodes("//TIME_SPAN")
                Dim DayTableName As String

                If xNode.ParentNode.ParentNode.Name = "ACTIVE_DAY_TABLE" Then
                    DayTableName = "ACTIVE"
                Else
                    DayTableName = "PASSIVE"
                End If

                Dim dayRow As TOUData.DAYRow = CType(m_TOUData.DAY.NewRow, TOUData.DAYRow)
                dayRow.ActivePassive = DayTableName
                dayRow.Number = CInt(xNode.ParentNode.Attributes("ID").Value) - 1

                Dim timeFrom As String = xNode.Attributes("FROM").Value
                ' Characters 0-1 and 3-4 are converted implicitly from String to Integer, so FROM
                ' must be zero-padded like "07:30".
                Dim timehh As Integer = timeFrom.Substring(0, 2)
                Dim timemm As Integer = timeFrom.Substring(3, 2)
                Dim dtTimeFrom As DateTime = New DateTime(2000, 1, 1, timehh, timemm, 0)
                dayRow.Valid_from = dtTimeFrom

                Dim script As Integer = xNode.Attributes("SCRIPT").Value
                Dim i As Int32 = 3
                ' Bit k - 1 of SCRIPT sets signal k in data column k + 2, so bit 0 is column 3.
                ' All signal columns are filled, not only those in m_ControlSignalList.
                For wCtrlSignalColumn As Int32 = 1 To MAX_NUM_OF_CONTROL_SIGNAL_COLUMNS
                    If (CType(Math.Pow(2, wCtrlSignalColumn - 1), Integer) And script) <> 0 Then
                        dayRow(wCtrlSignalColumn + (i - 1)) = "x"
                    Else
                        dayRow(wCtrlSignalColumn + (i - 1)) = " "
                    End If
                Next

                m_TOUData.DAY.AddDAYRow(dayRow)
            Next
        Catch ex As Exception
            Trace.WriteLine("Exception in DayTables.readXML()")
            Trace.WriteLine(ex.Message)
            Throw
        Finally
            AddHandler m_TOUData.DAY.DAYRowDeleted, AddressOf DayTableDataRowDeleted
            m_ProcessingDayTableAllowed = True
            m_CheckingDayDataAllowed = True
            setDayTableTabsSquareAndAllowNewAndDelete()
            setDayTableErrors()
        End Try
    End Sub

    ''' <summary>
    ''' Writes ACTIVE_DAY_TABLE and then PASSIVE_DAY_TABLE, each with one DAY element per day number
    ''' present, numbered from 1. This reuses the grid's default view, so modifyDataView is called
    ''' at the end to bring back the grid's filter. The view keeps the type, number and time sort,
    ''' which still orders one day table by time.
    ''' </summary>
    Public Sub WriteXML(ByRef tw As XmlTextWriter)
        Dim dv As New DataView
        Try
            dv = m_TOUData.DAY.DefaultView
            dv.Sort = m_TOUData.DAY.ActivePassiveColumn.ColumnName & ", " & m_TOUData.DAY.NumberColumn.ColumnName & _
                 ", " & m_TOUData.DAY.Valid_fromColumn.ColumnName

            For Table As TOUGlobal.TOUTypes = TOUGlobal.TOUTypes.ACTIVE To TOUGlobal.TOUTypes.PASSIVE
                If Table = TOUGlobal.TOUTypes.ACTIVE Then
                    tw.WriteStartElement("ACTIVE_DAY_TABLE")
                    dv.RowFilter = m_TOUData.DAY.ActivePassiveColumn.ColumnName & " = '" & TOUGlobal.TOUTypes.ACTIVE.ToString.ToUpper(CultureInfo.InvariantCulture) & "'"
                Else
                    tw.WriteStartElement("PASSIVE_DAY_TABLE")
                    dv.RowFilter = m_TOUData.DAY.ActivePassiveColumn.ColumnName & " = '" & TOUGlobal.TOUTypes.PASSIVE.ToString.ToUpper(CultureInfo.InvariantCulture) & "'"
                End If

                Dim old As Int32 = -1
                ' The count is taken while the view holds every row of the type; the view is
                ' narrowed and widened back inside the loop so that index i keeps pointing into
                ' this full, sorted set.
                Dim max As Int32 = dv.Count
                dv.Sort = m_TOUData.DAY.ActivePassiveColumn.ColumnName & ", " & m_TOUData.DAY.NumberColumn.ColumnName & _
                    ", " & m_TOUData.DAY.Valid_fromColumn.ColumnName

                For i As Int32 = 0 To max - 1
                    ' Rows come sorted by number, so a change in number marks the first row of the
                    ' next day table, and each table is written once.
                    If CType(dv(i).Item(m_TOUData.DAY.NumberColumn.ColumnName), Integer) <> old Then
                        old = CType(dv(i).Item(m_TOUData.DAY.NumberColumn.ColumnName), Integer)
                        dv.RowFilter = m_TOUData.DAY.ActivePassiveColumn.ColumnName & " = '" & Table.ToString & _
                                "' and " & m_TOUData.DAY.NumberColumn.ColumnName & " = '" & String.Format(old) & "'"
                        ' Day numbers are stored from 0, but the XML ID starts at 1, matching the
                        ' minus one in ReadXML.
                        writeDay(tw, old + 1, dv)
                        dv.RowFilter = m_TOUData.DAY.ActivePassiveColumn.ColumnName & " = '" & Table.ToString & _
                                 "'"
                        dv.Sort = m_TOUData.DAY.ActivePassiveColumn.ColumnName & ", " & m_TOUData.DAY.NumberColumn.ColumnName & _
                                                 ", " & m_TOUData.DAY.Valid_fromColumn.ColumnName
                    End If
                Next

                If Table = TOUGlobal.TOUTypes.ACTIVE Then
                    tw.WriteEndElement()
                Else
                    tw.WriteEndElement()
                End If
            Next
            modifyDataView()

        Catch ex As Exception
            'Error: Writing Dayprogramm daytables(Daytables in activ and passiv daytable)
            Trace.WriteLine("Exception in DayTablesCtrl.writeXML()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

#End Region
End Class


#End Region
