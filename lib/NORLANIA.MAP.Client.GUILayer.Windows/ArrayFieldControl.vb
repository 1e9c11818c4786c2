Imports System.ComponentModel
Imports System.Globalization
Imports System.IO
Imports NORLANIA.MAP.Common

Namespace NORLANIA.MAP.Client.GUILayer.Windows

    ''' <summary>
    ''' Grid view of an array field (an ArrayFieldModel): the DataGridView gvArray shows the
    ''' model's Items table, the context menu cmsArray offers open, save as and the spreadsheet
    ''' export. Derived controls create their own model type in CreateModel and adapt columns
    ''' (InitializeGridColumnAt), cell display (HandleCellFormatting) and the file dialogs
    ''' (HandleOpenFileDialogShowing, HandleSaveFileDialogShowing).
    ''' </summary>
    Public Class ArrayFieldControl
        Inherits UserControl

        ''' <summary>Raised when the user gave up opening a file, or this control shows no open dialog of its own.</summary>
        Public Event OpenFileDialogCancelled As EventHandler

        ''' <summary>
        ''' WithEvents wires the DataBindingDisposing and DataBindingInitialized handlers to
        ''' whatever model is stored here. Most public properties delegate to this model.
        ''' </summary>
        Protected WithEvents m_Model As ArrayFieldModel = Nothing
        ''' <summary>
        ''' Columns come from the model's Items table through AutoGenerateColumns and are then
        ''' adjusted in InitializeGridColumnAt.
        ''' </summary>
        Protected WithEvents gvArray As DataGridView
        Protected WithEvents cmsArray As ContextMenuStrip
        Protected WithEvents tsmiOpen As ToolStripMenuItem
        Protected WithEvents tsmiSaveAs As ToolStripMenuItem
        Protected WithEvents tsmiOpenWithExcel As ToolStripMenuItem
        Protected dlgSaveFile As SaveFileDialog
        Protected dlgOpenFile As OpenFileDialog

        ''' <summary>
        ''' Open is hidden by default and Save as is shown by default; the Excel item follows the
        ''' model's ExportToExcelEnabled.
        ''' </summary>
        Private m_OpenEnabled As Boolean = False
        Private m_ShowArrayItemFieldIndexColumn As Boolean = True
        Private m_SaveAsEnabled As Boolean = True

        Public Sub New()
            MyBase.New()
            ' The grid starts read-only; EditEnabled changes that.
            gvArray = New DataGridView() With {
                .Name = "gvArray", .Dock = DockStyle.Fill, .AllowUserToAddRows = False, .AllowUserToDeleteRows = False,
                .RowHeadersVisible = False, .AutoGenerateColumns = True, .ReadOnly = True,
                .SelectionMode = DataGridViewSelectionMode.CellSelect,
                .AutoSizeColumnsMode = DataGridViewAutoSizeColumnsMode.DisplayedCells}
            ' Both items start hidden; UpdateMenuState at the end of the constructor sets their
            ' real visibility.
            tsmiOpen = New ToolStripMenuItem("Open...") With {.Name = "tsmiOpen", .Visible = False}
            tsmiSaveAs = New ToolStripMenuItem("Save as...") With {.Name = "tsmiSaveAs"}
            tsmiOpenWithExcel = New ToolStripMenuItem("Open with Excel") With {.Name = "tsmiOpenWithExcel", .Visible = False}
            cmsArray = New ContextMenuStrip() With {.Name = "cmsArray"}
            cmsArray.Items.AddRange(New ToolStripItem() {tsmiOpen, tsmiSaveAs, tsmiOpenWithExcel})
            ' AddExtension appends an extension to a name typed without one, so HandleSaveAs finds
            ' one to test.
            dlgSaveFile = New SaveFileDialog() With {.AddExtension = True, .DefaultExt = "xml", .OverwritePrompt = True}
            dlgOpenFile = New OpenFileDialog() With {.DefaultExt = "xml", .CheckFileExists = True}
            ' m_Model is still Nothing here, so the save filter is XML only. HandleSaveAs and
            ' SaveAsTextEnabled refresh it later.
            SetFileDialogSettings()

            Me.SuspendLayout()
            Me.Controls.Add(gvArray)
            Me.ContextMenuStrip = cmsArray
            ' Default size until a host docks or resizes the control.
            Me.Size = New Size(480, 320)
            Me.ResumeLayout(False)

            ' CreateModel is overridable and called from this constructor, so a derived override
            ' runs before the derived constructor body. Me.ParentForm is Nothing at this point
            ' because the control has no parent yet, and that Nothing is what the model receives.
            CreateModel()
            ' Covers an override that leaves m_Model unset.
            If IsNothing(m_Model) Then
                m_Model = New ArrayFieldModel(Me.ParentForm)
            End If
            ' Tool tips are switched on after the model exists, since the tool tip handler asks
            ' the model for its texts.
            UseGridViewToolTip = True
            ' Called after the model exists, so the Excel item reflects the model's
            ' ExportToExcelEnabled.
            UpdateMenuState()
        End Sub

        ''' <summary>Creates m_Model; derived controls store their own model type.</summary>
        Protected Overridable Sub CreateModel()
            m_Model = New ArrayFieldModel(Me.ParentForm)
        End Sub

#Region "Properties"

        ''' <summary>
        ''' Hidden from the property grid and not serialized, so the designer writes no FieldsRow
        ''' into the form's code.
        ''' </summary>
        <Browsable(False), DesignerSerializationVisibility(DesignerSerializationVisibility.Hidden)>
        Public Overridable Property ArrayField As DeviceDescriptionDataSet.FieldsRow
            Get
                ' Stored only in the model; the grid learns of changes through the model's binding
                ' events.
                Return m_Model.ArrayField
            End Get
            Set(value As DeviceDescriptionDataSet.FieldsRow)
                m_Model.ArrayField = value
            End Set
        End Property

        Public Property EditEnabled As Boolean
            Get
                Return m_Model.EditEnabled
            End Get
            Set(value As Boolean)
                ' The model flag and the grid's ReadOnly change together. Per-column ReadOnly is
                ' recomputed from EditEnabled only when InitializeGridColumnAt runs on the next
                ' binding.
                m_Model.EditEnabled = value
                gvArray.ReadOnly = Not value
            End Set
        End Property

        Public Property SaveAsTextEnabled As Boolean
            Get
                Return m_Model.SaveAsTextEnabled
            End Get
            Set(value As Boolean)
                m_Model.SaveAsTextEnabled = value
                ' Refreshes the save filter so the Text entry appears or disappears at once.
                SetFileDialogSettings()
            End Set
        End Property

        Public Property ExportToExcelEnabled As Boolean
            Get
                Return m_Model.ExportToExcelEnabled
            End Get
            Set(value As Boolean)
                m_Model.ExportToExcelEnabled = value
                ' Shows or hides the Excel menu item to match.
                UpdateMenuState()
            End Set
        End Property

        Public Property OpenEnabled As Boolean
            Get
                Return m_OpenEnabled
            End Get
            Set(value As Boolean)
                m_OpenEnabled = value
                ' Shows or hides the Open menu item to match.
                UpdateMenuState()
            End Set
        End Property

        ''' <summary>Whether column 0 (the entry number) is shown.</summary>
        Public Property ShowArrayItemFieldIndexColumn As Boolean
            Get
                Return m_ShowArrayItemFieldIndexColumn
            End Get
            Set(value As Boolean)
                m_ShowArrayItemFieldIndexColumn = value
                ' Before any binding, the grid has no columns; InitializeGridColumnAt applies the
                ' stored value once columns exist.
                If gvArray.Columns.Count > 0 Then
                    gvArray.Columns(0).Visible = value
                End If
            End Set
        End Property

        ''' <summary>Whether the context menu offers Save as.</summary>
        Public Property SaveAsEnabled As Boolean
            Get
                Return m_SaveAsEnabled
            End Get
            Set(value As Boolean)
                m_SaveAsEnabled = value
                UpdateMenuState()
            End Set
        End Property

        ''' <summary>Whether the row headers show the row number (row index + GridRowIndexOffset).</summary>
        Public Property ShowGridRowIndex As Boolean
            Get
                Return gvArray.RowHeadersVisible
            End Get
            Set(value As Boolean)
                ' RowPostPaint writes row numbers only while the row headers are visible.
                gvArray.RowHeadersVisible = value
            End Set
        End Property

        ''' <summary>Added to a row's index for the number its row header shows.</summary>
        Public Property GridRowIndexOffset As Integer = 0

        ''' <summary>Whether cells and column headers show the model's tool tips.</summary>
        Public Property UseGridViewToolTip As Boolean
            Get
                Return gvArray.ShowCellToolTips
            End Get
            Set(value As Boolean)
                gvArray.ShowCellToolTips = value
            End Set
        End Property

        ''' <summary>
        ''' These four colours are picked in CellFormatting by whether the column is read-only and
        ''' whether the value is Nothing or DBNull.
        ''' </summary>
        Public Property CellColorDefinedValue As Color = SystemColors.Window
        Public Property CellColorDBNullValue As Color = Color.LightYellow
        Public Property CellColorReadOnlyDefinedValue As Color = SystemColors.Control
        Public Property CellColorReadOnlyDBNullValue As Color = Color.Khaki


