' Lets a user edit the SPECIAL_DAY table of a TOUData set in a DataGrid, where each row holds a
' day and month, an optional year and a day-table number. Assigning dataSource binds the grid to
' the table's sorted default view and hooks row events. After that, every cell move normalises the
' stored dates and re-runs the error checks, which mark rows and raise ValueChanged with the
' overall result. Two Boolean flags are shared by the normalising, checking, paste and XML import
' code, so bulk row changes do not set those routines off part-way. writeXML and readXML store
' rows as SPEC_DAY elements whose DATE attribute carries the year, month and day in hex, and every
' date is split or built through the calendar given by the Calendar property.
Imports System.Drawing.Drawing2D
Imports System.Globalization
Imports System.Xml
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common.GlobalizedDateUtility

Public Class SpecialDayTableCtrl
    Inherits System.Windows.Forms.UserControl

    Private Const MAX_NUMBER_OF_DAY_TABLES As Integer = 16
    Private Const NUMBER_OF_SPEC_DAY_COLUMNS As Integer = 3

    Private m_TOUData As TOUData
    Private m_SpecialDayTableData As TOUData.SPECIAL_DAYDataTable
    ''' <summary>
    ''' Upper limit on rows: rows at this index or beyond get a row error, and reaching it changes
    ''' how processSpecialDayTableData refreshes the view's sort.
    ''' </summary>
    Private m_MaxNumberOfSpecialDays As Integer = 100
    ''' <summary>
    ''' All year, month and day splitting and every DateTime the control builds go through this
    ''' calendar; replacing it through the Calendar property recomputes the mc_ fields and the year
    ''' bounds.
    ''' </summary>
    Private m_Cal As Calendar = New GregorianCalendar

    ''' <summary>
    ''' The mc_ fields take the year of GetReferenceLeapYearDate in m_Cal and derive that year's
    ''' first and last day from it; the Calendar setter repeats exactly these steps.
    ''' </summary>
    Private mc_DefYear As Integer = m_Cal.GetYear(GetReferenceLeapYearDate())
    Private mc_MaxMonth As Integer = m_Cal.GetMonthsInYear(mc_DefYear)
    Private mc_MaxDayMaxMonth As Integer = m_Cal.GetDaysInMonth(mc_DefYear, mc_MaxMonth)
    Private mc_YearEnd As DateTime = New DateTime(mc_DefYear, mc_MaxMonth, mc_MaxDayMaxMonth, 0, 0, 0, m_Cal)
    Private mc_YearBegin As DateTime = New DateTime(mc_DefYear, 1, 1, 0, 0, 0, m_Cal)

    ''' <summary>
    ''' These bounds are in m_Cal's year numbering. With the Gregorian default they are 2200, 1950
    ''' and 1904.
    ''' </summary>
    Private MAX_YEAR As Integer = m_Cal.GetYear(New DateTime(2200, 1, 1))
    Private MIN_YEAR As Integer = m_Cal.GetYear(New DateTime(1950, 1, 1))
    Private ORDER_YEAR As Integer = m_Cal.GetYear(New DateTime(1904, 1, 1))

    ''' <summary>
    ''' Re-entry guard for processSpecialDayTableData; paste and readXML clear it so the row changes
    ''' they make are not normalised part-way.
    ''' </summary>
    Private m_ProcessingSpecialDayTableAllowed As Boolean = True
    ''' <summary>
    ''' Re-entry guard for setSpecialDayTableErrors, cleared in the same way during paste and
    ''' import.
    ''' </summary>
    Private m_CheckingSpecialDayDataAllowed As Boolean = True

    ''' <summary>
    ''' Fills the designer's table style, found under the SPECIAL_DAY table name, with three
    ''' columns: day and month shown as "dd.MM." through m_Cal, the year shown empty when null, and
    ''' the centred day-table number; dataSource calls it before binding the grid.
    ''' </summary>
    Private Sub initializeDataGrid()

        Dim specDayDataGridTableStyle As DataGridTableStyle = SpecialDayTableDG.TableStyles(m_SpecialDayTableData.TableName)

        Dim dayMonthColumnStyle As New DateGridTextBoxCalenderColumn
        dayMonthColumnStyle.MappingName = m_SpecialDayTableData.DayMonthColumn.ColumnName
        dayMonthColumnStyle.HeaderText = My.Resources.GeneralTouResources.TOU_HEADER_TEXT_SPECIAL_DAY_MONTH
        dayMonthColumnStyle.Width = 100
        dayMonthColumnStyle.Format = "dd.MM."
        dayMonthColumnStyle.Calendar = m_Cal

        Dim yearColumnStyle As New DataGridTextBoxColumn
        yearColumnStyle.MappingName = m_SpecialDayTableData.YearColumn.ColumnName
        yearColumnStyle.HeaderText = My.Resources.GeneralTouResources.TOU_HEADER_TEXT_SPECIAL_YEAR
        yearColumnStyle.Width = 50
        yearColumnStyle.NullText = ""

        Dim dayTableColumnStyle As New ColoredTextBoxColumn
        dayTableColumnStyle.MappingName = m_SpecialDayTableData.DayTableColumn.ColumnName
        dayTableColumnStyle.HeaderText = My.Resources.GeneralTouResources.TOU_HEADER_TEXT_DAY_TABLE
        dayTableColumnStyle.Width = 70
        dayTableColumnStyle.Alignment = System.Windows.Forms.HorizontalAlignment.Center

        specDayDataGridTableStyle.GridColumnStyles.Add(dayMonthColumnStyle)
        specDayDataGridTableStyle.GridColumnStyles.Add(yearColumnStyle)
        specDayDataGridTableStyle.GridColumnStyles.Add(dayTableColumnStyle)

        ' The style is the designer's and already in the collection; Mono refuses adding it twice.
        If Not SpecialDayTableDG.TableStyles.Contains(specDayDataGridTableStyle) Then SpecialDayTableDG.TableStyles.Add(specDayDataGridTableStyle)

    End Sub

    Public Event ValueChanged(ByVal obj As Object, ByVal data As Boolean)


    ''' <summary>
    ''' True only when a DataView is bound and its table holds row or column errors, such as those
    ''' set by setSpecialDayTableErrors.
    ''' </summary>
    Public Function hasErrors() As Boolean
        If Not SpecialDayTableDG.DataSource Is Nothing Then
            Return DirectCast(SpecialDayTableDG.DataSource, DataView).Table.HasErrors
        End If
        Return False
    End Function

    Public Property Calendar() As Calendar
        Get
            Return m_Cal
        End Get
        Set(ByVal value As Calendar)
            ' Recomputes every calendar-derived field in the same order as the field initialisers,
            ' then hands the new calendar to the date column style.
            m_Cal = value

            mc_DefYear = m_Cal.GetYear(GetReferenceLeapYearDate())
            mc_MaxMonth = m_Cal.GetMonthsInYear(mc_DefYear)
            mc_MaxDayMaxMonth = m_Cal.GetDaysInMonth(mc_DefYear, mc_MaxMonth)
            mc_YearEnd = New DateTime(mc_DefYear, mc_MaxMonth, mc_MaxDayMaxMonth, 0, 0, 0, m_Cal)
            mc_YearBegin = New DateTime(mc_DefYear, 1, 1, 0, 0, 0, m_Cal)

            MAX_YEAR = m_Cal.GetYear(New DateTime(2200, 1, 1))
            MIN_YEAR = m_Cal.GetYear(New DateTime(1950, 1, 1))
            ORDER_YEAR = m_Cal.GetYear(New DateTime(1904, 1, 1))

            ' Any exception while passing the calendar to the grid, such as when no table style
            ' exists yet, is discarded, so the fields above keep their new values.
            Try
                For Each columnStyle As DataGridColumnStyle In SpecialDayTableDG.TableStyles(0).GridColumnStyles
                    If TypeOf columnStyle Is DateGridTextBoxCalenderColumn Then
                        DirectCast(columnStyle, DateGridTextBoxCalenderColumn).Calendar = m_Cal
                    End If
                Next
            Catch ex As Exception

            End Try

        End Set
    End Property

    Public Property maxNumberOfSpecialDays() As Integer
        Get
            Return m_MaxNumberOfSpecialDays
        End Get
        Set(ByVal value As Integer)
            m_MaxNumberOfSpecialDays = value
        End Set
    End Property

    Public Property dataSource() As TOUData
        Get
            Return m_TOUData
        End Get
        Set(ByVal value As TOUData)
            ' A Nothing value is ignored and the previous data set stays bound. Otherwise the
            ' column styles are built, the view is sorted by DayMonth and bound, and new rows
            ' default to day table 1. Handlers are then added so that deleting a special day, or
            ' deleting or changing a day table, re-runs the checks, and one check runs on the
            ' loaded data.
            Try
                If Not IsNothing(value) Then

                    m_TOUData = value

                    m_SpecialDayTableData = m_TOUData.SPECIAL_DAY

                    initializeDataGrid()

                    m_SpecialDayTableData.DefaultView.Sort = m_SpecialDayTableData.DayMonthColumn.ColumnName

                    SpecialDayTableDG.DataSource = m_SpecialDayTableData.DefaultView

                    m_SpecialDayTableData.DayTableColumn.DefaultValue = 1

                    AddHandler m_SpecialDayTableData.RowDeleted, AddressOf Season_RowDeleted
                    AddHandler m_TOUData.DAY.DAYRowDeleted, AddressOf DayTableDataRowDeleted
                    AddHandler m_TOUData.DAY.DAYRowChanged, AddressOf DayTableDataRowDeleted
                    setSpecialDayTableErrors()
                End If
            Catch ex As Exception
                Trace.WriteLine("Exception in SpecialDayTableCtrl.dataSource()")
                Trace.WriteLine(ex.Message)
            End Try
        End Set
    End Property

    ''' <summary>
    ''' Rewrites each attached row's DayMonth so that its year reflects the Year column, which lets
    ''' sorting by DayMonth order the rows. With no Year, or a Year outside (MIN_YEAR, MAX_YEAR],
    ''' the year becomes ORDER_YEAR; otherwise it becomes the row's own Year. For example, with the
    ''' Gregorian bounds a Year of 2030 gives 2030, while a null Year or 1950 gives 1904, so rows
    ''' without a year sort ahead of rows with one.
    ''' </summary>
    Private Sub processSpecialDayTableData()
        Try
            If m_ProcessingSpecialDayTableAllowed Then
                m_ProcessingSpecialDayTableAllowed = False

                Dim dayBegin As DateTime = mc_YearBegin
                Dim dayEnd As DateTime = mc_YearEnd
                Dim day0024 As DateTime = mc_YearEnd
                Dim odeTime_0 As TimeSpan = New TimeSpan(24, 0, 0)

                'check values
                Dim intDate As DateTime = New DateTime
                Dim intYear As Integer = 0
                Dim newDate As DateTime
                For Each row As TOUData.SPECIAL_DAYRow In m_SpecialDayTableData.Rows
                    If Not row.RowState() = DataRowState.Detached Then
                        If Not row.IsDayMonthNull Then
                            intDate = row.DayMonth
                            If row.IsYearNull Then
                                ' Only the month and day are taken from the stored date through
                                ' m_Cal, so any year it held before is replaced.
                                newDate = New DateTime(ORDER_YEAR, m_Cal.GetMonth(intDate), m_Cal.GetDayOfMonth(intDate), 0, 0, 0, m_Cal)
                            Else
                                intYear = row.Year
                                If intYear <= MAX_YEAR And intYear > MIN_YEAR Then
                                    ' A day and month that do not exist in the target year, such
                                    ' as day 29 of month 2 in a non-leap year, make the DateTime
                                    ' constructor throw. The catch logs it and restores the guard,
                                    ' and rows already rewritten keep their new value.
                                    newDate = New DateTime(intYear, m_Cal.GetMonth(intDate), m_Cal.GetDayOfMonth(intDate), 0, 0, 0, m_Cal)
                                Else
                                    newDate = New DateTime(ORDER_YEAR, m_Cal.GetMonth(intDate), m_Cal.GetDayOfMonth(intDate), 0, 0, 0, m_Cal)
                                End If
                            End If
                            row.DayMonth = newDate
                        End If
                    End If
                Next

                ' At or above the limit, the sort is set to descending and then back to ascending,
                ' so the view re-sorts even when the final sort text equals the current one; below
                ' the limit, the view also allows new rows again.
                If (m_SpecialDayTableData.Rows.Count >= m_MaxNumberOfSpecialDays) Then
                    'keep the sort direction is the maximum number of season rows is reached - to avoid that a new line is added in the last row and is not sorted correctly
                    m_SpecialDayTableData.DefaultView.Sort = m_SpecialDayTableData.DayMonthColumn.ColumnName & " DESC"
                    m_SpecialDayTableData.DefaultView.Sort = m_SpecialDayTableData.DayMonthColumn.ColumnName & " ASC"
                Else
                    m_SpecialDayTableData.DefaultView.AllowNew = True
                    m_SpecialDayTableData.DefaultView.Sort = m_SpecialDayTableData.DayMonthColumn.ColumnName & " ASC"
                End If

                m_ProcessingSpecialDayTableAllowed = True
            End If
        Catch ex As Exception
            Trace.WriteLine("Exception in SpecialDayTableCtrl.processSpecialDayTableData()")
            Trace.WriteLine(ex.Message)
            m_ProcessingSpecialDayTableAllowed = True
        End Try

    End Sub

    ''' <summary>
    ''' Dates are normalised first, so the checks then compare the updated DayMonth values.
    ''' </summary>
    Private Sub SpecialDayTableDG_CurrentCellChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpecialDayTableDG.CurrentCellChanged
        processSpecialDayTableData()
        setSpecialDayTableErrors()
    End Sub

    ''' <summary>
    ''' Draws a 1-based row number, or "..." when it would not fit, at the left of each row. On the
    ''' first paint with rows, the top-left of cell (0,0) is stored in a Static point that lives
    ''' across calls and is reset when no rows are visible. Rows whose top lies at or above that
    ''' point, or that are too short for the font, are skipped.
    ''' </summary>
    Private Sub SpecialDayTableDG_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles SpecialDayTableDG.Paint
        Static TopSecondRowUp As System.Drawing.Point = New System.Drawing.Point(-1, -1)
        Dim LeftDate As Integer = 0
        Dim TopDate As Integer = 0
        Dim TopDayCount As Integer = 0
        Dim FontWidth As Integer = 0
        Dim HalfFontHeight As Integer = 0
        Dim RowID As Integer = 0
        Dim StrLen As Integer = 0

        If (0 < Me.SpecialDayTableDG.VisibleRowCount) Then
            If (-1 = TopSecondRowUp.X) Then
                TopSecondRowUp.X() = SpecialDayTableDG.GetCellBounds(0, 0).X
                TopSecondRowUp.Y() = SpecialDayTableDG.GetCellBounds(0, 0).Y
            End If

            ' These are integer estimates from the font size: a size of 8.25 gives CInt 8, so
            ' FontWidth is 6 and HalfFontHeight is 4.
            FontWidth = (CInt(SpecialDayTableDG.Font.Size) * 3) \ 4
            HalfFontHeight = CInt(SpecialDayTableDG.Font.Size) \ 2

            For RowID = 0 To DirectCast(SpecialDayTableDG.DataSource, System.Data.DataView).Count - 1
                StrLen = (RowID + 1).ToString.Length
                TopDayCount = SpecialDayTableDG.GetCellBounds(RowID, 0).Top + 2

                If (TopDayCount > TopSecondRowUp.Y) And (SpecialDayTableDG.GetCellBounds(RowID, 0).Height > SpecialDayTableDG.Font.Size + 4) Then

                    ' With FontWidth 6, row 12 has two digits and needs 12, which fits in 21, so
                    ' LeftDate = 22 - 12\2 = 16. Row 1000 would need 24, so "..." is drawn at 22 -
                    ' 12\2 = 16.
                    If (StrLen * FontWidth <= 21) Then
                        LeftDate = 22 - StrLen * FontWidth \ 2
                        e.Graphics.DrawString((RowID + 1).ToString, SpecialDayTableDG.Font, New SolidBrush(Color.Black), LeftDate, TopDayCount)
                    Else
                        LeftDate = 22 - 3 * HalfFontHeight \ 2
                        e.Graphics.DrawString("...", SpecialDayTableDG.Font, New SolidBrush(Color.Black), LeftDate, TopDayCount)
                    End If
                End If
            Next
        Else
            If (-1 < TopSecondRowUp.X) Then
                TopSecondRowUp.X = -1
                TopSecondRowUp.Y = -1
            End If
        End If

    End Sub

    ''' <summary>
    ''' Registered on SPECIAL_DAY.RowDeleted, so deleting a special day re-runs the checks.
    ''' </summary>
    Private Sub Season_RowDeleted(ByVal sender As Object, ByVal e As System.Data.DataRowChangeEventArgs)
        setSpecialDayTableErrors()
    End Sub

    ''' <summary>
    ''' Clears the errors and re-marks every attached row, returning False if any check fails.
    ''' Checks run in a fixed order, and a later SetColumnError replaces an earlier one: a row that
    ''' is both duplicated and without a date ends with "Not a valid date" on column 0. When the
    ''' guard is already cleared, the checks are skipped and True is reported. An exception skips
    ''' ValueChanged, restores the guard and returns the result reached so far.
    ''' </summary>
    Public Function setSpecialDayTableErrors() As Boolean
        Dim result As Boolean = True
        Try
            If m_CheckingSpecialDayDataAllowed Then
                m_CheckingSpecialDayDataAllowed = False
                For Each row As TOUData.SPECIAL_DAYRow In m_SpecialDayTableData.Rows
                    If Not row.RowState() = DataRowState.Detached Then
                        row.ClearErrors()
                    End If
                Next

                result = True

                'set error if max number of special days reached
                If m_SpecialDayTableData.Rows.Count > m_MaxNumberOfSpecialDays Then
                    For i As Integer = m_MaxNumberOfSpecialDays To m_SpecialDayTableData.Rows.Count - 1
                        m_SpecialDayTableData.Rows.Item(i).RowError = My.Resources.GeneralTouResources.TOU_ROW_ERROR_MAX_NUMBER_EXCEED
                        result = False
                    Next
                End If

                'set error if dates are ambiguous
                Dim date1 As DateTime = New DateTime
                Dim year1 As Integer = 0
                Dim date2 As DateTime = New DateTime
                Dim year2 As Integer = 0
                ' Null dates compare as this value and null years as 0, so two rows that both lack
                ' a date and a year count as equal.
                Dim normDate As DateTime = New DateTime(mc_DefYear, 1, 1, 0, 0, 0)

                ' Pairwise comparison: each later row equal to an earlier one in both DayMonth and
                ' Year is marked on column 0, and the earlier row stays unmarked.
                For i As Integer = 0 To m_SpecialDayTableData.Rows.Count - 1
                    If m_SpecialDayTableData.Rows.Item(i).RowState <> DataRowState.Detached Then
                        If m_SpecialDayTableData.Rows.Item(i) IsNot DBNull.Value Then
                            date1 = normDate
                            If m_SpecialDayTableData.Rows.Item(i).Item(m_SpecialDayTableData.DayMonthColumn) IsNot DBNull.Value Then
                                date1 = CDate(m_SpecialDayTableData.Rows.Item(i).Item(m_SpecialDayTableData.DayMonthColumn))
                            End If
                            year1 = 0
                            If m_SpecialDayTableData.Rows.Item(i).Item(m_SpecialDayTableData.YearColumn) IsNot DBNull.Value Then
                                year1 = CInt(m_SpecialDayTableData.Rows.Item(i).Item(m_SpecialDayTableData.YearColumn))
                            End If
                            For j As Integer = i + 1 To m_SpecialDayTableData.Rows.Count - 1
                                If m_SpecialDayTableData.Rows.Item(j).RowState <> DataRowState.Detached Then
                                    If m_SpecialDayTableData.Rows.Item(j) IsNot DBNull.Value Then
                                        date2 = normDate
                                        If m_SpecialDayTableData.Rows.Item(j).Item(m_SpecialDayTableData.DayMonthColumn) IsNot DBNull.Value Then
                                            date2 = CDate(m_SpecialDayTableData.Rows.Item(j).Item(m_SpecialDayTableData.DayMonthColumn))
                                        End If
                                        year2 = 0
                                        If m_SpecialDayTableData.Rows.Item(j).Item(m_SpecialDayTableData.YearColumn) IsNot DBNull.Value Then
                                            year2 = CInt(m_SpecialDayTableData.Rows.Item(j).Item(m_SpecialDayTableData.YearColumn))
                                        End If
                                        If (System.DateTime.Compare(date2, date1) = 0) And (year2 = year1) Then
                                            m_SpecialDayTableData.Rows.Item(j).SetColumnError(0, "Ambigous date")
                                            result = False
                                        End If
                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                'set error if date was not recognized
                For i As Integer = 0 To m_SpecialDayTableData.Rows.Count - 1
                    If m_SpecialDayTableData.Rows.Item(i).RowState <> DataRowState.Detached Then
                        If m_SpecialDayTableData.Rows.Item(i).Item(m_SpecialDayTableData.DayMonthColumn) Is DBNull.Value Then
                            m_SpecialDayTableData.Rows.Item(i).SetColumnError(0, "Not a valid date")
                            result = False
                        End If
                    End If
                Next

                'set error if year was not recognized or is out of range
                For i As Integer = 0 To m_SpecialDayTableData.Rows.Count - 1
                    If m_SpecialDayTableData.Rows.Item(i).RowState <> DataRowState.Detached Then
                        If m_SpecialDayTableData.Rows.Item(i).Item(m_SpecialDayTableData.YearColumn) IsNot DBNull.Value Then
                            Dim year As Integer = CInt(m_SpecialDayTableData.Rows.Item(i).Item(m_SpecialDayTableData.YearColumn))
                            ' Unlike the normalising step, this range includes both ends.
                            If (year > MAX_YEAR) Or (year < MIN_YEAR) Then
                                m_SpecialDayTableData.Rows.Item(i).SetColumnError(1, "Not a valid year")
                                result = False
                            End If
                        End If
                    End If
                Next

                'set error if a passive day table was selected
                For Each row As TOUData.SPECIAL_DAYRow In m_SpecialDayTableData.Rows
                    If Not row.RowState() = DataRowState.Detached Then
                        ' DayTable counts from 1 while DAY rows are numbered from 0, so day table
                        ' 1 is looked up as Number 0.
                        If Not dayTableActiveOrPassiveAvailable(row.DayTable - 1) Then
                            row.SetColumnError(2, "Day table not available")
                            result = False
                        End If
                    End If
                Next

                m_CheckingSpecialDayDataAllowed = True
            End If

            RaiseEvent ValueChanged(Me, result)
        Catch ex As Exception
            m_CheckingSpecialDayDataAllowed = True
            Trace.WriteLine("Exception in SpecialDayTableCtrl.setSpecialDayTableErrors()")
            Trace.WriteLine(ex.Message)
        End Try

        Return result
    End Function

    ''' <summary>
    ''' True only when DTnumber is below 16 and at least one DAY row has that Number; an exception
    ''' is logged and gives False.
    ''' </summary>
    Private Function dayTableActiveOrPassiveAvailable(ByVal DTnumber As Integer) As Boolean

        Dim DTcounter As Integer = 0
        Const TOU_MAX_NUMBER_OF_DAY_TABLES As Integer = 16
        Dim bResult As Boolean = False

        Try
            If DTnumber < TOU_MAX_NUMBER_OF_DAY_TABLES Then

                For Each drv As NORLANIA.MAP.Common.TOUData.DAYRow In m_TOUData.DAY
                    If drv.Number = DTnumber Then DTcounter += 1
                Next


                If DTcounter > 0 Then bResult = True

            End If

        Catch ex As Exception
            Trace.WriteLine("Exception in SpecialDayTableCtrl.dayTableActiveOrPassiveAvailable()")
            Trace.WriteLine(ex.Message)
        End Try

        Return bResult

    End Function

    ''' <summary>
    ''' Handles both DAYRowDeleted and DAYRowChanged, so any edit to the day tables re-checks which
    ''' special-day rows point at a missing one.
    ''' </summary>
    Private Sub DayTableDataRowDeleted(ByVal sender As Object, ByVal e As TOUData.DAYRowChangeEvent)
        setSpecialDayTableErrors()
    End Sub

    Private Sub ContextMenuSpecialDayTable_Popup(ByVal sender As Object, ByVal e As System.EventArgs) Handles ContextMenuSpecialDayTable.Popup
        ' Paste is enabled only when CopyPasteTOU reports that the clipboard holds a table named
        ' like SPECIAL_DAY.
        MenuItemPaste.Enabled = CopyPasteTOU.s_ClipboardHasTable(m_TOUData.SPECIAL_DAY.TableName)
    End Sub

    Private Sub MenuItemCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MenuItemCopy.Click
        ' Copies SPECIAL_DAY with the ACTIVE type and index 0, the same arguments the paste
        ' handler uses.
        CopyPasteTOU.s_CopyTableToClipboard(Me.m_TOUData, m_TOUData.SPECIAL_DAY.TableName, TOUGlobal.TOUTypes.ACTIVE, 0)
    End Sub

    Private Sub MenuItemPaste_Click(sender As System.Object, e As System.EventArgs) Handles MenuItemPaste.Click
        Try
            ' Both guards are cleared while pasting, so the row changes it makes trigger neither
            ' normalising nor checking; a single check runs once the guards are restored.
            m_ProcessingSpecialDayTableAllowed = False
            m_CheckingSpecialDayDataAllowed = False
            'paste special day table from clipboard
            CopyPasteTOU.s_PasteTableFromClipboard(Me.m_TOUData, m_TOUData.SPECIAL_DAY.TableName, TOUGlobal.TOUTypes.ACTIVE, 0)

            m_ProcessingSpecialDayTableAllowed = True
            m_CheckingSpecialDayDataAllowed = True
            setSpecialDayTableErrors()

        Catch ex As Exception
            'If an error occurred we have to set the boolean variable to true to allow
            'a processing of the table data again
            m_ProcessingSpecialDayTableAllowed = True
            m_CheckingSpecialDayDataAllowed = True
            Trace.WriteLine("Exception in SpecialDayTableCtrl.MenuItemPaste_Click()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Writes one SPEC_DAY element for each attached row that has both a date and a day table. DATE
    ''' holds four hex digits of the year, or FFFF when there is no Year, then two digits each for
    ''' month and day, followed by a fixed tail. readXML reads the first eight characters back in
    ''' the same layout.
    ''' </summary>
    Public Sub writeXML(ByRef tw As XmlTextWriter)
        Try
            tw.WriteStartElement("SPECIAL_DAY_TABLE")

            Dim scheduleDateString As String = ""
            For Each row As TOUData.SPECIAL_DAYRow In m_SpecialDayTableData
                If Not row.RowState() = DataRowState.Detached Then
                    If Not row.IsDayMonthNull And Not row.IsDayTableNull Then
                        tw.WriteStartElement("SPEC_DAY")

                        Dim st As DateTime = row.DayMonth
                        Dim specialyear As String
                        If row.IsYearNull Then
                            specialyear = "FFFF"
                        Else
                            ' The year comes from DayMonth, which normalising set from the Year
                            ' column; a year of 2000 is "7D0" and becomes "07D0". One leading zero
                            ' gives four digits for any year from 256 to 4095.
                            specialyear = "0" & Hex(m_Cal.GetYear(st))
                        End If

                        Dim specialmonth As String = Hex(m_Cal.GetMonth(st))
                        ' Pads to two digits: month 11 gives "B", which becomes "0B".
                        If specialmonth.Length < 2 Then specialmonth = "0" & specialmonth
                        Dim specialday As String = Hex(m_Cal.GetDayOfMonth(st))
                        If specialday.Length < 2 Then specialday = "0" & specialday

                        scheduleDateString = specialyear + specialmonth + specialday + "FFFFFFFFFF8000FF"
                        tw.WriteAttributeString("DATE", scheduleDateString)
                        tw.WriteAttributeString("DAY_TABLE", row.DayTable)

                        tw.WriteEndElement()
                    End If
                End If
            Next

            tw.WriteEndElement()

        Catch ex As Exception
            Trace.WriteLine("Exception in SpecialDayTableTableCtrl.writeXML()")
            Trace.WriteLine(ex.Message)
        End Try
    End Sub

    ''' <summary>
    ''' Replaces the whole SPECIAL_DAY table with rows built from every SPEC_DAY element anywhere in
    ''' the document. Handlers are removed and the guards cleared, so clearing and adding rows
    ''' triggers no checks; Finally restores both whether or not the import fails. An exception is
    ''' logged and rethrown, and rows added up to that point stay in the table; no check runs at the
    ''' end.
    ''' </summary>
    Public Sub readXML(ByVal xmlDoc As XmlDocument)
        Try

            RemoveHandler m_SpecialDayTableData.RowDeleted, AddressOf Season_RowDeleted
            RemoveHandler m_TOUData.DAY.DAYRowDeleted, AddressOf DayTableDataRowDeleted
            RemoveHandler m_TOUData.DAY.DAYRowChanged, AddressOf DayTableDataRowDeleted
            m_ProcessingSpecialDayTableAllowed = False
            m_CheckingSpecialDayDataAllowed = False

            m_TOUData.SPECIAL_DAY.Clear()

            For Each specdayNode As XmlNode In xmlDoc.SelectNodes("//SPEC_DAY")
                Dim specialDayRow As TOUData.SPECIAL_DAYRow = m_TOUData.SPECIAL_DAY.NewRow

                Dim scheduleDateString As String = specdayNode.Attributes("DATE").Value
                Dim dayTableString As String = specdayNode.Attributes("DAY_TABLE").Value

                ' Val of an "&H" string parses hex, so a month field of "0B" gives 11.
                Dim year As Integer = Val("&H" & scheduleDateString.Substring(0, 4))
                Dim month As Integer = Val("&H" & scheduleDateString.Substring(4, 2))
                Dim day As Integer = Val("&H" & scheduleDateString.Substring(6, 2))

                'depending on the value of the year the year value is stored in the row or not
                Dim intDate As Date
                ' An FFFF year means the row has no year: DayMonth gets ORDER_YEAR and Year stays
                ' null, matching how writeXML encodes such rows.
                If scheduleDateString.Substring(0, 4) = "FFFF" Then
                    intDate = New Date(ORDER_YEAR, month, day, 0, 0, 0, m_Cal)
                Else
                    intDate = New Date(year, month, day, 0, 0, 0, m_Cal)
                    specialDayRow.Year = year
                End If

                specialDayRow.DayMonth = intDate
                specialDayRow.DayTable = dayTableString
                m_TOUData.SPECIAL_DAY.AddSPECIAL_DAYRow(specialDayRow)
            Next
        Catch ex As Exception
            Trace.WriteLine("Exception in SpecialDayTablectrl.readXML()")
            Trace.WriteLine(ex.Message)
            Throw
        Finally
            AddHandler m_SpecialDayTableData.RowDeleted, AddressOf Season_RowDeleted
            AddHandler m_TOUData.DAY.DAYRowDeleted, AddressOf DayTableDataRowDeleted
            AddHandler m_TOUData.DAY.DAYRowChanged, AddressOf DayTableDataRowDeleted
            m_ProcessingSpecialDayTableAllowed = True
            m_CheckingSpecialDayDataAllowed = True
        End Try
    End Sub

    ''' <summary>
    ''' Repaints after scrolling so that the row numbers drawn by the Paint handler move with their
    ''' rows.
    ''' </summary>
    Private Sub SpecialDayTableDG_Scroll(ByVal sender As Object, ByVal e As System.EventArgs) Handles SpecialDayTableDG.Scroll
        SpecialDayTableDG.Invalidate()
    End Sub

End Class
