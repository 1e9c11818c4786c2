' Shows voltage and current harmonic results as a column chart and a matching grid, and lets the
' user save, print or copy them. Init must run after construction: it pulls the timestamp, series
' values and harmonic orders from the command data set, then fills the title, the chart and the
' grid in that order. Chart series index, grid row index and SeriesData index stay aligned, which
' is what lets grid clicks, tooltips and the check boxes address the same line. Open later refines
' the timestamp from the model mapping and redraws the title.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Client
Imports System.Globalization
Public Class dlgVoltageCurrentHarmonics
    Inherits System.Windows.Forms.Form
    Implements ICommandResultTool

    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

    ''' <summary>
    ''' Milliseconds passed to Thread.Sleep before the print snapshot is taken, so the form is
    ''' captured after the print dialog has closed.
    ''' </summary>
    Const AERO_FADING_SLEEP = 300
    ''' <summary>
    ''' Prefix for chart series names and grid row labels, so series k is named "L" plus k.
    ''' GetCheckboxSeries and the literal "L1" to "L5" cases in the tooltip handler depend on this
    ''' prefix.
    ''' </summary>
    Const SERIES_NAME_PREFIX As String = "L"

#Region "members and accessors"
    Private Property TimeStamp As String
    ''' <summary>
    ''' define the data series of the chart
    ''' </summary>
    Private Property SeriesData As List(Of List(Of Int32))

    ''' <summary>
    ''' define the x-axis grouping values of the chart
    ''' </summary>
    Private Property HarmonicOrders As List(Of Int32)

    ''' <summary> The Command Manager </summary>
    Private Property CommandManager As Commands = Nothing
    ''' <summary>
    ''' The Translator
    ''' </summary>
    Private Property CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager = Nothing
    ''' <summary> Command definitions should come from that class only </summary>
    Private Property GuiCmdHeader As CmdHeaderReadVoltageCurrentHarmonicsDataSet = Nothing
    ''' <summary>Title of the dialog</summary>
    Private Property CommandLabel As String = Nothing
    ''' <summary>
    ''' The Command type
    ''' </summary>
    Private Property GuiCmdType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.InternalCmd

    ''' <summary> Used by the command manager to orient and align the different tasks </summary>
    Private Property GuiCmd As GuiCmdReadVoltageCurrentHarmonics = Nothing
    ''' <summary>
    ''' Reused on every SaveAs, so a file name or directory chosen earlier stays in the dialog.
    ''' </summary>
    Private Property DlgSaveFile As SaveFileDialog = New SaveFileDialog()

    Private WithEvents printDocument As Printing.PrintDocument = New Printing.PrintDocument
    ''' <summary>
    ''' The local form image used to take a snap shot of the screen
    ''' this will be used for copy to clipboard and print functionality.
    ''' </summary>
    Private Property FormImage As Bitmap