#End Region

#Region "Binding"

        Private Sub m_Model_DataBindingDisposing(sender As Object, e As BooleanValueEventArgs) Handles m_Model.DataBindingDisposing
            ' A True value suspends the grid's layout, and the matching DataBindingInitialized
            ' with True resumes it. The grid is detached in either case.
            If e.Value Then
                gvArray.SuspendLayout()
            End If
            gvArray.DataSource = Nothing
        End Sub

        Private Sub m_Model_DataBindingInitialized(sender As Object, e As BooleanValueEventArgs) Handles m_Model.DataBindingInitialized
            ' Detaching and clearing the columns makes the generated columns start fresh from the
            ' new Items table instead of adding to the old ones.
            gvArray.DataSource = Nothing
            gvArray.Columns.Clear()
            ' Assigning the table generates one column per table column, and the loop below
            ' adjusts each one.
            gvArray.DataSource = m_Model.GridData.Items
            For lIndex As Integer = 0 To gvArray.Columns.Count - 1
                InitializeGridColumnAt(lIndex)
            Next
            ' Pairs with the SuspendLayout in the disposing handler.
            If e.Value Then
                gvArray.ResumeLayout()
            End If
        End Sub

        ''' <summary>Header text, format, sorting and visibility of a grid column from the model.</summary>
        Protected Overridable Sub InitializeGridColumnAt(ByVal aGridColumnIndex As Integer)
            Dim lColumn As DataGridViewColumn = gvArray.Columns(aGridColumnIndex)
            Dim lItems As DataTable = m_Model.GridData.Items
            ' Grid columns beyond the table's column count keep their own header text and
            ' ReadOnly.
            If aGridColumnIndex < lItems.Columns.Count Then
                lColumn.HeaderText = lItems.Columns(aGridColumnIndex).Caption
                ' A column is read-only when its table column is read-only or when editing is off.
                lColumn.ReadOnly = lItems.Columns(aGridColumnIndex).ReadOnly OrElse Not m_Model.EditEnabled
            End If
            ' Without sorting, the display order stays the table's row order, and the row header
            ' numbers come from the grid row index.
            lColumn.SortMode = DataGridViewColumnSortMode.NotSortable
            Dim lFormat As String = m_Model.GridColumnFormat(aGridColumnIndex)
            If Not String.IsNullOrEmpty(lFormat) Then
                lColumn.DefaultCellStyle.Format = lFormat
            End If
            ' Double columns are right-aligned; other types keep the grid's default alignment.
            If lColumn.ValueType Is GetType(Double) Then
                lColumn.DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            End If
            lColumn.ToolTipText = m_Model.GetColumnHeaderToolTipText(aGridColumnIndex)
            If aGridColumnIndex = 0 Then
                lColumn.Visible = m_ShowArrayItemFieldIndexColumn
            End If
        End Sub

        Private Sub gvArray_RowPostPaint(sender As Object, e As DataGridViewRowPostPaintEventArgs) Handles gvArray.RowPostPaint
            If gvArray.RowHeadersVisible Then
                ' With GridRowIndexOffset 1, row index 0 shows "1"; with the default 0, it shows
                ' "0".
                Dim lText As String = (e.RowIndex + GridRowIndexOffset).ToString(System.Globalization.CultureInfo.CurrentCulture)
                ' The header is written only when its text differs, so an unchanged header is not
                ' reassigned on every paint.
                If Not String.Equals(CStr(gvArray.Rows(e.RowIndex).HeaderCell.Value), lText, StringComparison.Ordinal) Then
                    gvArray.Rows(e.RowIndex).HeaderCell.Value = lText
                End If
            End If
        End Sub

        Private Sub gvArray_CellFormatting(sender As Object, e As DataGridViewCellFormattingEventArgs) Handles gvArray.CellFormatting
            ' Header cells carry index -1 and keep their own colours.
            If e.RowIndex < 0 OrElse e.ColumnIndex < 0 Then Return
            ' Both Nothing and DBNull count as a missing value.
            Dim lIsNull As Boolean = IsNothing(e.Value) OrElse IsDBNull(e.Value)
            Dim lReadOnly As Boolean = gvArray.Columns(e.ColumnIndex).ReadOnly
            If lReadOnly Then
                e.CellStyle.BackColor = If(lIsNull, CellColorReadOnlyDBNullValue, CellColorReadOnlyDefinedValue)
            Else
                e.CellStyle.BackColor = If(lIsNull, CellColorDBNullValue, CellColorDefinedValue)
            End If
            ' The derived hook runs after the background colour is set, so it can override that
            ' colour.
            HandleCellFormatting(e)
        End Sub

        ''' <summary>Cell display beyond the column format; nothing here.</summary>
        Protected Overridable Sub HandleCellFormatting(ByVal e As DataGridViewCellFormattingEventArgs)
        End Sub

        Private Sub gvArray_CellToolTipTextNeeded(sender As Object, e As DataGridViewCellToolTipTextNeededEventArgs) Handles gvArray.CellToolTipTextNeeded
            ' Column index -1 is the row header column, which gets no tool tip here.
            If Not UseGridViewToolTip OrElse e.ColumnIndex < 0 Then Return
            If e.RowIndex < 0 Then
                ' Row -1 is the column header row.
                e.ToolTipText = m_Model.GetColumnHeaderToolTipText(e.ColumnIndex)
            Else
                ' The displayed text is passed to the model, not the raw value.
                Dim lText As String = Convert.ToString(gvArray.Rows(e.RowIndex).Cells(e.ColumnIndex).FormattedValue, CultureInfo.CurrentCulture)
                Dim lTip As String = m_Model.GetCellToolTipText(e.RowIndex, e.ColumnIndex, lText)
                ' An empty tip from the model leaves the grid's own tool tip text in place.
                If Not String.IsNullOrEmpty(lTip) Then e.ToolTipText = lTip
            End If
        End Sub

