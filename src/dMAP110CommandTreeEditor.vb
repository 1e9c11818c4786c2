Imports System.Text
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.General.Server.LateBindingComponents
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Common.ClientBase
Imports NORLANIA.MAP.Licensing

Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.Common
Imports System.IO
Imports System.Globalization

''' <summary>
''' Keeps a private working copy of the command tree in dsCommandTree; all edits happen there and in
''' the grid table, and the caller's data set only receives them through the DataSource getter.
''' </summary>
Public Class dMAP110CommandTreeEditor

    ''' <summary>
    ''' Column positions in the device functions sheet. Each value is passed as is to the sheet row
    ''' indexer, so Label reads item 4 of a row; CTreeItemTypeItem reads items 3 and 16 by literal,
    ''' which equal CommandType and CommandMAP100FileExport.
    ''' </summary>
    Private Enum OneBasedDeviceFunctionColumnIndexes As Integer
        Label = 4
        ID = 5
        Version = 1
        CommandType = 3
        CommandProtocol = 6
        CommandModelType = 7
        CommandVerificationUserGroup = 8
        CommandEngineeringUserGroup = 9
        CommandInstallationUserGroup = 10
        CommandReaderUserGroup = 11
        CommandFieldInspectionUserGroup = 12
        CommandConsumerUserGroup = 13
        CommandDemoUserGroup = 14
        CommandE470UserGroup = 15
        CommandMAP100FileExport = 16
        ''' <summary>
        ''' First firmware column. Firmware identifiers are read from here rightwards until the
        ''' first blank header cell, and per command the same columns are read in the same order, so
        ''' list position i maps to column 18 + i.
        ''' </summary>
        CommandFirstFirmware = 18
    End Enum

    ''' <summary>
    ''' Row numbers here are 1-based and are turned into indexes by subtracting 1, so
    ''' FirmwareVersionRow 3 reads sheet row index 2; DefinedRowConditionColumn is a column and is
    ''' used as index 2 without adjustment.
    ''' </summary>
    Private Enum OneBasedDeviceFunctionTableIndexes As Integer
        FirmwareVersionRow = 3
        UnreleasedFirmwareMarkRow = 4
        ''' <summary>
        ''' Data rows start at index 5; rows with a smaller index are only read as header rows.
        ''' </summary>
        FirstDefinedDataRow = 6
        DefinedRowConditionColumn = 2
    End Enum

    ''' <summary>
    ''' Device series name whose missing memberships are downgraded to warnings through
    ''' DEVELOPMENT_DEVICE_SERIES.
    ''' </summary>
    Private Const TREE_NAME_E470 As String = "E470_ZCX300H"
    ''' <summary>
    ''' Internal command without a tree item; both the support update and the report add it
    ''' explicitly, and both skip the tree text and GUI class evaluation for it.
    ''' </summary>
    Private Const COMMAND_NAME_UNIT_SCALE_LOOKUP As String = "UnitScaleLookUp"
    ''' <summary>
    ''' Work columns that exist only in the report table; the export fills them per row and marks
    ''' failures with '!'.
    ''' </summary>
    Private Const COLUMN_NAME_GUI_CMD_CLASS_NAME As String = "GuiCmdClass"
    Private Const COLUMN_NAME_NEW_DEVICE_MODEL As String = "NewDeviceModel"
    Private Const COLUMN_NAME_NEW_WPF_VIEW_MODEL As String = "NewWpfViewModel"

    ''' <summary>
    ''' Memberships in these groups that the specification lacks are reported with a '[WARNING] '
    ''' prefix, which ReportCommandTreeRowErrors routes to the warning list instead of the error
    ''' list.
    ''' </summary>
    Private ReadOnly DEVELOPMENT_USER_GROUPS As LicenseClass.UserGroups() = {LicenseClass.UserGroups.E470_Fluid_Spezial}
    Private ReadOnly DEVELOPMENT_DEVICE_SERIES As String() = {TREE_NAME_E470}

    Private m_Client As dMAP110 = Nothing
    ''' <summary>
    ''' The caller's data set; set by the DataSource setter, written to by the DataSource getter,
    ''' and written as backup file by cmdSave_Click.
    ''' </summary>
    Private m_ParentDataSource As CommandTreeDataSetV1 = Nothing
    Private WithEvents m_GridDataSet As New DataSet()
    ''' <summary>
    ''' Flat table bound to gvCommands; its columns are built once by InitializeGridTable and its
    ''' rows are refilled from dsCommandTree by SetGridTableDataFromDataSource.
    ''' </summary>
    Private WithEvents m_GridTable As DataTable = Nothing
    Private m_Tracer As TracingClass = Nothing

    ''' <summary>
    ''' Parameterless constructor. It leaves m_Client and m_Tracer unset; at run time it throws when
    ''' AppDataPath.EntryAssembly is set and the configuration does not allow default construction.
    ''' </summary>
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        If (Not IsNothing(AppDataPath.EntryAssembly)) AndAlso (Not ApplicationConfiguration.AllowDefaultConstruction) Then
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If

    End Sub

    ''' <summary>
    ''' Working constructor: creates the tracer first, then the designer controls, stores the
    ''' client, shares its image list and builds the grid columns, so the grid exists before the
    ''' DataSource setter fills it.
    ''' </summary>
    Public Sub New(ByVal aClient As dMAP110)

        m_Tracer = New TracingClass(Me.GetType.Name, TracingDataSet.Owners.Client_Common, True, True)
        m_Tracer.Trace("New", TracingDataSet.VerboseLevels.Debug)

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

        ' Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.
        Me.m_Client = aClient

        ' Tree node icons are indexes into the client's tree image list, so the same list is used
        ' here.
        Me.tvCommands.ImageList = aClient.CmdTreeViewControl.TreeImageList

        ' Grid columns come from the schema of dsCommandTree and its user group and device series
        ' rows; data rows are added later by the DataSource setter.
        Me.InitializeGridTable()

        ' The caption shows the local file name that cmdSave_Click writes to.
        Me.Text &= " - " & Me.dsCommandTree.LOCAL_FILE_NAME

    End Sub

    ''' <summary>
    ''' Flattens the TreeItems and Commands schemas into one table whose column names are '&lt;table
    ''' name&gt;_&lt;column name&gt;', then adds a Boolean column per user group row and per device
    ''' series row, named by that row's Name. The same naming is used by both copy methods, the
    ''' report, the tree selection and the header painting, so a change here must be made there too.
    ''' Grid columns are added in table column order, which gvCommands_CellPainting relies on when
    ''' it compares a column index with the column counts.
    ''' </summary>
    Private Sub InitializeGridTable()

        Dim sColumn As DataColumn = Nothing
        Dim sColumnName As String = Nothing
        Dim sGridColumn As DataGridViewColumn = Nothing

        '
        'Initialize Table
        '

        m_GridTable = m_GridDataSet.Tables.Add()

        ' Each tree item column gets a text box column; the Select only adjusts size mode and
        ' shade for the five known columns.
        For Each sColumn In Me.dsCommandTree.TreeItems.Columns
            sColumnName = Me.dsCommandTree.TreeItems.TableName & "_" & sColumn.ColumnName
            m_GridTable.Columns.Add(sColumnName, sColumn.DataType)
            sGridColumn = New DataGridViewTextBoxColumn()
            Select Case sColumn.ColumnName
                Case Me.dsCommandTree.TreeItems.IDColumn.ColumnName
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    sGridColumn.DefaultCellStyle.BackColor = Color.LightCyan
                Case Me.dsCommandTree.TreeItems.ParentColumn.ColumnName
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    sGridColumn.DefaultCellStyle.BackColor = Color.PaleTurquoise
                Case Me.dsCommandTree.TreeItems.IconIDColumn.ColumnName
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
                    sGridColumn.DefaultCellStyle.BackColor = Color.LightCyan
                Case Me.dsCommandTree.TreeItems.TextColumn.ColumnName
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
                    sGridColumn.DefaultCellStyle.BackColor = Color.PaleTurquoise
                Case Me.dsCommandTree.TreeItems.CommentColumn.ColumnName
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.ColumnHeader
                    sGridColumn.DefaultCellStyle.BackColor = Color.LightCyan
            End Select
            sGridColumn.Name = sColumnName
            sGridColumn.DataPropertyName = sColumnName
            sGridColumn.HeaderText = sColumnName
            Me.gvCommands.Columns.Add(sGridColumn)
        Next
        ' Protocol, Type and ModelType become combo boxes bound to their lookup tables: the Name
        ' column is the stored value and the Text column is what is shown.
        For Each sColumn In Me.dsCommandTree.Commands.Columns
            sColumnName = Me.dsCommandTree.Commands.TableName & "_" & sColumn.ColumnName
            m_GridTable.Columns.Add(sColumnName, sColumn.DataType)
            Select Case sColumn.ColumnName
                Case Me.dsCommandTree.Commands.IDColumn.ColumnName
                    sGridColumn = New DataGridViewTextBoxColumn()
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    sGridColumn.DefaultCellStyle.BackColor = Color.WhiteSmoke
                Case Me.dsCommandTree.Commands.TreeItemColumn.ColumnName
                    sGridColumn = New DataGridViewTextBoxColumn()
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    sGridColumn.DefaultCellStyle.BackColor = Color.Gainsboro
                Case Me.dsCommandTree.Commands.NameColumn.ColumnName
                    sGridColumn = New DataGridViewTextBoxColumn()
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    sGridColumn.DefaultCellStyle.BackColor = Color.WhiteSmoke
                Case Me.dsCommandTree.Commands.ProtocolColumn.ColumnName
                    ' The grid table stores the protocol's Name, which is also what
                    ' SetDataSourceFromGridTableData writes back into the command row.
                    sGridColumn = New DataGridViewComboBoxColumn()
                    CType(sGridColumn, DataGridViewComboBoxColumn).ValueMember = Me.dsCommandTree.CommandProtocols.NameColumn.ColumnName
                    CType(sGridColumn, DataGridViewComboBoxColumn).DisplayMember = Me.dsCommandTree.CommandProtocols.TextColumn.ColumnName
                    CType(sGridColumn, DataGridViewComboBoxColumn).DataSource = Me.dsCommandTree.CommandProtocols
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCellsExceptHeader
                    sGridColumn.DefaultCellStyle.BackColor = Color.Gainsboro
                Case Me.dsCommandTree.Commands.TypeColumn.ColumnName
                    sGridColumn = New DataGridViewComboBoxColumn()
                    CType(sGridColumn, DataGridViewComboBoxColumn).ValueMember = Me.dsCommandTree.CommandTypes.NameColumn.ColumnName
                    CType(sGridColumn, DataGridViewComboBoxColumn).DisplayMember = Me.dsCommandTree.CommandTypes.TextColumn.ColumnName
                    CType(sGridColumn, DataGridViewComboBoxColumn).DataSource = Me.dsCommandTree.CommandTypes
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    sGridColumn.DefaultCellStyle.BackColor = Color.WhiteSmoke
                Case Me.dsCommandTree.Commands.ModelTypeColumn.ColumnName
                    sGridColumn = New DataGridViewComboBoxColumn()
                    CType(sGridColumn, DataGridViewComboBoxColumn).ValueMember = Me.dsCommandTree.CommandModelTypes.NameColumn.ColumnName
                    CType(sGridColumn, DataGridViewComboBoxColumn).DisplayMember = Me.dsCommandTree.CommandModelTypes.TextColumn.ColumnName
                    CType(sGridColumn, DataGridViewComboBoxColumn).DataSource = Me.dsCommandTree.CommandModelTypes
                    sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.AllCells
                    sGridColumn.DefaultCellStyle.BackColor = Color.Gainsboro
            End Select
            sGridColumn.Name = sColumnName
            sGridColumn.DataPropertyName = sColumnName
            sGridColumn.HeaderText = sColumnName
            Me.gvCommands.Columns.Add(sGridColumn)
        Next

        ' One check box column per user group; the data column is named by the group's Name, the
        ' key both copy methods use to find it.
        For Each sUserGroupRow As CommandTreeDataSetV1.UserGroupsRow In Me.dsCommandTree.UserGroups
            sColumnName = sUserGroupRow.Name
            sColumn = m_GridTable.Columns.Add(sColumnName, GetType(Boolean))
            sGridColumn = New DataGridViewCheckBoxColumn()
            sGridColumn.Name = sColumnName
            sGridColumn.DataPropertyName = sColumnName
            sGridColumn.HeaderText = sColumnName
            sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            sGridColumn.Width = 32
            ' Shade alternates by table ordinal: if the first group column has ordinal 12 it is
            ' LightCyan and the next one, ordinal 13, PaleTurquoise.
            If sColumn.Ordinal Mod 2 = 0 Then
                sGridColumn.DefaultCellStyle.BackColor = Color.LightCyan
            Else
                sGridColumn.DefaultCellStyle.BackColor = Color.PaleTurquoise
            End If
            Me.gvCommands.Columns.Add(sGridColumn)
        Next
        ' Same pattern for device series, using grey shades.
        For Each sDeviceSerieRow As CommandTreeDataSetV1.DeviceSeriesRow In Me.dsCommandTree.DeviceSeries
            sColumnName = sDeviceSerieRow.Name
            sColumn = m_GridTable.Columns.Add(sColumnName, GetType(Boolean))
            sGridColumn = New DataGridViewCheckBoxColumn()
            sGridColumn.Name = sColumnName
            sGridColumn.DataPropertyName = sColumnName
            sGridColumn.HeaderText = sColumnName
            sGridColumn.AutoSizeMode = DataGridViewAutoSizeColumnMode.None
            sGridColumn.Width = 32
            If sColumn.Ordinal Mod 2 = 0 Then
                sGridColumn.DefaultCellStyle.BackColor = Color.WhiteSmoke
            Else
                sGridColumn.DefaultCellStyle.BackColor = Color.Gainsboro
            End If
            Me.gvCommands.Columns.Add(sGridColumn)
        Next

        ' Every table column has a grid column with the same DataPropertyName, so binding shows
        ' each table column in its pre-built grid column.
        Me.gvCommands.DataSource = m_GridTable

    End Sub

    ''' <summary>
    ''' The setter loads a caller's tree into the private dsCommandTree and refreshes tree and grid.
    ''' The private getter writes grid edits back, merges them into the caller's set and returns it,
    ''' so reading the property changes both sets.
    ''' </summary>
    Public Property DataSource As CommandTreeDataSetV1
        Set(ByVal value As CommandTreeDataSetV1)
            m_ParentDataSource = value
            ' Memberships, internal commands and commands are cleared before tree items so no
            ' child row refers to a removed tree item; user groups, device series and the lookup
            ' tables stay, since the grid columns were built from them.
            Me.dsCommandTree.UserGroupCommands.Clear()
            Me.dsCommandTree.DeviceSerieCommands.Clear()
            Me.dsCommandTree.InternalCommands.Clear()
            Me.dsCommandTree.Commands.Clear()
            Me.dsCommandTree.TreeItems.Clear()
            ' With Nothing only the clearing happens; tree view and grid are not refreshed.
            If Not IsNothing(value) Then
                ' Merge without preserving changes and ignoring unknown schema, then AcceptChanges
                ' so every loaded row is Unchanged and has an Original version;
                ' AddImplementedTreeItem later reads the Original text of such rows.
                Me.dsCommandTree.Merge(value, False, MissingSchemaAction.Ignore)
                Me.dsCommandTree.AcceptChanges()
                ' Tree first, then grid; both read only dsCommandTree.
                Me.SetTreeDataFromDataSource()
                Me.SetGridTableDataFromDataSource()
            End If
        End Set
        Private Get
            ' Grid edits go into dsCommandTree before the merge, so the caller receives them.
            Me.SetDataSourceFromGridTableData()
            m_ParentDataSource.Merge(Me.dsCommandTree, False, MissingSchemaAction.Ignore)
            m_ParentDataSource.AcceptChanges()
            Return m_ParentDataSource
        End Get
    End Property

    Private ReadOnly Property Client As dMAP110
        Get
            Return Me.m_Client
        End Get
    End Property

    Protected ReadOnly Property Tracer As TracingClass
        Get
            Return m_Tracer
        End Get
    End Property

    ''' <summary>
    ''' Rebuilds the tree view from the root tree item. BeginUpdate and SuspendLayout hold back
    ''' redrawing while nodes are added, and the Finally resumes both even when node creation
    ''' throws.
    ''' </summary>
    Public Sub SetTreeDataFromDataSource()

        Try
            Me.tvCommands.BeginUpdate()
            Me.tvCommands.SuspendLayout()
            Me.tvCommands.Nodes.Clear()
            ' Nothing as parent node puts the root's children straight into tvCommands.Nodes; the
            ' root row itself gets no node.
            Me.SetChildTreeDataFromDataSource(Me.dsCommandTree.TreeItems.RootTreeItem, Nothing)
        Catch ex As Exception
            Throw
        Finally
            Me.tvCommands.ResumeLayout()
            Me.tvCommands.EndUpdate()
        End Try

    End Sub

    ''' <summary>
    ''' Depth first: each node is attached before its data and children are set, then removed again
    ''' if its row has no commands and no child node survived. Because children are processed first,
    ''' emptiness propagates upwards: folder A holding only an empty folder B loses B, then A has no
    ''' nodes and no commands and is removed too.
    ''' </summary>
    Private Sub SetChildTreeDataFromDataSource(ByVal aParentCommandTreeRow As CommandTreeDataSetV1.TreeItemsRow, ByVal aParentCommandTreeNode As CommandTreeNodeV1)

        Dim saCommandTreeRowArray As CommandTreeDataSetV1.TreeItemsRow() = Nothing
        Dim sCommandTreeRow As CommandTreeDataSetV1.TreeItemsRow = Nothing
        Dim sCommandTreeNode As CommandTreeNodeV1 = Nothing

        saCommandTreeRowArray = aParentCommandTreeRow.GetTreeItemsRows()

        For Each sCommandTreeRow In saCommandTreeRowArray
            sCommandTreeNode = New CommandTreeNodeV1
            If aParentCommandTreeNode Is Nothing Then
                CType(Me.tvCommands.Nodes, TreeNodeCollection).Add(sCommandTreeNode)
            Else
                CType(aParentCommandTreeNode.Nodes, TreeNodeCollection).Add(sCommandTreeNode)
            End If
            ' The text manager is set before SetData, which receives the row and the client's
            ' command list.
            sCommandTreeNode.CommandAndTreeTextManager = Me.Client.CommandAndTreeTextManager
            sCommandTreeNode.SetData(sCommandTreeRow, False, Me.m_Client.objCommands)
            Me.SetChildTreeDataFromDataSource(sCommandTreeRow, sCommandTreeNode)
            ' Only rows without commands and without surviving child nodes are dropped; a folder
            ' with one command item stays.
            If sCommandTreeRow.GetCommandsRows().Length = 0 AndAlso sCommandTreeNode.Nodes.Count = 0 Then
                If aParentCommandTreeNode Is Nothing Then
                    CType(Me.tvCommands.Nodes, TreeNodeCollection).Remove(sCommandTreeNode)
                Else
                    CType(aParentCommandTreeNode.Nodes, TreeNodeCollection).Remove(sCommandTreeNode)
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Writes one grid row per command: its tree item's columns, its own columns, and True in the
    ''' column of each user group and device series it belongs to. Membership columns that are not
    ''' set stay DBNull rather than False, which is why every reader tests IsDBNull first.
    ''' </summary>
    Private Sub SetGridTableDataFromDataSource()

        Dim sCommandRow As CommandTreeDataSetV1.CommandsRow = Nothing
        Dim sGridRow As DataRow = Nothing


        ' Clears the rows of the grid data set; the columns built by InitializeGridTable stay.
        m_GridDataSet.Clear()

        For Each sCommandRow In Me.dsCommandTree.Commands
            sGridRow = m_GridDataSet.Tables(0).NewRow()
            For Each sColumn As DataColumn In Me.dsCommandTree.TreeItems.Columns
                ' Reads the parent tree item through the relation; every command must have a tree
                ' item row for this to work.
                sGridRow(Me.dsCommandTree.TreeItems.TableName & "_" & sColumn.ColumnName) = sCommandRow.TreeItemsRow(sColumn.ColumnName)
            Next
            For Each sColumn As DataColumn In Me.dsCommandTree.Commands.Columns
                sGridRow(Me.dsCommandTree.Commands.TableName & "_" & sColumn.ColumnName) = sCommandRow.Item(sColumn.ColumnName)
            Next
            For Each sUserGroupCommandsRow In sCommandRow.GetUserGroupCommandsRows()
                ' UserGroup holds the group name, which is the name of the grid column;
                ' DeviceSerie below works the same way.
                sGridRow(sUserGroupCommandsRow.UserGroup) = True
            Next
            For Each sDeviceSerieCommandsRow In sCommandRow.GetDeviceSerieCommandsRows()
                sGridRow(sDeviceSerieCommandsRow.DeviceSerie) = True
            Next
            Me.m_GridDataSet.Tables(0).Rows.Add(sGridRow)
        Next

    End Sub

    ''' <summary>
    ''' Inverse of SetGridTableDataFromDataSource. Membership rows are rebuilt entirely from the
    ''' check boxes, while tree items and commands are updated or added by primary key, so rows of
    ''' dsCommandTree that have no grid row are left untouched.
    ''' </summary>
    Private Sub SetDataSourceFromGridTableData()

        Dim sCommandRow As CommandTreeDataSetV1.CommandsRow = Nothing

        ' Cleared first so an unchecked box drops its membership; each checked box is added again
        ' below.
        Me.dsCommandTree.DeviceSerieCommands.Clear()
        Me.dsCommandTree.UserGroupCommands.Clear()

        ' The outer Try pairs BeginLoadData and EndLoadData of TreeItems, the inner one those of
        ' Commands; they end in reverse order, and constraint violations caused by the loaded rows
        ' surface as exceptions at that point.
        Me.dsCommandTree.TreeItems.BeginLoadData()

        Try

            Me.dsCommandTree.Commands.BeginLoadData(False)

            Try

                For Each sGridRow As DataRow In m_GridTable.Rows

                    ' LoadDataRow with True updates the row with the same ID or adds a new one,
                    ' and accepts the change. Values follow the table's column order: ID, Parent,
                    ' IconID, Text, Comment.
                    Dim sTreeItemRow As CommandTreeDataSetV1.TreeItemsRow = CType(Me.dsCommandTree.TreeItems.LoadDataRow(New Object() {sGridRow(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.IDColumn.ColumnName), _
                                                                                                                        sGridRow(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.ParentColumn.ColumnName), _
                                                                                                                        sGridRow(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.IconIDColumn.ColumnName), _
                                                                                                                        sGridRow(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.TextColumn.ColumnName), _
                                                                                                                        sGridRow(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.CommentColumn.ColumnName)}, True), CommandTreeDataSetV1.TreeItemsRow)
                    ' Same for the command, in column order ID, TreeItem, Name, Protocol,
                    ' ModelType, Type.
                    sCommandRow = CType(Me.dsCommandTree.Commands.LoadDataRow(New Object() {sGridRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.IDColumn.ColumnName), _
                                                                                                                        sGridRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.TreeItemColumn.ColumnName), _
                                                                                                                        sGridRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.NameColumn.ColumnName), _
                                                                                                                        sGridRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.ProtocolColumn.ColumnName), _
                                                                                                                        sGridRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.ModelTypeColumn.ColumnName), _
                                                                                                                        sGridRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.TypeColumn.ColumnName)}, True), CommandTreeDataSetV1.CommandsRow)

                    For Each sUserGroupRow As CommandTreeDataSetV1.UserGroupsRow In Me.dsCommandTree.UserGroups
                        ' DBNull means never checked; only True adds a membership. Its ID is
                        ' '<name>_<command ID>', so group 'G' and command 'C1' give 'G_C1', the
                        ' same scheme used by AddCommandToUserGroup and by the validation lookups.
                        If (Not IsDBNull(sGridRow.Item(sUserGroupRow.Name))) AndAlso CType(sGridRow.Item(sUserGroupRow.Name), Boolean) Then
                            Me.dsCommandTree.UserGroupCommands.AddUserGroupCommandsRow(sUserGroupRow.Name & "_" & sCommandRow.ID, sUserGroupRow, sCommandRow)
                        End If
                    Next

                    For Each sDeviceSerieRow As CommandTreeDataSetV1.DeviceSeriesRow In Me.dsCommandTree.DeviceSeries
                        If (Not IsDBNull(sGridRow.Item(sDeviceSerieRow.Name))) AndAlso CType(sGridRow.Item(sDeviceSerieRow.Name), Boolean) Then
                            Me.dsCommandTree.DeviceSerieCommands.AddDeviceSerieCommandsRow(sDeviceSerieRow.Name & "_" & sCommandRow.ID, sDeviceSerieRow, sCommandRow)
                        End If
                    Next

                Next

            Catch ex As Exception

                Throw

            Finally

                Me.dsCommandTree.Commands.EndLoadData(False)

            End Try

        Catch ex As Exception

            Throw

        Finally

            Me.dsCommandTree.TreeItems.EndLoadData()

        End Try

    End Sub

    ''' <summary>
    ''' Saves the working set to the local file below the program files data path and keeps the
    ''' caller's set as backup next to it.
    ''' </summary>
    Private Sub cmdSave_Click(sender As Object, e As EventArgs) Handles cmdSave.Click

        Dim sLocalFilePath As String = IO.Path.Combine(AppDataPath.LocalToProgramFiles, Me.dsCommandTree.LOCAL_FILE_NAME)

        Try
            Using New ActiveFormWaitCursor()
                Me.SetDataSourceFromGridTableData()
                ' The backup holds m_ParentDataSource, which is not merged with the edits here;
                ' merging happens only in the DataSource getter. Both files are written without
                ' schema, with the tree item texts (the folder texts and the edited ones).
                m_ParentDataSource.WriteTreeItemTextEnabled = True
                Me.dsCommandTree.WriteTreeItemTextEnabled = True
                ' The backup file is '<name>_bak.xml' in the same folder and is written before the
                ' local file.
                m_ParentDataSource.WriteXml(IO.Path.Combine(IO.Path.GetDirectoryName(sLocalFilePath), IO.Path.GetFileNameWithoutExtension(sLocalFilePath) & "_bak.xml"), XmlWriteMode.IgnoreSchema)
                Me.dsCommandTree.WriteXml(sLocalFilePath, XmlWriteMode.IgnoreSchema)
            End Using
        Catch ex As Exception
            ' On failure the working set is written as DiffGram to '<name>_ERR.xml', which holds
            ' current and original row versions; a failure of that write is swallowed so the first
            ' exception is still shown.
            Using New ActiveFormWaitCursor()
                Try
                    Me.dsCommandTree.WriteXml(IO.Path.Combine(IO.Path.GetDirectoryName(sLocalFilePath), IO.Path.GetFileNameWithoutExtension(sLocalFilePath) & "_ERR.xml"), XmlWriteMode.DiffGram)
                Catch exx As Exception

                End Try
            End Using
            MessageDialog.Show(Me.Client, Me.Text, ex, MessageDialog.ReportSeverityLevels.Error, FormStartPosition.CenterParent)
        End Try

    End Sub

    ''' <summary>
    ''' Both panel toggles share UpdatePanelVisibilities.
    ''' </summary>
    Private Sub cmdCommandTreeVisible_CheckedChanged(sender As Object, e As EventArgs) Handles cmdCommandTreeVisible.CheckedChanged

        Me.UpdatePanelVisibilities()

    End Sub

    Private Sub cmdCommandGridVisible_CheckedChanged(sender As Object, e As EventArgs) Handles cmdCommandGridVisible.CheckedChanged

        Me.UpdatePanelVisibilities()

    End Sub

    ''' <summary>
    ''' Report without specification tree: firmware captions get no markers and every non-empty mark
    ''' is put in parentheses.
    ''' </summary>
    Private Sub cmdReport_Click(sender As Object, e As EventArgs) Handles cmdReport.Click

        Me.ReportCommandTree()

    End Sub

    ''' <summary>
    ''' Runs the export on a thread pool thread; the export reports only through aProgress.
    ''' </summary>
    Private Function ExportCommandTreeReportToExcelAsync(aExcelApp As IExcelProxy, _
                                                         aCommandTreeTable As DataTable, _
                                                         aFirmwareList As Collection, _
                                                         aDeviceInfosList As Collection, _
                                                         aProgress As IProgress(Of Tuple(Of Integer, String)), _
                                                         Optional aSpecCommandTree As CommandTreeDataSetV1 = Nothing) As Task

        Return Task.Run(Sub() Me.ExportCommandTreeReportToExcel(aExcelApp, _
                                                                aCommandTreeTable, _
                                                                aFirmwareList, _
                                                                aDeviceInfosList, _
                                                                aProgress, _
                                                                aSpecCommandTree))

    End Function

    ''' <summary>
    ''' Fills the report table in place, then copies it into a new workbook. Per row it sets the
    ''' translated tree text, the GuiCmd class name and two marks telling whether that class
    ''' instantiates as GuiCmdBaseClass or GuiCmdToWpfBaseClass, and one mark per firmware column.
    ''' Failures become column errors, which end up as cell comments. The UnitScaleLookUp row skips
    ''' the per-command part and gets only firmware marks.
    ''' </summary>
    Private Sub ExportCommandTreeReportToExcel(aExcelApp As IExcelProxy, _
                                               aCommandTreeTable As DataTable, _
                                               aFirmwareList As Collection, _
                                               aDeviceInfosList As Collection, _
                                               aProgress As IProgress(Of Tuple(Of Integer, String)), _
                                               Optional aSpecCommandTree As CommandTreeDataSetV1 = Nothing)

        Dim sCommandTreeRow As DataRow = Nothing
        Dim sExcelCommandTreeColumn As DataColumn = Nothing
        Dim sColumnErrorText As String = Nothing
        Dim sFirmwareVersion As String = Nothing
        Dim bImplementedFirmware As Boolean = False
        Dim sCommandName As String = Nothing
        Dim sCommandType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.InternalCmd
        Dim sGuiCmdClassName As String = Nothing
        ' Constructor arguments for the GuiCmd classes: client, command name and command type;
        ' slots 1 and 2 are overwritten for each row.
        Dim sGuiCmdClassArguments As Object() = {Me.Client, Nothing, Nothing}
        Dim sGuiCmdClass As Object = Nothing
        Dim sSpecCommandTreeRow As CommandTreeDataSetV1.CommandsRow = Nothing
        Dim bNewDeviceModelSupported As Boolean = False
        Dim sFunctionMark As String = Nothing
        Dim bCommandImplementedInActiveProtocolDefault As Boolean = False

        For Each sCommandTreeRow In aCommandTreeTable.Rows

            sCommandName = CType(sCommandTreeRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.NameColumn.ColumnName), String)
            ' The type is stored as its name string and converted back to the enum here.
            sCommandType = GuiCmdBase.CCommandTypes(CType(sCommandTreeRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.TypeColumn.ColumnName), String))
            sSpecCommandTreeRow = Nothing

            If Not String.Equals(COMMAND_NAME_UNIT_SCALE_LOOKUP, sCommandName) Then

                ' Replaces the report's tree text with the translated tree text.
                sCommandTreeRow(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.TextColumn.ColumnName) = Me.Client.CommandAndTreeTextManager.GetCommandText(sCommandName, sCommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)

                '
                'gui command class name
                '
                sGuiCmdClassName = Me.Client.objCommands.GetCommandClass(sCommandName, sCommandType)
                ' Class name is 'GuiCmd' plus the command's class name, e.g. 'Read' becomes
                ' 'GuiCmdRead', and is resolved in this form's namespace below.
                sGuiCmdClassName = "GuiCmd" & sGuiCmdClassName
                sCommandTreeRow(COLUMN_NAME_GUI_CMD_CLASS_NAME) = sGuiCmdClassName

                '
                'new device model dialog support
                '
                sGuiCmdClassArguments(1) = sCommandName
                sGuiCmdClassArguments(2) = sCommandType

                Try

                    ' Type.GetType returns Nothing for an unknown name and CreateInstance then
                    ' throws; either way the row gets '!' with the message as column error. A
                    ' constructor exception comes wrapped in a TargetInvocationException, which is
                    ' why the inner message is appended.
                    sGuiCmdClass = Activator.CreateInstance(Type.GetType(Me.GetType.Namespace & "." & sGuiCmdClassName), sGuiCmdClassArguments)

                    If TypeOf sGuiCmdClass Is GuiCmdBaseClass Then
                        sCommandTreeRow(COLUMN_NAME_NEW_DEVICE_MODEL) = "X"
                    Else
                        sCommandTreeRow(COLUMN_NAME_NEW_DEVICE_MODEL) = ""
                    End If

                    If TypeOf sGuiCmdClass Is GuiCmdToWpfBaseClass Then
                        sCommandTreeRow(COLUMN_NAME_NEW_WPF_VIEW_MODEL) = "X"
                    Else
                        sCommandTreeRow(COLUMN_NAME_NEW_WPF_VIEW_MODEL) = ""
                    End If

                Catch ex As Exception

                    If IsNothing(ex.InnerException) Then
                        sCommandTreeRow.SetColumnError(COLUMN_NAME_NEW_DEVICE_MODEL, ex.Message)
                        sCommandTreeRow.SetColumnError(COLUMN_NAME_NEW_WPF_VIEW_MODEL, ex.Message)
                    Else
                        sCommandTreeRow.SetColumnError(COLUMN_NAME_NEW_DEVICE_MODEL, ex.Message & vbNewLine & ex.InnerException.Message)
                        sCommandTreeRow.SetColumnError(COLUMN_NAME_NEW_WPF_VIEW_MODEL, ex.Message & vbNewLine & ex.InnerException.Message)
                    End If
                    sCommandTreeRow(COLUMN_NAME_NEW_DEVICE_MODEL) = "!"
                    sCommandTreeRow(COLUMN_NAME_NEW_WPF_VIEW_MODEL) = "!"

                Finally

                    sGuiCmdClass = Nothing
                End Try

                ' Generic model type means the new device model is used; this decides which
                ' specification checks apply per firmware.
                bNewDeviceModelSupported = String.Equals(CommandTreeDataSetV1.CommandModelTypeNames.Generic.ToString, CType(sCommandTreeRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.ModelTypeColumn.ColumnName), String))

                If Not IsNothing(aSpecCommandTree) Then
                    ' The specification command is found by the grid's command ID; without a
                    ' specification tree or a match, no suffixes are added and every mark is put
                    ' in parentheses.
                    sSpecCommandTreeRow = aSpecCommandTree.Commands.FindByID(CType(sCommandTreeRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.IDColumn.ColumnName), String))
                End If

            End If

            '
            'device functions
            '

            For Each sFirmwareVersion In aFirmwareList

                ' Each firmware of each row reports one step.
                aProgress.Report(New Tuple(Of Integer, String)(1, String.Format("{0} - {1} - {2}", sCommandType.ToString, sCommandName, sFirmwareVersion)))

                Try

                    sFunctionMark = String.Empty

                    ' 'X' when the command is available; 'C' when it is not but the out flag says
                    ' the firmware implements it; otherwise the same test with the alternative
                    ' command name; else the mark stays empty.
                    If Me.Client.BlCommandManager.CheckCommandAvailability(sCommandName, GuiCmdBase.CBlCommandTypes(sCommandType), aDeviceInfosList(sFirmwareVersion), True, bImplementedFirmware) Then
                        sFunctionMark = "X"
                    ElseIf bImplementedFirmware Then
                        sFunctionMark = "C"
                    Else
                        Dim sAlternativeCommandName As String = Me.Client.objCommands.GetAlternativeCommandName(sCommandName)
                        If Not String.IsNullOrEmpty(sAlternativeCommandName) Then
                            If Me.Client.BlCommandManager.CheckCommandAvailability(sAlternativeCommandName, GuiCmdBase.CBlCommandTypes(sCommandType), aDeviceInfosList(sFirmwareVersion), True, bImplementedFirmware) Then
                                sFunctionMark = "X"
                            ElseIf bImplementedFirmware Then
                                sFunctionMark = "C"
                            End If
                        End If
                    End If

                    ' Only non-empty marks are decorated.
                    If Not String.IsNullOrEmpty(sFunctionMark) Then

                        bCommandImplementedInActiveProtocolDefault = False

                        If sSpecCommandTreeRow IsNot Nothing Then

                            ' Released firmware: a generic IEC command gets '-' when the
                            ' specification gives no support and 'x' when it always supports; a
                            ' non-generic command with no specified support is put in parentheses.
                            ' Example: 'X' on a generic IEC command with specified support None
                            ' becomes 'X-'.
                            If aSpecCommandTree.Commands.IsFirmwareReleased(sFirmwareVersion) Then

                                If bNewDeviceModelSupported Then
                                    Select Case sSpecCommandTreeRow.ProtocolValue
                                        Case DeviceCommunicationDataSet.SessionProtocolNames.IecProtocol
                                            Select Case sSpecCommandTreeRow.GetFirmwareSupport(sFirmwareVersion)
                                                Case CommandTreeDataSetV1.FirmwareSupportTypes.None
                                                    sFunctionMark &= "-"
                                                Case CommandTreeDataSetV1.FirmwareSupportTypes.Always
                                                    sFunctionMark &= "x"
                                            End Select
                                    End Select
                                Else
                                    Select Case sSpecCommandTreeRow.GetFirmwareSupport(sFirmwareVersion)
                                        Case CommandTreeDataSetV1.FirmwareSupportTypes.None
                                            bCommandImplementedInActiveProtocolDefault = True
                                    End Select
                                End If

                            ElseIf aSpecCommandTree.Commands.IsFirmwareUnreleased(sFirmwareVersion) Then

                                ' Unreleased firmware: non-generic commands are put in parentheses
                                ' when the specification gives no support and get '*' otherwise;
                                ' generic commands are left as they are.
                                If Not bNewDeviceModelSupported Then
                                    Select Case sSpecCommandTreeRow.GetFirmwareSupport(sFirmwareVersion)
                                        Case CommandTreeDataSetV1.FirmwareSupportTypes.None
                                            bCommandImplementedInActiveProtocolDefault = True
                                        Case Else
                                            sFunctionMark &= "*"
                                    End Select
                                End If

                            Else

                                ' Firmware the specification knows neither as released nor as
                                ' unreleased: parentheses for non-generic commands.
                                bCommandImplementedInActiveProtocolDefault = Not bNewDeviceModelSupported

                            End If

                            ' Also parenthesised when the specification command has exactly one
                            ' user group membership; continuing the example, 'X-' with one
                            ' membership becomes '(X-)'.
                            If Not bCommandImplementedInActiveProtocolDefault Then
                                bCommandImplementedInActiveProtocolDefault = (1 = sSpecCommandTreeRow.ChildUserGroupCommands.Length)
                            End If

                        Else

                            ' No specification row: every non-empty mark is parenthesised.
                            bCommandImplementedInActiveProtocolDefault = True

                        End If

                        If bCommandImplementedInActiveProtocolDefault Then
                            sFunctionMark = "(" & sFunctionMark & ")"
                        End If

                    End If

                Catch ex As Exception

                    ' The error goes on the firmware column, so the workbook shows it as a comment
                    ' on that cell.
                    If IsNothing(ex.InnerException) Then
                        sCommandTreeRow.SetColumnError(sFirmwareVersion, ex.Message)
                    Else
                        sCommandTreeRow.SetColumnError(sFirmwareVersion, ex.Message & vbNewLine & ex.InnerException.Message)
                    End If
                    sFunctionMark = "!"

                Finally

                    ' Written in Finally, so after an error the cell holds '!'.
                    sCommandTreeRow(sFirmwareVersion) = sFunctionMark

                End Try

            Next

        Next

        '
        'remove technical table column
        '

        aCommandTreeTable.Columns.Remove(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.IDColumn.ColumnName)

        '
        'export to excel file
        '


        aExcelApp.NewWorkbook(Nothing)
        ' Sheet indexes are 1-based: captions go to row 1, table row i to sheet row i + 2, table
        ' column j to sheet column j + 1.
        aExcelApp.ActiveWorksheetIndex = 1

        For iRowIndex As Integer = 0 To aCommandTreeTable.Rows.Count - 1

            sCommandTreeRow = aCommandTreeTable.Rows(iRowIndex)
            ' Each row reports the firmware count, so with the first loop the reported steps sum
            ' to 2 × rows × firmwares, the maximum ReportCommandTree gives the splash.
            aProgress.Report(New Tuple(Of Integer, String)(aFirmwareList.Count, String.Format("{0} - {1}", sCommandTreeRow(3), sCommandTreeRow(1))))

            For iColumnIndex As Integer = 0 To aCommandTreeTable.Columns.Count - 1

                sExcelCommandTreeColumn = aCommandTreeTable.Columns(iColumnIndex)
                If iRowIndex = 0 Then
                    aExcelApp.ActiveWorksheetCell(1, iColumnIndex + 1) = sExcelCommandTreeColumn.Caption
                End If
                ' Boolean membership columns become 'X' when true and stay blank otherwise; the
                ' type is compared by name.
                If sExcelCommandTreeColumn.DataType.Name = GetType(Boolean).Name Then
                    If Not IsDBNull(sCommandTreeRow(iColumnIndex)) AndAlso CType(sCommandTreeRow(iColumnIndex), Boolean) Then
                        aExcelApp.ActiveWorksheetCell(iRowIndex + 2, iColumnIndex + 1) = "X"
                    End If
                Else
                    aExcelApp.ActiveWorksheetCell(iRowIndex + 2, iColumnIndex + 1) = sCommandTreeRow(iColumnIndex)
                End If
                ' Any column error of the row becomes a comment on the same cell.
                sColumnErrorText = sCommandTreeRow.GetColumnError(iColumnIndex)
                If Not String.IsNullOrEmpty(sColumnErrorText) Then
                    aExcelApp.ActiveWorksheetCellComment(iRowIndex + 2, iColumnIndex + 1) = sColumnErrorText
                End If

            Next

        Next

        aExcelApp.AutofitAllActiveColumns()

    End Sub

#Region "Export Static Members"

    ''' <summary>
    ''' DBNull gives Nothing; any other value is cast to String and trimmed, and a value that cannot
    ''' be cast throws.
    ''' </summary>
    Private Shared Function CStringItem(ByVal aDataRowItem As Object) As String

        If IsDBNull(aDataRowItem) Then
            Return Nothing
        Else
            Return (CType(aDataRowItem, String)).Trim
        End If

    End Function

    ''' <summary>
    ''' True only for a trimmed value of exactly lowercase 'x'; 'X', blank or any other text give
    ''' False.
    ''' </summary>
    Private Shared Function CBooleanItem(ByVal aDataRowItem As Object) As Boolean

        Return (Not String.IsNullOrEmpty(CStringItem(aDataRowItem))) AndAlso (CStringItem(aDataRowItem).Equals("x"))

    End Function

    ''' <summary>
    ''' Maps the type letter in item 3 to a command type, choosing the mapping by the flag in item
    ''' 16. Without the flag, blank or 'f' is Folder and 'r', 'w', 'e' are read, write and execute.
    ''' With the flag, 'w' is TraceableWriteCmd and anything else, blank included, is InternalCmd.
    ''' Unknown letters fall through to InternalCmd as well, which
    ''' GetValidatedDeviceCommandsSpecification reports as an invalid tree item type.
    ''' </summary>
    Private Shared Function CTreeItemTypeItem(ByVal aDataRow As DataRow) As GuiCmdBase.CommandTypes

        Dim sTreeItemTypeAsString As String = CStringItem(aDataRow(3))
        If Not CBooleanItem(aDataRow(16)) Then
            If String.IsNullOrEmpty(sTreeItemTypeAsString) Then
                Return GuiCmdBase.CommandTypes.Folder
            Else
                Select Case sTreeItemTypeAsString.ToLower(CultureInfo.InvariantCulture)
                    Case "r"
                        Return GuiCmdBase.CommandTypes.ReadCmd
                    Case "w"
                        Return GuiCmdBase.CommandTypes.WriteCmd
                    Case "e"
                        Return GuiCmdBase.CommandTypes.ExecuteCmd
                    Case "f"
                        Return GuiCmdBase.CommandTypes.Folder
                End Select
            End If
        Else
            If String.IsNullOrEmpty(sTreeItemTypeAsString) Then
                Return GuiCmdBase.CommandTypes.InternalCmd
            Else
                Select Case sTreeItemTypeAsString.ToLower(CultureInfo.InvariantCulture)
                    Case "w"
                        Return GuiCmdBase.CommandTypes.TraceableWriteCmd
                End Select
            End If
        End If
        Return GuiCmdBase.CommandTypes.InternalCmd

    End Function

    ''' <summary>
    ''' Only 'dlms' in any letter case selects DLMS; blank and every other text select IEC.
    ''' </summary>
    Private Shared Function CCommandProtocolItem(ByVal aDataRowItem As Object) As DeviceCommunicationDataSet.SessionProtocolNames

        Dim sCommandProtocolAsString As String = CStringItem(aDataRowItem)

        If String.IsNullOrEmpty(sCommandProtocolAsString) Then
            Return DeviceCommunicationDataSet.SessionProtocolNames.IecProtocol
        Else
            Select Case sCommandProtocolAsString.ToLower(CultureInfo.InvariantCulture)
                Case "dlms"
                    Return DeviceCommunicationDataSet.SessionProtocolNames.DlmsProtocol
                Case Else
                    Return DeviceCommunicationDataSet.SessionProtocolNames.IecProtocol
            End Select
        End If

    End Function

    ''' <summary>
    ''' 'g' is Generic and 'd' DeviceSpecific, in any letter case; blank or any other text throws,
    ''' which aborts the whole specification build.
    ''' </summary>
    Private Shared Function CCommandModelTypeItem(ByVal aDataRowItem As Object) As CommandTreeDataSetV1.CommandModelTypeNames

        Dim sCommandModelTypeAsString As String = CStringItem(aDataRowItem)

        If String.IsNullOrEmpty(sCommandModelTypeAsString) Then
            Throw New ArgumentOutOfRangeException("aDataRowItem", "Unspecified Data Model Type!")
        Else
            Select Case sCommandModelTypeAsString.ToLower(CultureInfo.InvariantCulture)
                Case "g"
                    Return CommandTreeDataSetV1.CommandModelTypeNames.Generic
                Case "d"
                    Return CommandTreeDataSetV1.CommandModelTypeNames.DeviceSpecific
                Case Else
                    Throw New ArgumentOutOfRangeException("aDataRowItem", "Unknown specified Data Model Type!")
            End Select
        End If

    End Function

    ''' <summary>
    ''' Parses a version cell into a Single, with -1 for blank or unparsable text. An 'x' in either
    ''' case is read as 9, so '2.x' becomes 2.9. Single.TryParse uses the current culture, so the
    ''' decimal separator in the sheet has to match it.
    ''' </summary>
    Private Shared Function CVersionItem(ByVal aDataRowItem As Object) As Single

        Dim sVersionAsString As String = CStringItem(aDataRowItem)
        Dim sVersion As Single = -1.0

        If String.IsNullOrEmpty(sVersionAsString) Then
            Return -1.0
        Else
            sVersionAsString = sVersionAsString.ToLower(CultureInfo.InvariantCulture).Replace("x"c, "9"c)
            If Single.TryParse(sVersionAsString, sVersion) Then
                Return sVersion
            Else
                Return -1.0
            End If
        End If

    End Function

    ''' <summary>
    ''' Builds a tree item ID from the label without spaces, keeping only characters the identifier
    ''' validation accepts. Folders get '&lt;parent ID&gt;_' in front only below the first level;
    ''' commands always get '&lt;parent ID&gt;_&lt;protocol&gt;_&lt;type&gt;_'. Example: label
    ''' 'Energy Total' as ReadCmd with DLMS under parent 'Meter' gives
    ''' 'Meter_DlmsProtocol_ReadCmd_EnergyTotal' if the validation keeps letters. For commands the
    ''' parent must not be Nothing.
    ''' </summary>
    Private Shared Function GetTreeItemId(ByVal aParentTreeItem As CommandTreeDataSetV1.TreeItemsRow, _
                                          ByVal aTreeItemLabel As String, _
                                          ByVal aTreeItemType As GuiCmdBase.CommandTypes, _
                                          Optional ByVal aCommandProtocol As DeviceCommunicationDataSet.SessionProtocolNames = DeviceCommunicationDataSet.SessionProtocolNames.DlmsProtocol) As String

        Dim sTreeItemBuilder As New StringBuilder
        Dim sCharKeyValidation As New KeyValidation(CharValidationTypes.StringToIdentifier, CharacterCasing.Normal, False, True, True)

        '
        'validate characters
        '

        For Each sChar As Char In aTreeItemLabel.Replace(" ", "")
            If sCharKeyValidation.Validate(sChar) Then
                sTreeItemBuilder.Append(sChar)
            End If
        Next

        '
        'add parents ID for sub folders
        '

        Select Case aTreeItemType
            Case GuiCmdBase.CommandTypes.Folder
                ' A parent that has its own parent is not the root, so only folders below
                ' first-level folders are prefixed.
                If (Not IsNothing(aParentTreeItem)) AndAlso (Not IsNothing(aParentTreeItem.TreeItemsRowParent)) Then
                    sTreeItemBuilder.Insert(0, "_")
                    sTreeItemBuilder.Insert(0, aParentTreeItem.ID)
                End If
            Case Else
                sTreeItemBuilder.Insert(0, "_")
                sTreeItemBuilder.Insert(0, aTreeItemType.ToString)
                sTreeItemBuilder.Insert(0, "_")
                sTreeItemBuilder.Insert(0, aCommandProtocol.ToString)
                sTreeItemBuilder.Insert(0, "_")
                sTreeItemBuilder.Insert(0, aParentTreeItem.ID)
        End Select

        Return sTreeItemBuilder.ToString

    End Function

    ''' <summary>
    ''' Adds the membership '&lt;group&gt;_&lt;command ID&gt;' only when aCondition is true and
    ''' returns aCondition unchanged, so the caller learns whether the flag was set.
    ''' </summary>
    Private Shared Function AddCommandToUserGroup(ByVal aCommand As CommandTreeDataSetV1.CommandsRow, _
                                                  ByVal aUserGroup As LicenseClass.UserGroups, _
                                                  ByVal aCondition As Boolean) As Boolean

        Dim sCommandTreeDataSet As CommandTreeDataSetV1 = Nothing
        Dim sUserGroupText As String = Nothing

        If aCondition Then
            sCommandTreeDataSet = CType(aCommand.Table.DataSet, CommandTreeDataSetV1)
            sUserGroupText = aUserGroup.ToString
            sCommandTreeDataSet.UserGroupCommands.AddUserGroupCommandsRow(sUserGroupText & "_" & aCommand.ID, sCommandTreeDataSet.UserGroups.FindByName(sUserGroupText), aCommand)
        End If
        Return aCondition

    End Function

    ''' <summary>
    ''' Looks up a current tree item by its translated text using the translated copy. A candidate
    ''' must have the requested type and parent ID, and when aCommandProtocol is given its first
    ''' command must have that protocol. The hit is returned from aTreeItemTable, the untranslated
    ''' table, by ID; Nothing when no candidate matches.
    ''' </summary>
    Private Shared Function FindTreeItem(ByVal aTreeItemTable As CommandTreeDataSetV1.TreeItemsDataTable, _
                                         ByVal aTranslatedTreeItemTable As CommandTreeDataSetV1.TreeItemsDataTable, _
                                         ByVal aParentTreeItemId As String, _
                                         ByVal aTreeItemLabel As String, _
                                         ByVal aTreeItemID As String, _
                                         ByVal aTreeItemType As GuiCmdBase.CommandTypes, _
                                         Optional ByVal aCommandProtocol As String = Nothing) As CommandTreeDataSetV1.TreeItemsRow

        Dim sTranslatedItemsView As DataRowView() = Nothing
        Dim sCommandTreeItem As CommandTreeDataSetV1.TreeItemsRow = Nothing

        '
        'get all commands with identical label
        '

        sTranslatedItemsView = aTranslatedTreeItemTable.FindRowsByText(aTreeItemLabel, aTreeItemID)

        ' Both label and ID are passed to FindRowsByText; candidates are checked in the returned
        ' order and the first full match wins.
        If Not IsNothing(sTranslatedItemsView) Then
            Dim sCommandTreeItemMatching As CommandTreeDataSetV1.TreeItemsRow = Nothing
            For Each sTranslatedItemView In sTranslatedItemsView
                sCommandTreeItemMatching = CType(sTranslatedItemView.Row, CommandTreeDataSetV1.TreeItemsRow)
                If (aTreeItemType = sCommandTreeItemMatching.TypeValue) AndAlso (String.Equals(aParentTreeItemId, sCommandTreeItemMatching.TreeItemsRowParent.ID)) Then
                    If (IsNothing(aCommandProtocol)) OrElse ((0 < sCommandTreeItemMatching.GetCommandsRows().Length) AndAlso String.Equals(aCommandProtocol, sCommandTreeItemMatching.GetCommandsRows()(0).Protocol)) Then
                        sCommandTreeItem = aTreeItemTable.FindByID(sCommandTreeItemMatching.ID)
                        Exit For
                    End If
                End If
            Next
        End If

        Return sCommandTreeItem

    End Function

    ''' <summary>
    ''' Copies an existing tree item into the specification tree under the stack's top item, keeping
    ''' ID, icon and comment. Folders are pushed, so following rows at a deeper outline level land
    ''' below them.
    ''' </summary>
    Private Shared Function AddImplementedTreeItem(ByVal aTreeItemTemplate As CommandTreeDataSetV1.TreeItemsRow, _
                                                   ByVal aParentTreeItemStack As Stack(Of CommandTreeDataSetV1.TreeItemsRow)) As CommandTreeDataSetV1.TreeItemsRow

        Dim sParentTreeItem As CommandTreeDataSetV1.TreeItemsRow = aParentTreeItemStack.Peek
        Dim sTreeItemTable As CommandTreeDataSetV1.TreeItemsDataTable = CType(sParentTreeItem.Table, CommandTreeDataSetV1.TreeItemsDataTable)
        ' Text comes from the template's Original version, the stored text rather than the
        ' translated one; the template row needs an Original version, which rows loaded through
        ' the DataSource setter have after AcceptChanges.
        Dim sTreeItemText As String = CStringItem(aTreeItemTemplate.Item(CType(aTreeItemTemplate.Table, CommandTreeDataSetV1.TreeItemsDataTable).TextColumn, DataRowVersion.Original))
        Dim sTreeItem As CommandTreeDataSetV1.TreeItemsRow = Nothing

        sTreeItem = sTreeItemTable.AddTreeItemsRow(aTreeItemTemplate.ID, sParentTreeItem, aTreeItemTemplate.IconID, sTreeItemText, aTreeItemTemplate.Comment)

        '
        'update parent tree item stack
        '

        Select Case aTreeItemTemplate.TypeValue
            Case GuiCmdBase.CommandTypes.Folder
                aParentTreeItemStack.Push(sTreeItem)
        End Select

        Return sTreeItem

    End Function

    ''' <summary>
    ''' Adds a placeholder for a sheet row without a counterpart in the current tree: ID from
    ''' GetTreeItemId, icon from the type, and a text column error 'tree item not found' that the
    ''' final error report lists.
    ''' </summary>
    Private Shared Function AddNotImplementedTreeItem(ByVal aParentTreeItemStack As Stack(Of CommandTreeDataSetV1.TreeItemsRow), _
                                                      ByVal aTreeItemText As String, _
                                                      ByVal aTreeItemType As GuiCmdBase.CommandTypes, _
                                                      Optional ByVal aCommandProtocol As DeviceCommunicationDataSet.SessionProtocolNames = DeviceCommunicationDataSet.SessionProtocolNames.DlmsProtocol) As CommandTreeDataSetV1.TreeItemsRow

        Dim sParentTreeItem As CommandTreeDataSetV1.TreeItemsRow = aParentTreeItemStack.Peek
        Dim sTreeItemTable As CommandTreeDataSetV1.TreeItemsDataTable = CType(sParentTreeItem.Table, CommandTreeDataSetV1.TreeItemsDataTable)
        Dim sTreeItem As CommandTreeDataSetV1.TreeItemsRow = Nothing

        sTreeItem = sTreeItemTable.AddTreeItemsRow(GetTreeItemId(sParentTreeItem, aTreeItemText, aTreeItemType, aCommandProtocol), sParentTreeItem, CType(CommandTreeNodeV1.CTreeNodeImageTypes(aTreeItemType), Integer), aTreeItemText, String.Empty)

        '
        'update parent tree item stack
        '

        Select Case aTreeItemType
            Case GuiCmdBase.CommandTypes.Folder
                aParentTreeItemStack.Push(sTreeItem)
        End Select

        SetTreeItemError(sTreeItem, "tree item not found", sTreeItemTable.TextColumn)

        Return sTreeItem

    End Function

    ''' <summary>
    ''' Removes folders without content bottom up: children without commands are purged first, then
    ''' this item is removed if no child item is left. Example: root &gt; A &gt; B with B empty
    ''' removes B, then A, then the root itself if nothing else remains.
    ''' </summary>
    Private Shared Sub PurgeEmptyFolderItems(ByVal aParentFolderItem As CommandTreeDataSetV1.TreeItemsRow)

        For Each sChildTreeItem In aParentFolderItem.GetTreeItemsRows

            If sChildTreeItem.GetCommandsRows().Length = 0 Then
                PurgeEmptyFolderItems(sChildTreeItem)
            End If

        Next

        If aParentFolderItem.GetTreeItemsRows.Length = 0 Then
            CType(aParentFolderItem.Table, CommandTreeDataSetV1.TreeItemsDataTable).RemoveTreeItemsRow(aParentFolderItem)
        End If

    End Sub

    ''' <summary>
    ''' Returns the tree text shown to users. Text starting with '%' is translated by the text after
    ''' the '%'; other items are translated by their first command's name, or by an empty name for
    ''' folders. If the manager returns nothing the stored text is kept, so '%Energy' looks up
    ''' 'Energy' and otherwise stays '%Energy'.
    ''' </summary>
    Private Shared Function GetTranslatedTreeItemText(ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, ByVal aTreeItem As CommandTreeDataSetV1.TreeItemsRow) As String

        Dim sTreeItemCommandName As String = Nothing
        Dim sTreeItemTranslatedText As String = String.Empty

        '
        'set command name
        '

        If 0 < aTreeItem.GetCommandsRows.Length Then
            sTreeItemCommandName = aTreeItem.GetCommandsRows()(0).Name
        Else
            sTreeItemCommandName = String.Empty
        End If

        '
        'set translated (tree view) text 
        '

        If (Not String.IsNullOrEmpty(aTreeItem.Text)) AndAlso (aTreeItem.Text(0) = "%"c) Then
            'command profile text ~ command text usage
            sTreeItemTranslatedText = aCommandAndTreeTextManager.GetCommandText(aTreeItem.Text.Substring(1), aTreeItem.TypeValue, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
        Else
            'command tree name usage or offline tree text usage
            sTreeItemTranslatedText = aCommandAndTreeTextManager.GetCommandText(sTreeItemCommandName, aTreeItem.TypeValue, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
        End If

        If String.IsNullOrEmpty(sTreeItemTranslatedText) Then
            GetTranslatedTreeItemText = aTreeItem.Text
        Else
            GetTranslatedTreeItemText = sTreeItemTranslatedText
        End If

    End Function

    ''' <summary>
    ''' Clears only the rows GetErrors returns, in every table of the set.
    ''' </summary>
    Private Shared Sub ClearCommandTreeErrors(ByVal aCommandTree As CommandTreeDataSetV1)

        Dim sDataRowArray As DataRow() = Nothing

        For Each sTable As DataTable In aCommandTree.Tables
            sDataRowArray = sTable.GetErrors()
            For Each sDataRow As DataRow In sDataRowArray
                sDataRow.ClearErrors()
            Next
        Next

    End Sub

    ''' <summary>
    ''' Without a column the message becomes the row error, otherwise the error of that column.
    ''' </summary>
    Private Shared Sub SetTreeItemError(ByVal aTreeItem As CommandTreeDataSetV1.TreeItemsRow, ByVal aErrorMessage As String, Optional ByVal aErrorColumn As DataColumn = Nothing)

        If IsNothing(aErrorColumn) Then
            aTreeItem.RowError = aErrorMessage
        Else
            aTreeItem.SetColumnError(aErrorColumn, aErrorMessage)
        End If

    End Sub

    ''' <summary>
    ''' Same rule as SetTreeItemError, for command rows.
    ''' </summary>
    Private Shared Sub SetCommandError(ByVal aCommand As CommandTreeDataSetV1.CommandsRow, ByVal aErrorMessage As String, Optional ByVal aErrorColumn As DataColumn = Nothing)

        If IsNothing(aErrorColumn) Then
            aCommand.RowError = aErrorMessage
        Else
            aCommand.SetColumnError(aErrorColumn, aErrorMessage)
        End If

    End Sub

