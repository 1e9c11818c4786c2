' Shows a table of device readings in a grid and moves it between XML, text and an Excel template.
' LoadXML fills DataGrid1 from the Info, Header, Data or Register, and hidden-column sections.
' WriteXmlContent writes those sections back in the same order and under the same names.
' WriteTextContent and OpenWithExcel export the bound DataTable, and the mouse-move handler builds
' cell and header tooltips through the event analyser. The from/to date strings come from LoadXML
' or SetFromToDate and are used by every export, while m_MainWindow is set in OnLoad and is needed
' before OpenWithExcel can look up its template.
Imports NORLANIA.General.Client.GUILayer.Windows
Imports System.Xml
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP.ClientBase.WPF
Imports NORLANIA.A932121.Client.WPF.Commands
Imports NORLANIA.General.Common
Imports NORLANIA.General.Server.LateBindingComponents
Imports System.Globalization

''' -----------------------------------------------------------------------------
''' <summary>
'''   Child window of the Tool
''' </summary>
''' -----------------------------------------------------------------------------
Partial Public Class frmChild
    Inherits frmChildBase

#Region " Member Variables "

    ''' <summary>
    ''' Set in OnLoad from ParentForm; OpenWithExcel reads its command list to find the Excel
    ''' template, so it is Nothing until the form has loaded.
    ''' </summary>
    Private m_MainWindow As dMAP110 = Nothing

#End Region 'member Variables

#Region " Constructor "
    ''' <summary>
    ''' Builds only the designer components; unlike the session constructor it neither sets
    ''' m_WindowType nor scales the context menu.
    ''' </summary>
    Public Sub New()

        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

    End Sub


    '''<exclude/>
    Public Sub New( _
               ByVal aSession As dMAPClientSession, _
               ByVal aTranslator As Translation)

        MyBase.New(aSession, aTranslator)

        m_WindowType = "Grid"

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Runs after InitializeComponent, which builds the designer controls this scaling works
        ' on.
        NORLANIA.General.Client.GUILayer.Windows.ImageScaler.Instance(Me).ScaleContextMenuStrip(Me.Grid_ContextMenu)

    End Sub

#End Region 'Constructor