#End Region

#Region "Files"

        ''' <summary>Filters of the file dialogs: XML always, text when the model saves text.</summary>
        Protected Sub SetFileDialogSettings()
            Dim lFilter As String = "XML (*.xml)|*.xml"
            ' Guards the call made in the constructor, before the model exists.
            If Not IsNothing(m_Model) AndAlso m_Model.SaveAsTextEnabled Then
                lFilter &= "|Text (*.txt)|*.txt"
            End If
            dlgSaveFile.Filter = lFilter
            ' Opening offers XML only, whatever the model's text setting.
            dlgOpenFile.Filter = "XML (*.xml)|*.xml"
        End Sub

        Private Sub UpdateMenuState()
            tsmiOpen.Visible = m_OpenEnabled
            tsmiSaveAs.Visible = m_SaveAsEnabled
            ' Hidden while there is no model.
            tsmiOpenWithExcel.Visible = Not IsNothing(m_Model) AndAlso m_Model.ExportToExcelEnabled
        End Sub

        ''' <summary>Prepares dlgOpenFile; True shows it, False leaves the open to the host.</summary>
        Protected Overridable Function HandleOpenFileDialogShowing() As Boolean
            ' The base always shows the dialog.
            Return True
        End Function

        ''' <summary>Prepares dlgSaveFile before it shows.</summary>
        Protected Overridable Sub HandleSaveFileDialogShowing()
        End Sub

        ''' <summary>Asks for an XML file and shows it; raises OpenFileDialogCancelled otherwise.</summary>
        Public Sub HandleOpen()
            ' When the hook returns False, no dialog appears and the cancelled event is raised,
            ' just as when the user cancels.
            If HandleOpenFileDialogShowing() AndAlso dlgOpenFile.ShowDialog(Me) = DialogResult.OK Then
                ' Callers that know a specific bundle index call HandleOpenXmlFile directly.
                HandleOpenXmlFile(dlgOpenFile.FileName, -1)
            Else
                RaiseEvent OpenFileDialogCancelled(Me, EventArgs.Empty)
            End If
        End Sub

        Public Overridable Sub HandleOpenXmlFile(ByVal aFileName As String, ByVal aBundleDataSetIndex As Integer)
            m_Model.OpenXmlFile(aFileName, aBundleDataSetIndex)
        End Sub

        ''' <summary>Asks for a file name and saves as text (.txt) or XML (anything else).</summary>
        Public Sub HandleSaveAs()
            ' The filter is refreshed before the hook runs, so the hook can still change it.
            SetFileDialogSettings()
            HandleSaveFileDialogShowing()
            ' A default name is taken from the title only while the dialog has none, so after a
            ' first save the chosen name stays. The title "Load profile: 1/2" splits on ':' and
            ' '/' and becomes "Load profile_ 1_2".
            If String.IsNullOrEmpty(dlgSaveFile.FileName) AndAlso Not String.IsNullOrEmpty(m_Model.GridTableTitle) Then
                dlgSaveFile.FileName = String.Join("_", m_Model.GridTableTitle.Split(Path.GetInvalidFileNameChars()))
            End If
            If dlgSaveFile.ShowDialog(Me) = DialogResult.OK Then
                ' ".TXT" also counts as text; any other extension, or none, saves XML.
                If String.Equals(Path.GetExtension(dlgSaveFile.FileName), ".txt", StringComparison.OrdinalIgnoreCase) Then
                    HandleSaveTxtFile(dlgSaveFile.FileName)
                Else
                    HandleSaveXmlFile(dlgSaveFile.FileName)
                End If
            End If
        End Sub

        Public Overridable Sub HandleSaveXmlFile(ByVal aFileName As String)
            m_Model.SaveXmlFile(aFileName)
        End Sub

        Public Overridable Sub HandleSaveTxtFile(ByVal aFileName As String)
            m_Model.SaveTxtFile(aFileName)
        End Sub

        Public Overridable Sub HandleOpenWithExcel(Optional ByVal aOwner As IWin32Window = Nothing, Optional ByVal aDefaultWorkbookName As String = Nothing)
            ' Without an owner, the parent form is used, which may itself be Nothing.
            m_Model.OpenWithExcel(If(aOwner, CType(Me.ParentForm, IWin32Window)), aDefaultWorkbookName)
        End Sub

        Private Sub tsmiOpen_Click(sender As Object, e As EventArgs) Handles tsmiOpen.Click
            HandleOpen()
        End Sub

        Private Sub tsmiSaveAs_Click(sender As Object, e As EventArgs) Handles tsmiSaveAs.Click
            HandleSaveAs()
        End Sub

        Private Sub tsmiOpenWithExcel_Click(sender As Object, e As EventArgs) Handles tsmiOpenWithExcel.Click
            ' The table title becomes the default workbook name.
            HandleOpenWithExcel(Me.ParentForm, m_Model.GridTableTitle)
        End Sub

#End Region

    End Class

    ''' <summary>
    ''' ArrayFieldControl of a profile buffer (a ProfileBufferModel): entries with invalid time
    ''' stamps may be skipped, compacted entries completed; tells whether the capture objects and
    ''' all captured values arrived.
    ''' </summary>
    Public Class ProfileBufferControl
        Inherits ArrayFieldControl

        Public Sub New()
            MyBase.New()
        End Sub

        Protected Overrides Sub CreateModel()
            ' Runs from the base constructor, so the control's model is a ProfileBufferModel from
            ' the start.
            m_Model = New ProfileBufferModel(Me.ParentForm)
        End Sub

        Private ReadOnly Property ProfileModel As ProfileBufferModel
            Get
                ' TryCast gives Nothing if a further derived CreateModel stores another model
                ' type. The two properties below then read False and ignore assignments.
                Return TryCast(m_Model, ProfileBufferModel)
            End Get
        End Property

        Public Property SkipEntryByInvalidTimeStamp As Boolean
            Get
                Return Not IsNothing(ProfileModel) AndAlso ProfileModel.SkipEntryByInvalidTimeStamp
            End Get
            Set(value As Boolean)
                If Not IsNothing(ProfileModel) Then ProfileModel.SkipEntryByInvalidTimeStamp = value
            End Set
        End Property

        Public Property CompactReadDataRecoveryEnabled As Boolean
            Get
                Return Not IsNothing(ProfileModel) AndAlso ProfileModel.CompactReadDataRecoveryEnabled
            End Get
            Set(value As Boolean)
                If Not IsNothing(ProfileModel) Then ProfileModel.CompactReadDataRecoveryEnabled = value
            End Set
        End Property

        ''' <summary>True when the buffer's capture objects are known (a column beside the entry number).</summary>
        Public ReadOnly Property HasCaptureObjectListValue As Boolean
            Get
                ' True when either source shows something beside column 0. Items with only the
                ' index column and a single ColumnInfos row gives False.
                Return m_Model.GridData.ColumnInfos.Rows.Count > 1 OrElse m_Model.GridData.Items.Columns.Count > 1
            End Get
        End Property

        ''' <summary>True when no cell of the buffer lacks its value.</summary>
        Public ReadOnly Property HasAllCapturedObjectValues As Boolean
            Get
                ' Decided by the model's IsNullDataPresent, which is true when any value is
                ' missing.
                Return Not m_Model.IsNullDataPresent
            End Get
        End Property

    End Class

End Namespace
