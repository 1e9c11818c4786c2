' A Windows Forms dialog that shows a two-way table of values as a chart with one bar series per
' value band across the duration bands, next to a grid holding the same numbers. It needs the
' three-argument constructor and then Init, which copies labels, bands and the jagged SeriesData
' from the command header, builds the chart and grid, and fills both. Grid clicks and chart
' tooltips both call UpdateChartAppearance, which fades or restores chart points by alpha to
' highlight a row, a column or the whole chart. Print and Copy first capture the form into
' FormImage, which the print-page handler scales into the page margins.
#Region "ImportOption"
Option Explicit On
Option Strict On
Option Infer On
#End Region

#Region "Imports"
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Common.ValueRanges
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Client.BusinessLogic
Imports System.Threading
Imports System.Drawing.Printing
#End Region

Partial Public Class dlgDIPTablePicasso
    Implements ICommandResultTool

#Region "Constants"
    ''' <summary>
    ''' Milliseconds Print waits after the print dialog closes before drawing the form to a bitmap,
    ''' giving the closing dialog time to disappear from the captured image.
    ''' </summary>
    Private Const AERO_FADING_SLEEP As Integer = 300
#End Region

#Region "Class Level Storage"
    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

    Private Property TimeStamp As String
    ''' <summary>
    ''' Outer index is the value band, which is both chart series i and grid row i. Inner index is
    ''' the duration band, which is point k and grid column k + 2. Values are strings parsed with
    ''' CDbl in DisplayData.
    ''' </summary>
    Private Property SeriesData As String()()
    ''' <summary>
    ''' One entry per chart series, annotation and grid row, in this order.
    ''' </summary>
    Private Property ValueBands As List(Of String)
    ''' <summary>
    ''' One entry per x-axis custom label and per grid data column.
    ''' </summary>
    Private Property DurationBands As List(Of String)

    Private Property CommandManager As Commands
    Private Property CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager
    Private Property GuiCmdHeader As CmdHeaderReadDIPTablePicassoDataSet
    Private Property CommandLabel As String
    Private Property GuiCmdType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.InternalCmd
    Private Property GuiCmd As GuiCmdReadDIPTablePicasso
    Private Property DlgSaveFile As New SaveFileDialog

    Private WithEvents printDocument As New PrintDocument
    ''' <summary>
    ''' Whole-form snapshot, replaced by GetFormImage and disposed at the end of each printed page.
    ''' </summary>
    Private Property FormImage As Bitmap

    ''' <summary>
    ''' Cache behind the DeviceInfo property.
    ''' </summary>
    Private m_DeviceInfo As IDeviceInformation = Nothing

#End Region

#Region "Construction"
    ''' <summary>
    ''' Designer constructor. When AppDataPath.EntryAssembly is set and the configuration disallows
    ''' default construction, it throws, so at run time only the three-argument constructor leads to
    ''' a usable dialog.
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not IsNothing(AppDataPath.EntryAssembly) Then
            If Not ApplicationConfiguration.AllowDefaultConstruction Then
                Throw New System.NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only stores the collaborators. Nothing is displayed until Init runs, and Init needs the
    ''' translator set here.
    ''' </summary>
    Public Sub New(aGuiCmd As GuiCmdReadDIPTablePicasso, aCommandManager As Commands, aTranslator As dMAP110CommandAndTreeTextManager)
        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        GuiCmd = aGuiCmd
        CommandManager = aCommandManager
        CommandAndTreeTextManager = aTranslator
    End Sub

    Public Sub Init(aGuiCmdHeader As CmdDataSet) Implements ICommandResultTool.Init
        ' CType throws InvalidCastException if the header is any other dataset type.
        GuiCmdHeader = CType(aGuiCmdHeader, CmdHeaderReadDIPTablePicassoDataSet)
        GuiCmdType = GuiCmdBase.CCommandTypes(GuiCmdHeader.Command.CommandTypeValue)
        CommandLabel = CommandAndTreeTextManager.GetCommandText(GuiCmdHeader.Command.CommandName, GuiCmdType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
        TimeStamp = GuiCmdHeader.TimeStamp

        ' ModelInfo is passed as it stands now, so it has to be set through its public property
        ' before Init to be anything but Nothing.
        GuiCmdHeader.InitializeModelFields(ModelInfo)

        SeriesData = GuiCmdHeader.SeriesData

        ValueBands = GuiCmdHeader.ValueBands
        DurationBands = GuiCmdHeader.DurationBands

        ' Must be called after setting the variables holding the data we display in the chart
        InitChart()
        ' The grid comes after the chart because it colours its Range cells from the series
        ' colours created in InitChart.
        InitDataGrid()

        ' Runs last because it writes into series and grid rows that the two Init calls just
        ' created.
        DisplayData()
    End Sub
#End Region

#Region "Initialize Grid and Chart"
    ''' <summary>
    ''' Series index is 1-based. Indexes 1 to 5 get fixed colours and any higher index gets blue.
    ''' </summary>
    Private Function GetSeriesColor(seriesIndex As Integer) As Color
        Select Case seriesIndex
            Case Is = 1
                Return Color.FromArgb(151, 147, 224)
            Case Is = 2
                Return Color.FromArgb(163, 201, 80)
            Case Is = 3
                Return Color.FromArgb(85, 165, 214)
            Case Is = 4
                Return Color.FromArgb(225, 224, 178)
            Case Is = 5
                Return Color.FromArgb(128, 255, 255)
            Case Else
                Return Color.Blue
        End Select
    End Function

    Private Sub InitChart()
        crtDipTable.Annotations.Clear()

        ' Initial X-position of the annotation
        Dim x As Double = 79.0
        ' Initial Y-position of the annotation
        Dim y As Double = 75.0

        ' Create the texts rendered in the chart

        For i As Integer = 0 To ValueBands.Count - 1
            ' Each band's label starts at (79, 75) and the next one moves 8 left and 4 down. For
            ' example, band 0 sits at (79, 75), band 1 at (71, 79) and band 2 at (63, 83).
            Dim textAnnotation1 As New DataVisualization.Charting.TextAnnotation
            textAnnotation1.Text = ValueBands(i)
            textAnnotation1.Name = "TextAnnotation" & (i + 1).ToString
            textAnnotation1.Font = New Font("Arial Narrow", 8.25F)
            textAnnotation1.ForeColor = Color.DimGray
            ' The text location
            textAnnotation1.X = x
            textAnnotation1.Y = y
            crtDipTable.Annotations.Add(textAnnotation1)

            x -= 8.0
            y += 4.0

            Dim s As New DataVisualization.Charting.Series
            s.ChartArea = "ChartArea1"
            s.Color = GetSeriesColor(i + 1)
            s.LegendText = ValueBands(i)
            ' The tooltip handler maps this "SeriesN" name back to grid row N - 1, so the name
            ' must stay 1-based and in ValueBands order.
            s.Name = "Series" & (i + 1).ToString
            ' The value format shows no decimals, which also hides the 0.0001 DisplayData adds to
            ' each point.
            s.ToolTip = "#LEGENDTEXT \n#VAL{#0}"
            crtDipTable.Series.Add(s)
        Next

        ' Create custom Labels
        Dim pos As Double = 0.5

        ' Label i spans i + 0.5 to i + 1.5, centred on i + 1. That is where the (i + 1)-th point
        ' sits when points are added by Y value only, as DisplayData does.
        For i = 0 To DurationBands.Count - 1
            Dim cl As New DataVisualization.Charting.CustomLabel

            cl.FromPosition = pos
            cl.Text = DurationBands(i)
            cl.ToPosition = pos + 1
            pos += 1

            ' Without a chart area the labels are dropped silently.
            If crtDipTable.ChartAreas.Count > 0 Then
                crtDipTable.ChartAreas(0).AxisX.CustomLabels.Add(cl)
            End If
        Next
    End Sub

    Private Sub InitDataGrid()
        ' Layout: hidden colour column 0, the "Range" name column 1, then one column per duration
        ' band. This gives the fixed offset of 2 between a duration index and its grid column.
        ' Each row is one value band, prefilled with "0.0".
        With dgvDipTable
            .Columns.Add("Color", "")
            .Columns.Add("Range", "")
            For Each s In DurationBands
                .Columns.Add(s, s)
            Next

            For Each s In ValueBands
                Dim n As Integer = .Rows.Add()
                .Rows(n).Cells(0).Value = ""
                .Rows(n).Cells(1).Value = s
                For i = 0 To DurationBands.Count - 1
                    .Rows(n).Cells(i + 2).Value = "0.0"
                Next
            Next

            'No sorting for any column
            For i As Integer = 0 To .Columns.Count - 1
                .Columns(i).SortMode = DataGridViewColumnSortMode.NotSortable
                Select Case i
                    Case 0
                        .Columns(i).HeaderCell.Style.BackColor = Color.White
                        ' Make color column as thin as possible
                        .Columns(i).Width = .Rows(0).Height
                        .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        .Columns(i).Visible = False
                    Case 1
                        .Columns(i).HeaderCell.Style.BackColor = Color.White
                        .Columns(i).AutoSizeMode = DataGridViewAutoSizeColumnMode.None
                        .Columns(i).Width = 100
                    Case Else
                        .Columns(i).HeaderCell.Style.BackColor = Color.Black
                        .Columns(i).HeaderCell.Style.ForeColor = Color.White
                End Select
            Next

            'make cells in range column as coloured as this series in the chart
            For i As Integer = 0 To crtDipTable.Series.Count - 1
                ' Row i pairs with series i because both were created from ValueBands in the same
                ' order. The coloured cell acts as the grid's legend.
                .Rows(i).Cells("Range").Style.BackColor = crtDipTable.Series(i).Color
            Next

        End With
    End Sub
    ''' <summary>
    ''' Prefers GuiCmd.DeviceInfos and falls back to the header-derived DeviceInfo. The result is
    ''' "id - model", or "id - model (timestamp)" when TimeStamp is set; with neither source the
    ''' title is empty.
    ''' </summary>
    Private Sub UpdateChartTitle()
        Dim title As String = String.Empty

        If Not IsNothing(GuiCmd) AndAlso Not IsNothing(GuiCmd.DeviceInfos) Then
            If IsNothing(TimeStamp) Then
                title = String.Format("{0} - {1}", GuiCmd.DeviceInfos.DlmsDeviceId, GuiCmd.DeviceInfos.ModelId)
            Else
                title = String.Format("{0} - {1} ({2})", GuiCmd.DeviceInfos.DlmsDeviceId, GuiCmd.DeviceInfos.ModelId, TimeStamp)
            End If
        ElseIf Not IsNothing(DeviceInfo) Then
            If IsNothing(TimeStamp) Then
                title = String.Format("{0} - {1}", DeviceInfo.DlmsDeviceId, DeviceInfo.ModelId)
            Else
                title = String.Format("{0} - {1} ({2})", DeviceInfo.DlmsDeviceId, DeviceInfo.ModelId, TimeStamp)
            End If
        End If

        crtDipTable.Titles("ChartTitle").Text = title
    End Sub

    Private Sub DisplayData()
        Dim maxValue As Double = 0.0
        Dim param As Double = 0.0

        UpdateChartTitle()

        ' Expects SeriesData to have no more rows than series and no more inner entries than
        ' duration columns, or the indexing below throws.
        For i As Integer = 0 To SeriesData.GetLength(0) - 1
            For k As Integer = 0 To SeriesData(i).GetLength(0) - 1
                ' CDbl parses with the current culture and throws InvalidCastException on a
                ' non-numeric string. maxValue starts at 0, so all-negative data still counts as
                ' all zero below.
                param = CDbl(SeriesData(i)(k))
                maxValue = Math.Max(param, maxValue)

                ' The chart gets the value plus 0.0001 while the grid shows it rounded to a whole
                ' number. For example, "12.6" plots as 12.6001 and displays as "13".
                crtDipTable.Series(i).Points.AddY(param + 0.0001)
                dgvDipTable.Rows(i).Cells(k + 2).Value = param.ToString("0")
            Next
        Next

        'if all zero, set max axis value to 10
        If 0.0 = maxValue Then
            crtDipTable.ChartAreas(0).AxisY.Maximum = 10.0
        Else
            ' NaN returns the axis maximum to automatic scaling, undoing a fixed 10 from an
            ' earlier all-zero display.
            crtDipTable.ChartAreas(0).AxisY.Maximum = Double.NaN
        End If
    End Sub

    Private Sub DgvDipTable_ColumnHeaderMouseClick(sender As Object, e As DataGridViewCellMouseEventArgs) Handles dgvDipTable.ColumnHeaderMouseClick
        ' A header click has RowIndex -1 and sets columnOnly. On a duration column this brightens
        ' that point in every series; on column 0 or 1 rowOnly is also set, so every point becomes
        ' opaque.
        Dim activateOnlySelection As Boolean = ((e.ColumnIndex = 0) Or (1 = e.ColumnIndex))
        UpdateChartAppearance(e.RowIndex, e.ColumnIndex, activateOnlySelection, True)
    End Sub

    Private Sub DgvDipTable_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles dgvDipTable.CellClick
        ' A click on the Range column sets rowOnly, brightening the whole series of that row. A
        ' click on a data cell brightens just the matching point.
        Dim activateOnlySelection As Boolean = ((e.ColumnIndex = 0) Or (1 = e.ColumnIndex))
        UpdateChartAppearance(e.RowIndex, e.ColumnIndex, activateOnlySelection, False)
    End Sub

    ''' <summary>
    ''' Rows -1 and -1 restore full opacity everywhere. Otherwise every point is faded to alpha 50
    ''' and then raised to 255 when its series matches the row (or columnOnly is set) and its
    ''' position matches the column (or rowOnly is set). Example: cell row 1, column 4 leaves only
    ''' series 1, point index 2 opaque.
    ''' </summary>
    Private Sub UpdateChartAppearance(rowIndex As Integer, columnIndex As Integer, rowOnly As Boolean, columnOnly As Boolean)
        Dim pointColor As Color = Nothing
        Dim alpha As Integer = 0
        For i As Integer = 0 To crtDipTable.Series.Count - 1
            ' j is 1-based, so j = columnIndex - 1 pairs grid column k + 2 with point index k.
            For j As Integer = 1 To crtDipTable.Series(i).Points.Count
                With crtDipTable.Series(i)
                    pointColor = .Points(j - 1).Color
                    If -1 = rowIndex AndAlso -1 = columnIndex Then
                        alpha = 255
                    Else
                        alpha = 50
                        If i = rowIndex OrElse columnOnly Then
                            If (j = columnIndex - 1) OrElse rowOnly Then
                                alpha = 255
                            End If
                        End If
                    End If
                    ' Keeps the point's current RGB and replaces only its alpha.
                    .Points(j - 1).Color = Color.FromArgb(alpha, pointColor.R, pointColor.G, pointColor.B)
                End With
            Next
        Next
    End Sub

    ''' <summary>
    ''' Built lazily on first read once the header and its DeviceInfo exist, then cached. Later
    ''' changes to the header's device data are not reflected.
    ''' </summary>
    Protected ReadOnly Property DeviceInfo As IDeviceInformation
        Get
            If IsNothing(m_DeviceInfo) AndAlso _
                    Not (IsNothing(GuiCmdHeader)) AndAlso _
                    Not (IsNothing(GuiCmdHeader.DeviceInfo)) Then

                m_DeviceInfo = New DeviceInformation(GuiCmdHeader.DeviceInfo.DeviceID, _
                                                     GuiCmdHeader.DeviceInfo.ModelID, _
                                                     GuiCmdHeader.DeviceInfo.Firmware, _
                                                     GuiCmdHeader.DeviceInfo.ConfigID, _
                                                     GuiCmdHeader.DeviceInfo.SWConfigID, _
                                                     GuiCmdHeader.DeviceInfo.TransmittingContacts)
            End If
            Return m_DeviceInfo
        End Get
    End Property
#End Region

#Region "Open..."
    ''' <summary>
    ''' Looks for a ModelMapping row with LogicalID "TimeStamp" and, if found, replaces TimeStamp
    ''' with that value formatted using the device's calendar. The title is refreshed whether or not
    ''' a row matched.
    ''' </summary>
    Public Sub Open(Optional aFileName As String = Nothing) Implements ICommandResultTool.Open
        If Not (IsNothing(GuiCmdHeader)) AndAlso Not (IsNothing(GuiCmdHeader.ModelMapping)) Then
            For i As Integer = 0 To GuiCmdHeader.ModelMapping.Rows.Count - 1
                If "TimeStamp" = GuiCmdHeader.ModelMapping.Rows(i)("LogicalID").ToString Then
                    TimeStamp = CosemDateTimeUtility.GetShortDateTimeString(DlmsStatuslessDateTime.GetDateTime(GuiCmdHeader.ModelMapping.FindByLogicalID("TimeStamp").Value, DeviceInfo.Calendar), DeviceInfo.Calendar)
                End If
            Next
        End If

        UpdateChartTitle()
    End Sub

    ''' <summary>
    ''' Has no body; OpenWithExcelCommandSupported reports False.
    ''' </summary>
    Public Sub OpenWithExcel(Optional aDefaultWorkbookName As String = Nothing) Implements ICommandResultTool.OpenWithExcel
    End Sub

    ''' <summary>
    ''' Starts in the folder remembered on the dMAP110 form. After OK, it stores the chosen folder
    ''' back there and writes the header as XML with schema. The caller's aFileName is replaced by
    ''' the dialog's choice.
    ''' </summary>
    Public Sub SaveAs(Optional aFileName As String = Nothing) Implements ICommandResultTool.SaveAs
        If Not (IsNothing(My.Forms.dMAP110.MySaveAsDataPath)) Then
            DlgSaveFile.InitialDirectory = My.Forms.dMAP110.MySaveAsDataPath
        Else
            My.Forms.dMAP110 = New dMAP110
        End If

        DlgSaveFile.RestoreDirectory = True
        DlgSaveFile.FileName = GetFileName()
        DlgSaveFile.DefaultExt = "xml"
        ' Passing properties ByRef makes Visual Basic copy the assigned values back into
        ' DlgSaveFile.Title and DlgSaveFile.Filter after the call.
        GetTitleFilter(DlgSaveFile.Title, DlgSaveFile.Filter)
        DlgSaveFile.FilterIndex = 1

        If (DlgSaveFile.ShowDialog() = DialogResult.OK) Then
            My.Forms.dMAP110.MySaveAsDataPath = System.IO.Path.GetDirectoryName(DlgSaveFile.FileName)

            aFileName = DlgSaveFile.FileName
            If IsNothing(aFileName) Then
                GuiCmdBaseClass.WriteXmlCommandResult(DlgSaveFile.FileName, GuiCmdHeader, Nothing, Nothing, XmlWriteMode.WriteSchema)
            Else
                GuiCmdBaseClass.WriteXmlCommandResult(aFileName, GuiCmdHeader, Nothing, Nothing, XmlWriteMode.WriteSchema)
            End If
        End If
    End Sub

    Private Sub GetTitleFilter(ByRef aTitle As String, ByRef aFilter As String)
        aTitle = MAPDialogTitle.GetTitle(MessageCenter.GetMessage("IDS_SAVEAS"))

        aFilter = General.Common.FileFilterUtility.FileFilterXML
    End Sub

    Protected Function GetUsefulDeviceId() As String
        ' Turns slashes, backslashes and dots into underscores, for example "A/B.1" becomes
        ' "A_B_1".
        Return GuiCmdHeader.DeviceInfo.DeviceID.Replace("/", "_").Replace("\", "_").Replace(".", "_")
    End Function

    Protected Function GetFileName() As String
        ' The form caption serves as the default save file name and the print document name.
        Return String.Format("{0}", Me.Text)
    End Function
#End Region

#Region "Print..."
    ''' <summary>
    ''' FormImage must be captured before Print, because the PrintPage handler draws it and then
    ''' disposes it.
    ''' </summary>
    Private Sub Print() Implements ICommandResultTool.Print
        dlgPrint.Document = printDocument
        If (dlgPrint.ShowDialog(Me) = DialogResult.OK) Then
            Thread.Sleep(AERO_FADING_SLEEP)
            GetFormImage()
            printDocument.DocumentName = GetFileName()
            printDocument.Print()
        End If
    End Sub

    Private Sub CopyToClipboard() Implements ICommandResultTool.CopyToClipboard
        GetFormImage()
        My.Computer.Clipboard.SetImage(FormImage)
    End Sub

    ''' <summary>
    ''' Fits the image inside the page bounds minus margins, keeping its aspect ratio by using the
    ''' smaller scale. Example: a 750x1000 area and a 1000x800 image give widthScale 0.75 and
    ''' heightScale 1.25, so the image prints at 750x600.
    ''' </summary>
    Private Shadows Sub Pd_PrintPage( _
    ByVal sender As System.Object, _
    ByVal e As System.Drawing.Printing.PrintPageEventArgs) _
    Handles printDocument.PrintPage
        Dim newWidth As Integer = 0
        Dim newHeight As Integer = 0

        Dim imageSize As Size = FormImage.Size

        Dim boundWidth As Integer = Me.printDocument.PrinterSettings.DefaultPageSettings.Bounds.Width - Me.printDocument.DefaultPageSettings.Margins.Left - Me.printDocument.DefaultPageSettings.Margins.Right
        Dim boundHeight As Integer = Me.printDocument.PrinterSettings.DefaultPageSettings.Bounds.Height - Me.printDocument.DefaultPageSettings.Margins.Top - Me.printDocument.DefaultPageSettings.Margins.Bottom

        ' Compute resizing factors for relevant dimension
        Dim widthScale As Double = CDbl(boundWidth) / CDbl(imageSize.Width)
        Dim heightScale As Double = CDbl(boundHeight) / CDbl(imageSize.Height)

        ' Resize the relevant dimension, scaling the other dimension iso
        If widthScale > heightScale Then
            newHeight = boundHeight
            newWidth = CInt(imageSize.Width * heightScale)
        Else
            newWidth = boundWidth
            newHeight = CInt(imageSize.Height * widthScale)
        End If

        e.Graphics.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
        e.Graphics.SmoothingMode = Drawing2D.SmoothingMode.AntiAlias

        e.Graphics.DrawImage(FormImage, Me.printDocument.DefaultPageSettings.Margins.Left, Me.printDocument.DefaultPageSettings.Margins.Top, newWidth, newHeight)
        ' After this the bitmap is unusable, so each new print or copy recaptures it through
        ' GetFormImage.
        FormImage.Dispose()
    End Sub

    Private Sub GetFormImage()
        ' Capture GraphicsImage'
        If Not IsNothing(FormImage) Then
            FormImage.Dispose()
        End If
        ' Sized to the form's outer Width and Height. DrawToBitmap renders the form with its child
        ' controls into it.
        FormImage = New Bitmap(Me.Width, Me.Height)
        Me.DrawToBitmap(FormImage, New Rectangle(0, 0, Me.Width, Me.Height))
        Dim g As Graphics = Graphics.FromImage(FormImage)
        g.Dispose()
    End Sub
#End Region

#Region "Interface ICommandResultTool"
    ''' <summary>
    ''' Fixed capability flags: Save As, Print and Copy to Clipboard report True, while Open and
    ''' Open with Excel report False.
    ''' </summary>
    Public ReadOnly Property OpenCommandSupported As Boolean Implements ICommandResultTool.OpenCommandSupported
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property OpenWithExcelCommandSupported As Boolean Implements ICommandResultTool.OpenWithExcelCommandSupported
        Get
            Return False
        End Get
    End Property

    Public ReadOnly Property SaveAsCommandSupported As Boolean Implements ICommandResultTool.SaveAsCommandSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property PrintCommandSupported As Boolean Implements ICommandResultTool.PrintCommandSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property CopyToClipboardCommandSupported As Boolean Implements ICommandResultTool.CopyToClipboardCommandSupported
        Get
            Return True
        End Get
    End Property

    Private m_ModelInfo As Dictionary(Of String, DataRow)
    ''' <summary>
    ''' Read by Init when it initializes the header's model fields.
    ''' </summary>
    Public Property ModelInfo As Dictionary(Of String, DataRow)
        Get
            Return m_ModelInfo
        End Get
        Set(value As Dictionary(Of String, DataRow))
            m_ModelInfo = value
        End Set
    End Property
#End Region

#Region "Tooltip"
    ''' <summary>
    ''' Maps only Series1 to Series5 to grid rows 0 to 4; any other series leaves rowIndex at -1 and
    ''' nothing changes. Hovering a point selects its grid cell and keeps that whole series opaque.
    ''' Hovering anything else restores all points.
    ''' </summary>
    Private Sub crtDipTable_GetToolTipText(sender As Object, e As DataVisualization.Charting.ToolTipEventArgs) Handles crtDipTable.GetToolTipText
        If (e.HitTestResult.ChartElementType = DataVisualization.Charting.ChartElementType.DataPoint) Then
            Dim rowIndex As Integer = -1
            ' Check selected series of the chart 
            Select Case e.HitTestResult.Series.Name
                Case Is = "Series1"
                    rowIndex = 0
                Case Is = "Series2"
                    rowIndex = 1
                Case Is = "Series3"
                    rowIndex = 2
                Case Is = "Series4"
                    rowIndex = 3
                Case Is = "Series5"
                    rowIndex = 4
            End Select

            If (rowIndex <> -1) Then
                If dgvDipTable.Rows.Count > rowIndex Then
                    Dim columnIndex As Integer = e.HitTestResult.PointIndex
                    If (0 <= columnIndex) Then
                        If (dgvDipTable.Rows(0).Cells.Count > columnIndex + 2) Then
                            dgvDipTable.Rows(rowIndex).Cells(columnIndex + 2).Selected = True
                            UpdateChartAppearance(rowIndex, columnIndex, True, False)
                        End If
                    End If
                End If
            End If
        Else
            ' Re-set chart appearance
            UpdateChartAppearance(-1, -1, True, True)
        End If
    End Sub
#End Region
End Class
