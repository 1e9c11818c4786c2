' Shows and edits the season rows of a TOUData set in a DataGrid, one tariff type (active or
' passive) at a time, and keeps each row's End date and error marks in step with edits. Setting
' dataSource binds the grid to the SEASON table's DefaultView, filtered by TOUType and sorted by
' Begin, and wires row-change handlers on the SEASON and DAY tables. Each edit runs
' processSeasonTableData, then setEndDate, which derives every End from the next season's Begin,
' then setSeasonTableErrors, which marks bad cells and raises ValueChanged. Two guard flags keep
' these routines from re-entering while their own writes fire further row events, and readXML and
' paste hold the flags down during bulk changes. writeXML and readXML convert the rows of both
' types to and from SEASON and WEEK XML elements.
Option Explicit On 


Imports NORLANIA.General.Common.GlobalizedDateUtility
Imports NORLANIA.MAP.Common
Imports System.Data
Imports System.Windows.Forms
Imports System.Xml
Imports System.Globalization

''' <summary>
''' Control for the active/passive season table
''' it is attached to a TOUData set in the properties
''' </summary>
''' <remarks></remarks>
Public Class SeasonTableCtrl
    Inherits System.Windows.Forms.UserControl

    Private Const NUMBER_OF_SEASON_TABLE_COLUMNS As Integer = 10

    ''' <summary>
    ''' SEASON table of m_TOUData; its DefaultView is the grid's data source and is also used by
    ''' writeXML, which changes its filter and sort.
    ''' </summary>
    Private m_SeasonData As TOUData.SEASONDataTable
    ''' <summary>
    ''' Current tariff type; its ToString text is matched against each row's ActivePassive value by
    ''' the view filter and by every row loop below.
    ''' </summary>
    Private m_TOUtype As TOUGlobal.TOUTypes
    Private m_TOUData As TOUData
    Private ChangedRowProcessing As Boolean

    ''' <summary>
    ''' Upper limit on visible seasons; going over it makes setSeasonTableErrors mark the row with
    ''' the latest Begin.
    ''' </summary>
    Private m_MaxNumberOfSeasons As Integer = 8

    ''' <summary>
    ''' Calendar used to build the reference-year dates and to read day and month back out; the
    ''' Calendar property replaces it.
    ''' </summary>
    Private m_Cal As Calendar = New GregorianCalendar
    ''' <summary>
    ''' Re-entry guard shared by processSeasonTableData and setEndDate: while False both return
    ''' without doing any work. setEndDate's own End writes raise SEASONRowChanged, which would
    ''' otherwise call straight back into it.
    ''' </summary>
    Private m_ProcessingSeasonDataAllowed As Boolean = True

    ''' <summary>
    ''' Re-entry guard for setSeasonTableErrors; readXML and paste clear it so that bulk row changes
    ''' do not each start a full check.
    ''' </summary>
    Private m_CheckingSeasonDataAllowed As Boolean = True

    Public Sub New()
        MyBase.New()
        InitializeComponent()
    End Sub


    '------------------------------------------------------------------------------
    '   initializeDataGrid
    '------------------------------------------------------------------------------
    Private Sub initializeDataGrid()
        ' Builds the table style that Calendar and SeasonDG_CurrentCellChanged later read back as
        ' TableStyles(0). Any exception is swallowed without a trace, leaving the grid with
        ' default columns.
        Try
            Dim TableStyle As DataGridTableStyle = New DataGridTableStyle

            ' initialize TableStyle
            '----------------------

            TableStyle.MappingName = m_SeasonData.TableName
            TableStyle.BackColor = Color.LightGray
            TableStyle.AlternatingBackColor = Color.LightGoldenrodYellow
            ' Grid sorting is off because row order comes from the view's Sort on Begin, set by
            ' dataSource and processSeasonTableData.
            TableStyle.AllowSorting = False


            ' initialize the individual column styles

            Dim beginColumn As New DateGridTextBoxCalenderColumn
            With beginColumn
                .MappingName = m_SeasonData.BeginColumn.ColumnName
                .HeaderText = My.Resources.GeneralTouResources.TOU_HEADER_TEXT_BEGIN
                .Width = 65

                ' Only day and month are shown; every date is built in the fixed reference year
                ' used by setEndDate and readXML, so the year carries nothing for the user.
                .Format = "dd.MM."
                ' The column uses the control's calendar so that displayed day and month match
                ' what setEndDate and writeXML compute.
                .Calendar = m_Cal
            End With

            Dim endColumn As New DateGridTextBoxCalenderColumn
            With endColumn
                .MappingName = m_SeasonData.EndTimeColumn.ColumnName
                .HeaderText = My.Resources.GeneralTouResources.TOU_HEADER_TEXT_END
                .Width = 65

                .Format = "dd.MM."
                ' End is read-only because setEndDate derives it from the following season's
                ' Begin; SeasonDG_CurrentCellChanged steps the cursor past read-only columns.
                .ReadOnly = True
                .Calendar = m_Cal
            End With

            Dim DayCol1 As New ColoredTextBoxColumn
            With DayCol1
                .MappingName = m_SeasonData.MonColumn.ColumnName
                ' Weekday columns hold day-table numbers; headers come from GetDayLabel with index
                ' 1 to 7 and the UI culture, in Monday-to-Sunday column order.
                .HeaderText = GetDayLabel(1, m_Cal, My.Application.UICulture)
                .Width = 48
                .Alignment = HorizontalAlignment.Center
            End With

            Dim Daycol2 As New ColoredTextBoxColumn
            With Daycol2
                .MappingName = m_SeasonData.TueColumn.ColumnName
                .HeaderText = GetDayLabel(2, m_Cal, My.Application.UICulture)
                .Width = 48
                .Alignment = HorizontalAlignment.Center
            End With

            Dim Daycol3 As New ColoredTextBoxColumn
            With Daycol3
                .MappingName = m_SeasonData.WedColumn.ColumnName
                .HeaderText = GetDayLabel(3, m_Cal, My.Application.UICulture)
                .Width = 48
                .Alignment = HorizontalAlignment.Center
            End With

            Dim Daycol4 As New ColoredTextBoxColumn
            With Daycol4
                .MappingName = m_SeasonData.ThuColumn.ColumnName
                .HeaderText = GetDayLabel(4, m_Cal, My.Application.UICulture)
                .Width = 48
                .Alignment = HorizontalAlignment.Center
            End With

            Dim Daycol5 As New ColoredTextBoxColumn
            With Daycol5
                .MappingName = m_SeasonData.FriColumn.ColumnName
                .HeaderText = GetDayLabel(5, m_Cal, My.Application.UICulture)
                .Width = 48
                .Alignment = HorizontalAlignment.Center
            End With

            Dim Daycol6 As New ColoredTextBoxColumn
            With Daycol6
                .MappingName = m_SeasonData.SatColumn.ColumnName
                .HeaderText = GetDayLabel(6, m_Cal, My.Application.UICulture)
                .Width = 48
                .Alignment = HorizontalAlignment.Center
            End With

            Dim Daycol7 As New ColoredTextBoxColumn
            With Daycol7
                .MappingName = m_SeasonData.SunColumn.ColumnName
                .HeaderText = GetDayLabel(7, m_Cal, My.Application.UICulture)
                .Width = 48
                .Alignment = HorizontalAlignment.Center
            End With

            ' The adding order fixes the on-screen order: Begin, End, then Monday to Sunday; the
            ' cursor skipping in SeasonDG_CurrentCellChanged works on these positions.
            TableStyle.GridColumnStyles.Add(beginColumn)
            TableStyle.GridColumnStyles.Add(endColumn)
            TableStyle.GridColumnStyles.Add(DayCol1)
            TableStyle.GridColumnStyles.Add(Daycol2)
            TableStyle.GridColumnStyles.Add(Daycol3)
            TableStyle.GridColumnStyles.Add(Daycol4)
            TableStyle.GridColumnStyles.Add(Daycol5)
            TableStyle.GridColumnStyles.Add(Daycol6)
            TableStyle.GridColumnStyles.Add(Daycol7)

            ' add the table style to the DataGrid's table style collection
            '-------------------------------------------------------------
            SeasonDG.TableStyles.Add(TableStyle)

        Catch e As Exception
        End Try


    End Sub

    '------------------------------------------------------------------------------
    '   ValueChanged - EventHandler
    '------------------------------------------------------------------------------
    Public Delegate Sub ValueChangedEventHandler(ByVal obj As Object, ByVal data As Boolean)

    ''' <summary>
    ''' Raised at the end of every completed setSeasonTableErrors pass; data is True only when no
    ''' check found an error.
    ''' </summary>
    Public Event ValueChanged As ValueChangedEventHandler

    '------------------------------------------------------------------------------
    '   hasErrors()
    '------------------------------------------------------------------------------
    Public Function hasErrors() As Boolean
        ' Reports errors on any row of the bound table, including rows of the other tariff type
        ' hidden by the filter; with no data source bound it returns False.
        If Not CType(SeasonDG.DataSource, DataView) Is Nothing Then
            Return CType(SeasonDG.DataSource, DataView).Table.HasErrors
        Else
            Return False
        End If

    End Function

    ''' <summary>
    ''' Replacing the calendar also pushes it into every date column of the first table style, if
    ''' one exists yet; otherwise initializeDataGrid picks up m_Cal when it builds the style. End
    ''' dates are not recomputed here.
    ''' </summary>
    Public Property Calendar() As Globalization.Calendar
        Get
            Return m_Cal
        End Get
        Set(ByVal value As Globalization.Calendar)
            m_Cal = value

            Try
                ' Count is used as a Boolean, so any non-zero number of styles counts as present.
                If SeasonDG.TableStyles.Count Then
                    For Each item As DataGridColumnStyle In SeasonDG.TableStyles(0).GridColumnStyles
                        If TypeOf item Is DateGridTextBoxCalenderColumn Then
                            DirectCast(item, DateGridTextBoxCalenderColumn).Calendar = m_Cal
                        End If
                    Next
                End If
            Catch ex As Exception

            End Try
        End Set
    End Property

    ''' <summary>
    ''' Setting the limit revalidates at once, so the too-many-seasons mark and ValueChanged follow
    ''' the new value.
    ''' </summary>
    Public Property maxNumberOfSeasons() As Integer
        Get
            Return m_MaxNumberOfSeasons
        End Get
        Set(ByVal Number As Integer)
            m_MaxNumberOfSeasons = Number
            setSeasonTableErrors()
        End Set
    End Property

    ''' <summary>
    ''' Default property indexed by tariff type: the getter ignores the index and returns the bound
    ''' set, while the setter uses it as the TOUType to display. Assigning Nothing changes nothing.
    ''' </summary>
    Default Public Property dataSource(ByVal type As TOUGlobal.TOUTypes) As TOUData
        '------------------------------------------------------------------------------
        '   get datasource
        '------------------------------------------------------------------------------
        Get
            Return m_TOUData
        End Get

        '------------------------------------------------------------------------------
        '   set datasource
        '------------------------------------------------------------------------------
        Set(ByVal value As TOUData)
            Try
                If Not IsNothing(value) Then
                    m_TOUData = value
                    m_SeasonData = m_TOUData.SEASON

                    ' TOUType is set before binding so the RowFilter is in place when the grid
                    ' first reads the view; its setEndDate call already runs against the new
                    ' table.
                    Me.TOUType = type

                    ' Sorting by Begin keeps seasons in date order on screen and in the grid's row
                    ' indexes.
                    m_SeasonData.DefaultView.Sort = m_SeasonData.BeginColumn.ColumnName

                    SeasonDG.DataSource = m_SeasonData.DefaultView

                    ' Season row changes and deletions drive the recompute-and-validate cycle;
                    ' both DAY events lead to revalidation because each season's weekday cells are
                    ' checked against the DAY table.
                    AddHandler m_SeasonData.SEASONRowChanged, AddressOf Season_RowChanged
                    AddHandler m_SeasonData.SEASONRowDeleted, AddressOf Season_RowDeleted
                    AddHandler m_TOUData.DAY.DAYRowDeleted, AddressOf DayTableDataRowDeleted
                    AddHandler m_TOUData.DAY.DAYRowChanged, AddressOf DayTableDataRowDeleted

                    ' Set default values for this table:
                    m_TOUData.SEASON.MonColumn.DefaultValue = 1
                    ' Every weekday column defaults to 1, so a new season row refers to day table
                    ' 1, which dayTableAvailable looks up as DAY Number 0.
                    m_TOUData.SEASON.TueColumn.DefaultValue = 1
                    m_TOUData.SEASON.WedColumn.DefaultValue = 1
                    m_TOUData.SEASON.ThuColumn.DefaultValue = 1
                    m_TOUData.SEASON.FriColumn.DefaultValue = 1
                    m_TOUData.SEASON.SatColumn.DefaultValue = 1
                    m_TOUData.SEASON.SunColumn.DefaultValue = 1

                    ' Styling comes after binding because it takes its mapping names from
                    ' m_SeasonData; validation comes last so the first ValueChanged reflects the
                    ' loaded rows.
                    initializeDataGrid()
                    setSeasonTableErrors()
                End If

            Catch e As Exception
                ' Failures are only traced, so the control can be left partly bound.
                Trace.WriteLine("Exception in SeasonTableCtrl.dataSource()")
                Trace.WriteLine(e.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Switches which tariff type the grid shows and edits.
    ''' </summary>
    Public Property TOUType() As TOUGlobal.TOUTypes
        '------------------------------------------------------------------------------
        '   get tou type
        '------------------------------------------------------------------------------
        Get
            Return m_TOUtype
        End Get


        '------------------------------------------------------------------------------
        '   set tou type
        '------------------------------------------------------------------------------
        Set(ByVal value As TOUGlobal.TOUTypes)
            m_TOUtype = value

            ' Filter active / passive rows here
            If Not IsNothing(m_SeasonData) Then
                ' The filter matches ActivePassive against the enum's text, e.g. TOUTypes.ACTIVE
                ' gives ActivePassive = 'ACTIVE', the same text readXML stores.
                m_SeasonData.DefaultView.RowFilter _
                     = m_SeasonData.ActivePassiveColumn.ColumnName & " = '" & _
                        m_TOUtype.ToString() & "'"

                ' New rows typed into the grid take the current type, so they stay visible under
                ' the filter.
                m_SeasonData.ActivePassiveColumn.DefaultValue = m_TOUtype.ToString()
            End If

            '  new title names
            If m_TOUtype = TOUGlobal.TOUTypes.ACTIVE Then
                Me.SeasonDG.CaptionText = My.Resources.GeneralTouResources.TOU_ACTIVE_SEASON_TABLE_TITLE
            Else
                Me.SeasonDG.CaptionText = My.Resources.GeneralTouResources.TOU_PASSIVE_SEASON_TABLE_TITLE
            End If

            ' End dates are recomputed for the rows now visible, since setEndDate walks only the
            ' filtered view.
            setEndDate()

            SeasonDG.Refresh()
        End Set
    End Property

    ''' <summary>
    ''' Bound to both DAYRowDeleted and DAYRowChanged: any DAY change can make a season's day
    ''' reference valid or invalid, so only the checks are rerun.
    ''' </summary>
    Private Sub DayTableDataRowDeleted(ByVal sender As Object, ByVal e As TOUData.DAYRowChangeEvent)

        setSeasonTableErrors()
    End Sub

    '------------------------------------------------------------------------------
    '   dataGrid row deleted
    '------------------------------------------------------------------------------
    Private Sub Season_RowDeleted(ByVal sender As Object, ByVal e As TOUData.SEASONRowChangeEvent)
        ' called when a row is deleted
        ' clears the links in a list consistent
        ' to user changes

        processSeasonTableData()

        ' End dates are recomputed before validating because the End check compares each End with
        ' the same next-Begin rule that setEndDate applies.
        setEndDate()
        setSeasonTableErrors()
    End Sub

    '------------------------------------------------------------------------------
    '   dataGrid row changed / deleted
    '------------------------------------------------------------------------------
    Private Sub Season_RowChanged(ByVal sender As Object, ByVal e As TOUData.SEASONRowChangeEvent)

        ' Fires for every change to a SEASON row, including setEndDate's own End writes; the guard
        ' then makes processSeasonTableData and setEndDate return at once while
        ' setSeasonTableErrors still runs.
        processSeasonTableData()

        setEndDate()
        setSeasonTableErrors()
    End Sub


    Private Sub processSeasonTableData()
        ' Reapplies the Begin sort on the view and, when the visible seasons are within the limit,
        ' lets the grid add new rows; the guard is held meanwhile. Both branches leave the sort as
        ' Begin ascending.
        Try
            Dim ColName As String = m_SeasonData.BeginColumn.ColumnName

            If m_ProcessingSeasonDataAllowed Then
                m_ProcessingSeasonDataAllowed = False

                For Each dr As DataRow In m_SeasonData.Rows
                    If dr.RowState <> DataRowState.Detached AndAlso dr(ColName) IsNot DBNull.Value Then
                        Dim d As Date = CType(dr(ColName), Date)
                    End If
                Next

                ' DefaultView.Count counts only rows that pass the tariff-type filter.
                If m_SeasonData.DefaultView.Count > m_MaxNumberOfSeasons Then
                    m_SeasonData.DefaultView.Sort = "Begin DESC"
                    m_SeasonData.DefaultView.Sort = "Begin ASC"
                Else
                    m_SeasonData.DefaultView.AllowNew = True
                    m_SeasonData.DefaultView.Sort = "Begin ASC"
                End If

                m_ProcessingSeasonDataAllowed = True
            End If
        Catch e As Exception
            Trace.WriteLine("Exception in SeasonTableCtrl.processSeasonTableData()")
            Trace.WriteLine(e.Message)
            ' The guard is released on failure too, or later edits would never be processed.
            m_ProcessingSeasonDataAllowed = True
        End Try

    End Sub

    '------------------------------------------------------------------------------
    '   set global endDate to the global table
    '------------------------------------------------------------------------------
    Private Sub setEndDate()
        ' ownsGuard records whether this call took the guard, so the Finally releases it only then
        ' and a nested call cannot release a guard its caller holds.
        Dim ownsGuard As Boolean = False
        Try
            If m_ProcessingSeasonDataAllowed Then
                m_ProcessingSeasonDataAllowed = False
                ownsGuard = True

                ' Dates are built in the year m_Cal reports for GetReferenceLeapYearDate; readXML
                ' builds Begin dates in the same year, so comparisons only see day and month.
                Dim leapyear As Integer = m_Cal.GetYear(GetReferenceLeapYearDate)

                Dim leapmonth As Integer = m_Cal.GetMonthsInYear(leapyear)
                ' enddate is the last day of the year's last month; under the default Gregorian
                ' calendar, 12 months and 31 days give 31 December.
                Dim leapday As Integer = m_Cal.GetDaysInMonth(leapyear, m_Cal.GetMonthsInYear(leapyear))
                Dim enddate As Date = New Date(leapyear, leapmonth, leapday, 0, 0, 0, m_Cal)
                Dim beginOfYear As Date = New Date(leapyear, 1, 1, 0, 0, 0, m_Cal)
                ' succbeginFound collects the latest Begin among the visible rows; minBegin
                ' collects the next Begin after the current row's.
                Dim succbeginFound As Date = Nothing
                ' One day, subtracted from the next season's Begin to get the current season's
                ' End.
                Dim timespan As TimeSpan = New TimeSpan(24, 0, 0)

                If Not IsNothing(m_SeasonData) Then
                    Dim EndTimeColumnName As String = m_SeasonData.EndTimeColumn.ColumnName

                    Dim minBegin As Date = New Date(leapyear, leapmonth, leapday, 0, 0, 0, m_Cal)
                    Dim seasonEnumerator As IEnumerator = Nothing
                    Dim SeasonDataEntry As TOUData.SEASONRow = Nothing

                    ' Outer walk over the visible rows; for each one a second walk over the same
                    ' view finds its successor.
                    seasonEnumerator = m_SeasonData.DefaultView.GetEnumerator()
                    While seasonEnumerator.MoveNext()
                        SeasonDataEntry = CType(CType(seasonEnumerator.Current, DataRowView).Row, TOUData.SEASONRow)
                        If SeasonDataEntry.RowState <> DataRowState.Detached Then
                            ' Reset for each row: when no later Begin exists, minBegin stays at
                            ' enddate.
                            minBegin = enddate
                            succbeginFound = beginOfYear

                            '------------------------------------------------------------------------
                            Dim succEnumerator As IEnumerator = Nothing
                            Dim succBeginSeasonDtEntry As TOUData.SEASONRow = Nothing

                            succEnumerator = m_SeasonData.DefaultView.GetEnumerator()
                            While succEnumerator.MoveNext()
                                succBeginSeasonDtEntry = CType(CType(succEnumerator.Current, DataRowView).Row, TOUData.SEASONRow)
                                ' Pairs where either row lacks a Begin are ignored.
                                If succBeginSeasonDtEntry.RowState <> DataRowState.Detached AndAlso succBeginSeasonDtEntry.ActivePassive = m_TOUtype.ToString() AndAlso (Not SeasonDataEntry.IsBeginNull() And Not succBeginSeasonDtEntry.IsBeginNull()) Then
                                    ' Keeps the smallest Begin strictly after the current row's,
                                    ' e.g. for Begins 01.01, 01.04 and 01.10 with current row
                                    ' 01.01 it ends at 01.04.
                                    If DateTime.Compare(succBeginSeasonDtEntry.Begin, SeasonDataEntry.Begin) > 0 And DateTime.Compare(succBeginSeasonDtEntry.Begin, minBegin) < 0 Then
                                        minBegin = succBeginSeasonDtEntry.Begin
                                    End If

                                    'store biggest 'begin' in succBeginFound
                                    If DateTime.Compare(succBeginSeasonDtEntry.Begin, succbeginFound) > 0 Then
                                        succbeginFound = succBeginSeasonDtEntry.Begin
                                    End If
                                    '-----------------------------------------------------------------------------------------
                                End If
                            End While

                            '-------------------------------------------------------------------------------------------------
                            'If 'Begin' is the biggest begin of all seasons then set 'End' to 31-December(in example for 2004)
                            '------------------------------------------------------------------------------------------------
                            If Not SeasonDataEntry.IsBeginNull Then
                                ' Case 0 means this row has the latest Begin and ends on enddate;
                                ' every other row ends one day before its successor. With Begins
                                ' 01.01, 01.04 and 01.10 the Ends become 31.03, 30.09 and enddate.
                                Select Case (DateTime.Compare(SeasonDataEntry.Begin, succbeginFound))
                                    Case 0
                                        ' End is written only when empty or different, so rows
                                        ' that are already correct are left untouched and raise no
                                        ' further change events.
                                        If SeasonDataEntry(EndTimeColumnName) Is DBNull.Value Then
                                            SeasonDataEntry(EndTimeColumnName) = enddate
                                        ElseIf DateTime.Compare(CDate(SeasonDataEntry(EndTimeColumnName)), enddate) <> 0 Then
                                            SeasonDataEntry(EndTimeColumnName) = enddate
                                        End If
                                    Case Else
                                        ' *** new setting end to the beginning of next season -1, not for the last one
                                        If SeasonDataEntry(EndTimeColumnName) Is DBNull.Value Then
                                            SeasonDataEntry(EndTimeColumnName) = minBegin.Subtract(timespan)
                                        ElseIf DateTime.Compare(CDate(SeasonDataEntry(EndTimeColumnName)), minBegin.Subtract(timespan)) <> 0 Then
                                            SeasonDataEntry(EndTimeColumnName) = minBegin.Subtract(timespan)
                                        End If
                                End Select
                                '-----------------------------------------------------------------------------------------------
                            End If
                        End If
                    End While
                End If
            End If
        Catch e As Exception
            Trace.WriteLine("Exception in SeasonTableCtrl.setEndDate()")
            Trace.WriteLine(e.Message)
        Finally
            If ownsGuard Then
                m_ProcessingSeasonDataAllowed = True
            End If
        End Try
    End Sub

    '------------------------------------------------------------------------------
    '   setSeasonTableErrors
    '------------------------------------------------------------------------------
    Public Function setSeasonTableErrors() As Boolean
        ' Starts False, so the function returns False when no table is bound or when a check is
        ' already running under the guard.
        Dim ErrorFree As Boolean
        Dim OldBegin As Date = DateTime.MinValue
        Dim OldSaisonBegin As Date = DateTime.MinValue
        Dim BiggestBegin As Date = DateTime.MinValue

        ' Same reference-year bounds as setEndDate, so the End check reproduces its rule exactly.
        Dim leapyear As Integer = m_Cal.GetYear(GetReferenceLeapYearDate)
        Dim leapmonth As Integer = m_Cal.GetMonthsInYear(leapyear)
        Dim leapday As Integer = m_Cal.GetDaysInMonth(leapyear, m_Cal.GetMonthsInYear(leapyear))
        Dim tempRow As DataRow = Nothing

        Dim beginOfYear As Date = New Date(leapyear, 1, 1, 0, 0, 0, m_Cal)
        Dim enddate As Date = New Date(leapyear, leapmonth, leapday, 0, 0, 0, m_Cal)
        Dim timespan As TimeSpan = New TimeSpan(24, 0, 0)


        If Not IsNothing(m_SeasonData) Then
            Try
                Dim BeginColumnName As String = m_SeasonData.BeginColumn.ColumnName
                Dim EndColumnName As String = m_SeasonData.EndTimeColumn.ColumnName

                ' Column ordinal in the SEASON table, as SetColumnError takes it here: 1 is Begin,
                ' 2 is End and 3 to 9 are the weekday cells.
                Dim ErrorColumn As Integer = 1   'BeginColumn

                If m_CheckingSeasonDataAllowed Then
                    ' The guard is held for the whole pass and restored both before ValueChanged
                    ' is raised and in the Catch.
                    m_CheckingSeasonDataAllowed = False

                    ' clear all errors in tablerows
                    For Each CSSRow As TOUData.SEASONRow In m_SeasonData.Rows
                        ' Only rows of the current type are cleared, so marks on the other type's
                        ' rows stay until that type is shown and checked.
                        If CSSRow.RowState <> DataRowState.Detached AndAlso CSSRow.ActivePassive = m_TOUtype.ToString() Then
                            CSSRow.ClearErrors()
                        End If
                    Next

                    ErrorFree = True

                    '-----------------------------------------------------------------
                    ' test for Begin dates identical
                    '-----------------------------------------------------------------
                    Dim Count As Integer = 0

                    For Each CSSRow1 As TOUData.SEASONRow In m_SeasonData.Rows
                        If CSSRow1.RowState <> DataRowState.Detached AndAlso CSSRow1.ActivePassive = m_TOUtype.ToString() Then
                            ' Counts rows that share this Begin, itself included; from the second
                            ' match on, both the matching row and the outer row get marked. With
                            ' two rows on 01.03, the pass for the first one marks both; with
                            ' three, every one ends up marked.
                            Count = 0
                            For Each CSSRow As TOUData.SEASONRow In m_SeasonData.Rows
                                If CSSRow.RowState <> DataRowState.Detached AndAlso CSSRow.ActivePassive = m_TOUtype.ToString() Then
                                    If (Not CSSRow1(BeginColumnName) Is DBNull.Value) And (Not CSSRow(BeginColumnName) Is DBNull.Value) Then
                                        If CDate(CSSRow(BeginColumnName)) = CDate(CSSRow1(BeginColumnName)) Then
                                            Count = Count + 1
                                        End If

                                        If CDate(CSSRow(BeginColumnName)) = CDate(CSSRow1(BeginColumnName)) And Count >= 2 Then
                                            CSSRow.SetColumnError(ErrorColumn, "Ambigous date")
                                            CSSRow1.SetColumnError(ErrorColumn, "Ambigous date")
                                            ErrorFree = False
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    Next

                    '-----------------------------------------------------------------
                    ' test all rows for not available day tables
                    '-----------------------------------------------------------------
                    For Each SeasonDataRow As TOUData.SEASONRow In m_SeasonData.Rows
                        If SeasonDataRow.RowState <> DataRowState.Detached AndAlso SeasonDataRow.ActivePassive = m_TOUtype.ToString() Then
                            ' Ordinals 3 to 9 are the Monday-to-Sunday cells; a cell value n is
                            ' looked up as DAY Number n - 1, so value 1 needs a DAY row numbered
                            ' 0. An empty cell makes CInt throw, which ends the pass in the Catch.
                            For i As Integer = 3 To 9 Step 1
                                ' is day table available ?
                                If Not dayTableAvailable(CInt(SeasonDataRow(i)) - 1) Then
                                    SeasonDataRow.SetColumnError(i, "Day table not available")
                                    ErrorFree = False
                                End If
                            Next
                        End If
                    Next

                    '-----------------------------------------------------------------
                    ' first looking for biggest begin (FOR CHANGED TOU END)
                    '-----------------------------------------------------------------
                    BiggestBegin = enddate
                    ' Despite its name, BiggestBegin ends up as the earliest Begin: it starts at
                    ' enddate and is lowered by each smaller Begin.
                    For Each SeasonDataRow As TOUData.SEASONRow In m_SeasonData.Rows
                        If SeasonDataRow.RowState <> DataRowState.Detached AndAlso SeasonDataRow.ActivePassive = m_TOUtype.ToString() Then
                            If SeasonDataRow(BeginColumnName) IsNot DBNull.Value Then
                                If DateTime.Compare(CDate(SeasonDataRow(BeginColumnName)), BiggestBegin) < 0 Then
                                    ' found begin date which is smaller than the found childtou max date
                                    BiggestBegin = CDate(SeasonDataRow(BeginColumnName))
                                End If
                            End If
                        End If
                    Next

                    '-----------------------------------------------------------------
                    ' Check for correct first day in the list
                    '-----------------------------------------------------------------
                    If Not (DateTime.Compare(BiggestBegin, beginOfYear) = 0) Then
                        ' Runs only when the earliest Begin is not the first day of the reference
                        ' year; every row holding that earliest date is marked, e.g. when the
                        ' earliest season starts on 01.02.
                        For Each SeasonDataRow As TOUData.SEASONRow In m_SeasonData.Rows
                            If SeasonDataRow.RowState <> DataRowState.Detached AndAlso SeasonDataRow.ActivePassive = m_TOUtype.ToString() Then
                                If (SeasonDataRow(BeginColumnName) IsNot DBNull.Value) AndAlso
                                        (DateTime.Compare(CDate(SeasonDataRow(BeginColumnName)), BiggestBegin) = 0) Then
                                    SeasonDataRow.SetColumnError(ErrorColumn, "First date has to be 01.01")
                                    ErrorFree = False
                                End If
                            End If
                        Next
                    End If

                    '-----------------------------------------------------------------
                    ' check for NULL entries as data
                    '-----------------------------------------------------------------
                    For Each SeasonDataRow As TOUData.SEASONRow In m_SeasonData.Rows
                        If SeasonDataRow.RowState <> DataRowState.Detached AndAlso SeasonDataRow.ActivePassive = m_TOUtype.ToString() Then
                            ' A row without a Begin gets the mark on its Begin cell.
                            If SeasonDataRow(BeginColumnName) Is DBNull.Value Then
                                SeasonDataRow.SetColumnError(ErrorColumn, "Not a valid date")
                            End If
                        End If
                    Next


                    ' The End check below marks ordinal 2; the later limit check writes to ordinal
                    ' 1 directly.
                    ErrorColumn = 2   '=  EndColumn

                    '-----------------------------------------------------------
                    ' End Time is correct ?
                    '-----------------------------------------------------------
                    For Each SeasonDataRow As TOUData.SEASONRow In m_SeasonData.Rows
                        ' For each row, finds the next later Begin (OldBegin) and the latest Begin
                        ' overall (OldSaisonBegin), the same search setEndDate performs.
                        If SeasonDataRow.RowState <> DataRowState.Detached AndAlso SeasonDataRow.ActivePassive = m_TOUtype.ToString() Then
                            'next begin OldBegin
                            'greatest begin OldSaisonBegin
                            OldBegin = enddate
                            OldSaisonBegin = beginOfYear

                            For Each SeasonDataRow1 As TOUData.SEASONRow In m_SeasonData.Rows
                                If SeasonDataRow1.RowState <> DataRowState.Detached AndAlso SeasonDataRow1.ActivePassive = m_TOUtype.ToString() Then
                                    If (Not SeasonDataRow(BeginColumnName) Is DBNull.Value) And (Not SeasonDataRow1(BeginColumnName) Is DBNull.Value) Then
                                        'compair the 'begin' of all seasons to get the the biggest and the next one
                                        If DateTime.Compare(CDate(SeasonDataRow1(BeginColumnName)), CDate(SeasonDataRow(BeginColumnName))) > 0 And DateTime.Compare(CDate(SeasonDataRow1(BeginColumnName)), OldBegin) < 0 Then
                                            ' found begin  Date which is bigger then current and smaller than 
                                            ' next begin Date found so far
                                            OldBegin = CDate(SeasonDataRow1(BeginColumnName))
                                        End If
                                        '________________________________________________________
                                        'store biggest 'Begin' in OldSaisonBegin
                                        If DateTime.Compare(CDate(SeasonDataRow1(BeginColumnName)), OldSaisonBegin) > 0 Then
                                            OldSaisonBegin = CDate(SeasonDataRow1(BeginColumnName))
                                        End If
                                        '________________________________________________________
                                    End If
                                End If
                            Next
                            '--------------------------------------------------------------------------
                            If Not SeasonDataRow(BeginColumnName) Is DBNull.Value Then
                                ' The row with the latest Begin must end on enddate and any other
                                ' row one day before the next Begin; an empty End is always marked
                                ' here.
                                If DateTime.Compare(CDate(SeasonDataRow(BeginColumnName)), OldSaisonBegin) = 0 Then
                                    If SeasonDataRow(EndColumnName) Is DBNull.Value Then
                                        SeasonDataRow.SetColumnError(ErrorColumn, "End date not properly set")
                                        ErrorFree = False
                                    ElseIf DateTime.Compare(CDate(SeasonDataRow(EndColumnName)), enddate) <> 0 Then
                                        SeasonDataRow.SetColumnError(ErrorColumn, "End date not properly set")

                                        ErrorFree = False
                                    End If
                                Else
                                    If SeasonDataRow(EndColumnName) Is DBNull.Value Then
                                        SeasonDataRow.SetColumnError(ErrorColumn, "End date not properly set")
                                        ErrorFree = False
                                    ElseIf DateTime.Compare(CDate(SeasonDataRow(EndColumnName)), OldBegin.Subtract(timespan)) <> 0 Then
                                        SeasonDataRow.SetColumnError(ErrorColumn, "End date not properly set")

                                        ErrorFree = False
                                    End If
                                End If
                            End If
                        End If
                    Next

                    '-----------------------------------------------------------
                    ' too many entries in the table
                    '-----------------------------------------------------------
                    If m_SeasonData.DefaultView.Count > m_MaxNumberOfSeasons Then
                        ' Over the limit, the flag is cleared and one row is marked: the one with
                        ' the latest Begin, e.g. nine visible rows under a limit of 8 mark the
                        ' season that starts last.
                        ErrorFree = False
                        OldSaisonBegin = beginOfYear

                        ' first looking for biggest begin (which has the error)
                        If m_SeasonData.DefaultView.Count > 0 Then
                            ' we know that we have at least one element so far

                            For Each SeasonDataRow As TOUData.SEASONRow In m_SeasonData.Rows
                                ' tempRow first falls back to the last current-type row in table
                                ' order, so some row is marked even if no Begin lies after the
                                ' first day of the year.
                                If SeasonDataRow.RowState <> DataRowState.Detached AndAlso SeasonDataRow.ActivePassive = m_TOUtype.ToString() Then
                                    tempRow = SeasonDataRow
                                End If
                            Next
                        End If

                        For Each SeasonDataRow As TOUData.SEASONRow In m_SeasonData.Rows
                            If SeasonDataRow.RowState <> DataRowState.Detached AndAlso SeasonDataRow.ActivePassive = m_TOUtype.ToString() Then
                                If SeasonDataRow(BeginColumnName) IsNot DBNull.Value Then
                                    If DateTime.Compare(CDate(SeasonDataRow(BeginColumnName)), OldSaisonBegin) > 0 Then
                                        ' found begin date which is bigger than the found date so far
                                        OldSaisonBegin = CDate(SeasonDataRow(BeginColumnName))
                                        tempRow = SeasonDataRow
                                    End If
                                End If
                            End If
                        Next

                        ' Writes to ordinal 1, the Begin cell, directly rather than through
                        ' ErrorColumn.
                        tempRow.SetColumnError(1, "Maximum number of seasons exceeded.")

                    End If


                    ' The guard is released before raising ValueChanged, so a handler that edits
                    ' rows can start a new check.
                    m_CheckingSeasonDataAllowed = True

                    RaiseEvent ValueChanged(Me, ErrorFree)
                End If

            Catch ex As Exception
                ' A failed pass releases the guard but raises no ValueChanged, and the result is
                ' whatever ErrorFree held when the exception occurred.
                m_CheckingSeasonDataAllowed = True
                Trace.WriteLine("Exception in SeasonTableCtrl.setSeasonTableErrors()")
                Trace.WriteLine(ex.Message)
            End Try

        End If

        setSeasonTableErrors = ErrorFree
    End Function

    ''' <summary>
    ''' Looks for at least one attached DAY row with this Number and the current tariff type; on an
    ''' exception it reports False.
    ''' </summary>
    Private Function dayTableAvailable(ByVal DTnumber As Integer) As Boolean

        Dim DTavailable As Integer
        Dim dayoftables As Boolean
        DTavailable = 0
        dayoftables = False

        Try
            For Each DayDataRow As TOUData.DAYRow In m_TOUData.DAY
                If Not (DayDataRow.RowState = DataRowState.Detached) Then
                    ' Both conditions are always evaluated; any single match is enough, extra
                    ' matches only raise the count.
                    If DayDataRow.Number = DTnumber And DayDataRow.ActivePassive = m_TOUtype.ToString() Then
                        DTavailable = DTavailable + 1
                    End If
                End If
            Next

            If DTavailable > 0 Then
                dayoftables = True
            End If
        Catch e As Exception
            Trace.WriteLine("Exception in SeasonTableCtrl.dayTableAvailable()")
            Trace.WriteLine(e.Message)
        End Try

        Return dayoftables

    End Function

    ''' <summary>
    ''' Leaving a cell is treated as an edit boundary: it runs the same process, End and check cycle
    ''' as a row change, then skips read-only columns.
    ''' </summary>
    Private Sub SeasonDG_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SeasonDG.CurrentCellChanged
        processSeasonTableData()
        setEndDate()
        setSeasonTableErrors()

        'Check if the current column is read-only
        If CBool(SeasonDG.TableStyles(0).GridColumnStyles(SeasonDG.CurrentCell.ColumnNumber).ReadOnly) Then
            ' When the read-only cell is the last visible column the cursor wraps to column 0 of
            ' the next row, otherwise it moves one column right. Setting CurrentCell raises this
            ' event again, so consecutive read-only columns are skipped too.
            If SeasonDG.CurrentCell.ColumnNumber = (SeasonDG.VisibleColumnCount - 1) Then
                'Move to column #0 of the next row 
                SeasonDG.CurrentCell = New System.Windows.Forms.DataGridCell(SeasonDG.CurrentCell.RowNumber + 1, 0)
            Else
                'Move one to the right 
                SeasonDG.CurrentCell = New System.Windows.Forms.DataGridCell(SeasonDG.CurrentCell.RowNumber, SeasonDG.CurrentCell.ColumnNumber + 1)
            End If
        End If
    End Sub

    Private Sub MenuItemCopy_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemCopy.Click
        ' Passes the set, the SEASON table name and the current type to
        ' CopyPasteTOU.s_CopyTableToClipboard.
        CopyPasteTOU.s_CopyTableToClipboard(m_TOUData, m_TOUData.SEASON.TableName, m_TOUtype, 0)
    End Sub

    Private Sub MenuItemPaste_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MenuItemPaste.Click
        Try
            ' Both guards are held while the paste adds rows, so the row events it raises skip all
            ' processing; one validation follows once they are released.
            m_ProcessingSeasonDataAllowed = False
            m_CheckingSeasonDataAllowed = False

            CopyPasteTOU.s_PasteTableFromClipboard(m_TOUData, m_TOUData.SEASON.TableName, m_TOUtype, 0)

            m_ProcessingSeasonDataAllowed = True
            m_CheckingSeasonDataAllowed = True
            Me.setSeasonTableErrors()
        Catch ex As Exception
            Trace.WriteLine("Exception in SeasonTableCtrl.MenuItemPaste_Click()")
            Trace.WriteLine(ex.Message)
            ' The guards are released on failure too, so later edits are processed again.
            m_ProcessingSeasonDataAllowed = True
            m_CheckingSeasonDataAllowed = True
        End Try
    End Sub

    Private Sub ContextMenuSeasonTable_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuSeasonTable.Popup
        ' Paste is enabled each time the menu opens, according to CopyPasteTOU.s_ClipboardHasTable
        ' for the SEASON table name.
        MenuItemPaste.Enabled = CopyPasteTOU.s_ClipboardHasTable(m_TOUData.SEASON.TableName)
    End Sub