#End Region

    ''' <summary>
    ''' Builds a specification command tree from the device functions sheet and checks it against
    ''' the current tree. It translates a copy of the current tree for text lookups, reads firmware
    ''' identifiers from the header rows and registers released ones, then walks the data rows
    ''' keeping three parent stacks (shared, DLMS and IEC) aligned to each row's outline level.
    ''' Matching items are copied, missing ones get placeholders, and commands receive user groups,
    ''' device series and firmware support. Sheet problems go to aErrorList and aWarningList, item
    ''' problems into row errors, and the result is written to '&lt;local name&gt;_spec.xml'.
    ''' </summary>
    Public Shared Function GetValidatedDeviceCommandsSpecification(ByVal aDeviceCommandsSpecificationSheet As ExcelDocumentDataSet.SheetDataTable, _
                                                                   ByVal aCurrentApplicationVersion As String, _
                                                                   ByVal aCurrentDeviceCommandTree As CommandTreeDataSetV1, _
                                                                   ByVal aInstalledDeviceFirmwareList As Collection, _
                                                                   ByVal aCommandAndTreeTextManager As dMAP110CommandAndTreeTextManager, _
                                                                   ByVal aWarningList As StringBuilder, _
                                                                   ByVal aErrorList As StringBuilder, _
                                                                   Optional ByVal aProgressionObserver As IProgress(Of Tuple(Of Integer, String)) = Nothing) As CommandTreeDataSetV1

        Dim sSpecificationCommandTree As CommandTreeDataSetV1 = Nothing
        Dim sSpecificationRow As ExcelDocumentDataSet.SheetRow = Nothing
        Dim sFirmwareVersionRow As ExcelDocumentDataSet.SheetRow = Nothing
        ' Application version as number: firmware cells with a higher version are not activated,
        ' and commands whose version is higher are dropped.
        Dim sSoftwareVersion As Single = CVersionItem(aCurrentApplicationVersion)
        Dim sTreeItemLabel As String = Nothing
        Dim sTreeItemId As String = Nothing
        Dim sTreeItemVersion As Single = 0.0
        Dim sTreeItemType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.InternalCmd
        Dim sOutlineLevel As Integer = 0
        Dim sProtocol As DeviceCommunicationDataSet.SessionProtocolNames = DeviceCommunicationDataSet.SessionProtocolNames.DlmsProtocol
        Dim sModelType As CommandTreeDataSetV1.CommandModelTypeNames = CommandTreeDataSetV1.CommandModelTypeNames.Generic
        Dim sFirmwareVersion As String = Nothing
        Dim bImplementedFirmware As Boolean = False
        Dim sFirmwareVersionValue As Single = 0.0
        Dim sCommandTreeItem As CommandTreeDataSetV1.TreeItemsRow = Nothing
        Dim sCommand As CommandTreeDataSetV1.CommandsRow = Nothing
        Dim sSpecificationTreeItem As CommandTreeDataSetV1.TreeItemsRow = Nothing
        ' Stacks of open parent items; the count equals the outline depth, with the root at depth
        ' 1.
        Dim sParentTreeItemStack As New Stack(Of CommandTreeDataSetV1.TreeItemsRow)
        Dim sDlmsProtocolParentTreeItemStack As New Stack(Of CommandTreeDataSetV1.TreeItemsRow)
        Dim sIecProtocolParentTreeItemStack As New Stack(Of CommandTreeDataSetV1.TreeItemsRow)
        Dim sFirmwareVersionList As New List(Of String)
        Dim sSpecificationCommand As CommandTreeDataSetV1.CommandsRow = Nothing
        Dim sCommandId As String = Nothing
        Dim sFirmwareDeviceSerie As CommandTreeDataSetV1.DeviceSeriesRow = Nothing
        Dim sFirmwareDeviceSerieName As String = Nothing
        Dim sIdentifierFirmware As String = Nothing
        Dim sMissingFirmwareActivationMessage As String = Nothing

        '
        'initialize command tree
        '
        sSpecificationCommandTree = New CommandTreeDataSetV1

        ' Progress is optional; every report below is guarded against Nothing.
        If Not IsNothing(aProgressionObserver) Then
            aProgressionObserver.Report(New Tuple(Of Integer, String)(1, String.Format("Row {0} : {1}", OneBasedDeviceFunctionTableIndexes.FirmwareVersionRow - 1, "firmware version row")))
        End If

        '
        'clear property grid
        '

        NORLANIA.dMAP110.Client.Forms.dMAP110CommandTreeEditor.ClearCommandTreeErrors(aCurrentDeviceCommandTree)

        '
        'device functions
        '

        Using sCurrentDeviceCommandTree As CommandTreeDataSetV1 = CType(aCurrentDeviceCommandTree.Copy, CommandTreeDataSetV1)

            ' The current tree's errors were cleared just before; the copy now gets translated
            ' texts so FindTreeItem can match sheet labels against displayed texts, while the
            ' current tree keeps its stored texts.
            For Each sTreeItem As CommandTreeDataSetV1.TreeItemsRow In sCurrentDeviceCommandTree.TreeItems
                sTreeItem.Text = GetTranslatedTreeItemText(aCommandAndTreeTextManager, sTreeItem)
            Next

            ' Paired with EndFindByText in the Finally, so every exit path ends the text lookup
            ' mode.
            sCurrentDeviceCommandTree.TreeItems.BeginFindByText()

            Try

                '
                'initialize table iterators
                '

                sSpecificationRow = aDeviceCommandsSpecificationSheet(OneBasedDeviceFunctionTableIndexes.FirmwareVersionRow - 1)
                ' Row 3 holds firmware identifiers and row 4 a mark under each; a non-empty mark
                ' sets bImplementedFirmware, which here only selects the error text for firmware
                ' without installed object list.
                sFirmwareVersionRow = aDeviceCommandsSpecificationSheet(OneBasedDeviceFunctionTableIndexes.UnreleasedFirmwareMarkRow - 1)

                '
                'define specification firmware versions according text file sheet
                '

                For sDefinitionColumn As Integer = OneBasedDeviceFunctionColumnIndexes.CommandFirstFirmware To aDeviceCommandsSpecificationSheet.Columns.Count - 1

                    sFirmwareVersion = CStringItem(sSpecificationRow(sDefinitionColumn))

                    ' The first blank header cell ends the firmware columns.
                    If String.IsNullOrEmpty(sFirmwareVersion) Then

                        Exit For

                    ElseIf Not String.Equals("?", sFirmwareVersion) Then

                        ' Dots are removed before lookup, so '1.2.3' and '123' name the same
                        ' firmware.
                        sFirmwareVersion = sFirmwareVersion.Replace(".", "")
                        sFirmwareDeviceSerie = sSpecificationCommandTree.FirmwarePrefixes.GetDeviceSerie(sFirmwareVersion)
                        bImplementedFirmware = (Not String.IsNullOrEmpty(CStringItem(sFirmwareVersionRow(sDefinitionColumn))))

                        If IsNothing(sFirmwareDeviceSerie) Then
                            aErrorList.AppendLine()
                            aErrorList.AppendLine(String.Format("Specification tree  ~  {0}  :  " & vbTab & "missing device series definition according to required device firmware support", sFirmwareVersion))
                        End If

                        ' Only installed firmware is registered as released, and only when its
                        ' prefix maps to a device series; all other cases add an error.
                        If aInstalledDeviceFirmwareList.Contains(sFirmwareVersion) Then

                            If (Not IsNothing(sFirmwareDeviceSerie)) Then
                                sSpecificationCommandTree.Commands.AddReleasedFirmware(sFirmwareVersion, sFirmwareDeviceSerie.Name)
                            End If

                        ElseIf Not bImplementedFirmware Then

                            aErrorList.AppendLine()
                            aErrorList.AppendLine(String.Format("Specification tree  ~  {0}  :  " & vbTab & "missing object list file according to required tested device firmware support", sFirmwareVersion))

                        Else

                            aErrorList.AppendLine()
                            aErrorList.AppendLine(String.Format("Specification tree  ~  {0}  :  " & vbTab & "missing object list file according to required non-tested device firmware support", sFirmwareVersion))

                        End If

                    End If

                    ' Added for '?' columns too, so list index i stays aligned with column
                    ' CommandFirstFirmware + i; a '?' entry is not registered here.
                    sFirmwareVersionList.Add(sFirmwareVersion)

                Next

                '
                'initialize tree root
                '

                With aCurrentDeviceCommandTree.TreeItems.RootTreeItem
                    ' The root is copied from the current tree, so both trees share the root ID
                    ' and the later validation walk can start from it.
                    sSpecificationTreeItem = sSpecificationCommandTree.TreeItems.AddTreeItemsRow(.ID, .TreeItemsRowParent, .IconID, .Text, .Comment)
                    sParentTreeItemStack.Push(sSpecificationTreeItem)
                    sDlmsProtocolParentTreeItemStack.Push(sSpecificationTreeItem)
                    sIecProtocolParentTreeItemStack.Push(sSpecificationTreeItem)
                End With

                '
                'command tree item initialization
                '

                For sSpecificationIndex As Integer = OneBasedDeviceFunctionTableIndexes.FirstDefinedDataRow - 1 To aDeviceCommandsSpecificationSheet.Rows.Count - 1

                    sSpecificationRow = aDeviceCommandsSpecificationSheet(sSpecificationIndex)

                    ' Rows with an empty condition cell are skipped before anything else is read.
                    If String.IsNullOrEmpty(CStringItem(sSpecificationRow(OneBasedDeviceFunctionTableIndexes.DefinedRowConditionColumn))) Then

                        If Not IsNothing(aProgressionObserver) Then
                            aProgressionObserver.Report(New Tuple(Of Integer, String)(1, String.Format("Row {0} : {1}", sSpecificationIndex, "undefined row")))
                        End If

                        Continue For

                    End If

                    '
                    'récupère de la table des fonctions device l'indication du firmware de fonction ainsi que l'identifiant de fonction device 
                    '

                    sTreeItemLabel = CStringItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.Label))
                    sTreeItemId = CStringItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.ID))

                    ' Rows with a condition but no label are information rows.
                    If String.IsNullOrEmpty(sTreeItemLabel) Then

                        '
                        'skip row in case of information row
                        '

                        If Not IsNothing(aProgressionObserver) Then
                            aProgressionObserver.Report(New Tuple(Of Integer, String)(1, String.Format("Row {0} : {1}", sSpecificationIndex, "information row")))
                        End If

                        Continue For

                    End If

                    sTreeItemType = CTreeItemTypeItem(sSpecificationRow)

                    Select Case sTreeItemType

                        Case GuiCmdBase.CommandTypes.Folder, GuiCmdBase.CommandTypes.ReadCmd, GuiCmdBase.CommandTypes.WriteCmd, GuiCmdBase.CommandTypes.TraceableWriteCmd, GuiCmdBase.CommandTypes.ExecuteCmd

                            '
                            'get firmware version in spec text file
                            '
                            sTreeItemVersion = CVersionItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.Version))
                            '
                            'set tree parent stack to correct outline level according spec text file
                            '
                            sOutlineLevel = sSpecificationRow.OneBasedOutlineLevel
                            ' Pops until each stack's depth is at most the outline level: for a
                            ' level 2 row the stacks keep the root plus one first-level folder, so
                            ' the new item becomes its child. A stack that was not pushed at some
                            ' level just stays shorter.
                            While sParentTreeItemStack.Count > sOutlineLevel
                                sParentTreeItemStack.Pop()
                            End While
                            While sDlmsProtocolParentTreeItemStack.Count > sOutlineLevel
                                sDlmsProtocolParentTreeItemStack.Pop()
                            End While
                            While sIecProtocolParentTreeItemStack.Count > sOutlineLevel
                                sIecProtocolParentTreeItemStack.Pop()
                            End While

                            Select Case sTreeItemType

                                Case GuiCmdBase.CommandTypes.Folder

                                    Dim sDlmsTreeItem As CommandTreeDataSetV1.TreeItemsRow = Nothing
                                    Dim sIecTreeItem As CommandTreeDataSetV1.TreeItemsRow = Nothing

                                    '
                                    'update tree item list to specified folder
                                    '

                                    If Not IsNothing(aProgressionObserver) Then
                                        aProgressionObserver.Report(New Tuple(Of Integer, String)(1, String.Format("Row {0} : {1} - {2}", sSpecificationIndex, sTreeItemType.ToString, sTreeItemLabel)))
                                    End If

                                    ' A first-level folder exists either once or split per
                                    ' protocol as '<protocol name> <label>' with ID '<protocol
                                    ' name><ID>'. If neither form exists a placeholder goes on the
                                    ' shared stack; if at least one protocol form exists, each
                                    ' protocol stack gets its own folder, copied or placeholder,
                                    ' and the shared stack stays at the root.
                                    If (1 = sOutlineLevel) Then

                                        sCommandTreeItem = FindTreeItem(aCurrentDeviceCommandTree.TreeItems, sCurrentDeviceCommandTree.TreeItems, sParentTreeItemStack.Peek.ID, sTreeItemLabel, sTreeItemId, sTreeItemType)

                                        If IsNothing(sCommandTreeItem) Then
                                            '
                                            'try to find dlms tree item
                                            '
                                            sDlmsTreeItem = FindTreeItem(aCurrentDeviceCommandTree.TreeItems, sCurrentDeviceCommandTree.TreeItems, sDlmsProtocolParentTreeItemStack.Peek.ID, String.Format("{0} {1}", DeviceCommunicationDataSet.SessionProtocolNames.DlmsProtocol.ToString, sTreeItemLabel), String.Format("{0}{1}", DeviceCommunicationDataSet.SessionProtocolNames.DlmsProtocol.ToString, sTreeItemId), sTreeItemType)
                                            '
                                            'try to find iec tree item
                                            '
                                            sIecTreeItem = FindTreeItem(aCurrentDeviceCommandTree.TreeItems, sCurrentDeviceCommandTree.TreeItems, sIecProtocolParentTreeItemStack.Peek.ID, String.Format("{0} {1}", DeviceCommunicationDataSet.SessionProtocolNames.IecProtocol.ToString, sTreeItemLabel), String.Format("{0}{1}", DeviceCommunicationDataSet.SessionProtocolNames.IecProtocol.ToString, sTreeItemId), sTreeItemType)

                                            If IsNothing(sDlmsTreeItem) AndAlso IsNothing(sIecTreeItem) Then
                                                AddNotImplementedTreeItem(sParentTreeItemStack, sTreeItemLabel, sTreeItemType)
                                            Else
                                                If IsNothing(sDlmsTreeItem) Then
                                                    AddNotImplementedTreeItem(sDlmsProtocolParentTreeItemStack, sTreeItemLabel, sTreeItemType)
                                                Else
                                                    AddImplementedTreeItem(sDlmsTreeItem, sDlmsProtocolParentTreeItemStack)
                                                End If
                                                If IsNothing(sIecTreeItem) Then
                                                    AddNotImplementedTreeItem(sIecProtocolParentTreeItemStack, sTreeItemLabel, sTreeItemType)
                                                Else
                                                    AddImplementedTreeItem(sIecTreeItem, sIecProtocolParentTreeItemStack)
                                                End If
                                            End If
                                        Else
                                            AddImplementedTreeItem(sCommandTreeItem, sParentTreeItemStack)
                                        End If

                                    Else

                                        ' A deeper folder whose shared parent is a real folder is
                                        ' looked up plainly under it.
                                        If (1 < sParentTreeItemStack.Count) Then

                                            sCommandTreeItem = FindTreeItem(aCurrentDeviceCommandTree.TreeItems, sCurrentDeviceCommandTree.TreeItems, sParentTreeItemStack.Peek.ID, sTreeItemLabel, sTreeItemId, sTreeItemType)

                                            If IsNothing(sCommandTreeItem) Then
                                                AddNotImplementedTreeItem(sParentTreeItemStack, sTreeItemLabel, sTreeItemType)
                                            Else
                                                AddImplementedTreeItem(sCommandTreeItem, sParentTreeItemStack)
                                            End If

                                        Else

                                            '
                                            'first dlms or iec folder
                                            '
                                            sDlmsTreeItem = FindTreeItem(aCurrentDeviceCommandTree.TreeItems, sCurrentDeviceCommandTree.TreeItems, sDlmsProtocolParentTreeItemStack.Peek.ID, sTreeItemLabel, sTreeItemId, sTreeItemType)

                                            ' Reached when the shared stack holds only the root,
                                            ' i.e. the enclosing first-level folder was split: the
                                            ' folder is looked up separately under the DLMS parent
                                            ' by its plain ID.
                                            If IsNothing(sDlmsTreeItem) Then
                                                AddNotImplementedTreeItem(sDlmsProtocolParentTreeItemStack, sTreeItemLabel, sTreeItemType)
                                            Else
                                                AddImplementedTreeItem(sDlmsTreeItem, sDlmsProtocolParentTreeItemStack)
                                            End If

                                            ' The IEC variant is looked up with 'Iec' in front of
                                            ' the sheet ID, so ID 'Tariff' becomes 'IecTariff'.
                                            sIecTreeItem = FindTreeItem(aCurrentDeviceCommandTree.TreeItems, sCurrentDeviceCommandTree.TreeItems, sIecProtocolParentTreeItemStack.Peek.ID, sTreeItemLabel, String.Concat("Iec", sTreeItemId), sTreeItemType)

                                            If IsNothing(sIecTreeItem) Then
                                                AddNotImplementedTreeItem(sIecProtocolParentTreeItemStack, sTreeItemLabel, sTreeItemType)
                                            Else
                                                AddImplementedTreeItem(sIecTreeItem, sIecProtocolParentTreeItemStack)
                                            End If

                                        End If

                                    End If

                                Case GuiCmdBase.CommandTypes.ReadCmd, GuiCmdBase.CommandTypes.WriteCmd, GuiCmdBase.CommandTypes.TraceableWriteCmd, GuiCmdBase.CommandTypes.ExecuteCmd
                                    '
                                    'commands
                                    '

                                    Dim sCommandTreeItemStack As Stack(Of CommandTreeDataSetV1.TreeItemsRow) = sParentTreeItemStack

                                    '
                                    'get protocol and model type
                                    '

                                    sProtocol = CCommandProtocolItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.CommandProtocol))
                                    ' Throws for a blank or unknown model type.
                                    sModelType = CCommandModelTypeItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.CommandModelType))

                                    If Not IsNothing(aProgressionObserver) Then
                                        aProgressionObserver.Report(New Tuple(Of Integer, String)(1, String.Format("Row {0} : {1} - {2} - {3} - {4}", sSpecificationIndex, sProtocol.ToString, sModelType.ToString, sTreeItemType.ToString, sTreeItemLabel)))
                                    End If

                                    '
                                    'switch in proper stack for non-menualy defined command protocol
                                    '
                                    Select Case sProtocol
                                        ' A command leaves the shared stack only when its protocol
                                        ' stack is deeper, meaning the enclosing folders were
                                        ' split by protocol. Example: split first-level folder and
                                        ' a level 2 command: shared count 1, DLMS count 2, so a
                                        ' DLMS command goes under the DLMS folder.
                                        Case DeviceCommunicationDataSet.SessionProtocolNames.DlmsProtocol
                                            If (sDlmsProtocolParentTreeItemStack.Count > sParentTreeItemStack.Count) Then
                                                sCommandTreeItemStack = sDlmsProtocolParentTreeItemStack
                                            End If
                                        Case DeviceCommunicationDataSet.SessionProtocolNames.IecProtocol
                                            If (sIecProtocolParentTreeItemStack.Count > sParentTreeItemStack.Count) Then
                                                sCommandTreeItemStack = sIecProtocolParentTreeItemStack
                                            End If
                                    End Select

                                    '
                                    'get command tree item
                                    '
                                    sCommandTreeItem = FindTreeItem(aCurrentDeviceCommandTree.TreeItems, sCurrentDeviceCommandTree.TreeItems, sCommandTreeItemStack.Peek.ID, sTreeItemLabel, sTreeItemId, sTreeItemType, sProtocol.ToString)
                                    ' Not found: placeholder item, and the generated ID also
                                    ' serves as command name. Found: the item is copied and the
                                    ' command keeps the current command's name.
                                    If IsNothing(sCommandTreeItem) Then
                                        sCommand = Nothing
                                        sSpecificationTreeItem = AddNotImplementedTreeItem(sCommandTreeItemStack, sTreeItemLabel, sTreeItemType, sProtocol)
                                        ' The stack top is still the parent, since only folders
                                        ' are pushed, so this ID equals the placeholder's ID.
                                        sCommandId = dMAP110CommandTreeEditor.GetTreeItemId(sCommandTreeItemStack.Peek, sTreeItemLabel, sTreeItemType, sProtocol)
                                    Else
                                        ' The first command of the found item is used.
                                        sCommand = sCommandTreeItem.GetCommandsRows()(0)
                                        sSpecificationTreeItem = AddImplementedTreeItem(sCommandTreeItem, sCommandTreeItemStack)
                                        sCommandId = sCommand.Name
                                    End If

                                    ' The command takes the tree item's ID as its own ID and
                                    ' sCommandId as name; protocol, model type and type rows are
                                    ' looked up by enum name.
                                    sSpecificationCommand = sSpecificationCommandTree.Commands.AddCommandsRow(sSpecificationTreeItem.ID, sSpecificationTreeItem, sCommandId, sSpecificationCommandTree.CommandProtocols.FindByName(sProtocol.ToString), sSpecificationCommandTree.CommandModelTypes.FindByName(sModelType.ToString), sSpecificationCommandTree.CommandTypes.FindByName(sTreeItemType.ToString))

                                    '
                                    'maintain user group flags
                                    '

                                    If ((AddCommandToUserGroup(sSpecificationCommand, LicenseClass.UserGroups.LC_TO_PROCESS, True)) And _
                                        (Not AddCommandToUserGroup(sSpecificationCommand, LicenseClass.UserGroups.STPD_Verifikation, CBooleanItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.CommandVerificationUserGroup)))) And _
                                        (Not AddCommandToUserGroup(sSpecificationCommand, LicenseClass.UserGroups.STPD_Pilotversuch, CBooleanItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.CommandEngineeringUserGroup)))) And _
                                        (Not AddCommandToUserGroup(sSpecificationCommand, LicenseClass.UserGroups.STPD_Engineering, CBooleanItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.CommandInstallationUserGroup)))) And _
                                        (Not AddCommandToUserGroup(sSpecificationCommand, LicenseClass.UserGroups.Produktion_Service, CBooleanItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.CommandReaderUserGroup)))) And _
                                        (Not AddCommandToUserGroup(sSpecificationCommand, LicenseClass.UserGroups.Produktion_Montage, CBooleanItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.CommandFieldInspectionUserGroup)))) And _
                                        (Not AddCommandToUserGroup(sSpecificationCommand, LicenseClass.UserGroups.Produktion_Endkontrolle, CBooleanItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.CommandConsumerUserGroup)))) And _
                                        (Not AddCommandToUserGroup(sSpecificationCommand, LicenseClass.UserGroups.Entsorgung, CBooleanItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.CommandDemoUserGroup)))) And _
                                        (Not AddCommandToUserGroup(sSpecificationCommand, LicenseClass.UserGroups.E470_Fluid_Spezial, CBooleanItem(sSpecificationRow(OneBasedDeviceFunctionColumnIndexes.CommandE470UserGroup))))) Then

                                        '
                                        'delete commands without useful user group flags
                                        '

                                        sSpecificationCommandTree.UserGroupCommands.RemoveUserGroupCommandsRow(sSpecificationCommand.GetUserGroupCommandsRows()(0))
                                        ' Reached when no group column besides LC_TO_PROCESS was
                                        ' flagged. The If joins its operands with And, not
                                        ' AndAlso, so every group call above ran; the only
                                        ' membership is the LC_TO_PROCESS one removed just before,
                                        ' and the command and its tree item go with it.
                                        sSpecificationCommandTree.Commands.RemoveCommandsRow(sSpecificationCommand)
                                        sSpecificationCommandTree.TreeItems.RemoveTreeItemsRow(sSpecificationTreeItem)

                                        Continue For

                                    Else

                                        '
                                        'maintain command device serie and firmware activation
                                        '

                                        For sFirmwareIndex As Integer = OneBasedDeviceFunctionColumnIndexes.CommandFirstFirmware To OneBasedDeviceFunctionColumnIndexes.CommandFirstFirmware + sFirmwareVersionList.Count - 1

                                            '
                                            'check if new firmware migration date has been reached
                                            '
                                            sFirmwareVersion = sFirmwareVersionList(sFirmwareIndex - OneBasedDeviceFunctionColumnIndexes.CommandFirstFirmware)
                                            ' Firmware column i of this row holds the version from
                                            ' which the command applies to firmware
                                            ' sFirmwareVersionList(i).
                                            sFirmwareVersionValue = CVersionItem(sSpecificationRow(sFirmwareIndex))

                                            ' Activates only versions up to the application
                                            ' version. Example: application 3.2 and cells 2.5 and
                                            ' 4.0: the first firmware gets support Always and its
                                            ' device series membership, the second nothing.
                                            If (-1.0 < sFirmwareVersionValue) AndAlso (sFirmwareVersionValue <= sSoftwareVersion) Then

                                                If sSpecificationCommandTree.Commands.IsFirmwareReleased(sFirmwareVersion) Then
                                                    ' The released and unreleased maps give the device
                                                    ' series name; a firmware in neither gets no
                                                    ' activation.
                                                    sFirmwareDeviceSerieName = sSpecificationCommandTree.Commands.ReleasedFirmwares(sFirmwareVersion).ToString
                                                ElseIf sSpecificationCommandTree.Commands.IsFirmwareUnreleased(sFirmwareVersion) Then
                                                    sFirmwareDeviceSerieName = sSpecificationCommandTree.Commands.UnreleasedFirmwares(sFirmwareVersion).ToString
                                                Else
                                                    sFirmwareDeviceSerieName = Nothing
                                                End If

                                                If Not String.IsNullOrEmpty(sFirmwareDeviceSerieName) Then

                                                    sIdentifierFirmware = String.Concat(sFirmwareDeviceSerieName, "_", sSpecificationCommand.ID)

                                                    ' One membership per device series, even when
                                                    ' several of its firmwares are activated.
                                                    If IsNothing(sSpecificationCommandTree.DeviceSerieCommands.FindByID(sIdentifierFirmware)) Then
                                                        sSpecificationCommandTree.DeviceSerieCommands.AddDeviceSerieCommandsRow(sIdentifierFirmware, sSpecificationCommandTree.DeviceSeries.FindByName(sFirmwareDeviceSerieName), sSpecificationCommand)
                                                    End If

                                                    sSpecificationCommand.AddFirmwareSupport(sFirmwareVersion, CommandTreeDataSetV1.FirmwareSupportTypes.Always)
                                                End If

                                            End If

                                            ' Tracks the lowest valid firmware version as the
                                            ' command's version, but only when the version column
                                            ' itself parsed; in the example above a version of 3.0
                                            ' becomes 2.5.
                                            If (-1.0 < sFirmwareVersionValue) AndAlso (-1.0 < sTreeItemVersion) AndAlso (sFirmwareVersionValue < sTreeItemVersion) Then
                                                sTreeItemVersion = sFirmwareVersionValue
                                            End If

                                        Next

                                        '
                                        'check if command removal is required
                                        '
                                        If (-1.0 = sTreeItemVersion) OrElse (sTreeItemVersion > sSoftwareVersion) Then

                                            ' The command is dropped when its version is blank or
                                            ' unparsable (-1) or higher than the application
                                            ' version. Memberships are removed from the last index
                                            ' down, re-reading the row array each time, so the
                                            ' indexes stay valid.
                                            For sRemovalIndex As Integer = sSpecificationCommand.GetUserGroupCommandsRows.Length - 1 To 0 Step -1
                                                sSpecificationCommandTree.UserGroupCommands.RemoveUserGroupCommandsRow(sSpecificationCommand.GetUserGroupCommandsRows()(sRemovalIndex))
                                            Next
                                            sSpecificationCommandTree.Commands.RemoveCommandsRow(sSpecificationCommand)
                                            sSpecificationCommandTree.TreeItems.RemoveTreeItemsRow(sSpecificationTreeItem)

                                            Continue For

                                        ElseIf Not IsNothing(sCommand) Then

                                            '
                                            'additional consistency check
                                            '
                                            Dim sSupportedFirmwares As Dictionary(Of String, CommandTreeDataSetV1.FirmwareSupportTypes) = Nothing
                                            Dim sFirmwareSupportValue As CommandTreeDataSetV1.FirmwareSupportTypes = Nothing

                                            '
                                            'validate missing user group activation
                                            '

                                            For Each sUserGroupCommandRow As CommandTreeDataSetV1.UserGroupCommandsRow In sSpecificationCommand.GetUserGroupCommandsRows
                                                ' Only for commands copied from the current tree:
                                                ' each specified membership must exist there under
                                                ' the same ID, otherwise the specification's
                                                ' membership row gets an error.
                                                If IsNothing(aCurrentDeviceCommandTree.UserGroupCommands.FindByID(sUserGroupCommandRow.ID)) Then
                                                    sUserGroupCommandRow.RowError = "missing command user group activation"
                                                End If
                                            Next

                                            '
                                            'validate missing device serie activation
                                            '

                                            For Each sDeviceSerieCommandRow In sSpecificationCommand.GetDeviceSerieCommandsRows
                                                If IsNothing(aCurrentDeviceCommandTree.DeviceSerieCommands.FindByID(sDeviceSerieCommandRow.ID)) Then
                                                    sDeviceSerieCommandRow.RowError = "missing command device serie activation"
                                                End If
                                            Next

                                            '
                                            'validate missing device firmware activation
                                            '

                                            sSupportedFirmwares = Nothing
                                            ' Firmwares to check: for a generic DLMS command only
                                            ' the single key 'ASN', for a generic IEC or
                                            ' device-specific command every firmware it was given
                                            ' above.
                                            Select Case sSpecificationCommand.ModelTypeValue
                                                Case CommandTreeDataSetV1.CommandModelTypeNames.Generic
                                                    Select Case sSpecificationCommand.ProtocolValue
                                                        Case DeviceCommunicationDataSet.SessionProtocolNames.DlmsProtocol
                                                            sSupportedFirmwares = New Dictionary(Of String, CommandTreeDataSetV1.FirmwareSupportTypes)
                                                            sSupportedFirmwares.Add("ASN", CommandTreeDataSetV1.FirmwareSupportTypes.Always)
                                                        Case DeviceCommunicationDataSet.SessionProtocolNames.IecProtocol
                                                            sSupportedFirmwares = sSpecificationCommand.SupportedFirmwares
                                                    End Select
                                                Case CommandTreeDataSetV1.CommandModelTypeNames.DeviceSpecific
                                                    sSupportedFirmwares = sSpecificationCommand.SupportedFirmwares
                                            End Select


                                            For Each sFirmwareVersion In sSupportedFirmwares.Keys
                                                sFirmwareSupportValue = sCommand.GetFirmwareSupport(sFirmwareVersion)
                                                ' No support in the current command is an error for
                                                ' released firmware and a warning for unreleased
                                                ' firmware; other firmwares add nothing.
                                                If (CommandTreeDataSetV1.FirmwareSupportTypes.None = sFirmwareSupportValue) Then
                                                    sMissingFirmwareActivationMessage = String.Format("Specification tree, row {4}  ~  {0} - {1} - {2} - '{3}'  :  " & vbTab & "missing command firmware activation {5}", sProtocol.ToString, sTreeItemType.ToString, sCommandTreeItem.ID, sTreeItemLabel, sSpecificationIndex + 1, sFirmwareVersion)
                                                    If sSpecificationCommandTree.Commands.IsFirmwareReleased(sFirmwareVersion) Then
                                                        aErrorList.AppendLine()
                                                        aErrorList.AppendLine(sMissingFirmwareActivationMessage)
                                                    ElseIf sSpecificationCommandTree.Commands.IsFirmwareUnreleased(sFirmwareVersion) Then
                                                        aWarningList.AppendLine()
                                                        aWarningList.AppendLine(sMissingFirmwareActivationMessage)
                                                    End If
                                                End If
                                            Next

                                        End If

                                    End If

                            End Select

                        ' Reached for InternalCmd and other types not accepted from the sheet,
                        ' e.g. a flagged row whose letter is not 'w'.
                        Case Else
                            '
                            'invalid tree item type
                            '

                            aErrorList.AppendLine(String.Format("Specification tree, row {2}  ~  '{0}'  :  " & vbTab & "invalid tree item type {1}", sTreeItemLabel, sTreeItemType.ToString, sSpecificationIndex + 1))

                    End Select

                Next

                '
                'remove not implemented folder items
                '
                PurgeEmptyFolderItems(sSpecificationCommandTree.TreeItems.RootTreeItem)

                '
                'write implemented command tree
                '
                sSpecificationCommandTree.AcceptChanges()
                ' Empty folders were purged and changes accepted before this write; the file lies
                ' next to the local command tree file.
                sSpecificationCommandTree.WriteToXmlFile(IO.Path.Combine(AppDataPath.LocalToProgramFiles, String.Concat(IO.Path.GetFileNameWithoutExtension(aCurrentDeviceCommandTree.LOCAL_FILE_NAME), "_spec.xml")))

            Catch ex As Exception

                Try
                    ' On any failure the partial tree is written to '<name>_spec_ERR.xml'; a
                    ' failure of that write is ignored and the first exception is rethrown.
                    sSpecificationCommandTree.WriteToXmlFile(IO.Path.Combine(AppDataPath.LocalToProgramFiles, String.Concat(IO.Path.GetFileNameWithoutExtension(aCurrentDeviceCommandTree.LOCAL_FILE_NAME), "_spec_ERR.xml")))
                Catch sex As Exception

                End Try
                Throw

            Finally

                sCurrentDeviceCommandTree.TreeItems.EndFindByText()

            End Try

        End Using

        ' The specification tree is a separate set from the disposed copy and is returned to the
        ' caller.
        Return sSpecificationCommandTree

    End Function

    ''' <summary>
    ''' Appends the row error and each column error to the warning list when the text starts with
    ''' '[WARNING] ', with the prefix stripped, and to the error list otherwise. Example: '[WARNING]
    ''' missing X' goes to warnings as '&lt;label&gt;  :  missing X'.
    ''' </summary>
    Private Sub ReportCommandTreeRowErrors(ByVal aRow As DataRow, ByVal aLabel As String, ByVal aWarningList As StringBuilder, ByVal aErrorList As StringBuilder)

        Dim sErrorText As String = Nothing
        Dim sErrorColumns As DataColumn() = Nothing
        Dim sErrorList As StringBuilder = Nothing

        sErrorText = aRow.RowError
        If Not String.IsNullOrEmpty(sErrorText) Then
            If sErrorText.StartsWith("[WARNING] ") Then
                sErrorList = aWarningList
                sErrorText = sErrorText.Substring("[WARNING] ".Length)
            Else
                sErrorList = aErrorList
            End If
            sErrorList.AppendLine()
            sErrorList.AppendLine(String.Format("{0}  :  {1}", aLabel, vbTab & sErrorText))
        End If

        sErrorColumns = aRow.GetColumnsInError()
        For Each sErrorColumn As DataColumn In sErrorColumns
            sErrorText = aRow.GetColumnError(sErrorColumn)
            If sErrorText.StartsWith("[WARNING] ") Then
                sErrorList = aWarningList
                sErrorText = sErrorText.Substring("[WARNING] ".Length)
            Else
                sErrorList = aErrorList
            End If
            sErrorList.AppendLine()
            sErrorList.AppendLine(String.Format("{0} - {1}  :  {2}", aLabel, sErrorColumn.ColumnName, vbTab & sErrorText))
        Next

    End Sub

    ''' <summary>
    ''' Walks every tree item: items without commands report their own errors; items with a command
    ''' report errors of the item, the command and its user group and device series memberships. The
    ''' label is built once per item when first needed and reused, with the membership name appended
    ''' for membership rows. Internal commands have no tree item and are reported last.
    ''' </summary>
    Private Sub ReportCommandTreeErrors(ByVal aCommandTree As CommandTreeDataSetV1, ByVal aCommandTreeLabel As String, ByVal aWarningList As StringBuilder, ByVal aErrorList As StringBuilder)

        Dim sCommandTreeItemRow As CommandTreeDataSetV1.TreeItemsRow = Nothing
        Dim sCommandRow As CommandTreeDataSetV1.CommandsRow = Nothing
        Dim sCommandLabel As String = Nothing

        For Each sCommandTreeItemRow In aCommandTree.TreeItems
            ' Reset per item so a label never carries over to the next item.
            sCommandLabel = String.Empty
            If sCommandTreeItemRow.GetCommandsRows().Length = 0 Then
                If sCommandTreeItemRow.HasErrors Then
                    sCommandLabel = String.Format("{0} tree  ~  {1} - {2} - '{3}'", aCommandTreeLabel, sCommandTreeItemRow.TypeValue.ToString, sCommandTreeItemRow.ID, dMAP110CommandTreeEditor.GetTranslatedTreeItemText(Me.Client.CommandAndTreeTextManager, sCommandTreeItemRow))
                    ReportCommandTreeRowErrors(sCommandTreeItemRow, sCommandLabel, aWarningList, aErrorList)
                End If
            Else
                sCommandRow = sCommandTreeItemRow.GetCommandsRows()(0)
                If sCommandTreeItemRow.HasErrors Then
                    If String.IsNullOrEmpty(sCommandLabel) Then
                        sCommandLabel = String.Format("{0} tree  ~  {1} - {2} - {3} - '{4}'", aCommandTreeLabel, sCommandRow.Protocol, sCommandTreeItemRow.TypeValue.ToString, sCommandTreeItemRow.ID, dMAP110CommandTreeEditor.GetTranslatedTreeItemText(Me.Client.CommandAndTreeTextManager, sCommandTreeItemRow))
                    End If
                    ReportCommandTreeRowErrors(sCommandTreeItemRow, sCommandLabel, aWarningList, aErrorList)
                End If
                If sCommandRow.HasErrors Then
                    If String.IsNullOrEmpty(sCommandLabel) Then
                        sCommandLabel = String.Format("{0} tree  ~  {1} - {2} - {3} - '{4}'", aCommandTreeLabel, sCommandRow.Protocol, sCommandTreeItemRow.TypeValue.ToString, sCommandTreeItemRow.ID, dMAP110CommandTreeEditor.GetTranslatedTreeItemText(Me.Client.CommandAndTreeTextManager, sCommandTreeItemRow))
                    End If
                    ReportCommandTreeRowErrors(sCommandRow, sCommandLabel, aWarningList, aErrorList)
                End If
                For Each sUserGroupCommandRow In sCommandRow.GetUserGroupCommandsRows()
                    If sUserGroupCommandRow.HasErrors Then
                        If String.IsNullOrEmpty(sCommandLabel) Then
                            sCommandLabel = String.Format("{0} tree  ~  {1} - {2} - {3} - '{4}'", aCommandTreeLabel, sCommandRow.Protocol, sCommandTreeItemRow.TypeValue.ToString, sCommandTreeItemRow.ID, dMAP110CommandTreeEditor.GetTranslatedTreeItemText(Me.Client.CommandAndTreeTextManager, sCommandTreeItemRow))
                        End If
                        ReportCommandTreeRowErrors(sUserGroupCommandRow, String.Format("{0} - {1}", sCommandLabel, sUserGroupCommandRow.UserGroup), aWarningList, aErrorList)
                    End If
                Next
                For Each sDeviceSerieCommandRow In sCommandRow.GetDeviceSerieCommandsRows()
                    If sDeviceSerieCommandRow.HasErrors Then
                        If String.IsNullOrEmpty(sCommandLabel) Then
                            sCommandLabel = String.Format("{0} tree  ~  {1} - {2} - {3} - '{4}'", aCommandTreeLabel, sCommandRow.Protocol, sCommandTreeItemRow.TypeValue.ToString, sCommandTreeItemRow.ID, dMAP110CommandTreeEditor.GetTranslatedTreeItemText(Me.Client.CommandAndTreeTextManager, sCommandTreeItemRow))
                        End If
                        ReportCommandTreeRowErrors(sDeviceSerieCommandRow, String.Format("{0} - {1}", sCommandLabel, sDeviceSerieCommandRow.DeviceSerie), aWarningList, aErrorList)
                    End If
                Next
            End If
        Next

        For Each sCommandRow In aCommandTree.InternalCommands.Values
            If sCommandRow.HasErrors Then
                sCommandLabel = String.Format("{0} tree  ~  {1} - {2}", aCommandTreeLabel, sCommandRow.TypeValue.ToString, sCommandRow.Name)
                ReportCommandTreeRowErrors(sCommandRow, sCommandLabel, aWarningList, aErrorList)
            End If
        Next

    End Sub

    Private Function UpdateDeviceFunctionsAdditionalInfosAsync(aProgress As IProgress(Of Tuple(Of Integer, String))) As Task

        Return Task.Run(Sub() Me.UpdateDeviceFunctionsAdditionalInfos(aProgress))

    End Function

    ''' <summary>
    ''' Refreshes per-firmware support of every command before validation. Each installed model ID
    ''' gets a DeviceInformation carrying only that ID, and UnitScaleLookUp is made sure to exist as
    ''' internal command.
    ''' </summary>
    Private Sub UpdateDeviceFunctionsAdditionalInfos(aProgress As IProgress(Of Tuple(Of Integer, String)))

        Dim sDeviceInfosList As New Dictionary(Of String, DeviceInformation)
        Dim sCommand As CommandTreeDataSetV1.CommandsRow = Nothing

        For Each sDeviceFirmware As String In Me.Client.BlCommandManager.GetDeviceModelIdList
            sDeviceInfosList.Add(sDeviceFirmware, New DeviceInformation("", sDeviceFirmware, "", "", "", ""))
        Next

        ' The new row is created but not added to Commands; it lives only in InternalCommands.
        If Not Me.dsCommandTree.InternalCommands.ContainsKey(COMMAND_NAME_UNIT_SCALE_LOOKUP) Then
            sCommand = Me.dsCommandTree.Commands.NewCommandsRow
            sCommand.ID = dMAP110CommandTreeEditor.COMMAND_NAME_UNIT_SCALE_LOOKUP
            sCommand.Name = dMAP110CommandTreeEditor.COMMAND_NAME_UNIT_SCALE_LOOKUP
            sCommand.TypeValue = GuiCmdBase.CommandTypes.InternalCmd
            Me.dsCommandTree.InternalCommands.Add(sCommand.ID, sCommand)
        End If

        For Each sCommand In Me.dsCommandTree.Commands
            aProgress.Report(New Tuple(Of Integer, String)(1, sCommand.ID))
            Me.UpdateAllCommandAdditionalInfos(sCommand, sDeviceInfosList, aProgress)
        Next
        For Each sCommand In Me.dsCommandTree.InternalCommands.Values
            aProgress.Report(New Tuple(Of Integer, String)(1, sCommand.ID))
            Me.UpdateAllCommandAdditionalInfos(sCommand, sDeviceInfosList, aProgress)
        Next

    End Sub

    ''' <summary>
    ''' Resets supported firmwares, the new device model flag and errors, then evaluates only
    ''' commands in a real user group: at least one membership, and either several or one that is
    ''' not LC_TO_PROCESS; UnitScaleLookUp always qualifies. A command whose only group is
    ''' LC_TO_PROCESS ends up without firmware support.
    ''' </summary>
    Private Sub UpdateAllCommandAdditionalInfos(ByVal aCommand As CommandTreeDataSetV1.CommandsRow, _
                                                ByVal aDeviceInfosList As Dictionary(Of String, DeviceInformation), _
                                                aProgress As IProgress(Of Tuple(Of Integer, String)))

        Dim sCommandUserGroupCount As Integer = aCommand.GetUserGroupCommandsRows.Length

        '
        'firmware support
        '

        aCommand.SupportedFirmwares.Clear()
        aCommand.IsNewDeviceModelSupported = False
        aCommand.ClearErrors()
        If ((0 < sCommandUserGroupCount) AndAlso ((1 < sCommandUserGroupCount) OrElse (Not LicenseClass.UserGroups.LC_TO_PROCESS = aCommand.GetUserGroupCommandsRows(0).UserGroupValue))) OrElse (String.Equals(COMMAND_NAME_UNIT_SCALE_LOOKUP, aCommand.Name)) Then

            Dim sFirmwareSupport As CommandTreeDataSetV1.FirmwareSupportTypes = CommandTreeDataSetV1.FirmwareSupportTypes.Undefined

            For Each sFirmwareLabeled As String In aDeviceInfosList.Keys

                aProgress.Report(New Tuple(Of Integer, String)(1, String.Format("{0} - {1}", aCommand.ID, sFirmwareLabeled)))

                Dim sDeviceSerie As DeviceSeriesDataSet.DeviceSeriesRow = DeviceSeriesDataSet.Instance.DeviceSeries(sFirmwareLabeled)
                ' A firmware whose device series is unknown, or whose series does not support the
                ' command's protocol, is not evaluated; a command without protocol counts as
                ' supported.
                If (Not IsNothing(sDeviceSerie)) AndAlso (aCommand.IsProtocolNull OrElse sDeviceSerie.Supports(aCommand.ProtocolValue)) Then
                    sFirmwareSupport = Me.UpdateCommandAdditionalInfos(aCommand, aDeviceInfosList(sFirmwareLabeled))
                Else
                    sFirmwareSupport = CommandTreeDataSetV1.FirmwareSupportTypes.Undefined
                End If
                ' A result is stored only if it lies between None and Conditionally by enum value.
                If (CommandTreeDataSetV1.FirmwareSupportTypes.None <= sFirmwareSupport) AndAlso (sFirmwareSupport <= CommandTreeDataSetV1.FirmwareSupportTypes.Conditionally) Then
                    aCommand.AddFirmwareSupport(sFirmwareLabeled, sFirmwareSupport)
                End If

            Next

            '
            'new device model dialogs support (disable interface ok button if new device model dialog not found)
            '

            If Not String.Equals(COMMAND_NAME_UNIT_SCALE_LOOKUP, aCommand.Name) Then
                Dim sNewDeviceModelSupportClassName As String = Nothing
                Dim sNewDeviceModelSupportClassArguments As Object() = {Me.Client, Nothing, Nothing}
                Dim sNewDeviceModelSupportClass As Object = Nothing
                sNewDeviceModelSupportClassName = Me.Client.objCommands.GetCommandClass(aCommand.Name, aCommand.TypeValue)
                sNewDeviceModelSupportClassName = "GuiCmd" & sNewDeviceModelSupportClassName
                aProgress.Report(New Tuple(Of Integer, String)(1, String.Format("{0} - {1}", aCommand.ID, sNewDeviceModelSupportClassName)))
                sNewDeviceModelSupportClassArguments(1) = aCommand.Name
                sNewDeviceModelSupportClassArguments(2) = aCommand.TypeValue
                Try
                    ' Same class name scheme as the report; the flag is True only when the
                    ' instance is a GuiCmdBaseClass, while a failed lookup or constructor leaves
                    ' it False and records a command error.
                    sNewDeviceModelSupportClass = Activator.CreateInstance(Type.GetType(Me.GetType.Namespace & "." & sNewDeviceModelSupportClassName), sNewDeviceModelSupportClassArguments)
                    aCommand.IsNewDeviceModelSupported = TypeOf sNewDeviceModelSupportClass Is GuiCmdBaseClass
                Catch ex As Exception
                    If IsNothing(ex.InnerException) Then
                        dMAP110CommandTreeEditor.SetCommandError(aCommand, String.Format("new device model support evaluation failed ({0})", ex.Message))
                    Else
                        dMAP110CommandTreeEditor.SetCommandError(aCommand, String.Format("new device model support evaluation failed ({0} - {1})", ex.Message, ex.InnerException.Message))
                    End If
                Finally
                    sNewDeviceModelSupportClass = Nothing
                End Try
            End If

        End If

    End Sub

    ''' <summary>
    ''' Support of one command on one firmware: Always if available, Conditionally if not available
    ''' but flagged as implemented, then the same with the alternative command name, otherwise None.
    ''' An exception records a command error naming the model and returns what was determined so
    ''' far, None if nothing was.
    ''' </summary>
    Private Function UpdateCommandAdditionalInfos(ByVal aCommand As CommandTreeDataSetV1.CommandsRow, _
                                                  ByVal aDeviceInfos As IDeviceInformation) As CommandTreeDataSetV1.FirmwareSupportTypes

        Dim sFirmwareSupport As CommandTreeDataSetV1.FirmwareSupportTypes = CommandTreeDataSetV1.FirmwareSupportTypes.None
        Dim sCommandSupport As Boolean = False

        Try

            If Me.Client.BlCommandManager.CheckCommandAvailability(aCommand.Name, GuiCmdBase.CBlCommandTypes(aCommand.TypeValue), aDeviceInfos, True, sCommandSupport) Then
                sFirmwareSupport = CommandTreeDataSetV1.FirmwareSupportTypes.Always
            ElseIf sCommandSupport Then
                sFirmwareSupport = CommandTreeDataSetV1.FirmwareSupportTypes.Conditionally
            Else
                Dim sAlternativeCommandName As String = Me.Client.objCommands.GetAlternativeCommandName(aCommand.Name)
                If Not String.IsNullOrEmpty(sAlternativeCommandName) Then
                    If Me.Client.BlCommandManager.CheckCommandAvailability(sAlternativeCommandName, GuiCmdBase.CBlCommandTypes(aCommand.TypeValue), aDeviceInfos, True, sCommandSupport) Then
                        sFirmwareSupport = CommandTreeDataSetV1.FirmwareSupportTypes.Always
                    ElseIf sCommandSupport Then
                        sFirmwareSupport = CommandTreeDataSetV1.FirmwareSupportTypes.Conditionally
                    End If
                End If
            End If

        Catch ex As Exception

            If IsNothing(ex.InnerException) Then
                dMAP110CommandTreeEditor.SetCommandError(aCommand, String.Format("{0} support evaluation failed ({1})", aDeviceInfos.ModelId, ex.Message))
            Else
                dMAP110CommandTreeEditor.SetCommandError(aCommand, String.Format("{0} support evaluation failed ({1} - {2})", aDeviceInfos.ModelId, ex.Message, ex.InnerException.Message))
            End If

        End Try

        Return sFirmwareSupport

    End Function

    Private Function ValidateDeviceCommandsSpecificationAsync(aDeviceCommandsSpecificationSheet As ExcelDocumentDataSet.SheetDataTable, _
                                                             aWarningList As StringBuilder, _
                                                             aErrorList As StringBuilder, _
                                                             aProgress As IProgress(Of Tuple(Of Integer, String))) As Task(Of CommandTreeDataSetV1)

        ' Runs the sheet validation on a thread pool thread; the caller awaits it and reads
        ' Result.
        Return Task.Run(Of CommandTreeDataSetV1)(Function() Me.ValidateDeviceCommandsSpecification(aDeviceCommandsSpecificationSheet, _
                                                                                                   aWarningList, _
                                                                                                   aErrorList, _
                                                                                                   aProgress))
    End Function

    Private Function ValidateDeviceCommandsSpecification(aDeviceCommandsSpecificationSheet As ExcelDocumentDataSet.SheetDataTable, _
                                                         aWarningList As StringBuilder, _
                                                         aErrorList As StringBuilder, _
                                                         aProgress As IProgress(Of Tuple(Of Integer, String))) As CommandTreeDataSetV1

        ' Uses the application version, the working dsCommandTree and the installed model IDs.
        Return dMAP110CommandTreeEditor.GetValidatedDeviceCommandsSpecification(aDeviceCommandsSpecificationSheet, _
                                                                               AppDataPath.Version, _
                                                                               Me.dsCommandTree, _
                                                                               Me.Client.BlCommandManager.GetDeviceModelIdList, _
                                                                               Me.Client.CommandAndTreeTextManager, _
                                                                               aWarningList,
                                                                               aErrorList, _
                                                                               aProgress)
    End Function


    Private Function ValidateDeviceFunctionsAsync(aSpecificationCommandTree As CommandTreeDataSetV1, _
                                                  aWarningList As StringBuilder, _
                                                  aErrorList As StringBuilder) As Task

        Return Task.Run(Sub() Me.ValidateDeviceFunctions(aSpecificationCommandTree, aWarningList, aErrorList))

    End Function

    ''' <summary>
    ''' Rebuilds the released and unreleased firmware maps of the working tree from the
    ''' specification tree, then validates the working tree against it from the root.
    ''' </summary>
    Private Sub ValidateDeviceFunctions(aSpecificationCommandTree As CommandTreeDataSetV1, _
                                        aWarningList As StringBuilder, _
                                        aErrorList As StringBuilder)

        Dim sDeviceSerie As CommandTreeDataSetV1.DeviceSeriesRow = Nothing

        '
        'OK get all devices firmware
        '

        Me.dsCommandTree.Commands.ReleasedFirmwares.Clear()
        Me.dsCommandTree.Commands.UnreleasedFirmwares.Clear()
        For Each sModelId As String In Me.Client.BlCommandManager.GetDeviceModelIdList
            ' Installed firmware unknown to the specification is warned about and still registered
            ' as unreleased when its prefix maps to a device series.
            If aSpecificationCommandTree.Commands.IsFirmwareReleased(sModelId) Then
                Me.dsCommandTree.Commands.AddReleasedFirmware(sModelId, aSpecificationCommandTree.Commands.GetFirmwareDeviceSerie(sModelId))
            ElseIf aSpecificationCommandTree.Commands.IsFirmwareUnreleased(sModelId) Then
                Me.dsCommandTree.Commands.AddUnreleasedFirmware(sModelId, aSpecificationCommandTree.Commands.GetFirmwareDeviceSerie(sModelId))
            Else
                aWarningList.AppendLine()
                aWarningList.AppendLine(String.Format("Tool tree  ~  {0}  :  " & vbTab & "unreleased device firmware nevertheless supported", sModelId))
                sDeviceSerie = Me.dsCommandTree.FirmwarePrefixes.GetDeviceSerie(sModelId)
                If IsNothing(sDeviceSerie) Then
                    aWarningList.AppendLine()
                    aWarningList.AppendLine(String.Format("Tool tree  ~  {0}  :  " & vbTab & "missing device series definition according to supported device firmware", sModelId))
                Else
                    Me.dsCommandTree.Commands.AddUnreleasedFirmware(sModelId, sDeviceSerie.Name)
                End If
            End If
        Next

        Me.ValidateDeviceFunctionTreeItem(Me.dsCommandTree.TreeItems.RootTreeItem, aSpecificationCommandTree, aWarningList, aErrorList)

    End Sub

    ''' <summary>
    ''' Validates one item of the working tree and, recursively, its children. aSpecTreeItem hands
    ''' the specification item with the same ID, or Nothing, back to the caller, which uses it to
    ''' check parent and sibling order.
    ''' </summary>
    Private Sub ValidateDeviceFunctionTreeItem(aTreeItem As CommandTreeDataSetV1.TreeItemsRow, _
                                               aSpecificationCommandTree As CommandTreeDataSetV1, _
                                               aWarningList As StringBuilder, _
                                               aErrorList As StringBuilder, _
                                               Optional ByRef aSpecTreeItem As CommandTreeDataSetV1.TreeItemsRow = Nothing)

        Dim sTreeItemChild As CommandTreeDataSetV1.TreeItemsRow = Nothing
        Dim sSpecTreeItemChild As CommandTreeDataSetV1.TreeItemsRow = Nothing
        Dim sSpecTreeItemChildrenArray As CommandTreeDataSetV1.TreeItemsRow() = Nothing
        Dim sTreeItemChildList As New List(Of CommandTreeDataSetV1.TreeItemsRow)
        Dim sSpecTreeItemChildIdIndexList As New SortedList(Of Integer, String)
        Dim sSpecTreeItemChildIdIndex As Integer = -1
        Dim sTreeItemPreviousChildId As String = Nothing
        Dim sSpecTreeItemChildPreviousId As String = Nothing

        aSpecTreeItem = aSpecificationCommandTree.TreeItems.FindByID(aTreeItem.ID)

        ' Not specified: only items with commands are flagged. LC_TO_PROCESS memberships are
        ' ignored; any other non-development group makes it an error on the ID column and ends the
        ' loop, while development groups only give a warning. A command without memberships, or
        ' only with LC_TO_PROCESS, is accepted.
        If IsNothing(aSpecTreeItem) Then

            '
            'verify user group
            '

            If 0 < aTreeItem.GetCommandsRows.Length Then

                Dim sUserGroupCommandsCount As Integer = 0
                Dim sDevelopmentUserGroup As Boolean = False
                Dim sUserGroupErrorMessage As String = "specified tree item not found"
                Dim sUserGroupWarningMessage As String = Nothing

                sUserGroupCommandsCount = aTreeItem.GetCommandsRows(0).GetUserGroupCommandsRows.Length
                If 0 < sUserGroupCommandsCount Then

                    For Each sUserGroupCommand As CommandTreeDataSetV1.UserGroupCommandsRow In aTreeItem.GetCommandsRows(0).GetUserGroupCommandsRows
                        If Not LicenseClass.UserGroups.LC_TO_PROCESS = sUserGroupCommand.UserGroupValue Then
                            If Not DEVELOPMENT_USER_GROUPS.Contains(sUserGroupCommand.UserGroupValue) Then
                                SetTreeItemError(aTreeItem, sUserGroupErrorMessage, CType(aTreeItem.Table, CommandTreeDataSetV1.TreeItemsDataTable).IDColumn)
                                ' Set together with the error, so the warning below is not put
                                ' over it.
                                sDevelopmentUserGroup = True
                                Exit For
                            Else
                                If IsNothing(sUserGroupWarningMessage) Then
                                    sUserGroupWarningMessage = "[WARNING] " & sUserGroupErrorMessage
                                End If
                            End If
                        End If
                    Next

                    If Not sDevelopmentUserGroup AndAlso Not String.IsNullOrEmpty(sUserGroupWarningMessage) Then
                        SetTreeItemError(aTreeItem, sUserGroupWarningMessage, CType(aTreeItem.Table, CommandTreeDataSetV1.TreeItemsDataTable).IDColumn)
                    End If
                End If
            End If

        Else

            '
            'verify tree item
            '

            If (aSpecTreeItem.TypeValue <> aTreeItem.TypeValue) Then

                ' Type mismatch is checked first; the following checks run only when the types
                ' agree.
                SetTreeItemError(aTreeItem, String.Format("tree item type {0} does not match specified type {1}", aTreeItem.TypeValue.ToString, aSpecTreeItem.TypeValue.ToString))

            ElseIf aTreeItem.TypeValue = GuiCmdBase.CommandTypes.Undefined Then

                '
                'tree item type must not be undefined
                '

                SetTreeItemError(aTreeItem, String.Format("tree item type {0} not allowed", aTreeItem.TypeValue.ToString))

            ElseIf (aTreeItem.GetCommandsRows().Length = 0) Then

                ' An item of a command type without command is an error; a folder without command
                ' is fine.
                Select Case aTreeItem.TypeValue

                    Case GuiCmdBase.CommandTypes.ReadCmd, GuiCmdBase.CommandTypes.WriteCmd, GuiCmdBase.CommandTypes.TraceableWriteCmd, GuiCmdBase.CommandTypes.ExecuteCmd

                        '
                        'tree item of read, write or execute type must refer a command
                        '

                        SetTreeItemError(aTreeItem, String.Format("missing command item by tree item of type {0}", aTreeItem.TypeValue))

                End Select

            Else

                Dim sCommandItemRow As CommandTreeDataSetV1.CommandsRow = aTreeItem.GetCommandsRows(0)

                Select Case aTreeItem.TypeValue

                    Case GuiCmdBase.CommandTypes.Folder

                        SetCommandError(sCommandItemRow, String.Format("command item not allowed by tree folder", aTreeItem.TypeValue))

                    Case Else

                        '
                        'commands
                        '

                        Dim sSpecCommandItemRow As CommandTreeDataSetV1.CommandsRow = Nothing

                        ' A specified item without command ends the comparison for this item.
                        If 0 = aSpecTreeItem.GetCommandsRows.Length Then
                            SetCommandError(sCommandItemRow, "specified command not found")
                        Else
                            sSpecCommandItemRow = aSpecTreeItem.GetCommandsRows(0)

                            '
                            'check protocol
                            '
                            If (sCommandItemRow.ProtocolValue <> sSpecCommandItemRow.ProtocolValue) Then
                                SetCommandError(sCommandItemRow, String.Format("command protocol {0} does not match specified protocol {1}", sCommandItemRow.Protocol, sSpecCommandItemRow.Protocol))
                            End If

                            '
                            'check model
                            '
                            If (sCommandItemRow.ModelTypeValue <> sSpecCommandItemRow.ModelTypeValue) Then
                                SetCommandError(sCommandItemRow, String.Format("command model type {0} does not match specified model type {1}", sCommandItemRow.ModelType, sSpecCommandItemRow.ModelType))
                            End If

                            '
                            'check user groups
                            '
                            For Each sUserGroupCommand As CommandTreeDataSetV1.UserGroupCommandsRow In sCommandItemRow.GetUserGroupCommandsRows
                                ' Memberships of the working command missing in the specification
                                ' are errors, turned into warnings for development groups.
                                If IsNothing(aSpecificationCommandTree.UserGroupCommands.FindByID(sUserGroupCommand.ID)) Then
                                    sUserGroupCommand.RowError = "missing specified command user group activation"
                                    If DEVELOPMENT_USER_GROUPS.Contains(sUserGroupCommand.UserGroupValue) Then
                                        sUserGroupCommand.RowError = String.Concat("[WARNING] ", sUserGroupCommand.RowError)
                                    End If
                                End If
                            Next

                            '
                            'check device series
                            '
                            For Each sDeviceSerieCommand In sCommandItemRow.GetDeviceSerieCommandsRows
                                ' Missing device series memberships are flagged by model and
                                ' protocol: generic DLMS commands only for series with protocol
                                ' support None, AllCommands or AllGenericCommands; generic IEC
                                ' commands only for AllCommands, IecCommands, AllGenericCommands
                                ' or GenericIecCommands; device-specific commands always.
                                ' Development series get the warning prefix.
                                If IsNothing(aSpecificationCommandTree.DeviceSerieCommands.FindByID(sDeviceSerieCommand.ID)) Then
                                    Select Case sCommandItemRow.ModelTypeValue
                                        Case CommandTreeDataSetV1.CommandModelTypeNames.Generic
                                            Select Case sCommandItemRow.ProtocolValue
                                                Case DeviceCommunicationDataSet.SessionProtocolNames.DlmsProtocol
                                                    Select Case sDeviceSerieCommand.DeviceSeriesRow.ProtocolSupportTypeValue
                                                        Case CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.None, _
                                                             CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.AllCommands, _
                                                             CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.AllGenericCommands
                                                            sDeviceSerieCommand.RowError = "missing specified device serie activation of generic dlms command or activation required first with a future tool version"
                                                    End Select
                                                Case DeviceCommunicationDataSet.SessionProtocolNames.IecProtocol
                                                    Select Case sDeviceSerieCommand.DeviceSeriesRow.ProtocolSupportTypeValue
                                                        Case CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.AllCommands, _
                                                             CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.IecCommands, _
                                                             CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.AllGenericCommands, _
                                                             CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.GenericIecCommands
                                                            sDeviceSerieCommand.RowError = "missing specified device serie activation of generic IEC command or activation required first with a future tool version"
                                                    End Select
                                            End Select
                                        Case CommandTreeDataSetV1.CommandModelTypeNames.DeviceSpecific
                                            sDeviceSerieCommand.RowError = "missing specified device serie activation of device-specific command or activation required first with a future tool version"
                                    End Select
                                    If DEVELOPMENT_DEVICE_SERIES.Contains(sDeviceSerieCommand.DeviceSerie) Then
                                        sDeviceSerieCommand.RowError = String.Concat("[WARNING] ", sDeviceSerieCommand.RowError)
                                    End If
                                End If
                            Next

                            '
                            'check firmware
                            '
                            If (sCommandItemRow.ProtocolValue = DeviceCommunicationDataSet.SessionProtocolNames.DlmsProtocol) OrElse (sCommandItemRow.ModelTypeValue = CommandTreeDataSetV1.CommandModelTypeNames.DeviceSpecific) Then


                                ' DLMS or device-specific commands only: each firmware the working
                                ' command supports that is released in the specification but has
                                ' no specified support gives a warning.
                                For Each sDeviceFirmware As String In sCommandItemRow.SupportedFirmwares.Keys

                                    If aSpecificationCommandTree.Commands.IsFirmwareReleased(sDeviceFirmware) Then

                                        Select Case sSpecCommandItemRow.GetFirmwareSupport(sDeviceFirmware)

                                            Case CommandTreeDataSetV1.FirmwareSupportTypes.None

                                                '
                                                'an empty firmware support indicates a missing activation or activation required first with a future tool version
                                                '

                                                aWarningList.AppendLine()
                                                aWarningList.AppendLine(String.Format("Tool tree  ~  {0} - {1} - {2} - '{3}'  :  " & vbTab & "missing specified command firmware activation {4} or activation required first with a future tool version", sCommandItemRow.Protocol, aTreeItem.TypeValue.ToString, aTreeItem.ID, dMAP110CommandTreeEditor.GetTranslatedTreeItemText(Me.Client.CommandAndTreeTextManager, aTreeItem), sDeviceFirmware))

                                        End Select
                                    End If
                                Next

                            End If

                        End If

                End Select

            End If


        End If

        '
        'recursive sub tree item validation
        '
        For sTreeItemChildIndex As Integer = 0 To aTreeItem.GetTreeItemsRows.Length - 1

            ' Children are read by index from a fresh array on each pass.
            sTreeItemChild = aTreeItem.GetTreeItemsRows(sTreeItemChildIndex)

            ' The recursive call returns the child's specification item through the ByRef
            ' argument.
            ValidateDeviceFunctionTreeItem(sTreeItemChild, aSpecificationCommandTree, aWarningList, aErrorList, sSpecTreeItemChild)

            If Not IsNothing(sSpecTreeItemChild) Then

                ' A child specified under a different parent is an error and is left out of the
                ' order check.
                If Not String.Equals(aTreeItem.ID, sSpecTreeItemChild.TreeItemsRowParent.ID) Then
                    SetTreeItemError(sTreeItemChild, String.Format("parent tree item {0} does not match specified tree item {1}", aTreeItem.ID, sSpecTreeItemChild.TreeItemsRowParent.ID))
                Else
                    '
                    'add child item to temp child list
                    '
                    sTreeItemChildList.Add(sTreeItemChild)
                    ' 
                    'get children specified item array if required
                    '
                    If IsNothing(sSpecTreeItemChildrenArray) Then
                        ' Specification siblings are fetched once, from the first matched child's
                        ' specification parent, whose ID equals this item's ID for every child
                        ' that gets here.
                        sSpecTreeItemChildrenArray = sSpecTreeItemChild.TreeItemsRowParent.GetTreeItemsRows()
                    End If
                    '
                    'get child specified item index and add it to specified item index temp dictionary 
                    '
                    sSpecTreeItemChildIdIndex = Array.IndexOf(sSpecTreeItemChildrenArray, sSpecTreeItemChild)
                    ' Keyed by position among the specification siblings, so the sorted list holds
                    ' the matched children in specification order.
                    sSpecTreeItemChildIdIndexList.Add(sSpecTreeItemChildIdIndex, sSpecTreeItemChild.ID)
                End If

            End If

        Next

        '
        'validate order of children items
        '
        For sTreeItemChildIndex As Integer = 0 To sTreeItemChildList.Count - 1

            ' Each matched child is compared with its neighbours in both orders. Example: working
            ' children A, B, C and specification order A, C, B give the list A, C, B; for B the
            ' working previous A differs from the specified previous C, and B has a working next C
            ' but is last in the specification, so B gets both errors.
            sTreeItemChild = sTreeItemChildList(sTreeItemChildIndex)
            sSpecTreeItemChildIdIndex = sSpecTreeItemChildIdIndexList.IndexOfValue(sTreeItemChild.ID)

            '
            'validate previous item
            '
            If sTreeItemChildIndex > 0 Then
                sTreeItemPreviousChildId = sTreeItemChildList(sTreeItemChildIndex - 1).ID
                If sSpecTreeItemChildIdIndex > 0 Then
                    sSpecTreeItemChildPreviousId = sSpecTreeItemChildIdIndexList.Values(sSpecTreeItemChildIdIndex - 1)
                    If Not String.Equals(sTreeItemPreviousChildId, sSpecTreeItemChildPreviousId) Then
                        SetTreeItemError(sTreeItemChild, String.Format("previous tree item {0} does not match specified tree item {1}", sTreeItemPreviousChildId, sSpecTreeItemChildPreviousId))
                    End If
                Else
                    SetTreeItemError(sTreeItemChild, String.Format("previous tree item {0} not specified", sTreeItemPreviousChildId))
                End If
            End If

            '
            'validate next item
            '
            If (sTreeItemChildIndex < sTreeItemChildList.Count - 1) Then
                ' Same check towards the following neighbour, reusing the same two variables.
                sTreeItemPreviousChildId = sTreeItemChildList(sTreeItemChildIndex + 1).ID
                If sSpecTreeItemChildIdIndex < sSpecTreeItemChildIdIndexList.Count - 1 Then
                    sSpecTreeItemChildPreviousId = sSpecTreeItemChildIdIndexList.Values(sSpecTreeItemChildIdIndex + 1)
                    If Not String.Equals(sTreeItemPreviousChildId, sSpecTreeItemChildPreviousId) Then
                        SetTreeItemError(sTreeItemChild, String.Format("next tree item {0} does not match specified tree item {1}", sTreeItemPreviousChildId, sSpecTreeItemChildPreviousId))
                    End If
                Else
                    SetTreeItemError(sTreeItemChild, String.Format("next tree item {0} not specified", sTreeItemPreviousChildId))
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' The split container is hidden when both toggles are off; otherwise each panel collapses by
    ''' its own toggle.
    ''' </summary>
    Private Sub UpdatePanelVisibilities()

        spcCommands.Visible = Me.cmdCommandTreeVisible.Checked OrElse Me.cmdCommandGridVisible.Checked
        spcCommands.Panel1Collapsed = Not Me.cmdCommandTreeVisible.Checked
        spcCommands.Panel2Collapsed = Not Me.cmdCommandGridVisible.Checked

    End Sub

    ''' <summary>
    ''' Selecting in the tree selects the matching grid row, but only when the tree has focus. The
    ''' key '&lt;protocol&gt;_&lt;type&gt;_&lt;command name&gt;' is compared with cell 0, the first
    ''' tree item column, which holds the ID given the column order used in
    ''' SetDataSourceFromGridTableData.
    ''' </summary>
    Private Sub tvCommands_AfterSelect(sender As Object, e As TreeViewEventArgs) Handles tvCommands.AfterSelect

        Dim sCommandTreeNode As CommandTreeNodeV1 = Nothing
        Dim sGridId As String = Nothing

        If tvCommands.Focused Then

            sCommandTreeNode = CType(e.Node, CommandTreeNodeV1)
            sGridId = sCommandTreeNode.CommandProtocol.ToString & "_" & sCommandTreeNode.CommandType.ToString & "_" & sCommandTreeNode.CommandName

            For Each sRow As DataGridViewRow In gvCommands.Rows
                If Equals(sGridId, sRow.Cells(0).Value) Then
                    gvCommands.ClearSelection()
                    gvCommands.CurrentCell = sRow.Cells(0)
                    sRow.Selected = True
                    Exit For
                End If
            Next

        End If

    End Sub

    ''' <summary>
    ''' Draws some header cells as vertical text: the icon, text and protocol columns and every user
    ''' group and device series column, which start after all tree item and command columns. The
    ''' header height grows to the widest such text plus 5 pixels.
    ''' </summary>
    Private Sub gvCommands_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles gvCommands.CellPainting

        Dim sColumn As DataGridViewColumn = Nothing

        If (-1 = e.RowIndex) AndAlso (-1 < e.ColumnIndex) Then
            sColumn = gvCommands.Columns(e.ColumnIndex)
            If -1 = e.RowIndex Then
                If (sColumn.Name = Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.IconIDColumn.ColumnName) OrElse _
                   (sColumn.Name = Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.TextColumn.ColumnName) OrElse _
                   (sColumn.Name = Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.ProtocolColumn.ColumnName) OrElse _
                   (Me.dsCommandTree.TreeItems.Columns.Count + Me.dsCommandTree.Commands.Columns.Count <= e.ColumnIndex) Then
                    e.PaintBackground(e.ClipBounds, True)
                    Dim sVertRect As Rectangle = gvCommands.GetColumnDisplayRectangle(e.ColumnIndex, True)
                    Dim sSize As Size = TextRenderer.MeasureText(e.Value.ToString, e.CellStyle.Font)
                    sSize.Width += 5
                    If gvCommands.ColumnHeadersHeight < sSize.Width Then
                        gvCommands.ColumnHeadersHeight = sSize.Width
                    End If
                    ' Translating and rotating by -90 degrees makes text run bottom to top, so the
                    ' column rectangle's X and Y are swapped for drawing; the inverse transforms
                    ' follow in reverse order.
                    e.Graphics.TranslateTransform(0, sSize.Width)
                    e.Graphics.RotateTransform(-90)
                    Using sHeaderBrush As New SolidBrush(gvCommands.ColumnHeadersDefaultCellStyle.ForeColor)
                        e.Graphics.DrawString(e.Value.ToString, Me.Font, sHeaderBrush, New PointF(sVertRect.Y, sVertRect.X))
                    End Using
                    e.Graphics.RotateTransform(90)
                    e.Graphics.TranslateTransform(0, -sSize.Width)
                    ' Handled suppresses default painting of this header cell.
                    e.Handled = True
                End If
            End If
        End If

    End Sub

    Private Sub gvCommands_EditingControlShowing(sender As Object, e As DataGridViewEditingControlShowingEventArgs) Handles gvCommands.EditingControlShowing

        ' Mono opens the combo box of a bound column on its list's current row, which is written
        ' back when the cell is left; the box opens on the cell's own value instead.
        If TypeOf e.Control Is ComboBox Then CType(e.Control, ComboBox).SelectedValue = gvCommands.CurrentCell.Value

    End Sub

    ''' <summary>
    ''' Ends the edit of the changed row at once, so each cell change becomes the row's current
    ''' value without waiting for the grid to leave the row.
    ''' </summary>
    Private Sub m_GridTable_ColumnChanged(sender As Object, e As DataColumnChangeEventArgs) Handles m_GridTable.ColumnChanged

        e.Row.EndEdit()

    End Sub

    ''' <summary>
    ''' Builds the report table from a copy of the grid table: test rows and technical columns
    ''' removed, work columns, one column per installed firmware and a UnitScaleLookUp row added. It
    ''' then exports on a background task behind a progress splash; the Excel proxy is made visible
    ''' and then disposed by Using.
    ''' </summary>
    Private Async Sub ReportCommandTree(Optional aSpecCommandTree As CommandTreeDataSetV1 = Nothing)

        Dim sDeviceFunctionsTable As DataTable = Nothing
        Dim sCommandRow As DataRow = Nothing
        Dim sExcelColumn As DataColumn = Nothing
        Dim sDeviceFirmware As String = Nothing
        Dim sFirmwareList As Collection = Nothing
        Dim sDeviceInfosList As Collection = Nothing

        Try

            Using sExcelApp As IExcelProxy = New ExcelProxyClass()

                Try

                    '''''''''
                    'PREPARE'
                    '''''''''

                    Using New ActiveFormWaitCursor()

                        '
                        'clone table
                        '
                        sDeviceFunctionsTable = m_GridTable.Copy

                        '
                        'delete test sub tree
                        '
                        For Each sCommandRow In sDeviceFunctionsTable.Select(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.ParentColumn.ColumnName & " LIKE 'NORLANIATest*'")
                            ' Rows whose parent ID starts with "NORLANIATest" are dropped;
                            ' AcceptChanges then removes the deleted rows from the table.
                            sCommandRow.Delete()
                        Next
                        sDeviceFunctionsTable.AcceptChanges()

                        '
                        'remove technical table columns
                        '
                        sDeviceFunctionsTable.Columns.Remove(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.IDColumn.ColumnName)
                        ' Tree item ID, parent, icon, comment and the command's tree item column
                        ' are removed; the command ID column stays until the export has used it to
                        ' find specification commands.
                        sDeviceFunctionsTable.Columns.Remove(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.ParentColumn.ColumnName)
                        sDeviceFunctionsTable.Columns.Remove(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.IconIDColumn.ColumnName)
                        sDeviceFunctionsTable.Columns.Remove(Me.dsCommandTree.TreeItems.TableName & "_" & Me.dsCommandTree.TreeItems.CommentColumn.ColumnName)
                        sDeviceFunctionsTable.Columns.Remove(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.TreeItemColumn.ColumnName)

                        '
                        'add work columns
                        '
                        sDeviceFunctionsTable.Columns.Add(COLUMN_NAME_GUI_CMD_CLASS_NAME)
                        sDeviceFunctionsTable.Columns.Add(COLUMN_NAME_NEW_DEVICE_MODEL)
                        sDeviceFunctionsTable.Columns.Add(COLUMN_NAME_NEW_WPF_VIEW_MODEL)

                        '
                        'add firmware columns
                        '
                        sFirmwareList = m_Client.BlCommandManager.GetDeviceModelIdList()
                        ' Keyed by firmware ID so the export can fetch each firmware's
                        ' DeviceInformation.
                        sDeviceInfosList = New Collection
                        For Each sDeviceFirmware In sFirmwareList
                            sDeviceInfosList.Add(New DeviceInformation("", sDeviceFirmware, "", "", "", ""), sDeviceFirmware, Nothing, Nothing)
                            sExcelColumn = sDeviceFunctionsTable.Columns.Add(sDeviceFirmware)
                            ' Captions change only with a specification: '*' for firmware
                            ' unreleased there, parentheses for firmware unreleased or unknown in
                            ' the working tree.
                            If Not IsNothing(aSpecCommandTree) Then
                                If aSpecCommandTree.Commands.IsFirmwareUnreleased(sDeviceFirmware) Then
                                    sExcelColumn.Caption = sDeviceFirmware & "*"
                                ElseIf Me.dsCommandTree.Commands.IsFirmwareUnreleased(sDeviceFirmware) Then
                                    sExcelColumn.Caption = "(" & sDeviceFirmware & ")"
                                ElseIf Not Me.dsCommandTree.Commands.IsFirmwareReleased(sDeviceFirmware) Then
                                    sExcelColumn.Caption = "(" & sDeviceFirmware & ")"
                                End If
                            End If
                        Next

                        ' Only name and type are set; this row has no grid counterpart and gets
                        ' firmware marks only.
                        sCommandRow = sDeviceFunctionsTable.NewRow()
                        sCommandRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.NameColumn.ColumnName) = dMAP110CommandTreeEditor.COMMAND_NAME_UNIT_SCALE_LOOKUP
                        sCommandRow(Me.dsCommandTree.Commands.TableName & "_" & Me.dsCommandTree.Commands.TypeColumn.ColumnName) = GuiCmdBase.CommandTypes.InternalCmd.ToString
                        sDeviceFunctionsTable.Rows.Add(sCommandRow)

                    End Using

                    ''''''''''''''''''''''
                    'PROGRESS REPORT SETUP'
                    ''''''''''''''''''''''

                    Using sProgressReport As New PercentageProgressSplash(Me,
                                                                          My.Resources.MAPMessages.IDS_PROGRESS_SPLASH_DEFAULT_TITLE,
                                                                          0,
                                                                          2 * sDeviceFunctionsTable.Rows.Count * sFirmwareList.Count,
                                                                          True,
                                                                          False,
                                                                          1)

                        ''''''''''''''''
                        'REPORT GENERATION'
                        ''''''''''''''''


                        Await Me.ExportCommandTreeReportToExcelAsync(sExcelApp, sDeviceFunctionsTable, sFirmwareList, sDeviceInfosList, sProgressReport, aSpecCommandTree)
                    End Using

                Catch ex As Exception
                    'Continue to finally/dispose block
                    MsgBox(ex.Message, MsgBoxStyle.Critical, "Excel Export")
                Finally

                    ' Excel is shown even after a failed export, since the inner Catch handles
                    ' the exception; whatever was written stays visible.
                    sExcelApp.Visible = True
                End Try

            End Using

        Catch ex As Exception

            ' Reached when creating or disposing the Excel proxy fails; export failures are
            ' handled by the inner Catch.
            MsgBox(ex.Message, MsgBoxStyle.Critical, "Excel Export")

        End Try

    End Sub

    ''' <summary>
    ''' Validation flow: pick a workbook and sheet, load it, refresh command support, build the
    ''' specification tree, validate the working tree against it, report the errors and warnings of
    ''' both trees, then offer a report with specification markers.
    ''' </summary>
    Private Async Sub cmdValidate_Click(sender As Object, e As EventArgs) Handles cmdValidate.Click

        Dim sDeviceCommandsSpecificationSheet As ExcelDocumentUtility = Nothing
        Dim sSpecificationCommandTreeTask As Task(Of CommandTreeDataSetV1) = Nothing
        Dim sWarningList As StringBuilder = Nothing
        Dim sErrorList As StringBuilder = Nothing
        Dim sSpecificationCommandTree As CommandTreeDataSetV1 = Nothing

        If Me.dlgOpenXlsxFile.ShowDialog(Me) = System.Windows.Forms.DialogResult.OK Then

            Try

                Dim sFile As New FileInfo(Me.dlgOpenXlsxFile.FileName)

                ' Read-only workbooks are refused before anything is loaded.
                If sFile.IsReadOnly Then
                    MsgBox(String.Format("The file ""{0}"" must not be write protected.", Me.dlgOpenXlsxFile.FileName), MsgBoxStyle.Information, "Readonly")
                    Return
                End If

                Dim sSheetNames As String() = ExcelDocumentUtility.GetSheetNames(Me.dlgOpenXlsxFile.FileName)
                If IsNothing(sSheetNames) Then
                    Throw New DataException("No WorkSheet found.")
                End If

                Using sCheckDialog As New SelectStringFromListDialog(sSheetNames, 1)

                    sCheckDialog.Text = "Select Device Functions Sheet"

                    If sCheckDialog.ShowDialog(Me) <> System.Windows.Forms.DialogResult.OK Then
                        Return
                    End If

                    sDeviceCommandsSpecificationSheet = New ExcelDocumentUtility

                    '''''''''''''''''''''''''''''''''''''''
                    'LOAD DEVICE FUNCTIONS SHEET IF NEEDED'
                    '''''''''''''''''''''''''''''''''''''''

                    Try

                        Using sSheetReadProgress As New PercentageProgressSplash(Me, _
                                                                                 "Load Device Functions Sheet", _
                                                                                 0, _
                                                                                 768, _
                                                                                 True, _
                                                                                 True, _
                                                                                 1)

                            ' Row events of the sheet table drive the load splash; the handler is
                            ' removed in the Finally.
                            AddHandler sDeviceCommandsSpecificationSheet.m_SheetTable.RowChanged, AddressOf sSheetReadProgress.DataTable_RowAdded

                            Try
                                Await sDeviceCommandsSpecificationSheet.LoadSheetFromFileAsync(Me.dlgOpenXlsxFile.FileName, sCheckDialog.SelectedItem, Me.Tracer, 65536, 16 * 16)
                            Catch ex As Exception
                                Throw
                            Finally
                                RemoveHandler sDeviceCommandsSpecificationSheet.m_SheetTable.RowChanged, AddressOf sSheetReadProgress.DataTable_RowAdded
                            End Try

                        End Using

                    Catch ex As AggregateException
                        ' A load failure arriving as AggregateException is answered with steps to
                        ' open, activate and save the sheet; other exceptions go to the outer
                        ' handlers.
                        MsgBox(String.Format("Unable to read data from sheet ""{0}"". Proceed the following steps and try again:" & vbNewLine & vbNewLine & _
                                             "1. Open File ""{1}""" & vbNewLine & vbNewLine & _
                                             "2. Activate sheet ""{0}""" & vbNewLine & vbNewLine & _
                                             "3. Save file ""{1}""", _
                                             sCheckDialog.SelectedItem, _
                                             Me.dlgOpenXlsxFile.SafeFileName), _
                               MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, _
                               "Activate sheet")
                        Return
                    End Try

                    ' Clears all row errors of the working tree so the reports show only this run.
                    Me.dsCommandTree.ClearErrors()

                    '''''''''''''''''''''''''''''''''
                    'VALIDATE DEVICE FUNCTIONS TABLE'
                    '''''''''''''''''''''''''''''''''

                    Using sFunctionConsistenceProgress As New PercentageProgressSplash(Me,
                                                                                       "Update Device Functions Infos",
                                                                                       0,
                                                                                       512,
                                                                                       True,
                                                                                       True,
                                                                                       1)
                        Await Me.UpdateDeviceFunctionsAdditionalInfosAsync(sFunctionConsistenceProgress)
                    End Using

                    sWarningList = New StringBuilder()
                    sErrorList = New StringBuilder()
                    sSpecificationCommandTree = Nothing

                    '
                    'Validate single with spec table
                    '

                    Using sFunctionValidationProgress As New PercentageProgressSplash(Me,
                                                                                      String.Format("Validate {0} Device Functions", AppDataPath.ShortVisibleProductName),
                                                                                      4,
                                                                                      sDeviceCommandsSpecificationSheet.m_SheetTable.Rows.Count,
                                                                                      True,
                                                                                      False,
                                                                                      1)
                        ' The sheet's row count is the splash maximum.
                        sSpecificationCommandTreeTask = Me.ValidateDeviceCommandsSpecificationAsync(sDeviceCommandsSpecificationSheet.m_SheetTable, sWarningList, sErrorList, sFunctionValidationProgress)
                        Await sSpecificationCommandTreeTask
                        sSpecificationCommandTree = sSpecificationCommandTreeTask.Result
                    End Using

                    '
                    'Validate tree and command compliance 
                    '

                    Using sValidateProgress As New PercentageProgressSplash(Me,
                                                                            "Validate Device Functions Sheet",
                                                                            0,
                                                                            512,
                                                                            True,
                                                                            True,
                                                                            1)

                        AddHandler sDeviceCommandsSpecificationSheet.m_SheetTable.RowChanged, AddressOf sValidateProgress.DataTable_RowAdded

                        Try
                            Await Me.ValidateDeviceFunctionsAsync(sSpecificationCommandTree, sWarningList, sErrorList)
                        Catch inex As Exception
                            Throw
                        Finally

                            RemoveHandler sDeviceCommandsSpecificationSheet.m_SheetTable.RowChanged, AddressOf sValidateProgress.DataTable_RowAdded

                        End Try

                    End Using

                    ' Specification tree first, then the working tree, into the same two lists.
                    Me.ReportCommandTreeErrors(sSpecificationCommandTree, "Specification", sWarningList, sErrorList)
                    Me.ReportCommandTreeErrors(Me.dsCommandTree, "Tool", sWarningList, sErrorList)

                    ' Without errors a success message is shown, with warnings appended if any;
                    ' with errors a warning-level message lists them, followed by any warnings.
                    If sErrorList.Length = 0 Then
                        If sWarningList.Length = 0 Then
                            MessageDialog.Show(Me, Me.dlgOpenXlsxFile.Title, String.Format("Device functions validation successfully done."), MessageDialog.ReportSeverityLevels.Information, FormStartPosition.CenterParent)
                        Else
                            MessageDialog.Show(Me, Me.dlgOpenXlsxFile.Title, String.Format("Device functions validation successfully done." & vbNewLine & vbNewLine & vbNewLine & "WARNINGS:" & vbNewLine & "{0}", sWarningList.ToString), MessageDialog.ReportSeverityLevels.Information, FormStartPosition.CenterParent)
                        End If
                    Else
                        If sWarningList.Length = 0 Then
                            MessageDialog.Show(Me, Me.dlgOpenXlsxFile.Title, String.Format("{0}", sErrorList.ToString), MessageDialog.ReportSeverityLevels.Warning, FormStartPosition.CenterParent)
                        Else
                            MessageDialog.Show(Me, Me.dlgOpenXlsxFile.Title, String.Format("{0}" & vbNewLine & vbNewLine & "WARNINGS:" & vbNewLine & "{1}", sErrorList.ToString, sWarningList.ToString), MessageDialog.ReportSeverityLevels.Warning, FormStartPosition.CenterParent)
                        End If
                    End If

                    ' Passing the specification tree switches the report to specification-aware
                    ' captions and marks.
                    If MsgBoxResult.Yes = MsgBox("Do you want to export functions table to Excel?", MsgBoxStyle.YesNo, Me.cmdReport.ToolTipText) Then
                        Me.ReportCommandTree(sSpecificationCommandTree)
                    End If

                End Using

            Catch ex As AggregateException

                ' For a wrapped failure the inner exception is shown.
                MessageDialog.Show(Me, ex.InnerException, MessageDialog.ReportSeverityLevels.Error, FormStartPosition.CenterScreen)

            Catch ex As Exception

                MessageDialog.Show(Me, ex, MessageDialog.ReportSeverityLevels.Error, FormStartPosition.CenterScreen)

            End Try

        End If

    End Sub

End Class