#Region " Overrides "

    '''<exclude/>
    Protected Overrides ReadOnly Property OpenCommandSupported() As Boolean
        Get
            ' Opts this window in to the open command; the two properties below do the same for
            ' Save As and Excel export.
            Return True
        End Get
    End Property

    '''<exclude/>
    Protected Overrides ReadOnly Property SaveAsCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property

    '''<exclude/>
    Protected Overrides ReadOnly Property OpenWithExcelCommandSupported() As Boolean
        Get
            Return True
        End Get
    End Property

    ''' <exclude/>
    Public Overrides Sub LoadXML(ByRef rReader As XmlTextReader)
        ' Passes Nothing as device information, which ends up in BuildHeader.
        LoadXML(rReader, Nothing)
    End Sub

    ''' <exclude/>
    Public Overloads Sub LoadXML(ByRef rReader As XmlTextReader, ByVal aDeviceInfo As MAP.Common.IDeviceInformation)

        ' Each section of the document is collected into its own DataSet; the names given here are
        ' the ones the write side reuses.
        Dim dsHeader As New DataSet("Header")
        Dim dsData As New DataSet("Data")
        Dim dsHiddenColumns As New DataSet(HiddenColumnsDataset)

        ' On each start element the element name picks a section. DataSet.ReadXml consumes that
        ' element and moves the reader on, so only unknown elements and non-start nodes need an
        ' explicit Read to make progress.
        Do Until rReader.ReadState = ReadState.EndOfFile
            If rReader.IsStartElement Then
                With rReader
                    Select Case .Name
                        Case "Info"
                            ' Reads until the closing Info tag; ReadElementString returns the text
                            ' and steps past the element's end tag.
                            Do Until .NodeType = XmlNodeType.EndElement And .Name = "Info"
                                .Read()
                                If .Name = "FromDate" Then
                                    sFromDate = .ReadElementString
                                End If
                                If .Name = "ToDate" Then
                                    sToDate = .ReadElementString
                                End If
                            Loop
                        Case "Header"
                            dsHeader.ReadXml(rReader)
                        ' Both element names land in the same data set, so either form of saved
                        ' file loads the same way.
                        Case "Data", "Register"
                            dsData.ReadXml(rReader)
                        Case HiddenColumnsDataset
                            dsHiddenColumns.ReadXml(rReader)

                        Case Else
                            .Read()
                    End Select
                End With
            Else
                rReader.Read()
            End If
        Loop

        ' With no data table the grid is not rebound and only its row count is reset to zero.
        If dsData.Tables.Count > 0 Then

            ' The column name sits in the first field of each row. Listed columns become Hidden,
            ' which keeps them out of later XML output and out of the Excel export; names not
            ' present in the data table are ignored.
            If Not IsNothing(dsHiddenColumns.Tables(HiddenColumnTable)) Then
                For Each rRow As DataRow In dsHiddenColumns.Tables(HiddenColumnTable).Rows
                    Dim rColumnName As String = CType(rRow(0), String)
                    If dsData.Tables(0).Columns.Contains(rColumnName) Then
                        dsData.Tables(0).Columns(rColumnName).ColumnMapping = MappingType.Hidden
                    End If
                Next
            End If

            ' Only the first table of the data set is shown, counted and later saved.
            DataGrid1.DataSource = dsData.Tables(0)
            DataGrid1.m_RowsCount = dsData.Tables(0).Rows.Count()

            DataGrid1.BuildHeader(Me.Translator, dsHeader, String.Empty, String.Empty, aDeviceInfo)
        Else
            DataGrid1.m_RowsCount = 0
        End If

    End Sub

    '''<exclude/>
    Protected Overrides Sub WriteTextContent(ByRef sw As IO.StreamWriter)
        ' The text export receives the grid plus the current date range.
        ExportDataGridHandler.s_ExportDataGridTXT(sw, Me.CommandName, CType(Me.DataGrid1, MyDataGrid), Nothing, sFromDate, sToDate)
    End Sub

    '''<exclude/>
    Protected Overrides Sub WriteXmlContent(ByRef tw As XmlTextWriter)

        ' Info goes first, matching the order in which LoadXML expects to meet the sections.
        tw.WriteStartElement("Info")
        tw.WriteElementString("FromDate", sFromDate)
        tw.WriteElementString("ToDate", sToDate)
        tw.WriteEndElement()

        ' Renames the grid's own header DataSet object so its element is read back by the "Header"
        ' case of LoadXML.
        Dim dsHeader As DataSet = Me.DataGrid1.m_HeaderDataSet
        dsHeader.DataSetName = "Header"

        Dim rDataTable As DataTable = CType(DataGrid1.DataSource, DataTable)
        ' The owning DataSet of the bound table is renamed "Data" so LoadXML recognises it.
        Dim dsData As DataSet = rDataTable.DataSet()
        dsData.DataSetName = "Data"

        ' One string column of column names; LoadXML reads that name from field 0 of each row.
        Dim dsHiddenColumns = New DataSet(HiddenColumnsDataset)

        Dim rHiddenColumnsTable As DataTable = New DataTable(HiddenColumnTable)
        Dim rHiddenColumnsColumn As DataColumn = New DataColumn(HiddenColumnName, GetType(String))
        rHiddenColumnsTable.Columns.Add(rHiddenColumnsColumn)
        dsHiddenColumns.Tables.Add(rHiddenColumnsTable)

        ' Columns whose name contains "_id" in any casing are forced Hidden and left out of the
        ' file entirely. Other hidden columns are listed and switched to Attribute so WriteXml
        ' includes them. For example, a hidden "Meter_ID" is dropped, while a hidden "Status" is
        ' written as an attribute and named in the list.
        For Each rColumn As DataColumn In dsData.Tables(0).Columns
            If rColumn.ColumnName.ToLowerInvariant.Contains("_id") Then
                rColumn.ColumnMapping = MappingType.Hidden
            ElseIf MappingType.Hidden.Equals(rColumn.ColumnMapping) Then
                Dim rRow As DataRow

                rRow = rHiddenColumnsTable.NewRow
                rRow(HiddenColumnName) = rColumn.ColumnName
                rHiddenColumnsTable.Rows.Add(rRow)
                rColumn.ColumnMapping = MappingType.Attribute
            End If
        Next

        dsHeader.WriteXml(tw)
        ' With zero or one row the data XML is wrapped in an extra element named "Data", giving a
        ' nested Data element; larger tables are written without the wrapper.
        If (rDataTable.Rows.Count <= 1) Then
            tw.WriteStartElement(dsData.DataSetName)
            dsData.WriteXml(tw)
            tw.WriteEndElement()
        Else
            dsData.WriteXml(tw)
        End If
        ' Written last; LoadXML finds it by the dataset name in HiddenColumnsDataset.
        dsHiddenColumns.WriteXml(tw)

        ' Restores Hidden on every column switched to Attribute above, so after saving the grid
        ' looks as before except that "_id" columns are now hidden.
        For Each rRow As DataRow In rHiddenColumnsTable.Rows
            Dim sColumnName As String = CType(rRow(0), String)
            If dsData.Tables(0).Columns.Contains(sColumnName) Then
                dsData.Tables(0).Columns(sColumnName).ColumnMapping = MappingType.Hidden
            End If
        Next
    End Sub

#End Region 'overrides

#Region " Own "

    '''<exclude/>
    Public Sub SetFromToDate(ByVal vFromDate As String, ByVal vToDate As String)
        ' Stores the range used by the text export, the Info element and the Excel right-hand page
        ' header.
        sFromDate = vFromDate
        sToDate = vToDate
    End Sub

    ''' <summary>
    ''' Tooltip state kept between mouse moves: the last text and the last cell, with -1 in both
    ''' meaning the mouse was outside any row or column.
    ''' </summary>
    Dim sToolTipText As String = Nothing
    Dim sToolTip As ToolTip = New ToolTip
    Dim sRow As Integer = 0
    Dim sColumn As Integer = 0
    Dim sFromDate As String = Nothing
    Dim sToDate As String = Nothing

    ''' <summary>
    ''' Turns a value plus an OBIS string or caption and an attribute index into descriptive tooltip
    ''' text.
    ''' </summary>
    Private m_EventAnalyser As dMAPEventAndStatusMapperManager = New dMAPEventAndStatusMapperManager

    ''' <summary>
    ''' Compared with the "Class" cell of row-based tables to choose how the display value is
    ''' trimmed and which attribute index is passed on.
    ''' </summary>
    Private Const CLOCK_CLASS_ID As String = "8"
    Private Const MBUS_REGISTER_VADER_CLASS_ID As String = "4-25306"
    Private Const MBUS_REGISTER_CLASS_ID As String = "4-20090"
    Private Const CLASSID_1_MODELVALUETYPE_INT As String = "1_Int2Hex"
    Private Const CLASSID_1_B As String = "1B"

    Private Sub DataGrid1_MouseMove2(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles DataGrid1.MouseMove
        Dim ht As System.Windows.Forms.DataGrid.HitTestInfo = Nothing
        Dim sText As String = String.Empty
        Dim sCaption As String = String.Empty
        Dim rHeaderInfo As clsDataGridHeaderInfo = Nothing
        Dim iRoot As Integer = 0

        Try
            ' Outside any row or column the text becomes empty rather than Nothing, so the code
            ' below still sets the tooltip, now with empty text.
            ht = DataGrid1.HitTest(e.X, e.Y)

            If ht.Column = -1 OrElse ht.Row = -1 Then
                sToolTipText = String.Empty
                sRow = -1
                sColumn = -1
            Else

                Dim bDifferentCell As Boolean = (ht.Column <> sColumn OrElse ht.Row <> sRow)

                ' Staying on the same cell while the tip is showing returns at once, so repeated
                ' moves neither recompute nor restart the tooltip.
                If Not bDifferentCell AndAlso sToolTip.Active Then
                    Exit Sub
                End If

                If bDifferentCell OrElse sToolTipText = String.Empty Then
                    If ht.Type = System.Windows.Forms.DataGrid.HitTestType.ColumnHeader OrElse ht.Type = System.Windows.Forms.DataGrid.HitTestType.Cell Then
                        sToolTipText = String.Empty
                        sColumn = ht.Column
                        sRow = ht.Row

                        ' The attribute index comes from the column style; a style of another type
                        ' throws and the Catch hides the tip.
                        iRoot = CType(DataGrid1.TableStyles(0).GridColumnStyles(ht.Column()), MyDataGridTextBoxColumn).TrinityAttrIndex

                        ' The header collection is 1-based: grid column 2 needs at least three
                        ' entries and reads entry 3.
                        If DataGrid1.m_HeaderInfoCollection.Count >= ht.Column + 1 Then
                            rHeaderInfo = CType(DataGrid1.m_HeaderInfoCollection(ht.Column + 1), clsDataGridHeaderInfo)
                            sCaption = rHeaderInfo.ColumnLogicalName
                        End If

                        Select Case ht.Type
                            Case System.Windows.Forms.DataGrid.HitTestType.Cell

                                sText = CType(DataGrid1.Item(sRow, sColumn), String)

                                ' EventConstants
                                If Me.IsClassDefinitionRowBased Then
                                    ' Row-based tables must carry the columns OBIS, DisplayValue,
                                    ' Class and ValueAttributeIndex. A missing one throws, and the
                                    ' Catch below then hides the tip.
                                    Dim rOBIS As Object = CType(DataGrid1.DataSource, DataTable).Rows(sRow).Item("OBIS")
                                    Dim rDisplayValue As Object = CType(DataGrid1.DataSource, DataTable).Rows(sRow).Item("DisplayValue")
                                    Dim rClassID As Object = CType(DataGrid1.DataSource, DataTable).Rows(sRow).Item("Class")
                                    Dim rValueAttributeIndex As Object = CType(DataGrid1.DataSource, DataTable).Rows(sRow).Item("ValueAttributeIndex")
                                    Dim iDisplayValueAttributeIndex = 0

                                    If Not IsNothing(rOBIS) AndAlso Not IsNothing(rDisplayValue) Then

                                        ' These two classes get a prepayment tooltip in column 1
                                        ' only; in other columns this branch yields no text and
                                        ' the header-based checks below run.
                                        If Object.Equals("30054", rClassID) OrElse Object.Equals("111-a2", rClassID) Then
                                            If sColumn = 1 Then
                                                sToolTipText = GuiCmdCurrentPrepaymentValue.GetToolTip(CType(rOBIS, String), sText)
                                            End If

                                        Else

                                            ' Clock rows keep only the two characters inside the
                                            ' final parentheses, and a DBNull attribute index
                                            ' becomes 0.
                                            If Object.Equals(CLOCK_CLASS_ID, rClassID) Then
                                                ' Workaround Don't display Description Text at Grid Level for DTz
                                                rDisplayValue = GetStatusFromClock(rDisplayValue)
                                                iDisplayValueAttributeIndex = If(IsDBNull(rValueAttributeIndex), 0, CInt(rValueAttributeIndex))

                                            ElseIf sColumn = 1 AndAlso (Object.Equals(MBUS_REGISTER_CLASS_ID, rClassID) OrElse Object.Equals(MBUS_REGISTER_VADER_CLASS_ID, rClassID)) Then
                                                ' Workaround Don't display Description Text at Grid Level for mBus Register
                                                rDisplayValue = GetStatusFromMBusRegister(rDisplayValue)
                                                ' The mBus register branch applies only in column 1
                                                ' and always uses attribute index 4.
                                                iDisplayValueAttributeIndex = 4

                                            ElseIf Object.Equals(CLASSID_1_MODELVALUETYPE_INT, rClassID) Then
                                                iDisplayValueAttributeIndex = CInt(rValueAttributeIndex)

                                            ElseIf Object.Equals(CLASSID_1_B, rClassID) Then
                                                iDisplayValueAttributeIndex = CInt(rValueAttributeIndex)
                                            End If

                                            ' Any class not matched above keeps attribute index 0.
                                            sToolTipText = m_EventAnalyser.GetAnalyserText(CType(rDisplayValue, String), CType(rDisplayValue, String).Length(), CStr(rOBIS), iDisplayValueAttributeIndex, m_DeviceInfo, True)
                                        End If
                                    End If
                                End If

                                ' HCA
                                If String.IsNullOrEmpty(sToolTipText) AndAlso rHeaderInfo IsNot Nothing Then
                                    ' Header-based fallback, tried only when the row logic
                                    ' produced nothing. Without a unit, the caption "0-0:1.0.0"
                                    ' with index 2 is analysed only when the text ends in a
                                    ' two-character parenthesised group, for example "x(AB)",
                                    ' where ")" at 4 minus "(" at 1 gives 3. Every other caption
                                    ' is always analysed.
                                    If String.IsNullOrEmpty(rHeaderInfo.Unit) Then
                                        If "0-0:1.0.0" = sCaption AndAlso 2 = iRoot Then
                                            If sText.LastIndexOf(")") - sText.LastIndexOf("(") = 3 Then
                                                sToolTipText = m_EventAnalyser.GetAnalyserText(sText, sText.Length(), sCaption, iRoot, m_DeviceInfo, True)
                                            End If
                                        Else
                                            sToolTipText = m_EventAnalyser.GetAnalyserText(sText, sText.Length(), sCaption, iRoot, m_DeviceInfo, True)
                                        End If
                                    Else
                                        Select Case rHeaderInfo.Unit
                                            Case "Class 8"
                                                If sText.LastIndexOf(")") - sText.LastIndexOf("(") = 3 Then
                                                    ' Passes the two characters after the last "(",
                                                    ' which is the part checked above, e.g. "xx(AB)"
                                                    ' gives "AB".
                                                    sToolTipText = m_EventAnalyser.GetAnalyserText(sText.Substring(sText.LastIndexOf("(") + 1, 2), 2, sCaption, iRoot, m_DeviceInfo, True)
                                                Else
                                                    ' Anything not ending in exactly two characters in
                                                    ' parentheses is analysed as the whole text.
                                                    sToolTipText = m_EventAnalyser.GetAnalyserText(sText, sText.Length(), sCaption, iRoot, m_DeviceInfo, True)
                                                End If
                                            Case "Class 4-20090"
                                                ' Overrides the column style's index for this unit.
                                                iRoot = 4
                                                sToolTipText = m_EventAnalyser.GetAnalyserText(sText, sText.Length(), sCaption, iRoot, m_DeviceInfo, True)
                                            Case Else
                                                ' Nothing
                                        End Select
                                    End If
                                End If

                                ' Last resort: the raw text is shown only if it is wider than the
                                ' cell. A width of 120.4 rounds to 120, which is more than a
                                ' 100-pixel cell, so the tip shows; 100.4 rounds to 100 and shows
                                ' nothing.
                                If String.IsNullOrEmpty(sToolTipText) Then
                                    Dim oBound As Rectangle = Me.DataGrid1.GetCellBounds(sRow, sColumn)
                                    Using gGraphics As Graphics = Me.DataGrid1.CreateGraphics
                                        Dim drawString As SizeF = gGraphics.MeasureString(sText, DataGrid1.Font)
                                        Dim gw As Integer = oBound.Width()
                                        Dim fw As Single = drawString.Width()
                                        If CInt(fw) > gw Then
                                            sToolTipText = sText
                                        End If
                                    End Using
                                End If

                            Case System.Windows.Forms.DataGrid.HitTestType.ColumnHeader
                                ' Over a header, the tip is the full column name when one is
                                ' known.
                                If rHeaderInfo IsNot Nothing AndAlso Not String.IsNullOrEmpty(rHeaderInfo.FullColumnName) Then
                                    sToolTipText = rHeaderInfo.FullColumnName
                                End If
                            Case Else
                                ' Nothing
                        End Select
                    End If
                End If
            End If

            ' Any text that is not Nothing, empty included, sets the tooltip with a 50 ms delay
            ' and a 10 second display.
            If Not IsNothing(sToolTipText) Then
                sToolTip.InitialDelay = 50
                sToolTip.AutoPopDelay = 10000
                sToolTip.SetToolTip(DataGrid1, sToolTipText)
                sToolTip.Active = True
            Else
                sToolTip.Active = False
            End If
        Catch
            ' Any failure while building the text, such as a missing row-based column, only turns
            ' the tooltip off and never leaves the mouse handler.
            sToolTip.Active = False
        End Try
    End Sub


#End Region 'own

#Region "Menu Handling"

    Private Sub Save_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuctx_Save.Click

        ' Same Save As path as the strip menu, with no default name.
        Me.SaveAs(Nothing)

    End Sub

    Private Sub MenuItemClose_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuctx_Close.Click

        Me.Close()

    End Sub

    Private Sub mnuctx_asGridTxt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)

        Me.DisplayAsGrid()

    End Sub