#Region "xml store"

    '------------------------------------------------------------------------------
    '   writeSeason
    '------------------------------------------------------------------------------
    '<ACTIVE_SEASON_TABLE> 
    '   <SEASON START_DATE="01.01 - 29.02" WEEK_TABLE="00"/> 
    '   <SEASON START_DATE="01.03 - 30.06" WEEK_TABLE="01"/> 
    '   <SEASON START_DATE="01.07 - 31.12" WEEK_TABLE="02"/> 
    '</ACTIVE_SEASON_TABLE> 
    '------------------------------------------------------------------------------
    Private Sub writeSeason(ByRef tw As XmlTextWriter, ByVal Number As Integer, ByVal dv As DataView)
        ' Writes one SEASON element for view row Number and skips rows lacking Begin or End;
        ' writeWeek still writes a WEEK for the same index, so WEEK_TABLE and NAME stay paired by
        ' position.
        Try
            If (Not dv(Number)(m_TOUData.SEASON.BeginColumn.ColumnName) Is DBNull.Value) And _
                (Not dv(Number)(m_TOUData.SEASON.EndTimeColumn.ColumnName) Is DBNull.Value) Then

                tw.WriteStartElement("SEASON")

                Dim currentDate As Date = CDate(dv(Number)(m_TOUData.SEASON.BeginColumn.ColumnName))
                Dim CurrentEndTime As Date = CDate(dv(Number)(m_TOUData.SEASON.EndTimeColumn.ColumnName))

                Dim startDate As String = ""

                ' Day and month come from m_Cal and are zero-padded, e.g. Begin 1 April and End 30
                ' September under the Gregorian calendar give 01.04 - 30.09.
                startDate = String.Format("{0}.{1} - {2}.{3}", m_Cal.GetDayOfMonth(currentDate).ToString("00"), m_Cal.GetMonth(currentDate).ToString("00"), m_Cal.GetDayOfMonth(CurrentEndTime).ToString("00"), m_Cal.GetMonth(CurrentEndTime).ToString("00"))

                tw.WriteAttributeString("START_DATE", startDate)

                ' The row index is written in hexadecimal padded to two digits: index 10 gives 0A,
                ' and indexes from 256 up give three digits.
                Dim hexNumber As String = Hex(Number)
                If hexNumber.Length < 2 Then
                    hexNumber = "0" & hexNumber
                End If
                tw.WriteAttributeString("WEEK_TABLE", hexNumber)

                tw.WriteEndElement()
            End If

        Catch ex As Exception
            Trace.WriteLine("Exception in SeasonTableCtrl.writeSeason()")
            Trace.WriteLine(ex.Message)

        End Try
    End Sub

    '------------------------------------------------------------------------------
    '   writeWeek
    '------------------------------------------------------------------------------
    '<ACTIVE_WEEK_TABLE> 
    '   <WEEK NAME="00" MO="1" TU="1" WD="1" TH="1" FR="1" SA="3" SU="3"/> 
    '   <WEEK NAME="01" MO="2" TU="2" WD="2" TH="2" FR="2" SA="4" SU="4"/> 
    '</ACTIVE_WEEK_TABLE>  
    '------------------------------------------------------------------------------
    Private Sub writeWeek(ByRef tw As XmlTextWriter, ByVal Number As Integer, ByVal dv As DataView)
        Try
            ' One WEEK element per row index, named with the same hex rule as writeSeason's
            ' WEEK_TABLE so that readXML can join the two.
            tw.WriteStartElement("WEEK")

            Dim hexNumber As String = Hex(Number)
            If hexNumber.Length < 2 Then
                hexNumber = "0" & hexNumber
            End If
            tw.WriteAttributeString("NAME", hexNumber)

            ' Weekday cells are written in Monday-to-Sunday order under the short names that
            ' readXML reads back.
            tw.WriteAttributeString("MO", dv(Number)(m_TOUData.SEASON.MonColumn.ColumnName))
            tw.WriteAttributeString("TU", dv(Number)(m_TOUData.SEASON.TueColumn.ColumnName))
            tw.WriteAttributeString("WD", dv(Number)(m_TOUData.SEASON.WedColumn.ColumnName))
            tw.WriteAttributeString("TH", dv(Number)(m_TOUData.SEASON.ThuColumn.ColumnName))
            tw.WriteAttributeString("FR", dv(Number)(m_TOUData.SEASON.FriColumn.ColumnName))
            tw.WriteAttributeString("SA", dv(Number)(m_TOUData.SEASON.SatColumn.ColumnName))
            tw.WriteAttributeString("SU", dv(Number)(m_TOUData.SEASON.SunColumn.ColumnName))

            tw.WriteEndElement()

        Catch ex As Exception
            Trace.WriteLine("Exception in SeasonTableCtrl.writeWeek()")
            Trace.WriteLine(ex.Message)

        End Try
    End Sub

    '------------------------------------------------------------------------------
    '   writeXML
    '------------------------------------------------------------------------------
    Public Sub writeXML(ByRef tw As XmlTextWriter)
        ' Writes four tables, both season tables first and then both week tables, each holding the
        ' rows of one type in Begin order.
        Dim dv As DataView = New DataView()

        Try
            ' dv is the SEASON DefaultView itself, the view bound to the grid, so its Sort and
            ' RowFilter change while writing; the filter is restored at the end but the sort stays
            ' ActivePassive, Begin.
            dv = m_TOUData.SEASON.DefaultView
            dv.Sort = m_TOUData.SEASON.ActivePassiveColumn.ColumnName & ", " & m_TOUData.SEASON.BeginColumn.ColumnName

            Dim i As Integer

            ' Loops over the enum values from ACTIVE to PASSIVE; every value other than ACTIVE
            ' takes the passive branch.
            For tableType As TOUGlobal.TOUTypes = TOUGlobal.TOUTypes.ACTIVE To TOUGlobal.TOUTypes.PASSIVE
                If tableType = TOUGlobal.TOUTypes.ACTIVE Then
                    tw.WriteStartElement("ACTIVE_SEASON_TABLE")
                    ' The filter text is upper-cased with the invariant culture so it matches the
                    ' ACTIVE and PASSIVE values readXML stores.
                    dv.RowFilter = m_TOUData.SEASON.ActivePassiveColumn.ColumnName & " = '" & _
                        TOUGlobal.TOUTypes.ACTIVE.ToString.ToUpper(CultureInfo.InvariantCulture) & "'"
                Else
                    tw.WriteStartElement("PASSIVE_SEASON_TABLE")
                    dv.RowFilter = m_TOUData.SEASON.ActivePassiveColumn.ColumnName & " = '" & _
                        TOUGlobal.TOUTypes.PASSIVE.ToString.ToUpper(CultureInfo.InvariantCulture) & "'"
                End If

                ' Indexes 0 to Count - 1 of the filtered view become the WEEK_TABLE numbers, so
                ' they restart at 00 for each type.
                For i = 0 To dv.Count - 1 Step 1
                    writeSeason(tw, i, dv)
                Next

                If tableType = TOUGlobal.TOUTypes.ACTIVE Then
                    tw.WriteEndElement()    '  </ACTIVE_SEASON_TABLE>
                Else
                    tw.WriteEndElement()    '  </PASSIVE_SEASON_TABLE>
                End If
            Next

            ' The same filters are applied again for the week pass so that its indexes line up
            ' with the season pass.
            For tableType As TOUGlobal.TOUTypes = TOUGlobal.TOUTypes.ACTIVE To TOUGlobal.TOUTypes.PASSIVE
                If tableType = TOUGlobal.TOUTypes.ACTIVE Then
                    tw.WriteStartElement("ACTIVE_WEEK_TABLE")
                    dv.RowFilter = m_TOUData.SEASON.ActivePassiveColumn.ColumnName & " = '" & _
                        TOUGlobal.TOUTypes.ACTIVE.ToString.ToUpper(CultureInfo.InvariantCulture) & "'"
                Else
                    tw.WriteStartElement("PASSIVE_WEEK_TABLE")
                    dv.RowFilter = m_TOUData.SEASON.ActivePassiveColumn.ColumnName & " = '" & _
                        TOUGlobal.TOUTypes.PASSIVE.ToString.ToUpper(CultureInfo.InvariantCulture) & "'"
                End If

                For i = 0 To dv.Count - 1 Step 1
                    writeWeek(tw, i, dv)
                Next

                If tableType = TOUGlobal.TOUTypes.ACTIVE Then
                    tw.WriteEndElement()    '  </ACTIVE_WEEK_TABLE>
                Else
                    tw.WriteEndElement()    '  </PASSIVE_WEEK_TABLE>
                End If
            Next

            ' Restores the grid's filter to the current type.
            m_SeasonData.DefaultView.RowFilter _
                = m_SeasonData.ActivePassiveColumn.ColumnName & " = '" & _
                m_TOUtype.ToString() & "'"

        Catch ex As Exception
            Trace.WriteLine("Exception in SeasonTableCtrl.writeXML()")
            Trace.WriteLine(ex.Message)

        End Try
    End Sub

