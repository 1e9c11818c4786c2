' Shows a device event log loaded from XML in two grids: DataGrid2 holds the summary values of the
' event header, and DataGrid1 holds the event rows. The form can save the log as XML, export it as
' text or fill a workbook from it. LoadXML reads the date range and the EventHeaderData, Header
' and Data sections, then copies the rows into a table of strings. It also turns the header codes
' into localized captions and finds the duration column, then binds DataGrid1 and calls
' ProcessHeaderData, ReplaceValues and StyleData in that order, since each later step reads what
' the earlier ones bound or set. bPelvadex is set from the device configuration at the start of
' LoadXML and chooses the phase wording in both the captions and the cell texts. WriteXmlContent
' writes the same section names, so a saved log can be loaded again.
Imports System.IO
Imports System.Collections.Specialized
Imports NORLANIA.General.Client
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Common.MapDateTime
Imports NORLANIA.dMAP.ClientBase.WPF
Imports NORLANIA.dMAP110.Client

Imports System.Drawing


''' <summary>
''' This form represents a basic datagrid and enables the "Save as..." functionality.
''' </summary>
''' <remarks></remarks>
Public Class frmChildSpecialEventLog
    Inherits frmChildBase


#Region "New"
    ''' <summary>
    ''' Scales the images of the event log context menu, which can only happen after
    ''' InitializeComponent has created the menu strip.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        NORLANIA.General.Client.GUILayer.Windows.ImageScaler.Instance(Me).ScaleContextMenuStrip(Me.EventLogContextMenuStrip)
    End Sub

    ''' <summary>
    ''' Passes the session and translator to the base form and sets the window type to "Grid".
    ''' Unlike the parameterless constructor, it does not scale the context menu.
    ''' </summary>
    Public Sub New(ByVal aSession As NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession, ByVal aTranslator As Translation)
        MyBase.New(aSession, aTranslator)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        m_WindowType = "Grid"

    End Sub
#End Region

#Region "Some more members"
    Public txtOnly As Boolean = False
    Public oDocument As Object
    ''' <summary>
    ''' Tooltip for DataGrid1, shared with DataGrid1_MouseMove2. Its Active flag tells the handler
    ''' whether a tip for the remembered cell is already showing.
    ''' </summary>
    Dim ToolTip1 As New ToolTip
#End Region

#Region "members for Event Log"
    ''' <summary>
    ''' Parent main window, taken in OnLoad. OpenWithExcel reads its command list to find the
    ''' workbook template, so OnLoad must have run before an export.
    ''' </summary>
    Private mainwindow As dMAP110
    ''' <summary>
    ''' Text of the current DataGrid1 tooltip. An empty string means no tip is shown.
    ''' </summary>
    Dim strToolTip As String

    ''' <summary>
    ''' Row and column of the cell that last got a tooltip. Each mouse move compares the hit cell
    ''' with these, so the tip is rebuilt only when the pointer enters another cell.
    ''' </summary>
    Dim sRow As Integer, sColumn As Integer
    ''' <summary>
    ''' Thread culture in effect before OpenWithExcel switches to en-US. The Finally block of
    ''' OpenWithExcel restores it.
    ''' </summary>
    Private oldCI As System.Globalization.CultureInfo

    ''' <summary>
    ''' Date range of the log. SetFromToDate or the Info element in LoadXML sets it, and it goes
    ''' into the saved XML, the text export and the workbook page header.
    ''' </summary>
    Dim sFromDate As String
    Dim sToDate As String

    ''' <summary>
    ''' Chooses the A/B/C wording over the P1/P2/P3 and PH1..PH3 wording for phase captions and cell
    ''' values. LoadXML resets it on each load.
    ''' </summary>
    Dim bPelvadex As Boolean

    ''' <summary>
    ''' Left position for the next label and text box pair added by AddEventHeaderColumn. Each call
    ''' moves it to the right.
    ''' </summary>
    Dim iLeftPosEventHeader As Integer = 16

    ''' <summary>
    ''' Builds the tooltip texts for DataGrid1 cells from the cell content, the logical column name
    ''' and the attribute index.
    ''' </summary>
    Dim m_EventAnalyser As New dMAPEventAndStatusMapperManager
#End Region


#Region "Commands which are/are not supported by this class"
    ''' <summary>
    ''' Together with the next two overrides, reports Open, Save As and Open with Excel as supported
    ''' by this form.
    ''' </summary>
    Protected Overrides ReadOnly Property OpenCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property SaveAsCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property

    Protected Overrides ReadOnly Property OpenWithExcelCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property
#End Region