#End Region

    ''' <summary>
    ''' when opening a command
    ''' </summary>
    Public ReadOnly Property OpenCommandSupported() As Boolean Implements ICommandResultTool.OpenCommandSupported
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' when opening a command with excel
    ''' </summary>
    Public ReadOnly Property OpenWithExcelCommandSupported() As Boolean Implements ICommandResultTool.OpenWithExcelCommandSupported
        Get
            Return False
        End Get
    End Property

    ''' <summary>
    ''' when saving a command
    ''' </summary>
    Public ReadOnly Property SaveAsCommandSupported() As Boolean Implements ICommandResultTool.SaveAsCommandSupported
        Get
            Return True
        End Get
    End Property

    ''' <summary>
    ''' when printing
    ''' </summary>
    Public ReadOnly Property PrintCommandSupported() As Boolean Implements ICommandResultTool.PrintCommandSupported
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' when clipboard copy command
    ''' </summary>
    Public ReadOnly Property CopyToClipboardCommandSupported() As Boolean Implements ICommandResultTool.CopyToClipboardCommandSupported
        Get
            Return True
        End Get
    End Property


    ''' <summary>
    ''' Handed to the command data set in Init through InitializeModelFields, so the caller sets it
    ''' before calling Init.
    ''' </summary>
    Public Property ModelInfo As Dictionary(Of String, DataRow)
    ''' <summary>DON'T USE IT, it's for construction purposes only</summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()


        ' Add any initialization after the InitializeComponent() call.

        If Not IsNothing(NORLANIA.General.Common.AppDataPath.EntryAssembly) Then
            ' Default construction is refused only when AppDataPath.EntryAssembly is not Nothing
            ' and AllowDefaultConstruction is off; in that case the form cannot be built without a
            ' command.
            If Not ApplicationConfiguration.AllowDefaultConstruction Then
                Throw New System.NotSupportedException(My.Resources.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
            End If
        End If

    End Sub

    Public Sub New(ByVal aGuiCmd As GuiCmdReadVoltageCurrentHarmonics, ByVal aCommandManager As Commands, ByVal aTranslator As dMAP110CommandAndTreeTextManager)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        Me.GuiCmd = aGuiCmd
        ' Init reads CommandAndTreeTextManager to build the command label, so this constructor
        ' must be used before Init.
        Me.CommandManager = aCommandManager
        Me.CommandAndTreeTextManager = aTranslator

    End Sub

    Public Sub Init(aGuiCmdHeader As CmdDataSet) Implements ICommandResultTool.Init
        ' The CmdDataSet argument is taken as the harmonics data set; the fields below are read
        ' from it, and the three builders that follow depend on them being set first.
        Me.GuiCmdHeader = aGuiCmdHeader
        Me.GuiCmdType = GuiCmdBase.CCommandTypes(Me.GuiCmdHeader.Command.CommandTypeValue)
        Me.CommandLabel = Me.CommandAndTreeTextManager.GetCommandText(Me.GuiCmdHeader.Command.CommandName, Me.GuiCmdType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
        Me.TimeStamp = Me.GuiCmdHeader.TimeStamp
        Me.GuiCmdHeader.InitializeModelFields(Me.ModelInfo)
        Me.SeriesData = Me.GuiCmdHeader.SeriesData
        Me.HarmonicOrders = Me.GuiCmdHeader.GroupEValues

        ' InitChart runs before InitDataGrid because the grid copies each series colour from the
        ' chart's series.
        Me.UpdateChartTitle()
        Me.InitChart()
        Me.InitDataGrid()

    End Sub

    ''' <summary>
    ''' Maps a 1-based line number to a fixed colour; numbers 1 to 5 have their own colours and any
    ''' other number, including 0, falls back to blue.
    ''' </summary>
    Private Function GetSeriesColor(seriesIndex As Int32) As Color
        Dim result As Color

        Select Case seriesIndex
            Case 1
                result = Color.FromArgb(10, 85, 191)
            Case 2
                result = Color.FromArgb(235, 131, 52)
            Case 3
                result = Color.FromArgb(145, 153, 163)
            Case 4
                result = Color.FromArgb(225, 224, 178)
            Case 5
                result = Color.FromArgb(128, 255, 255)
            Case Else
                result = Color.Blue
        End Select
        Return result
    End Function


    ''' <summary>
    ''' Builds one chart series per entry of SeriesData and scales the axes to the data. The chart
    ''' is expected to hold no series before this, so the series added for SeriesData(i) is also
    ''' Series(i).
    ''' </summary>
    Private Sub InitChart()

        ' Despite its name this tracks the largest point value over all series, and it becomes the
        ' Y axis maximum.
        Dim dAxisXMax As Double = 0 ' largest value of all series
        ' Despite its name this holds each point's value in turn.
        Dim dAxisYMax As Double = 0 ' value of the current point

        Dim objSeries As System.Windows.Forms.DataVisualization.Charting.Series

        Me.checkL1.ForeColor = GetSeriesColor(1)
        Me.checkL2.ForeColor = GetSeriesColor(2)
        Me.checkL3.ForeColor = GetSeriesColor(3)
        ' get the values for the x- and y-axis
        For i = 0 To Me.SeriesData.Count - 1

            objSeries = New System.Windows.Forms.DataVisualization.Charting.Series
            With objSeries

                .ChartArea = "ChartArea1"   'only one chart area
                ' Series index i uses colour number i + 1, the same numbering the check boxes use.
                .Color = GetSeriesColor(i + 1)
                .Name = SERIES_NAME_PREFIX & (i + 1).ToString
                .ToolTip = "#LEGENDTEXT \n#VAL{#0}"
            End With
            crtDipTable.Series.Add(objSeries)

            For j = 0 To SeriesData(i).Count - 1
                dAxisYMax = SeriesData(i)(j)

                dAxisXMax = Math.Max(dAxisYMax, dAxisXMax)

                ' Points are placed at x = j + 1, so the first harmonic value sits at x = 1 and
                ' grid column j + 2 shows the same value. Example: a series {3, 7, 2} gives points
                ' (1,3), (2,7), (3,2).
                crtDipTable.Series(i).Points.AddXY(j + 1, dAxisYMax)
            Next
        Next

        ' set the limits for the chart
        crtDipTable.ChartAreas(0).AxisX.Maximum = Me.SeriesData(0).Count

        ' If no value is above zero the maximum stays 0, and a fixed top of 10 keeps the Y axis
        ' from collapsing to an empty range. With the {3, 7, 2} example the top is 7.
        If dAxisXMax = 0 Then
            crtDipTable.ChartAreas(0).AxisY.Maximum = 10
        Else
            crtDipTable.ChartAreas(0).AxisY.Maximum = dAxisXMax

        End If

        crtDipTable.ChartAreas(0).AxisX.MajorGrid.Enabled = False
        crtDipTable.ChartAreas(0).AxisY.MajorGrid.LineColor = Color.Gray
        crtDipTable.ChartAreas(0).AxisX.LineColor = Color.Gray
        crtDipTable.ChartAreas(0).AxisY.LineColor = Color.Gray
        crtDipTable.ChartAreas(0).IsSameFontSizeForAllAxes = True
        crtDipTable.ChartAreas(0).AxisX.Minimum = 0
        crtDipTable.ChartAreas(0).AxisY.Minimum = 0
        ' A step of 1 puts a label under each harmonic position.
        crtDipTable.ChartAreas(0).AxisX.Interval = 1
        crtDipTable.ChartAreas(0).BorderDashStyle = System.Windows.Forms.DataVisualization.Charting.ChartDashStyle.Solid
        crtDipTable.ChartAreas(0).BorderColor = Color.Gray

        crtDipTable.ChartAreas(0).AxisX.IsLabelAutoFit = True
        crtDipTable.ChartAreas(0).AxisY.IsLabelAutoFit = True

        ' enable all the 3 checkboxes
        Me.checkL1.Checked = True
        Me.checkL2.Checked = True
        Me.checkL3.Checked = True


    End Sub

    ''' <summary>
    ''' Lays out the grid as a hidden colour column, a label column and one column per harmonic
    ''' order, then adds one row per series. Each series must hold at least HarmonicOrders.Count
    ''' values, and there must be at least one row because column 0 takes its width from row 0.
    ''' </summary>
    Private Sub InitDataGrid()

        Dim dgv As DataGridView = dgvDipTable

        dgv.Columns.Add("Color", "")
        dgv.Columns.Add("Range", "")
        ' Each Int32 order is converted to a string and used as both column name and header text.
        For Each _elm As String In Me.HarmonicOrders
            dgv.Columns.Add(_elm, _elm)
        Next

        For Each _objSeriesData As List(Of Int32) In Me.SeriesData
            Dim rowNr As Int32 = dgv.Rows.Add()
            dgv.Rows(rowNr).Cells(0).Value = ""
            ' Rows are labelled with the same prefix and 1-based numbers as the chart series, so
            ' row 0 reads "L1".
            dgv.Rows(rowNr).Cells(1).Value = SERIES_NAME_PREFIX & (rowNr + 1).ToString
            For i = 0 To Me.HarmonicOrders.Count - 1
                dgv.Rows(rowNr).Cells(i + 2).Value = Convert.ToString(_objSeriesData(i))
            Next
        Next

        For i = 0 To dgv.Columns.Count - 1
            dgv.Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
            Select Case i
                Case 0
                    dgv.Columns(i).HeaderCell.Style.BackColor = Color.White
                    ' Column 0 is sized square to the row height but then hidden, so the coloured
                    ' label cell in column 1 carries the series colour instead.
                    dgv.Columns(i).Width = dgv.Rows(0).Height
                    dgv.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                    dgv.Columns(i).Visible = False
                Case 1
                    dgv.Columns(i).HeaderCell.Style.BackColor = Color.White
                    dgv.Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                Case Else
                    dgv.Columns(i).HeaderCell.Style.BackColor = Color.Black
                    dgv.Columns(i).HeaderCell.Style.ForeColor = Color.White
            End Select
        Next

        ' Colours the label cell of row i with series i's colour, which relies on rows and series
        ' having been added in the same order.
        For i = 0 To crtDipTable.Series.Count - 1
            dgv.Rows(i).Cells("Range").Style.BackColor = crtDipTable.Series(i).Color
        Next

        dgv = Nothing

    End Sub

    ''' <summary>
    ''' Shows the device id and, when a timestamp is known, the timestamp in parentheses. The device
    ''' id comes from GuiCmd.DeviceInfos when available, otherwise from the DeviceInfo built from
    ''' the data set; with neither the title is empty.
    ''' </summary>
    Private Sub UpdateChartTitle()
        Dim sTitle As String = String.Empty
        If Not IsNothing(Me.GuiCmd) AndAlso Not IsNothing(Me.GuiCmd.DeviceInfos) Then

            If IsNothing(TimeStamp) Then
                sTitle = String.Format("{0}", Me.GuiCmd.DeviceInfos.DlmsDeviceId)
            Else
                sTitle = String.Format("{0} ({1})", Me.GuiCmd.DeviceInfos.DlmsDeviceId, TimeStamp)
            End If
        ElseIf Not IsNothing(Me.DeviceInfo) Then
            If IsNothing(TimeStamp) Then
                sTitle = String.Format("{0}", Me.DeviceInfo.DlmsDeviceId)
            Else
                sTitle = String.Format("{0} ({1})", Me.DeviceInfo.DlmsDeviceId, TimeStamp)
            End If

        End If

        crtDipTable.Titles("ChartTitle").Text = sTitle
    End Sub

    ''' <summary>
    ''' transfers the selection to the points on the chart
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DgvDipTable_ColumnHeaderMouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellMouseEventArgs) Handles dgvDipTable.ColumnHeaderMouseClick

        ' Clicking the hidden colour column or the label column selects a whole line rather than a
        ' single harmonic.
        Dim rowOnly As Boolean = ((e.ColumnIndex = 0) Or (1 = e.ColumnIndex))
        ' A header click highlights a harmonic column across all series (columnOnly True); on
        ' columns 0 and 1 rowOnly is also set, so every point stays at full opacity.
        Me.UpdateChartAppearance(e.RowIndex, e.ColumnIndex, rowOnly, True)

    End Sub

    ''' <summary>
    ''' transfers the selection to the points on the chart
    ''' </summary>
    ''' <param name="sender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub DgvDipTable_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles dgvDipTable.CellClick

        Dim rowOnly As Boolean = ((e.ColumnIndex = 0) Or (1 = e.ColumnIndex))
        ' Example: a click on row 1, column 4 highlights only point 3 of series 1; a click on row
        ' 1, column 1 highlights every point of series 1.
        Me.UpdateChartAppearance(e.RowIndex, e.ColumnIndex, rowOnly, False)

    End Sub

    ''' <summary>
    ''' Sets every point to full opacity or dims it to alpha 50. Passing -1 for both indexes
    ''' restores all points. Otherwise a point stays opaque only when its series matches rowIndex
    ''' (or columnOnly is set) and its point number j matches columnIndex - 1 (or rowOnly is set).
    ''' </summary>
    Private Sub UpdateChartAppearance(ByVal rowIndex As Int32, ByVal columnIndex As Int32, rowOnly As Boolean, columnOnly As Boolean)
        Dim objColor As Color = New Color
        Dim alpha As Int32 = 0
        For i = 0 To crtDipTable.Series.Count - 1

            ' j is 1-based, so point j is the one drawn at x = j and shown in grid column j + 1;
            ' hence the comparison with columnIndex - 1.
            For j = 1 To crtDipTable.Series(i).Points.Count
                With crtDipTable.Series(i)
                    'do NOT modify the color, the serie color
                    objColor = .Points(j - 1).Color
                    ' A point that has never been recoloured has an empty colour, so the series
                    ' colour supplies the red, green and blue values.
                    If objColor.IsEmpty Then objColor = .Color
                    If -1 = rowIndex AndAlso -1 = columnIndex Then
                        alpha = 255
                    Else
                        alpha = 50
                        If i = rowIndex OrElse columnOnly Then
                            If j = columnIndex - 1 OrElse rowOnly Then
                                alpha = 255
                            End If
                        End If

                    End If
                    ' Only the alpha channel changes here. The red, green and blue parts are
                    ' carried over from the point's own colour, or the series colour if it has none.
                    .Points(j - 1).Color = Color.FromArgb(alpha, objColor.R, objColor.G, objColor.B)
                End With
            Next
        Next
    End Sub


    ''' <summary>
    ''' Cache for the DeviceInfo property; once filled it is reused and not rebuilt.
    ''' </summary>
    Dim m_DeviceInfo As NORLANIA.MAP.Common.IDeviceInformation = Nothing
    ''' <summary>
    ''' Builds a temporary device information object based on the <see cref="GuiCmdHeader"/> data.
    ''' </summary>
    ''' <value>The device information object.</value>
    Protected ReadOnly Property DeviceInfo() As NORLANIA.MAP.Common.IDeviceInformation
        Get
            ' The object is built only on first use and only when the data set and its device info
            ' exist; until then the property returns Nothing.
            If IsNothing(Me.m_DeviceInfo) AndAlso
                    Not IsNothing(Me.GuiCmdHeader) AndAlso
                    Not IsNothing(Me.GuiCmdHeader.DeviceInfo) Then
                Me.m_DeviceInfo = New NORLANIA.MAP.Common.DeviceInformation(Me.GuiCmdHeader.DeviceInfo.DeviceID,
                                                                   Me.GuiCmdHeader.DeviceInfo.ModelID,
                                                                   Me.GuiCmdHeader.DeviceInfo.Firmware,
                                                                   Me.GuiCmdHeader.DeviceInfo.ConfigID,
                                                                   Me.GuiCmdHeader.DeviceInfo.SWConfigID,
                                                                   Me.GuiCmdHeader.DeviceInfo.TransmittingContacts)
            End If

            Return Me.m_DeviceInfo
        End Get
    End Property

    ''' <summary>
    ''' The file name is not used. Open looks for a model mapping row whose LogicalID is "TimeStamp"
    ''' and, if found, replaces TimeStamp with a short date-time string.
    ''' </summary>
    Public Sub Open(Optional aFileName As String = Nothing) Implements ICommandResultTool.Open

        If Not IsNothing(Me.GuiCmdHeader) AndAlso
            Not IsNothing(Me.GuiCmdHeader.ModelMapping) Then
            For _iRows = 0 To Me.GuiCmdHeader.ModelMapping.Rows.Count - 1
                If "TimeStamp" = Me.GuiCmdHeader.ModelMapping.Rows(_iRows)("LogicalID").ToString Then
                    ' The raw value is converted with the device's own calendar, so DeviceInfo
                    ' must be available whenever the mapping has a TimeStamp row.
                    Me.TimeStamp = CosemDateTimeUtility.GetShortDateTimeString(
                                                DlmsStatuslessDateTime.GetDateTime(Me.GuiCmdHeader.ModelMapping.FindByLogicalID("TimeStamp").Value,
                                                                                   Me.DeviceInfo.Calendar),
                                                Me.DeviceInfo.Calendar)
                End If
            Next
        End If

        ' Redrawn even when no TimeStamp row exists, so the title also reflects any device info
        ' that became available after Init.
        Me.UpdateChartTitle()

    End Sub

    ''' <summary>
    ''' Does nothing; OpenWithExcelCommandSupported reports False for this tool.
    ''' </summary>
    Public Sub OpenWithExcel(Optional aDefaultWorkbookName As String = Nothing) Implements ICommandResultTool.OpenWithExcel


    End Sub

    Public Sub SaveAs(Optional aFileName As String = Nothing) Implements ICommandResultTool.SaveAs

        ' The last save directory is kept on the main dMAP110 form; when it has none, a new main
        ' form instance is assigned in its place and the dialog opens in its default directory.
        If Not IsNothing(My.Forms.dMAP110.MySaveAsDataPath) Then
            Me.DlgSaveFile.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
        Else
            My.Forms.dMAP110 = New dMAP110
        End If

        Me.DlgSaveFile.RestoreDirectory = True
        ' The proposed file name is the dialog's window text.
        Me.DlgSaveFile.FileName = Me.GetFileName
        Me.DlgSaveFile.DefaultExt = "xml"

        ' title and filter
        GetTitleFilter(Me.DlgSaveFile.Title, Me.DlgSaveFile.Filter)
        Me.DlgSaveFile.FilterIndex = 1

        If Me.DlgSaveFile.ShowDialog = DialogResult.OK Then

            ' Remembers the chosen folder so the next save starts there.
            My.Forms.dMAP110.MySaveAsDataPath = System.IO.Path.GetDirectoryName(Me.DlgSaveFile.FileName)
            ' The incoming file name is always replaced by the dialog's choice, so both branches
            ' below write to the file the user picked.
            aFileName = Me.DlgSaveFile.FileName
            If IsNothing(aFileName) Then
                ' The data set is written as XML together with its schema.
                GuiCmdBaseClass.WriteXmlCommandResult(Me.DlgSaveFile.FileName, Me.GuiCmdHeader, Nothing, Nothing, System.Data.XmlWriteMode.WriteSchema)
            Else
                GuiCmdBaseClass.WriteXmlCommandResult(aFileName, Me.GuiCmdHeader, Nothing, Nothing, System.Data.XmlWriteMode.WriteSchema)
            End If
        End If


    End Sub

    ''' <summary>
    ''' computes the title and filter
    ''' </summary>
    ''' <param name="aTitle"></param>
    ''' <param name="aFilter"></param>
    ''' <remarks></remarks>
    Private Sub GetTitleFilter(ByRef aTitle As String, ByRef aFilter As String)
        ' Fills both output arguments: a localized "save as" title and the XML file filter.
        aTitle = MAPDialogTitle.GetTitle(MessageCenter.GetMessage("IDS_SAVEAS"))
        aFilter = FileFilterUtility.FileFilterXML
    End Sub

    '''<summary>Replace missing filename chars with underline</summary>
    Protected Function GetUsefulDeviceId() As String
        ' Turns slashes, backslashes and dots into underscores so the id can be used in a file
        ' name; for example "A/B.C" becomes "A_B_C".
        Return Me.GuiCmdHeader.DeviceInfo.DeviceID.Replace("/", "_").Replace("\", "_").Replace(".", "_")
    End Function

    '''<summary>Builds the filename by device id and command</summary>
    Protected Function GetFileName() As String
        ' Uses the form's window text as the base name for saving and printing.
        Return String.Format("{0}", Me.Text)
    End Function

    Private Sub ICommandResultTool_Print() Implements ICommandResultTool.Print

        Me.dlgPrint.Document = Me.printDocument

        Dim isPrinterSelected = Me.dlgPrint.ShowDialog(Me)
        If isPrinterSelected = DialogResult.OK Then

            ' The snapshot is taken only after the user confirms a printer and after this pause.
            Threading.Thread.Sleep(AERO_FADING_SLEEP)
            GetFormImage()

            Me.printDocument.DocumentName = Me.GetFileName

            ' Print raises PrintPage, which draws the snapshot just taken.
            Me.printDocument.Print()

        End If

    End Sub

    Private Sub ICommandResultTool_CopyToClipboard() Implements ICommandResultTool.CopyToClipboard

        Me.GetFormImage()
        ' Copies a fresh snapshot of the whole form, not only the chart.
        My.Computer.Clipboard.SetImage(Me.FormImage)

    End Sub

    ''' <summary>
    ''' Scales the snapshot to fit inside the page margins while keeping its aspect ratio, using the
    ''' smaller of the width and height scale factors.
    ''' </summary>
    Private Sub Pd_PrintPage(ByVal sender As Object, ByVal e As System.Drawing.Printing.PrintPageEventArgs) Handles printDocument.PrintPage

        Dim printedSize As Size
        Dim picwidth As Integer = 0
        Dim picheight As Integer = 0

        printedSize = FormImage.Size
        Dim paperWidth = (Me.printDocument.PrinterSettings.DefaultPageSettings.Bounds.Width() - Me.printDocument.DefaultPageSettings.Margins.Left() - Me.printDocument.DefaultPageSettings.Margins.Right())
        Dim paperHeight = (Me.printDocument.PrinterSettings.DefaultPageSettings.Bounds.Height() - Me.printDocument.DefaultPageSettings.Margins.Top() - Me.printDocument.DefaultPageSettings.Margins.Bottom())

        Dim scaleImageWithPaperWidth = paperWidth / printedSize.Width
        Dim scaleImageWithPaperHeight = paperHeight / printedSize.Height

        ' Example: a 750 x 1000 printable area and a 1000 x 500 image give scales 0.75 and 2, so
        ' the width limits the size and the image prints at 750 x 375.
        If scaleImageWithPaperWidth > scaleImageWithPaperHeight Then
            picheight = paperHeight
            picwidth = CInt(printedSize.Width * scaleImageWithPaperHeight)
        Else
            picwidth = paperWidth
            picheight = CInt(printedSize.Height * scaleImageWithPaperWidth)
        End If

        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        ' The image is drawn at the top-left margin corner at the computed size.
        e.Graphics.DrawImage(Me.FormImage, Me.printDocument.DefaultPageSettings.Margins.Left, Me.printDocument.DefaultPageSettings.Margins.Top, picwidth, picheight)
        ' The snapshot is released once drawn; every print or copy takes a new one through
        ' GetFormImage.
        Me.FormImage.Dispose()

    End Sub

    ''' <summary>
    ''' Replaces the stored snapshot with a bitmap of the form at its current outer size, disposing
    ''' the previous bitmap first.
    ''' </summary>
    Private Sub GetFormImage()
        If Me.FormImage IsNot Nothing Then Me.FormImage.Dispose()
        Me.FormImage = New Bitmap(Me.Width, Me.Height)
        Me.DrawToBitmap(Me.FormImage, New Rectangle(0, 0, Me.Width, Me.Height))
        Dim g As Graphics = Graphics.FromImage(Me.FormImage)
        g.Dispose()
    End Sub

    ''' <summary>
    ''' Maps the hit series name to its index and selects the grid cell at column PointIndex + 2 for
    ''' that point. Hovering over anything other than a data point restores all points to full
    ''' opacity.
    ''' </summary>
    Private Sub crtDipTable_GetToolTipText(ByVal sender As Object, ByVal e As System.Windows.Forms.DataVisualization.Charting.ToolTipEventArgs)
        Dim seriesIndex As Int32
        Dim serieNumber As Int32

        If e.HitTestResult.ChartElementType = System.Windows.Forms.DataVisualization.Charting.ChartElementType.DataPoint Then
            seriesIndex = -1

            Select Case e.HitTestResult.Series.Name
                Case "L1"
                    seriesIndex = 0

                Case "L2"
                    seriesIndex = 1

                Case "L3"
                    seriesIndex = 2

                Case "L4"
                    seriesIndex = 3

                Case "L5"
                    seriesIndex = 4

            End Select

            ' Names other than L1 to L5 leave the index at -1 and are ignored, as are series
            ' without a matching grid row.
            If (-1 <> seriesIndex) AndAlso (dgvDipTable.Rows.Count > seriesIndex) Then
                serieNumber = e.HitTestResult.PointIndex
                If (0 <= serieNumber) AndAlso (dgvDipTable.Rows(0).Cells.Count > (serieNumber + 2)) Then
                    dgvDipTable.Rows(seriesIndex).Cells(serieNumber + 2).Selected = True
                    UpdateChartAppearance(seriesIndex, serieNumber, True, False)

                End If
            End If
        Else
            UpdateChartAppearance(-1, -1, True, True)

        End If
    End Sub

    ''' <summary>
    ''' Makes the three line check boxes usable again whenever the form is entered.
    ''' </summary>
    Private Sub dlgVoltageCurrentHarmonics_Enter(sender As Object, e As EventArgs) Handles Me.Enter
        ' when 'reentering' the Dialog (e.g. switching from MSEXCEL menu to cmd form)
        Me.checkL1.Enabled = True
        Me.checkL2.Enabled = True
        Me.checkL3.Enabled = True
    End Sub

    ''' <summary>
    ''' Shows or hides the chart series named "L1" to match the check box; data and grid are
    ''' unchanged.
    ''' </summary>
    Private Sub checkL1_CheckedChanged(sender As Object, e As EventArgs) Handles checkL1.CheckedChanged
        Dim objSeries As System.Windows.Forms.DataVisualization.Charting.Series = GetCheckboxSeries(1)
        ' now set its property
        If objSeries IsNot Nothing Then
            objSeries.Enabled = Me.checkL1.Checked
        End If
    End Sub

    Private Sub checkL2_CheckedChanged(sender As Object, e As EventArgs) Handles checkL2.CheckedChanged
        Dim objSeries As System.Windows.Forms.DataVisualization.Charting.Series = GetCheckboxSeries(2)
        ' now set its property
        If objSeries IsNot Nothing Then
            objSeries.Enabled = Me.checkL2.Checked
        End If
    End Sub

    Private Sub checkL3_CheckedChanged(sender As Object, e As EventArgs) Handles checkL3.CheckedChanged
        Dim objSeries As System.Windows.Forms.DataVisualization.Charting.Series = GetCheckboxSeries(3)
        ' now set its property
        If objSeries IsNot Nothing Then
            objSeries.Enabled = Me.checkL3.Checked
        End If
    End Sub

    Private Function GetCheckboxSeries(seriesIndex As Integer) As System.Windows.Forms.DataVisualization.Charting.Series

        ' Looks the series up by name rather than position, so number 2 finds the series named
        ' "L2" built in InitChart.
        Return crtDipTable.Series(SERIES_NAME_PREFIX + seriesIndex.ToString)

    End Function

End Class
