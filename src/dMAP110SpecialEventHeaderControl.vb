Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common

''' <summary>
''' View of the special-event buffer's header (dMAP110SpecialEventHeaderModel): one grid row with
''' the header values the command header's column infos name (date of the last reset, number of
''' events, total duration ...). The grid follows the model's data binding.
''' </summary>
Public Class dMAP110SpecialEventHeaderControl
    Inherits UserControl

    ''' <summary>
    ''' The model holds the data and raises DataBindingDisposing and DataBindingInitialized;
    ''' WithEvents lets the handlers below unbind and rebind the grid on those events, so the grid
    ''' never reads the model's table directly.
    ''' </summary>
    Private WithEvents m_Model As New dMAP110SpecialEventHeaderModel()
    Friend WithEvents gvArray As DataGridView

    Public Sub New()
        ' Adding and deleting rows are turned off, so the grid shows no new-row placeholder and
        ' only the rows the model delivers; the grid is read-only, fills the control and sizes its
        ' columns to their contents.
        gvArray = New DataGridView With {.Name = "gvArray", .Dock = DockStyle.Fill, .AllowUserToAddRows = False,
                                         .AllowUserToDeleteRows = False, .ReadOnly = True,
                                         .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.AllCells}
        Controls.Add(gvArray)
    End Sub

    Public ReadOnly Property Model() As dMAP110SpecialEventHeaderModel
        Get
            Return m_Model
        End Get
    End Property

    ''' <summary>
    ''' Column back colors are applied once, at binding time: a read-only data column gets
    ''' CellColorReadOnlyDefinedValue and any other column gets CellColorDefinedValue.
    ''' </summary>
    Public Property CellColorDefinedValue As Color = SystemColors.Window
    Public Property CellColorDBNullValue As Color = Color.LightYellow
    Public Property CellColorReadOnlyDefinedValue As Color = SystemColors.Control
    Public Property CellColorReadOnlyDBNullValue As Color = Color.Khaki
    ''' <summary>
    ''' Added to the zero-based row index when row numbers are painted; with an offset of 1, the
    ''' first row shows "1".
    ''' </summary>
    Public Property GridRowIndexOffset As Integer = 0
    Public Property UseGridViewToolTip As Boolean = False

    ''' <summary>Shows the header's column 0 (the row index of the header entry).</summary>
    Public Property ShowArrayItemFieldIndexColumn As Boolean = False

    ''' <summary>
    ''' The row headers serve as the row-number column: RowPostPaint draws numbers only while they
    ''' are visible.
    ''' </summary>
    Public Property ShowGridRowIndex As Boolean
        Get
            Return gvArray.RowHeadersVisible
        End Get
        Set(ByVal value As Boolean)
            gvArray.RowHeadersVisible = value
        End Set
    End Property

    ''' <summary>
    ''' Pass-through to the model; the control keeps no copy of this flag or the three that follow.
    ''' </summary>
    Public Property EditEnabled As Boolean
        Get
            Return m_Model.EditEnabled
        End Get
        Set(ByVal value As Boolean)
            m_Model.EditEnabled = value
        End Set
    End Property

    Public Property OpenEnabled As Boolean
        Get
            Return m_Model.OpenEnabled
        End Get
        Set(ByVal value As Boolean)
            m_Model.OpenEnabled = value
        End Set
    End Property

    Public Property SaveAsTextEnabled As Boolean
        Get
            Return m_Model.SaveAsTextEnabled
        End Get
        Set(ByVal value As Boolean)
            m_Model.SaveAsTextEnabled = value
        End Set
    End Property

    Public Property ExportToExcelEnabled As Boolean
        Get
            Return m_Model.ExportToExcelEnabled
        End Get
        Set(ByVal value As Boolean)
            m_Model.ExportToExcelEnabled = value
        End Set
    End Property

    ''' <summary>The device description read; setting it (after Init) fills the header grid.</summary>
    <System.ComponentModel.DesignerSerializationVisibility(System.ComponentModel.DesignerSerializationVisibility.Hidden)>
    Public Property Data As DeviceDescriptionDataSet
        Get
            Return m_Model.Data
        End Get
        Set(ByVal value As DeviceDescriptionDataSet)
            ' The grid is not refreshed here; it is rebound when the model raises its binding
            ' events.
            m_Model.Data = value
        End Set
    End Property

    Public Sub Init(ByVal aCommandManager As Commands, ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, ByVal aGuiCmdHeader As CmdHeaderReadSpecialEventHeaderDataSet)
        ' Hands the command manager, the text manager and the header command's data set to the
        ' model, which needs them before Data is set.
        m_Model.Init(aCommandManager, aCommandAndTreeTextManager, aGuiCmdHeader)
    End Sub

    Public Sub HandleOpenXmlFile(ByVal aFileName As String, ByVal aBundleDataSetIndex As Integer)
        ' Loading goes through the model, which then raises the same binding events as setting
        ' Data.
        m_Model.OpenXmlFile(aFileName, aBundleDataSetIndex)
    End Sub

    Private Sub m_Model_DataBindingDisposing(ByVal sender As Object, ByVal e As BooleanValueEventArgs) Handles m_Model.DataBindingDisposing
        ' Detaches the grid first, so it lets go of the old table before the model replaces it.
        gvArray.DataSource = Nothing
    End Sub

    Private Sub m_Model_DataBindingInitialized(ByVal sender As Object, ByVal e As BooleanValueEventArgs) Handles m_Model.DataBindingInitialized
        ' Without grid data the grid stays unbound.
        If IsNothing(m_Model.GridData) Then Return
        gvArray.DataSource = m_Model.GridData.Items
        For Each lColumn As DataGridViewColumn In gvArray.Columns
            ' Each generated column is matched to its DataColumn by DataPropertyName, and that
            ' column's Caption becomes the header text.
            Dim lData As DataColumn = m_Model.GridData.Items.Columns(lColumn.DataPropertyName)
            lColumn.HeaderText = lData.Caption
            ' Not sortable, so the rows keep the order the model gives them.
            lColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            lColumn.DefaultCellStyle.BackColor = If(lData.ReadOnly, CellColorReadOnlyDefinedValue, CellColorDefinedValue)
        Next
        ' Column 0 holds the entry's row index. Visibility is set only here, so changing
        ' ShowArrayItemFieldIndexColumn later takes effect at the next binding.
        If gvArray.Columns.Count > 0 Then gvArray.Columns(0).Visible = ShowArrayItemFieldIndexColumn
    End Sub

    Private Sub gvArray_RowPostPaint(ByVal sender As Object, ByVal e As DataGridViewRowPostPaintEventArgs) Handles gvArray.RowPostPaint
        If Not gvArray.RowHeadersVisible Then Return
        ' With an offset of 1, row 0 is drawn as "1".
        Dim lText As String = (e.RowIndex + GridRowIndexOffset).ToString(Globalization.CultureInfo.CurrentCulture)
        ' Draws into the row-header strip: from the row's left edge, RowHeadersWidth wide, in the
        ' row headers' fore color.
        TextRenderer.DrawText(e.Graphics, lText, gvArray.Font, New Rectangle(e.RowBounds.Left, e.RowBounds.Top, gvArray.RowHeadersWidth, e.RowBounds.Height), gvArray.RowHeadersDefaultCellStyle.ForeColor)
    End Sub

End Class