#Region "File manipulation features"

    ''' <summary>
    ''' Sets the range used by the exports. A later LoadXML replaces it when the file has FromDate
    ''' or ToDate elements.
    ''' </summary>
    Public Sub SetFromToDate(ByVal vFromDate As String, ByVal vToDate As String)
        sFromDate = vFromDate
        sToDate = vToDate
    End Sub
    ''' <summary>
    ''' Parses the whole reader into separate data sets, one per section, and builds a new string
    ''' table from the Data section for DataGrid1. Everything after the reading loop runs only when
    ''' a Data section was found. In that case the Header section must also be present, because its
    ''' first table and first row are read without a check.
    ''' </summary>
    Public Overrides Sub LoadXML(ByRef rReader As System.Xml.XmlTextReader)
        Dim EventHeaderDataSet As New DataSet("EventHeader")
        Dim EventHeaderDataDataSet As New DataSet("EventHeaderData")
        Dim HeaderDataSet As New DataSet("Header")
        Dim DataDataSet As New DataSet("Data")
        Dim TempDataSet As New DataSet("Data")

        ' bPelvadex becomes True only when the configuration id is longer than 33 characters and
        ' contains "T" at index 33 or later. With no device info or a shorter id it stays False.
        bPelvadex = False
        If m_DeviceInfo IsNot Nothing Then

            If (m_DeviceInfo.ConfigId.Length > 33) Then
                bPelvadex = (m_DeviceInfo.ConfigId.IndexOf("T", 33) >= 0)
            End If
        End If

        Dim z As Integer
        ' Name of the node the reader sits on at entry. It is later matched against the log kinds
        ' and passed to ReplaceValues as the command name.
        Dim os As String = rReader.Name

        ' DataSet.ReadXml consumes a whole section element and leaves the reader after it, so only
        ' the other nodes need an explicit Read. The "EventHeader" element is only stepped into
        ' and none of its content is loaded. EventHeaderDataSet therefore stays empty until
        ' ProcessHeaderData adds its table.
        While Not rReader.ReadState = Xml.ReadState.EndOfFile
            If rReader.IsStartElement Then
                Select Case rReader.Name
                    Case "Info"
                        ' Reads the children of Info until its end tag. ReadElementString consumes
                        ' each date element, and missing dates keep their previous values.
                        While Not (rReader.NodeType = Xml.XmlNodeType.EndElement And rReader.Name = "Info")
                            rReader.Read()
                            If rReader.Name = "FromDate" Then
                                sFromDate = rReader.ReadElementString

                            End If

                            If rReader.Name = "ToDate" Then
                                sToDate = rReader.ReadElementString

                            End If
                        End While
                    Case "EventHeader"
                        rReader.Read()
                    Case "EventHeaderData"
                        EventHeaderDataDataSet.ReadXml(rReader)
                    Case "Header"
                        HeaderDataSet.ReadXml(rReader)
                    Case "Data"
                        DataDataSet.ReadXml(rReader)
                    Case Else
                        rReader.Read()
                End Select
            Else
                rReader.Read()
            End If
        End While


        ' Target table "t" gets columns c1..cN as strings mapped to XML attributes. Every value is
        ' therefore shown and saved as text, and BuildHeader refers to the columns by these c
        ' names.
        TempDataSet.Tables.Add("t")
        Dim dt As data.DataTable = TempDataSet.Tables(0)

        If DataDataSet.Tables.Count > 0 Then

            ' Holds the new rows so that the copy below can fill them by index after they have
            ' been added to the table.
            Dim rows(DataDataSet.Tables(0).Rows.Count) As DataRow

            Dim ncols As Integer = DataDataSet.Tables(0).Columns.Count
            For z = 1 To ncols
                Dim dc As DataColumn = dt.Columns.Add("c" & z)
                dc.ColumnMapping = MappingType.Attribute
                dc.DataType = Type.GetType("System.String")
            Next

            ' Adds the rows empty first and fills them column by column afterwards. Source and
            ' target share the same column count, so every index matches.
            For z = 0 To DataDataSet.Tables(0).Rows.Count - 1
                rows(z) = dt.NewRow
                dt.Rows.Add(rows(z))
            Next

            'umkopieren

            Dim mi, mj As Integer
            For mi = 0 To DataDataSet.Tables(0).Columns.Count - 1
                For mj = 0 To DataDataSet.Tables(0).Rows.Count - 1
                    rows(mj).Item(mi) = DataDataSet.Tables(0).Rows(mj).Item(mi)
                Next
            Next

            ' Header Item ersetzen
            Dim iRows1 As Integer = HeaderDataSet.Tables(0).Columns.Count
            ' Maps header codes to caption messages. Two different codes share the maximum
            ' caption.
            Dim Ld As ListDictionary = New ListDictionary

            Ld.Add("0-0:240.30.13", MessageCenter.GetMessage("IDS_DEL_NUMBER"))
            Ld.Add("0-0:1.0.0", MessageCenter.GetMessage("IDS_DEL_OCCURED"))
            Ld.Add("0-0:240.30.14", MessageCenter.GetMessage("IDS_DEL_DURATION"))
            Ld.Add("0-0:240.30.15", MessageCenter.GetMessage("IDS_DEL_PHASE"))
            Ld.Add("0-0:240.30.16", MessageCenter.GetMessage("IDS_DEL_MAXIMUM"))
            Ld.Add("1-1:32.26.0", MessageCenter.GetMessage("IDS_DEL_MAXIMUM"))
            Ld.Add("1-1:32.23.0", MessageCenter.GetMessage("IDS_DEL_MINIMUM"))
            Dim duration_col As Integer = 0
            Dim test As String

            'maximum Event magnitudes 0-0: 240.30.16 Maximum 
            'Maximum total  active power                   1-1:36.  26.0 
            'total negative active power minimal nennleistung 1-1:32.  23.0 
            For z = 0 To iRows1 - 1
                ' For these two log kinds, fixed header positions get their captions whatever code
                ' they held. The new text then matches no key of Ld, so the lookup below leaves it
                ' alone.
                If os.Contains("EventLogVoltageQuality") Then
                    Select Case z
                        Case 5
                            HeaderDataSet.Tables(0).Rows(0).Item(z) = MessageCenter.GetMessage("IDS_DEL_MAX_VOL")
                        Case 6
                            HeaderDataSet.Tables(0).Rows(0).Item(z) = MessageCenter.GetMessage("IDS_DEL_MAX_STAMP")

                        Case 7
                            HeaderDataSet.Tables(0).Rows(0).Item(z) = MessageCenter.GetMessage("IDS_DEL_MIN_VOL")
                        Case 8
                            HeaderDataSet.Tables(0).Rows(0).Item(z) = MessageCenter.GetMessage("IDS_DEL_MIN_STAMP")
                    End Select
                ElseIf os.Contains("EventLogHighestMaximumDemand") Then
                    Select Case z
                        Case 1
                            HeaderDataSet.Tables(0).Rows(0).Item(z) = MessageCenter.GetMessage("IDS_DEL_OCCURED")
                        Case 2
                            HeaderDataSet.Tables(0).Rows(0).Item(z) = MessageCenter.GetMessage("IDS_DEL_DEMAND_VALUE")
                        Case 3
                            HeaderDataSet.Tables(0).Rows(0).Item(z) = MessageCenter.GetMessage("IDS_TOTAL_POWER_FACTOR")
                    End Select
                End If
                ' A cell whose text is a key of Ld gets that caption. The index of the duration
                ' code is kept in duration_col, which stays 0 when there is none. The occurrence
                ' code at index 2 or later becomes the "restored" caption instead, so only columns
                ' 0 and 1 keep the "occurred" text.
                test = HeaderDataSet.Tables(0).Rows(0).Item(z).ToString

                If Ld.Contains(test) Then
                    HeaderDataSet.Tables(0).Rows(0).Item(z) = Ld(test)
                    If ("0-0:240.30.14" = test) Then duration_col = z
                    If z > 1 And test = "0-0:1.0.0" Then HeaderDataSet.Tables(0).Rows(0).Item(z) = MessageCenter.GetMessage("IDS_DEL_RESTORED")
                End If

            Next

            If TempDataSet.Tables.Count > 0 Then
                DataGrid1.DataSource = TempDataSet.Tables(0)
                DataGrid1.m_RowsCount = TempDataSet.Tables(0).Rows.Count
                Dim iCols As Integer = TempDataSet.Tables(0).Columns.Count
                ' Picks the two column lists for BuildHeader from the duration index d. The lists
                ' split the columns between c1 and the duration column c(d+1) into two equal
                ' halves. For example, d = 5 (column c6) gives "c2,c3," and "c4,c5,", and d = 19
                ' gives c2..c10 and c11..c19. Any other d, including 0 when no duration was found,
                ' uses fixed lists for voltage quality and empty lists otherwise.
                Select Case duration_col
                    Case 3

                        DataGrid1.BuildHeader(Translator, HeaderDataSet, "c2,", "c3,", Nothing)
                    Case 5
                        DataGrid1.BuildHeader(Translator, HeaderDataSet, "c2,c3,", "c4,c5,", Nothing)
                    Case 7
                        DataGrid1.BuildHeader(Translator, HeaderDataSet, "c2,c3,c4,", "c5,c6,c7,", Nothing)
                    Case 9
                        DataGrid1.BuildHeader(Translator, HeaderDataSet, "c2,c3,c4,c5,", "c6,c7,c8,c9,", Nothing)

                    Case 19
                        DataGrid1.BuildHeader(Translator, HeaderDataSet, "c2,c3,c4,c5,c6,c7,c8,c9,c10,", "c11,c12,c13,c14,c15,c16,c17,c18,c19,", Nothing)
                    Case 21
                        DataGrid1.BuildHeader(Translator, HeaderDataSet, "c2,c3,c4,c5,c6,c7,c8,c9,c10,c11,", "c12,c13,c14,c15,c16,c17,c18,c19,c20,c21,", Nothing)
                    Case 23
                        DataGrid1.BuildHeader(Translator, HeaderDataSet, "c2,c3,c4,c5,c6,c7,c8,c9,c10,c11,c12,", "c13,c14,c15,c16,c17,c18,c19,c20,c21,c22,c23,", Nothing)
                    Case 25
                        DataGrid1.BuildHeader(Translator, HeaderDataSet, "c2,c3,c4,c5,c6,c7,c8,c9,c10,c11,c12,c13,", "c14,c15,c16,c17,c18,c19,c20,c21,c22,c23,c24,c25,", Nothing)
                    Case Else
                        If os.Contains("EventLogVoltageQuality") Then
                            DataGrid1.BuildHeader(Translator, HeaderDataSet, "c4,c6,c7,", "c5,c8,c9,", Nothing)
                        Else
                            DataGrid1.BuildHeader(Translator, HeaderDataSet, "", "", Nothing)
                        End If
                End Select

            Else
                DataGrid1.m_RowsCount = 0
            End If

            ' Order matters here. ProcessHeaderData binds DataGrid2, ReplaceValues rewrites the
            ' cells of the table bound to DataGrid1 using duration_col, and StyleData sets widths
            ' on the column styles that BuildHeader created above.
            ProcessHeaderData(EventHeaderDataSet, EventHeaderDataDataSet)
            ReplaceValues(os, duration_col)
            StyleData(dt.DataSet, HeaderDataSet)
        End If

    End Sub

    ''' <summary>
    ''' Builds the caption set for DataGrid2. It gets one column per event header data column and
    ''' three rows: row 0 receives the captions, and rows 1 and 2 hold single spaces. The method
    ''' then binds DataGrid2 and formats the first data row. aEventHeaderData must contain a table,
    ''' because its column count is read before the count check below.
    ''' </summary>
    Private Sub ProcessHeaderData(ByVal aEventHeader As DataSet, ByVal aEventHeaderData As DataSet)
        Dim LocalEventHeader As DataTable = aEventHeader.Tables.Add("t")
        Dim iAnzahlColumns As Integer = 0
        Dim z As Integer = 0
        Dim iLine As Integer = 0

        iAnzahlColumns = aEventHeaderData.Tables(0).Columns.Count

        For z = 1 To iAnzahlColumns
            Dim dc As DataColumn = LocalEventHeader.Columns.Add("c" & z)
            dc.ColumnMapping = MappingType.Attribute
        Next
        ' Only the first three slots are used.
        Dim rows(3) As DataRow
        For i As Integer = 0 To 2
            rows(i) = LocalEventHeader.NewRow
        Next

        ' prüfen ob es sich um ein Event log standard handelt, welchen?  dann können wir die caption richtig setzen
        ' die zweite, dritte Zeile füllen wir mit leeren Einträgen

        For iLine = 1 To 2
            For z = 1 To iAnzahlColumns
                rows(iLine).Item(z - 1) = " "
            Next
        Next


        For i As Integer = 0 To 2
            LocalEventHeader.Rows.Add(rows(i))
        Next
        ' The captions go into the first row, so it is filled once the rows are in the table.
        ProcessFirstEventHeaderRow(aEventHeader, aEventHeaderData)


        If aEventHeaderData.Tables.Count > 0 Then
            DataGrid2.DataSource = aEventHeaderData.Tables(0)
            DataGrid2.m_RowsCount = iAnzahlColumns
            DataGrid2.BuildHeader(Translator, aEventHeader, "", "", Nothing)
        Else
            DataGrid2.m_RowsCount = 0
        End If
        ' The data set behind DataGrid2 is renamed "Data" here. WriteXmlContent renames it back to
        ' "EventHeaderData" before saving, so it is not read as the event rows on reload.
        Dim LocalEventHeaderData As DataSet = CType(DataGrid2.DataSource, DataTable).DataSet
        LocalEventHeaderData.DataSetName = "Data"

        ' zeitstamps aufbereiten
        ProcessFirstEventHeaderDataRow(LocalEventHeaderData)
    End Sub

    ''' <summary>
    ''' Fills row 0 of the event header table with captions chosen by the number of summary columns.
    ''' Counts of 2, 3, 4, 5 and 11 each have a fixed layout, and any other count puts only a marker
    ''' text into the first cell. The row must already be in the table, which ProcessHeaderData
    ''' ensures before calling.
    ''' </summary>
    Private Sub ProcessFirstEventHeaderRow(ByVal aEventHeader As DataSet, ByVal aEventHeaderData As DataSet)
        Dim iAnzahlColumns As Integer = aEventHeaderData.Tables(0).Columns.Count
        Dim frdr As DataRow = aEventHeader.Tables(0).Rows(0)
        Select Case iAnzahlColumns
            Case 2
                If aEventHeader.Tables(0).Columns.Count > 4 Then
                    frdr.Item(0) = MessageCenter.GetMessage("IDS_DEL_DATE_OF_LAST_RESET")
                    frdr.Item(1) = MessageCenter.GetMessage("IDS_DEL_LAST_RESET_BY")
                Else
                    frdr.Item(0) = MessageCenter.GetMessage("IDS_DEL_DATE_OF_LAST_RESET")
                    frdr.Item(1) = MessageCenter.GetMessage("IDS_DEL_LAST_RESET_BY")

                End If
            ' In the three-column layout the demand type comes first, followed by the reset date
            ' and who reset it.
            Case 3
                frdr.Item(0) = MessageCenter.GetMessage("IDS_DEL_DEMAND_TYPE")
                frdr.Item(1) = MessageCenter.GetMessage("IDS_DEL_DATE_OF_LAST_RESET")
                frdr.Item(2) = MessageCenter.GetMessage("IDS_DEL_LAST_RESET_BY")
            ' In the four-column layout the event count and total minutes follow the reset
            ' columns. ProcessFirstEventHeaderDataRow converts column 3 from seconds.
            Case 4
                frdr.Item(0) = MessageCenter.GetMessage("IDS_DEL_DATE_OF_LAST_RESET")
                frdr.Item(1) = MessageCenter.GetMessage("IDS_DEL_LAST_RESET_BY")
                frdr.Item(2) = MessageCenter.GetMessage("IDS_DEL_TOTAL_NR_OF_EVENTS")
                frdr.Item(3) = MessageCenter.GetMessage("IDS_DEL_TOTAL_MINUTES")
            Case 5
                frdr.Item(0) = MessageCenter.GetMessage("IDS_DEL_ACTUAL_STATE")
                frdr.Item(1) = MessageCenter.GetMessage("IDS_DEL_DATE_OF_LAST_RESET")
                frdr.Item(2) = MessageCenter.GetMessage("IDS_DEL_LAST_RESET_BY")
                frdr.Item(3) = MessageCenter.GetMessage("IDS_DEL_TOTAL_NR_OF_EVENTS")
                frdr.Item(4) = MessageCenter.GetMessage("IDS_DEL_TOTAL_MINUTES")

            ' The eleven-column layout is the five-column one followed by a count and duration
            ' pair for each phase, at indexes 5 to 10.
            Case 11
                frdr.Item(0) = MessageCenter.GetMessage("IDS_DEL_ACTUAL_STATE")
                frdr.Item(1) = MessageCenter.GetMessage("IDS_DEL_DATE_OF_LAST_RESET")
                frdr.Item(2) = MessageCenter.GetMessage("IDS_DEL_LAST_RESET_BY")
                frdr.Item(3) = MessageCenter.GetMessage("IDS_DEL_TOT_NR")
                frdr.Item(4) = MessageCenter.GetMessage("IDS_DEL_TOT_MIN")


                ' The per-phase captions for eleven columns switch between the A/B/C and P1/P2/P3
                ' wording depending on bPelvadex.
                If bPelvadex Then
                    frdr.Item(5) = MessageCenter.GetMessage("IDS_DEL_NR_A")
                    frdr.Item(6) = MessageCenter.GetMessage("IDS_DEL_MIN_A")
                    frdr.Item(7) = MessageCenter.GetMessage("IDS_DEL_NR_B")
                    frdr.Item(8) = MessageCenter.GetMessage("IDS_DEL_MIN_B")
                    frdr.Item(9) = MessageCenter.GetMessage("IDS_DEL_NR_C")
                    frdr.Item(10) = MessageCenter.GetMessage("IDS_DEL_MIN_C")
                Else
                    frdr.Item(5) = MessageCenter.GetMessage("IDS_DEL_NR_P1")
                    frdr.Item(6) = MessageCenter.GetMessage("IDS_DEL_MIN_P1")
                    frdr.Item(7) = MessageCenter.GetMessage("IDS_DEL_NR_P2")
                    frdr.Item(8) = MessageCenter.GetMessage("IDS_DEL_MIN_P2")

                    frdr.Item(9) = MessageCenter.GetMessage("IDS_DEL_NR_P3")
                    frdr.Item(10) = MessageCenter.GetMessage("IDS_DEL_MIN_P3")
                End If


            Case Else
                frdr.Item(0) = "invalid column number"
        End Select
    End Sub

    ''' <summary>
    ''' Formats the first summary row to match its captions, using the same column-count layouts.
    ''' State codes become on/off text, time stamps go through ReplaceTimeStamp, and second counts
    ''' go through CalcDuration. Any other column count leaves the row unchanged.
    ''' </summary>
    Private Sub ProcessFirstEventHeaderDataRow(ByVal aEventHeaderData As DataSet)
        Dim iAnzahlColumns As Integer = aEventHeaderData.Tables(0).Columns.Count
        Dim frdr As DataRow = aEventHeaderData.Tables(0).Rows(0)

        ' Both texts end with a space, so the three-phase states built by concatenation stay
        ' separated.
        Dim strOn As String = MessageCenter.GetMessage("IDS_DEL_ON") & " "
        Dim strOff As String = MessageCenter.GetMessage("IDS_DEL_OFF") & " "
        Select Case iAnzahlColumns
            Case 2
                frdr.Item(0) = ReplaceTimeStamp(frdr.Item(0).ToString)

                frdr.Item(1) = CStr(frdr.Item(1))
            Case 3

                ' CInt throws on a non-numeric state, and the empty Catch keeps the raw value.
                ' Numbers other than 0 and 1 are also kept as they are.
                Try

                    Select Case CInt(frdr.Item(0))
                        Case 0
                            frdr.Item(0) = strOff
                        Case 1
                            frdr.Item(0) = strOn
                    End Select
                Catch ex As Exception
                End Try
                frdr.Item(1) = ReplaceTimeStamp(frdr.Item(1).ToString)
                frdr.Item(2) = CStr(frdr.Item(2))
            Case 4
                frdr.Item(0) = ReplaceTimeStamp(frdr.Item(0).ToString)

                frdr.Item(1) = CStr(frdr.Item(1))
                frdr.Item(3) = CalcDuration(frdr.Item(3).ToString)
            Case 5
                Try
                    If IsNumeric(frdr.Item(0)) Then
                        Select Case CInt(frdr.Item(0))
                            Case 0
                                frdr.Item(0) = strOff
                            Case 1
                                frdr.Item(0) = strOn
                        End Select
                    End If
                Catch ex As Exception
                End Try

                frdr.Item(1) = ReplaceTimeStamp(frdr.Item(1).ToString)
                frdr.Item(2) = CStr(frdr.Item(2))
                frdr.Item(4) = CalcDuration(frdr.Item(4).ToString)
            ' The eleven-column state is read as a three-bit mask: bit 0 gives the first position,
            ' bit 1 the second and bit 2 the third. For example, 5 (binary 101) gives on off on
            ' and 6 (110) gives off on on. Numbers above 7 stay as they are.
            Case 11
                Try
                    If IsNumeric(frdr.Item(0)) Then
                        Select Case CInt(frdr.Item(0))
                            Case 0
                                frdr.Item(0) = strOff & strOff & strOff
                            Case 1
                                frdr.Item(0) = strOn & strOff & strOff
                            Case 2
                                frdr.Item(0) = strOff & strOn & strOff
                            Case 3
                                frdr.Item(0) = strOn & strOn & strOff
                            Case 4
                                frdr.Item(0) = strOff & strOff & strOn
                            Case 5
                                frdr.Item(0) = strOn & strOff & strOn
                            Case 6
                                frdr.Item(0) = strOff & strOn & strOn
                            Case 7
                                frdr.Item(0) = strOn & strOn & strOn
                        End Select
                    End If

                Catch ex As Exception
                End Try

                frdr.Item(1) = ReplaceTimeStamp(frdr.Item(1).ToString)
                frdr.Item(2) = CStr(frdr.Item(2))
                ' Converts the durations of the total and of each phase, at indexes 4, 6, 8 and
                ' 10, matching the minute captions.
                frdr.Item(4) = CalcDuration(frdr.Item(4).ToString)
                frdr.Item(6) = CalcDuration(frdr.Item(6).ToString)
                frdr.Item(8) = CalcDuration(frdr.Item(8).ToString)
                frdr.Item(10) = CalcDuration(frdr.Item(10).ToString)
            Case Else

        End Select

    End Sub


    ''' <summary>
    ''' Returns a dashed placeholder when the time text equals the device calendar's epoch in
    ''' profile format followed by " (00)", and returns the text unchanged otherwise. The epoch is
    ''' 2000-03-20 for a calendar whose type name is PersianCalendar and 2000-01-01 for any other
    ''' calendar. m_DeviceInfo and its Calendar must be set by the time this runs.
    ''' </summary>
    Private Function ReplaceTimeStamp(ByVal Time As String) As String

        Dim sEpochMWh As DateTime = DateTime.MinValue

        ' compare the calendar's type name
        Select Case (m_DeviceInfo.Calendar.GetType().Name)
            Case "GregorianCalendar"
                sEpochMWh = New DateTime(2000, 1, 1, 0, 0, 0)
            Case "PersianCalendar"
                sEpochMWh = New DateTime(2000, 3, 20, 0, 0, 0)
            Case Else
                sEpochMWh = New DateTime(2000, 1, 1, 0, 0, 0)
        End Select
        ' The epoch is formatted the same way as the profile time stamps, so the check is a plain
        ' string comparison. Any difference in format or suffix leaves the value as it is.
        Dim test1 As String = s_GetFormatedProfileDateTime(sEpochMWh, sEpochMWh, m_DeviceInfo.Calendar)

        If test1 & " (00)" = Time Then

            ReplaceTimeStamp = "---------- --:--:-- (--)"
        Else
            ReplaceTimeStamp = Time
        End If


    End Function

    ''' <summary>
    ''' Turns a count of seconds into "HH:MM:SS", with an "Nd " prefix from one day on. For example,
    ''' 93784 gives 4 seconds, 1563 minutes (3 left over) and 26 hours, that is 1 day and 2 hours,
    ''' so "1d 02:03:04"; 3661 gives "01:01:01". Non-numeric input, or a conversion that throws,
    ''' returns the input unchanged, so text that is already formatted passes through.
    ''' </summary>
    Private Function CalcDuration(ByVal strSecond As String) As String
        Dim retVal As String = strSecond
        Try
            If IsNumeric(strSecond) Then
                Dim lSeconds As Long = CLng(strSecond)
                Dim lSec As Long
                Dim lMinutes As Long
                Dim lHour As Long
                Dim lHours_Rest As Long
                Dim sDays As String
                Dim lDays As Long

                lSec = lSeconds Mod 60
                lMinutes = CInt((lSeconds \ 60) Mod 60)
                lHour = CInt(lSeconds \ 3600)

                lHours_Rest = lHour Mod 24
                lDays = CInt(lHour \ 24)
                If lDays > 0 Then
                    sDays = lDays.ToString

                    retVal = sDays & "d " & lHours_Rest.ToString("00") & ":" & lMinutes.ToString("00") & ":" & lSec.ToString("00")
                Else
                    retVal = lHours_Rest.ToString("00") & ":" & lMinutes.ToString("00") & ":" & lSec.ToString("00")
                End If

            End If
        Catch ex As Exception
        End Try

        CalcDuration = retVal

    End Function

    ' nicht alle Werte haben eine nachfolgende Einheit, daher Problem mit label/text box
    Private Sub AddEventHeaderColumn(ByVal Title As String, ByVal Type As String, ByVal Value As String)
        ' Adds a caption label to Panel3 at iLeftPosEventHeader, 30 px from the top. Below it goes
        ' a disabled text box of the label's size holding the value, 2 px further right and 5 px
        ' under the label's bottom edge.
        Dim l As New Label
        Dim tb As New TextBox

        l.AutoSize = True
        l.Size = New System.Drawing.Size(90, 24)
        l.Text = Title
        l.Left = iLeftPosEventHeader

        l.Top = 30

        Panel3.Controls.Add(l)

        tb.Enabled = False
        tb.Size = l.Size

        tb.Text = Value

        tb.Left = l.Left + 2
        tb.Top = l.Top + l.Height + 5
        Panel3.Controls.Add(tb)
        AddHandler tb.Leave, AddressOf btn_click

        ' The next pair starts 10 px right of this label. With the first left position of 16 and a
        ' 90 px label, the next one starts at 116.
        iLeftPosEventHeader = l.Left + l.Width + 10

    End Sub
    ''' <summary>
    ''' Runs when a text box added by AddEventHeaderColumn loses focus, and shows the box's text
    ''' followed by a fixed message.
    ''' </summary>
    Private Sub btn_click(ByVal sender As Object, ByVal e As System.EventArgs)
        MAPInteraction.MsgBox(CType(sender, TextBox).Text & "wird entfernt.", MsgBoxStyle.OkOnly, Nothing)

    End Sub

    ''' <summary>
    ''' Stores the parent main window for OpenWithExcel and makes the grid visible before the base
    ''' load logic runs.
    ''' </summary>
    Protected Overrides Sub OnLoad(ByVal e As EventArgs)
        mainwindow = CType(Me.ParentForm, dMAP110)

        ActivateGrid()
        MyBase.OnLoad(e)
    End Sub

    ''' <summary>
    ''' The text export writes both grids and the date range through the shared export handler.
    ''' </summary>
    Protected Overrides Sub WriteTextContent(ByRef sw As System.IO.StreamWriter)
        ExportDataGridHandler.s_ExportDataGridTXT(sw, Me.CommandName, Me.DataGrid1, Me.DataGrid2, sFromDate, sToDate)
    End Sub

    ''' <summary>
    ''' Rewrites the DataGrid1 cells in place after binding. Each cell is compared by its text, and
    ''' the ifs run in sequence, so a cell that has already been replaced by a caption matches no
    ''' later number. Running it a second time therefore changes nothing further.
    ''' </summary>
    Protected Sub ReplaceValues(ByVal commandName As String, ByVal durationCol As Integer)

        ' These names must match the section names that LoadXML switches on, since WriteXmlContent
        ' saves these sets.
        DataGrid1.m_HeaderDataSet.DataSetName = "Header"
        Dim LocalDataSet As DataSet = CType(DataGrid1.DataSource, DataTable).DataSet
        LocalDataSet.DataSetName = "Data"

        Dim iCols As Integer = LocalDataSet.Tables(0).Columns.Count


        Dim LocalColumnsCollection As DataColumnCollection = LocalDataSet.Tables(0).Columns
        Dim LocalRows As DataRowCollection = LocalDataSet.Tables(0).Rows
        Dim r As DataRow
        For Each r In LocalRows

            ' Translates the code in column 0 for every log kind except the three named ones: "0"
            ' becomes first, "120" becomes last, and other codes name the first or last event of a
            ' single phase.
            If Not (commandName.Contains("EventLogHighestMaximumDemand") Or commandName.Contains("EventLogVoltageQuality") Or commandName.Contains("EventLogParaChange")) Then
                If r.Item(0).ToString = "0" Then
                    r.Item(0) = MessageCenter.GetMessage("IDS_DEL_FIRST")
                End If

                If r.Item(0).ToString = "120" Then
                    r.Item(0) = MessageCenter.GetMessage("IDS_DEL_LAST")
                End If

                ' Each first-phase code is accepted in two spellings, such as "253" or "-3". The
                ' last-phase codes are 121 to 123. bPelvadex picks the A/B/C or the PH1..PH3
                ' messages.
                If bPelvadex Then

                    If (r.Item(0).ToString = "253") Or (r.Item(0).ToString = "-3") Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_FIRST_A")
                    End If

                    If (r.Item(0).ToString = "254") Or (r.Item(0).ToString = "-2") Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_FIRST_B")
                    End If

                    If (r.Item(0).ToString = "255") Or (r.Item(0).ToString = "-1") Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_FIRST_C")
                    End If

                    If r.Item(0).ToString = "121" Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_LAST_A")
                    End If

                    If r.Item(0).ToString = "122" Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_LAST_B")
                    End If

                    If r.Item(0).ToString = "123" Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_LAST_C")
                    End If
                Else
                    If (r.Item(0).ToString = "253") Or (r.Item(0).ToString = "-3") Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_FIRST_PH1")
                    End If

                    If (r.Item(0).ToString = "254") Or (r.Item(0).ToString = "-2") Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_FIRST_PH2")
                    End If

                    If (r.Item(0).ToString = "255") Or (r.Item(0).ToString = "-1") Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_FIRST_PH3")
                    End If

                    If r.Item(0).ToString = "121" Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_LAST_PH1")
                    End If

                    If r.Item(0).ToString = "122" Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_LAST_PH2")
                    End If

                    If r.Item(0).ToString = "123" Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_LAST_PH3")
                    End If

                End If
                ' The column after the duration is translated only for bPelvadex devices and only
                ' when it exists, so a duration in the last column is never indexed past the end.
                If (((iCols > durationCol + 1) And bPelvadex)) Then

                    ' When no duration code was found, durationCol is 0, so this check works on
                    ' column 1.
                    If r.Item(durationCol + 1).ToString = "1" Then
                        r.Item(durationCol + 1) = MessageCenter.GetMessage("IDS_DEL_A")
                    End If

                    If r.Item(durationCol + 1).ToString = "2" Then
                        r.Item(durationCol + 1) = MessageCenter.GetMessage("IDS_DEL_B")
                    End If

                    If r.Item(durationCol + 1).ToString = "3" Then
                        r.Item(durationCol + 1) = MessageCenter.GetMessage("IDS_DEL_C")
                    End If
                End If

                ' Durations are formatted only when a duration column was found at an index above
                ' 0.
                If 0 < durationCol Then
                    r.Item(durationCol) = CalcDuration(r.Item(durationCol).ToString)
                End If
            End If


            ' For voltage quality, a phase number 1 to 3 in column 0 becomes A/B/C only when
            ' bPelvadex is set. Columns 1 to 4 are then formatted as durations, so the table must
            ' have at least five columns.
            If commandName.Contains("EventLogVoltageQuality") Then
                If bPelvadex Then
                    If r.Item(0).ToString = "1" Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_A")
                    End If

                    If r.Item(0).ToString = "2" Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_B")
                    End If


                    If r.Item(0).ToString = "3" Then
                        r.Item(0) = MessageCenter.GetMessage("IDS_DEL_C")
                    End If
                End If

                ' quality of supply flicker, verzerrungen
                r.Item(1) = CalcDuration(r.Item(1).ToString)
                r.Item(2) = CalcDuration(r.Item(2).ToString)
                r.Item(3) = CalcDuration(r.Item(3).ToString)
                r.Item(4) = CalcDuration(r.Item(4).ToString)

            End If
        Next
    End Sub




    ''' <summary>
    ''' Writes the Info dates and then three data sets whose element names are the ones LoadXML
    ''' switches on, so a saved file can be reloaded. LoadXML handles the sections in any order. The
    ''' summary set is renamed here from "Data", since LoadXML would otherwise read it as the event
    ''' rows.
    ''' </summary>
    Protected Overrides Sub WriteXmlContent(ByRef tw As System.Xml.XmlTextWriter)

        tw.WriteStartElement("Info")
        tw.WriteElementString("FromDate", sFromDate)
        tw.WriteElementString("ToDate", sToDate)
        tw.WriteEndElement()
        Dim DataHeaderDataDataSet As DataSet = CType(DataGrid2.DataSource, DataTable).DataSet
        DataHeaderDataDataSet.DataSetName = "EventHeaderData"

        Dim HeaderDataSet As DataSet = DataGrid1.m_HeaderDataSet
        HeaderDataSet.DataSetName = "Header"
        Dim DataDataSet As DataSet = CType(DataGrid1.DataSource, DataTable).DataSet
        DataDataSet.DataSetName = "Data"

        DataHeaderDataDataSet.WriteXml(tw)
        HeaderDataSet.WriteXml(tw)
        DataDataSet.WriteXml(tw)

    End Sub

    ''' <summary>
    ''' Sets the width to 0 for every DataGrid1 column whose header entry still equals the given
    ''' code. That code is not a key of Ld, so the caption replacement in LoadXML leaves it in
    ''' place. Header column c and grid column style c must refer to the same column.
    ''' </summary>
    Sub StyleData(ByRef DataData As DataSet, ByRef DataHeader As DataSet)
        ' find duration columns
        Dim c As Integer
        Dim sN As String

        For c = 0 To DataHeader.Tables(0).Columns.Count - 1

            sN = DataHeader.Tables(0).Rows(0).Item(c).ToString
            ' spaltenbreite 0

            If "0-0:127.0.0*0" = sN Then
                DataGrid1.TableStyles(0).GridColumnStyles(c).Width = 0
            End If
        Next
    End Sub
    ''' <summary>
    ''' Fills a new workbook from a template and then shows it. Rows 1 and 2 get the summary grid,
    ''' rows 6 and 7 the main captions, and the event rows start at row 8. Any failure ends in a
    ''' fatal message dialog.
    ''' </summary>
    Protected Overrides Sub OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing)
        Dim sessionTranslator As NORLANIA.General.Common.Translation = m_Session.Translation
        Dim myProxy As IExcelProxy = Nothing

        Try
            ' A workbook name is rejected by throwing. The outer Catch shows the exception to the
            ' user.
            If Not IsNothing(aDefaultWorkbookName) Then
                Throw New ArgumentOutOfRangeException("aDefaultWorkbookName", "Argument no yet supported.")
            Else
                myProxy = New NORLANIA.General.Server.LateBindingComponents.ExcelProxyClass()
                Try
                    ' Values are written under en-US culture. The Finally block restores the
                    ' previous culture even when the export fails.
                    oldCI = System.Threading.Thread.CurrentThread.CurrentCulture
                    System.Threading.Thread.CurrentThread.CurrentCulture = New System.Globalization.CultureInfo("en-US")

                    Dim commandFilename As String = mainwindow.objCommands.GetTemplate(Me.CommandName)
                    ' The template file is found from the command's template name, the device
                    ' model and the "xlt" extension. An empty result shows a message and no
                    ' workbook is filled.
                    Dim templateFilename As String = NORLANIA.MAP.Common.DeviceInfoUtility.GetFilename(NORLANIA.General.Common.AppDataPath.LocalToProgramFiles + "\", commandFilename, m_DeviceInfo.ModelId, "xlt")

                    If templateFilename <> "" Then


                        Dim dt As DataTable = CType(DataGrid1.DataSource, DataTable)
                        Dim LocalColumnStyles As GridColumnStylesCollection = DataGrid1.TableStyles(0).GridColumnStyles

                        ' The progress total is one step per main column style plus one per row,
                        ' matching the two Increment loops below.
                        Using pps As New PercentageProgressSplash(Me.ParentForm, My.Resources.MAPMessages.IDS_PROGRESS_SPLASH_DEFAULT_TITLE, 0, LocalColumnStyles.Count + dt.Rows.Count, True, False, 1)

                            myProxy.NewWorkbookAs(templateFilename)
                            myProxy.ActiveWorksheetIndex = 1

                            myProxy.Visible = False
                            myProxy.PageSetupLeftHeader = m_DeviceInfo.DlmsDeviceId
                            ' The right page header is set only when both dates are non-empty.
                            If sFromDate = "" Or sToDate = "" Then

                            Else
                                myProxy.PageSetupRightHeader = "from" & sFromDate & " to " & sToDate
                            End If

                            myProxy.ChangeActiveWorksheetName(m_DeviceInfo.DlmsDeviceId)

                            Dim LocalColumnStyle As DataGridColumnStyle
                            Dim columnIndex As Integer
                            Dim LocalDataTable As DataTable = CType(DataGrid2.DataSource, DataTable)
                            Dim i As Integer
                            Dim realCols As Integer = LocalDataTable.Columns.Count
                            columnIndex = 1
                            Dim IsAlreadyContained As Boolean = False
                            ' Row 1 gets the captions of the summary column styles that map to a
                            ' column of the summary table. Row 2 gets the first summary row, one
                            ' cell per table column.
                            For Each LocalColumnStyle In DataGrid2.TableStyles(0).GridColumnStyles
                                IsAlreadyContained = False
                                For i = 0 To LocalDataTable.Columns.Count - 1
                                    If LocalDataTable.Columns(i).ColumnName = LocalColumnStyle.MappingName Then
                                        myProxy.ActiveWorksheetCell(1, columnIndex) = LocalColumnStyle.HeaderText
                                        columnIndex = columnIndex + 1
                                        Exit For
                                    End If
                                Next
                            Next
                            For i = 1 To realCols
                                myProxy.ActiveWorksheetCell(2, i) = LocalDataTable.Rows(0).Item(i - 1)
                            Next

                            ' Spaltenüberschriften einsetzen
                            columnIndex = 1
                            ' Writes the captions of the column styles that map to a column of the
                            ' main table into row 6. Row 7 gets the full column name where it
                            ' differs from the caption. m_HeaderInfoCollection is 1-based, and its
                            ' entry n belongs to the nth written column.
                            For Each LocalColumnStyle In LocalColumnStyles
                                IsAlreadyContained = False
                                For i = 0 To dt.Columns.Count - 1
                                    If dt.Columns(i).ColumnName = LocalColumnStyle.MappingName Then
                                        IsAlreadyContained = True
                                        Exit For
                                    End If
                                Next

                                If IsAlreadyContained Then
                                    myProxy.ActiveWorksheetCell(6, columnIndex) = LocalColumnStyle.HeaderText

                                    If DataGrid1.m_HeaderInfoCollection.Count >= columnIndex Then
                                        If LocalColumnStyle.HeaderText <> CType(DataGrid1.m_HeaderInfoCollection(columnIndex), clsDataGridHeaderInfo).FullColumnName Then
                                            myProxy.ActiveWorksheetCell(7, columnIndex) = CType(DataGrid1.m_HeaderInfoCollection(columnIndex), clsDataGridHeaderInfo).FullColumnName
                                        End If
                                    End If
                                    columnIndex = columnIndex + 1

                                End If
                                pps.Increment(1, String.Format("Table header '{0}'", LocalColumnStyle.MappingName))
                            Next

                            ' Data starts at row 8. Hidden columns are skipped, and dontcount
                            ' shifts the later values left: with c1, a hidden c2 and c3, the value
                            ' of c3 goes into sheet column 2.
                            Dim dontcount As Integer = 0
                            For rowIndex As Integer = 1 To dt.Rows.Count
                                dontcount = 0
                                For columnIndex = 1 To dt.Columns.Count
                                    If dt.Columns(columnIndex - 1).ColumnMapping <> MappingType.Hidden Then
                                        myProxy.ActiveWorksheetCell(rowIndex + 7, columnIndex - dontcount) = dt.Rows(rowIndex - 1).Item(columnIndex - 1)
                                    Else
                                        dontcount = dontcount + 1
                                    End If
                                Next
                                pps.Increment(1, String.Format("Table item {0}", rowIndex))
                            Next

                            ' The workbook stays hidden while it is filled, then columns are
                            ' fitted and the "PostMacro" macro runs before the workbook is shown.
                            myProxy.AutofitAllActiveColumns()
                            myProxy.Run("PostMacro")

                            myProxy.Visible = True
                        End Using

                    Else
                        MAPInteraction.MsgBox(MessageCenter.GetMessage("IDS_EXCEL_TEMPLATE_NOT_FOUND"), MsgBoxStyle.Exclamation, Nothing)
                    End If
                Catch ex As Exception
                    Throw
                Finally
                    System.Threading.Thread.CurrentThread.CurrentCulture = oldCI
                    ' The proxy is created before this Try begins, so it is set whenever this
                    ' Finally runs.
                    myProxy.Dispose()

                End Try

            End If
        Catch ex As Exception
            ' Every failure, including the one rethrown by the inner block, ends here as a fatal
            ' dialog and does not propagate.
            EndUserMessageDialog.Show(Me.ParentForm, "Excel Export", ex.Message, ex, MessageDialog.ReportSeverityLevels.Fatal, FormStartPosition.CenterParent)
        End Try
    End Sub

#End Region

#Region "datagrid display"
    ' neu, bessere tooltipp
    Private Sub DataGrid1_MouseMove2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseMove
        ' Builds the DataGrid1 tooltip for the hit cell or column header. A cell gets analyser
        ' text from the header info, or its full content when the content is wider than the cell.
        ' A column header gets its full column name. All exceptions are swallowed.
        Dim a As DataGrid.HitTestInfo
        Dim columnIndex As Integer
        Dim loColumnLogical As String = ""
        Dim liTrinColumn As Integer = 0
        Dim HeaderInfo As clsDataGridHeaderInfo = Nothing


        Try
            a = DataGrid1.HitTest(e.X, e.Y)
            ' Outside every cell and header, the text is cleared and the tooltip is switched off
            ' below.
            If a.Column = -1 And a.Row = -1 Then

                strToolTip = String.Empty

            Else

                ' On the same cell with an active tip, the handler leaves, so the tip is not reset
                ' on every move.
                Dim tttest As Boolean = (a.Column <> sColumn) Or (a.Row <> sRow)
                If Not (tttest) And ToolTip1.Active Then
                    Exit Sub
                End If
                If (tttest Or strToolTip = String.Empty) AndAlso (a.Type = DataGrid.HitTestType.ColumnHeader Or a.Type = DataGrid.HitTestType.Cell) Then

                    strToolTip = String.Empty
                    sColumn = a.Column
                    sRow = a.Row
                    ' The attribute index comes from the column style. The cast needs the style to
                    ' be that column type; otherwise the outer Catch ends the handler.
                    liTrinColumn = CType(DataGrid1.TableStyles(0).GridColumnStyles(a.Column), NORLANIA.dMAP110.Client.Forms.MyDataGridTextBoxColumn).TrinityAttrIndex
                    Select Case a.Type
                        Case DataGrid.HitTestType.Cell
                            Try
                                If HeaderInfo IsNot Nothing Then
                                    loColumnLogical = HeaderInfo.ColumnLogicalName
                                End If
                            Catch ex As Exception
                            End Try
                            Dim loContent As String = CType(DataGrid1.Item(a.Row, a.Column), String)
                            ' Header info entries are 1-based, so grid column k uses entry k + 1.
                            If DataGrid1.m_HeaderInfoCollection.Count >= a.Column + 1 Then
                                HeaderInfo = CType(DataGrid1.m_HeaderInfoCollection(a.Column + 1), clsDataGridHeaderInfo)
                            End If

                            If HeaderInfo IsNot Nothing Then
                                ' With an empty unit, the analyser gets the whole content. With
                                ' "Class 8", when the last "(" and ")" enclose exactly two
                                ' characters (as in "12:00 (05)", giving "05"), only those two are
                                ' passed. Other units get no analyser text.
                                If HeaderInfo.Unit = "" Then
                                    strToolTip = m_EventAnalyser.GetAnalyserText(loContent, loContent.Length, loColumnLogical, liTrinColumn, m_DeviceInfo, True)
                                ElseIf (HeaderInfo.Unit = "Class 8") Then
                                    loColumnLogical = HeaderInfo.ColumnLogicalName
                                    If (loContent.LastIndexOf(")") - loContent.LastIndexOf("(")) = 3 Then
                                        strToolTip = m_EventAnalyser.GetAnalyserText(loContent.Substring(loContent.IndexOf("(") + 1, 2), 2, loColumnLogical, liTrinColumn, m_DeviceInfo, True)
                                    Else
                                        strToolTip = m_EventAnalyser.GetAnalyserText(loContent, loContent.Length, loColumnLogical, liTrinColumn, m_DeviceInfo, True)
                                    End If

                                End If
                            End If
                            ' Fallback: the tooltip shows the content only when its measured width
                            ' is larger than the cell width.
                            If strToolTip = String.Empty Then
                                ' analoge suche funktiniioert nicht, also müssen wir es noch mal so machen wie früher
                                ' creation of tooltip for datagrid if str is too long
                                Dim loCellDim As Rectangle
                                Dim colwidth As Integer
                                Dim strwidth As Integer

                                Dim strcreate As SizeF

                                loCellDim = DataGrid1.GetCellBounds(a.Row, a.Column)
                                colwidth = loCellDim.Width
                                strcreate = DataGrid1.CreateGraphics().MeasureString(loContent, DataGrid1.Font)
                                strwidth = CInt(strcreate.Width)

                                If strwidth > colwidth Then
                                    strToolTip = loContent
                                End If
                            End If
                        Case DataGrid.HitTestType.ColumnHeader
                            If HeaderInfo IsNot Nothing Then
                                loColumnLogical = HeaderInfo.ColumnLogicalName
                            End If
                            If DataGrid1.m_HeaderInfoCollection.Count >= a.Column + 1 Then
                                ' The header tip is the full column name from the same 1-based
                                ' entry, and only when that name is not empty.
                                HeaderInfo = CType(DataGrid1.m_HeaderInfoCollection(a.Column + 1), clsDataGridHeaderInfo)
                            End If
                            If HeaderInfo IsNot Nothing Then
                                If HeaderInfo.FullColumnName <> String.Empty Then
                                    strToolTip = HeaderInfo.FullColumnName
                                End If
                            End If
                    End Select
                End If
            End If
            ' The tip appears after 50 ms and stays up to 10 s.
            If strToolTip <> String.Empty Then
                ToolTip1.InitialDelay = 50
                ToolTip1.AutoPopDelay = 10000
                ToolTip1.SetToolTip(DataGrid1, strToolTip)
                ToolTip1.Active = True
            Else
                ToolTip1.Active = False
            End If
        Catch
        End Try
    End Sub

    ''' <summary>
    ''' Makes DataGrid1 visible. Both OnLoad and DisplayAsGrid call it.
    ''' </summary>
    Public Sub ActivateGrid()

        Dim mainwindow As dMAP110 = CType(Me.ParentForm, dMAP110)

        DataGrid1.Visible = True
    End Sub

    Public Sub DisplayAsGrid()
        ActivateGrid()
    End Sub

#End Region

    ''' <summary>
    ''' Calls WidenRightColumn on DataGrid1 on every resize of the form.
    ''' </summary>
    Private Sub frmChild_Resize(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Resize
        DataGrid1.WidenRightColumn()
    End Sub
End Class
