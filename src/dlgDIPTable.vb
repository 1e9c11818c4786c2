Option Strict On

Imports System.Drawing.Printing
Imports System.Globalization
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common

''' <summary>
''' Shows the voltage-dip table of a device: one row per residual-voltage band, one column per
''' duration band, each cell the number of dips the device counted. Result tool of
''' GuiCmdReadDIPTable (save as XML, open a saved result, print, copy to the clipboard).
''' </summary>
Public Class dlgDIPTable
    Inherits System.Windows.Forms.Form
    Implements ICommandResultTool

    Private Const BAND_COLUMN_NAME As String = "Band"

    Private ReadOnly m_GuiCmd As GuiCmdReadDIPTable
    Private ReadOnly m_CommandManager As Commands
    Private ReadOnly m_CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager
    ''' <summary>
    ''' Set only by Init, so it stays Nothing until Init or Open has run. DisplayData, SaveAs and
    ''' GetTableText's source grid all depend on it.
    ''' </summary>
    Private m_CmdHeader As CmdHeaderReadDIPTableDataSet = Nothing
    Private m_CommandLabel As String = String.Empty
    ''' <summary>
    ''' Raises PrintPage, handled below, when Print sends the document to the printer.
    ''' </summary>
    Private WithEvents m_PrintDocument As New PrintDocument
    ''' <summary>
    ''' Holds the snapshot of the form during one PrintPage call only; it is disposed and reset
    ''' there.
    ''' </summary>
    Private m_PrintImage As Bitmap = Nothing

    Friend WithEvents lblTimeStamp As Label
    Friend WithEvents grdDIPTable As DataGridView

    Public Event ContextMenuOpenCommandClick As EventHandler(Of EventArgs) Implements ICommandResultTool.ContextMenuOpenCommandClick

    Public Sub New(ByVal aGuiCmd As GuiCmdReadDIPTable, ByVal aCommandManager As Commands, ByVal aTranslator As dMAP110CommandAndTreeTextManager)
        MyBase.New()
        m_GuiCmd = aGuiCmd
        m_CommandManager = aCommandManager
        m_CommandAndTreeTextManager = aTranslator
        InitializeComponent()
    End Sub

    Private Sub InitializeComponent()
        Me.lblTimeStamp = New Label()
        Me.grdDIPTable = New DataGridView()
        CType(Me.grdDIPTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()

        Me.lblTimeStamp.Dock = DockStyle.Top
        Me.lblTimeStamp.Height = 24
        Me.lblTimeStamp.TextAlign = ContentAlignment.MiddleLeft
        Me.lblTimeStamp.Name = "lblTimeStamp"

        Me.grdDIPTable.Dock = DockStyle.Fill
        Me.grdDIPTable.Name = "grdDIPTable"
        Me.grdDIPTable.ReadOnly = True
        Me.grdDIPTable.AllowUserToAddRows = False
        Me.grdDIPTable.AllowUserToDeleteRows = False
        Me.grdDIPTable.RowHeadersVisible = False
        Me.grdDIPTable.AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.Fill

        Me.ClientSize = New Size(640, 260)
        Me.Controls.Add(Me.grdDIPTable)
        Me.Controls.Add(Me.lblTimeStamp)
        Me.Name = "dlgDIPTable"
        Me.ShowInTaskbar = False
        Me.StartPosition = FormStartPosition.CenterParent
        CType(Me.grdDIPTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
    End Sub

#Region "Data"

    ''' <summary>The header shown (after Init or Open).</summary>
    Public ReadOnly Property CmdHeader As CmdHeaderReadDIPTableDataSet
        Get
            Return m_CmdHeader
        End Get
    End Property

    Public Sub Init(ByVal aGuiCmdHeader As CmdDataSet) Implements ICommandResultTool.Init
        ' The cast throws for a header of any other type, so callers must pass the DIP-table
        ' header.
        m_CmdHeader = CType(aGuiCmdHeader, CmdHeaderReadDIPTableDataSet)
        ' The header's command type is the layer-2 CmdRead, which has no GUI command type: the
        ' label is the command's tree text.
        m_CommandLabel = m_CommandAndTreeTextManager.GetCommandTreeText(m_CmdHeader.Command.CommandName, m_CmdHeader.Command.CommandName)
        ' Rebuilds grid, timestamp and title from the new header; Open relies on this to show a
        ' loaded file.
        DisplayData()
    End Sub

    ''' <summary>
    ''' Fills the grid: first column the value band, then one column per duration band.
    ''' </summary>
    Private Sub DisplayData()
        Dim lTable As New DataTable("DIPTable")
        lTable.Locale = CultureInfo.InvariantCulture
        lTable.Columns.Add(BAND_COLUMN_NAME, GetType(String))
        Dim lDurationBands As List(Of String) = m_CmdHeader.DurationBands
        For Each lDuration As String In lDurationBands
            lTable.Columns.Add(lDuration, GetType(String))
        Next
        Dim lValueBands As List(Of String) = m_CmdHeader.ValueBands
        For lRow As Integer = 0 To lValueBands.Count - 1
            ' VB arrays are declared by upper bound, so this holds Count + 1 cells. With 3
            ' duration bands, index 0 takes the band text and indices 1 to 3 take GetCount(row, 0)
            ' to GetCount(row, 2).
            Dim lValues(lDurationBands.Count) As Object
            lValues(0) = lValueBands(lRow)
            For lColumn As Integer = 0 To lDurationBands.Count - 1
                ' GetCount is indexed zero-based by row and column; only the array is shifted by
                ' one because of the band cell.
                lValues(lColumn + 1) = m_CmdHeader.GetCount(lRow, lColumn)
            Next
            lTable.Rows.Add(lValues)
        Next
        Me.grdDIPTable.DataSource = lTable
        If Me.grdDIPTable.Columns.Contains(BAND_COLUMN_NAME) Then
            Me.grdDIPTable.Columns(BAND_COLUMN_NAME).HeaderText = String.Empty
        End If

        Me.lblTimeStamp.Text = m_CmdHeader.TimeStamp
        Dim lDevice As String = String.Empty
        ' DeviceID is tested for DBNull before the typed property is read. Missing device info or
        ' a missing id leaves the suffix empty.
        If m_CmdHeader.DeviceInfo IsNot Nothing AndAlso Not m_CmdHeader.DeviceInfo.IsNull("DeviceID") Then lDevice = m_CmdHeader.DeviceInfo.DeviceID
        ' Trim drops the trailing space when no device id is known, so the title is then the
        ' command label alone.
        Me.Text = String.Format(CultureInfo.CurrentCulture, "{0} {1}", m_CommandLabel, lDevice).Trim()
    End Sub

    ''' <summary>The table as tab-separated lines (header line first).</summary>
    Public Function GetTableText() As String
        Dim lText As New System.Text.StringBuilder
        ' Before Init the grid has no DataTable, and the text is empty.
        Dim lTable As DataTable = TryCast(Me.grdDIPTable.DataSource, DataTable)
        If lTable Is Nothing Then Return String.Empty
        ' Column 0 adds nothing to the header line, and each further column adds a tab and then
        ' its name. The line therefore starts with a tab and lines up with the data rows, whose
        ' first cell is the band.
        For lColumn As Integer = 0 To lTable.Columns.Count - 1
            If lColumn > 0 Then lText.Append(ControlChars.Tab)
            If lColumn > 0 Then lText.Append(lTable.Columns(lColumn).ColumnName)
        Next
        lText.AppendLine()
        For Each lRow As DataRow In lTable.Rows
            ' Cells are converted with the invariant culture, so the copied text does not depend
            ' on the user's culture.
            lText.AppendLine(String.Join(ControlChars.Tab, lRow.ItemArray.Select(Function(o) Convert.ToString(o, CultureInfo.InvariantCulture))))
        Next
        Return lText.ToString()
    End Function

#End Region

#Region "Result tool"

    ''' <summary>Shows a result saved with Save As (the command header written as XML).</summary>
    Public Sub Open(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.Open
        ' An empty or missing name does nothing; unlike SaveAs, no file dialog is offered here.
        If String.IsNullOrEmpty(aFileName) Then Return
        Dim lHeader As New CmdHeaderReadDIPTableDataSet
        lHeader.ReadXml(aFileName)
        Init(lHeader)
    End Sub

    Public Sub SaveAs(Optional ByVal aFileName As String = Nothing) Implements ICommandResultTool.SaveAs
        ' Without a name, the user picks one, suggested from the window title. Cancelling returns
        ' without writing.
        If String.IsNullOrEmpty(aFileName) Then
            Using lDialog As New SaveFileDialog
                lDialog.DefaultExt = "xml"
                lDialog.Filter = FileFilterUtility.FileFilterXML
                lDialog.FileName = Me.Text
                If lDialog.ShowDialog(Me) <> DialogResult.OK Then Return
                aFileName = lDialog.FileName
            End Using
        End If
        ' Writes the header together with its schema, the file form that Open reads back into a
        ' header.
        GuiCmdBaseClass.WriteXmlCommandResult(aFileName, m_CmdHeader, Nothing, Nothing, XmlWriteMode.WriteSchema)
    End Sub

    Public Sub Print() Implements ICommandResultTool.Print
        Using lDialog As New PrintDialog
            lDialog.Document = m_PrintDocument
            If lDialog.ShowDialog(Me) = DialogResult.OK Then
                ' The print job is named after the window title, which is the command label and
                ' device id.
                m_PrintDocument.DocumentName = Me.Text
                m_PrintDocument.Print()
            End If
        End Using
    End Sub

    Private Sub m_PrintDocument_PrintPage(ByVal sender As Object, ByVal e As PrintPageEventArgs) Handles m_PrintDocument.PrintPage
        ' Each page is a snapshot of the whole form at its pixel size, drawn at the top left of
        ' the margins. HasMorePages stays false, so one page is printed.
        m_PrintImage = New Bitmap(Me.Width, Me.Height)
        Me.DrawToBitmap(m_PrintImage, New Rectangle(0, 0, Me.Width, Me.Height))
        e.Graphics.DrawImage(m_PrintImage, e.MarginBounds.Left, e.MarginBounds.Top)
        m_PrintImage.Dispose()
        m_PrintImage = Nothing
    End Sub

    Public Sub OpenWithExcel(Optional ByVal aDefaultWorkbookName As String = Nothing) Implements ICommandResultTool.OpenWithExcel
    End Sub

    Public Sub CopyToClipboard() Implements ICommandResultTool.CopyToClipboard
        ' Puts the tab-separated text from GetTableText on the clipboard, so the bands and counts
        ' paste as cells.
        Clipboard.SetText(GetTableText())
    End Sub

    Public ReadOnly Property OpenCommandSupported As Boolean Implements ICommandResultTool.OpenCommandSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property SaveAsCommandSupported As Boolean Implements ICommandResultTool.SaveAsCommandSupported
        Get
            Return True
        End Get
    End Property

    Public ReadOnly Property OpenWithExcelCommandSupported As Boolean Implements ICommandResultTool.OpenWithExcelCommandSupported
        Get
            Return False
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

#End Region

End Class