#End Region 'Menu Handling

#Region " Form Handling "

    Protected Overrides Sub OnLoad(ByVal e As System.EventArgs)
        ' Requires the parent form to be a dMAP110, otherwise the cast throws. The grid is made
        ' visible before the base OnLoad raises the Load event.
        m_MainWindow = CType(Me.ParentForm, dMAP110)
        Me.ActivateGrid()
        MyBase.OnLoad(e)
    End Sub

    Public Sub DisplayAsGrid()

        Me.ActivateGrid()

    End Sub

    Public Sub ActivateGrid()

        Dim mainwin As dMAP110 = CType(Me.ParentForm, dMAP110)

        DataGrid1.Visible = True

    End Sub

    Private Sub frmChild_Resize(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Resize
        ' Refits the rightmost column after every resize of the window.
        DataGrid1.WidenRightColumn()
    End Sub

#End Region

#Region "Context Menu"


#End Region 'Context Menu

#Region " Strip Menu "

    Private Sub ToolStripMenuItem_SaveAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_SaveAs.Click
        Me.SaveAs(Nothing)
    End Sub

    Private Sub ToolStripMenuItem_OpenWithExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ToolStripMenuItem_OpenWithExcel.Click
        Me.OpenWithExcel(Nothing)
    End Sub

#End Region

    '''<exclude/>
    Protected Overrides Sub OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing)
        Dim cultBefore As CultureInfo = Nothing
        Dim excelProxy As IExcelProxy = Nothing

        Try
            ' Only the default workbook is supported; any name throws and ends up in the error
            ' dialog below.
            If Not IsNothing(aDefaultWorkbookName) Then
                Throw New ArgumentOutOfRangeException("aDefaultWorkbookName", "Argument no yet supported.")
            End If
            excelProxy = New NORLANIA.General.Server.LateBindingComponents.ExcelProxyClass()
            Try
                cultBefore = System.Threading.Thread.CurrentThread.CurrentCulture
                ' The thread culture is en-US only while Excel is driven; the Finally puts the
                ' previous culture back even when the export fails.
                System.Threading.Thread.CurrentThread.CurrentCulture = New CultureInfo("en-US")

                Dim sTemplateBaseName As String = m_MainWindow.objCommands.GetTemplate(Me.CommandName)
                Dim sTemplateName As String = Nothing
                ' A valid firmware selects a template file for the device model; otherwise "-"
                ' stands in for the model id. An empty result shows the template-not-found message
                ' instead.
                If m_DeviceInfo.IsFirmwareValid Then
                    sTemplateName = MAP.Common.DeviceInfoUtility.GetFilename(AppDataPath.LocalToProgramFiles & "\", sTemplateBaseName, m_DeviceInfo.ModelId(), "xlt")
                Else
                    sTemplateName = MAP.Common.DeviceInfoUtility.GetFilename(AppDataPath.LocalToProgramFiles & "\", sTemplateBaseName, "-", "xlt")
                End If

                If Not String.IsNullOrEmpty(sTemplateName) Then
                    Dim oData As DataTable = CType(Me.DataGrid1.DataSource, DataTable)
                    Dim oColumnStyles As GridColumnStylesCollection = Me.DataGrid1.TableStyles(0).GridColumnStyles

                    ' One progress step per column style plus one per row, so five styles and
                    ' twenty rows give twenty-five steps.
                    Using oProgress As PercentageProgressSplash = New PercentageProgressSplash(Me.ParentForm, My.Resources.MAPMessages.IDS_PROGRESS_SPLASH_DEFAULT_TITLE, 0, oColumnStyles.Count + oData.Rows.Count, True, False, 1)

                        ' The workbook stays hidden while it is filled. The right-hand header is
                        ' set only when both dates are present.
                        excelProxy.NewWorkbookAs(sTemplateName)
                        excelProxy.ActiveWorksheetIndex = 1
                        excelProxy.Visible = False
                        excelProxy.PageSetupLeftHeader = m_DeviceInfo.DlmsDeviceId
                        If Not String.IsNullOrEmpty(sFromDate) And Not String.IsNullOrEmpty(sToDate) Then
                            excelProxy.PageSetupRightHeader = "from " & sFromDate & " to " & sToDate
                        End If
                        excelProxy.ChangeActiveWorksheetName(Me.GetFileName())

                        Dim iReal As Integer = 1
                        Dim bFound As Boolean = False

                        ' Column styles whose mapping name matches a data column take consecutive
                        ' sheet columns, with the header text in row 1 and a differing full name
                        ' in row 2. Unmatched styles take no column but still advance the
                        ' progress.
                        For Each Col As DataGridColumnStyle In oColumnStyles
                            bFound = False
                            For iBase0 As Integer = 0 To oData.Columns.Count - 1
                                If oData.Columns(iBase0).ColumnName = Col.MappingName Then
                                    bFound = True
                                    Exit For
                                End If
                            Next

                            If bFound Then
                                ' Write Header Column  - first row

                                excelProxy.ActiveWorksheetCell(1, iReal) = Col.HeaderText

                                ' copy full caption (normally the unit from header
                                If DataGrid1.m_HeaderInfoCollection.Count >= iReal AndAlso Col.HeaderText <> CType(DataGrid1.m_HeaderInfoCollection(iReal), clsDataGridHeaderInfo).FullColumnName Then
                                    excelProxy.ActiveWorksheetCell(2, iReal) = CType(DataGrid1.m_HeaderInfoCollection(iReal), clsDataGridHeaderInfo).FullColumnName
                                End If
                                iReal = iReal + 1
                            End If

                            Dim sCurrStepText As String = My.Resources.Resources.IDS_FRMCHILD_TABLE_HEADER

                            oProgress.Increment(1, String.Format("{0} '{1}'", sCurrStepText, Col.MappingName))
                        Next
                        ' Rows start at sheet row 3, below the two header rows. iVirt counts
                        ' hidden columns passed so far, shifting later ones left: with A, hidden B
                        ' and C, A goes to column 1 and C to column 3 - 1 = 2.
                        Dim iVirt As Integer = 0
                        For iReal = 1 To oData.Rows.Count

                            iVirt = 0
                            For jBase0 As Integer = 1 To oData.Columns.Count
                                ' Save only visible Columns
                                If MappingType.Hidden <> oData.Columns(jBase0 - 1).ColumnMapping Then

                                    excelProxy.ActiveWorksheetCell(iReal + 2, jBase0 - iVirt) = oData.Rows(iReal - 1).Item(jBase0 - 1)

                                Else
                                    iVirt = iVirt + 1
                                End If
                            Next

                            Dim sCurrStepText As String = My.Resources.Resources.IDS_FRMCHILD_TABLE_ITEM

                            oProgress.Increment(1, String.Format("{0} {1}", sCurrStepText, iReal))
                        Next

                        ' Excel is shown only after every cell has been written.
                        excelProxy.Visible = True
                    End Using

                Else
                    MAPInteraction.MsgBox(NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_EXCEL_TEMPLATE_NOT_FOUND"), MsgBoxStyle.Exclamation, Nothing)
                End If

            Catch ex As Exception
                ' Rethrowing lets the Finally restore the culture and dispose the proxy before the
                ' outer Catch reports the error.
                Throw

            Finally
                System.Threading.Thread.CurrentThread.CurrentCulture = cultBefore
                CType(excelProxy, IDisposable).Dispose()
            End Try

        Catch ex As Exception
            ' Every export error, including the unsupported-argument case, ends here as a dialog
            ' instead of escaping to the caller.
            EndUserMessageDialog.Show(Me.ParentForm(), "Excel Export", ex.Message, ex, NORLANIA.General.Client.GUILayer.Windows.MessageDialog.ReportSeverityLevels.Exclamation, FormStartPosition.CenterParent)
        End Try
    End Sub

#Region " Data handling "
    ''' <summary>
    ''' These names are written into saved files and read back by LoadXML, so changing one stops
    ''' older files from restoring their hidden columns.
    ''' </summary>
    Private Const HiddenColumnsDataset As String = "HiddenColumnsDataset"
    Private Const HiddenColumnTable As String = "HiddenColumnTable"
    Private Const HiddenColumnName As String = "HiddenColumnName"

    ''' <summary>
    ''' Keeps only the two characters inside the last parentheses when exactly two sit there, so
    ''' "abc(1F)" gives "1F". "AB)", with no "(" and ")" at index 2, also passes and gives "AB".
    ''' Empty text and any other shape come back unchanged.
    ''' </summary>
    Private Shared Function GetStatusFromClock(objVisibleValue As Object) As Object
        'remove skip or parameter from visible value, do not display it in datagrid
        Dim strVisibleValue As String = CStr(objVisibleValue)
        If Not String.IsNullOrEmpty(strVisibleValue) AndAlso strVisibleValue.LastIndexOf(")") - strVisibleValue.LastIndexOf("(") = 3 Then
            strVisibleValue = strVisibleValue.Substring(strVisibleValue.LastIndexOf("(") + 1, 2)
        End If

        Return strVisibleValue
    End Function

    ''' <summary>
    ''' A ")" without any "(" also counts: "ab)" gives 2 - (-1) - 1 = 2 and returns "ab". A ")"
    ''' before the last "(", as in "a)b(", gives 1 - 3 - 1 = -3 and leaves the text unchanged.
    ''' </summary>
    Private Shared Function GetStatusFromMBusRegister(objVisibleValue As Object) As Object
        'remove skip or parameter from visible value, do not display it in datagrid
        Dim strVisibleValue As String = CStr(objVisibleValue)
        Dim iLength As Integer = 0
        If Not String.IsNullOrEmpty(strVisibleValue) Then
            ' Takes everything between the last "(" and the last ")". For "12 (0A1F)", "(" is at 3
            ' and ")" at 8, so the length is 8 - 3 - 1 = 4, giving "0A1F". Text without
            ' parentheses gives a length of -1 and is returned as it is.
            iLength = strVisibleValue.LastIndexOf(")") - strVisibleValue.LastIndexOf("(") - 1
            If iLength >= 0 Then
                strVisibleValue = strVisibleValue.Substring(strVisibleValue.LastIndexOf("(") + 1, iLength)
            End If
        End If

        Return strVisibleValue
    End Function
#End Region
End Class