#End Region

#Region "xml load"

    '------------------------------------------------------------------
    '   readXML
    '------------------------------------------------------------------
    Public Sub readXML(ByVal xmlDoc As XmlDocument)

        Try
            ' Begin dates are built in the same reference year that setEndDate and the checks use.
            Dim leapyear As Integer = m_Cal.GetYear(GetReferenceLeapYearDate)
            Dim leapmonth As Integer = m_Cal.GetMonthsInYear(leapyear)
            Dim leapday As Integer = m_Cal.GetDaysInMonth(leapyear, m_Cal.GetMonthsInYear(leapyear))
            Dim lEndDate As Date = New Date(leapyear, leapmonth, leapday, 0, 0, 0, m_Cal)
            Dim beginOfYear As Date = New Date(leapyear, 1, 1, 0, 0, 0, m_Cal)


            ' Row events are detached and both guards held so that adding rows one by one triggers
            ' no recompute or validation until loading is done.
            RemoveHandler m_SeasonData.SEASONRowChanged, AddressOf Season_RowChanged
            RemoveHandler m_SeasonData.SEASONRowDeleted, AddressOf Season_RowDeleted
            RemoveHandler m_TOUData.DAY.DAYRowDeleted, AddressOf DayTableDataRowDeleted
            RemoveHandler m_TOUData.DAY.DAYRowChanged, AddressOf DayTableDataRowDeleted

            m_ProcessingSeasonDataAllowed = False
            m_CheckingSeasonDataAllowed = False

            ' delete available tours
            m_TOUData.SEASON.Clear()

            ' The table was cleared of rows of both types; every SEASON element anywhere in the
            ' document is read back, with its type taken from its parent element.
            Dim SeasonList As XmlNodeList = xmlDoc.SelectNodes("//SEASON")
            Dim SeasonEntryNode As XmlNode
            Dim SeasonRow As TOUData.SEASONRow
            Dim attributeValue As String
            Dim TOUTypeText As String

            For Each SeasonEntryNode In SeasonList

                ' Any parent other than ACTIVE_SEASON_TABLE counts as passive.
                If SeasonEntryNode.ParentNode.Name = "ACTIVE_SEASON_TABLE" Then
                    TOUTypeText = "ACTIVE"
                Else
                    TOUTypeText = "PASSIVE"
                End If

                SeasonRow = CType(m_TOUData.SEASON.NewRow, TOUData.SEASONRow)
                SeasonRow.ActivePassive = TOUTypeText

                attributeValue = SeasonEntryNode.Attributes("START_DATE").Value

                ' Extract day, month and calc time
                Dim thisDay As Integer = CInt(attributeValue.Substring(0, 2))
                ' START_DATE is read by position: characters 0-1 are the day and 3-4 the month,
                ' e.g. 01.07 - 31.12 gives day 1, month 7. The end part is ignored because
                ' setEndDate rebuilds End.
                Dim thisMonth As Integer = CInt(attributeValue.Substring(3, 2))
                Dim thisDate As Date = New Date(leapyear, thisMonth, thisDay, 0, 0, 0, m_Cal)

                SeasonRow.Begin = thisDate

                ' WEEK_TABLE is matched as text against each WEEK's NAME in the week table of the
                ' same type; if several match the last one wins, and if none does the weekday
                ' cells keep their column defaults.
                attributeValue = SeasonEntryNode.Attributes("WEEK_TABLE").Value

                For Each WeekEntryNode As XmlNode In xmlDoc.SelectNodes("//" & TOUTypeText & "_WEEK_TABLE/WEEK")
                    If WeekEntryNode.Attributes("NAME").Value = attributeValue Then
                        SeasonRow.Mon = CType(WeekEntryNode.Attributes("MO").Value, Long)
                        SeasonRow.Tue = CType(WeekEntryNode.Attributes("TU").Value, Long)
                        SeasonRow.Wed = CType(WeekEntryNode.Attributes("WD").Value, Long)
                        SeasonRow.Thu = CType(WeekEntryNode.Attributes("TH").Value, Long)
                        SeasonRow.Fri = CType(WeekEntryNode.Attributes("FR").Value, Long)
                        SeasonRow.Sat = CType(WeekEntryNode.Attributes("SA").Value, Long)
                        SeasonRow.Sun = CType(WeekEntryNode.Attributes("SU").Value, Long)
                    End If
                Next

                m_TOUData.SEASON.AddSEASONRow(SeasonRow)
            Next

        Catch ex As Exception
            Trace.WriteLine("Exception in SeasonTablectrl.readXML()")
            Trace.WriteLine(ex.Message)
            ' The exception is traced and rethrown, so the caller sees the failure after the
            ' Finally has restored handlers and guards.
            Throw

        Finally
            ' Handlers and guards are restored whether or not loading succeeded.
            AddHandler m_SeasonData.SEASONRowChanged, AddressOf Season_RowChanged
            AddHandler m_SeasonData.SEASONRowDeleted, AddressOf Season_RowDeleted
            AddHandler m_TOUData.DAY.DAYRowDeleted, AddressOf DayTableDataRowDeleted
            AddHandler m_TOUData.DAY.DAYRowChanged, AddressOf DayTableDataRowDeleted

            m_ProcessingSeasonDataAllowed = True
            m_CheckingSeasonDataAllowed = True

            ' setEndDate fills End only for rows of the current type, since it walks the filtered
            ' view; its writes raise SEASONRowChanged, which now runs setSeasonTableErrors.
            setEndDate()
        End Try

    End Sub

#End Region

End Class
