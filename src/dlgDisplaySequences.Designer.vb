<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgDisplaySequences
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle54 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle55 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle56 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle57 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDisplaySequences))
        Dim DataGridViewCellStyle58 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle59 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle60 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle61 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.DisplaySequencesGroupBox = New System.Windows.Forms.GroupBox()
        Me.TimeoutPeriodTextBox = New System.Windows.Forms.MaskedTextBox()
        Me.DisplayObjectListLabel = New System.Windows.Forms.Label()
        Me.ObjectListLabel = New System.Windows.Forms.Label()
        Me.TimeoutPeriodLabel = New System.Windows.Forms.Label()
        Me.ObjectSourceDataGridView = New System.Windows.Forms.DataGridView()
        Me.OBIS_source = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Register_source = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LogicalNameDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdDataBindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.CmdData = New NORLANIA.dMAP110.Common.CmdDisplaySequencesDataSet()
        Me.RemainingNrOfEntriesLabel = New System.Windows.Forms.Label()
        Me.RemainingNrOfEntriesTextBox = New System.Windows.Forms.TextBox()
        Me.AddButton = New System.Windows.Forms.Button()
        Me.NavigationImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.RemoveButton = New System.Windows.Forms.Button()
        Me.ObjectListDataGridView = New System.Windows.Forms.DataGridView()
        Me.ZeroBasedListPosition = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LogicalNameDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.OBIS = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Register = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdDataBindingSource = New System.Windows.Forms.BindingSource(Me.components)
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.MoveUpButton = New System.Windows.Forms.Button()
        Me.MoveDownButton = New System.Windows.Forms.Button()
        Me.ButtonsToolTip = New System.Windows.Forms.ToolTip(Me.components)
        Me.erpAutoScrollNbr = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.DisplaySequencesGroupBox.SuspendLayout()
        CType(Me.ObjectSourceDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdDataBindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectListDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdDataBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.erpAutoScrollNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DisplaySequencesGroupBox
        '
        Me.DisplaySequencesGroupBox.Controls.Add(Me.TimeoutPeriodTextBox)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.DisplayObjectListLabel)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.ObjectListLabel)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.TimeoutPeriodLabel)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.ObjectSourceDataGridView)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.RemainingNrOfEntriesLabel)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.RemainingNrOfEntriesTextBox)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.AddButton)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.RemoveButton)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.ObjectListDataGridView)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.TableLayoutPanel1)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.MoveUpButton)
        Me.DisplaySequencesGroupBox.Controls.Add(Me.MoveDownButton)
        Me.DisplaySequencesGroupBox.Location = New System.Drawing.Point(3, 7)
        Me.DisplaySequencesGroupBox.Name = "DisplaySequencesGroupBox"
        Me.DisplaySequencesGroupBox.Size = New System.Drawing.Size(795, 457)
        Me.DisplaySequencesGroupBox.TabIndex = 1
        Me.DisplaySequencesGroupBox.TabStop = False
        '
        'TimeoutPeriodTextBox
        '
        Me.TimeoutPeriodTextBox.Location = New System.Drawing.Point(578, 405)
        Me.TimeoutPeriodTextBox.Mask = "00000"
        Me.TimeoutPeriodTextBox.Name = "TimeoutPeriodTextBox"
        Me.TimeoutPeriodTextBox.Size = New System.Drawing.Size(36, 20)
        Me.TimeoutPeriodTextBox.TabIndex = 15
        '
        'DisplayObjectListLabel
        '
        Me.DisplayObjectListLabel.AutoSize = True
        Me.DisplayObjectListLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.DisplayObjectListLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.DisplayObjectListLabel.Location = New System.Drawing.Point(391, 18)
        Me.DisplayObjectListLabel.Name = "DisplayObjectListLabel"
        Me.DisplayObjectListLabel.Size = New System.Drawing.Size(113, 13)
        Me.DisplayObjectListLabel.TabIndex = 14
        Me.DisplayObjectListLabel.Text = "Display Object List"
        Me.DisplayObjectListLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ObjectListLabel
        '
        Me.ObjectListLabel.AutoSize = True
        Me.ObjectListLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 7.8!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ObjectListLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.ObjectListLabel.Location = New System.Drawing.Point(7, 18)
        Me.ObjectListLabel.Name = "ObjectListLabel"
        Me.ObjectListLabel.Size = New System.Drawing.Size(68, 13)
        Me.ObjectListLabel.TabIndex = 13
        Me.ObjectListLabel.Text = "Object List"
        Me.ObjectListLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'TimeoutPeriodLabel
        '
        Me.TimeoutPeriodLabel.AutoSize = True
        Me.TimeoutPeriodLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.TimeoutPeriodLabel.Location = New System.Drawing.Point(444, 409)
        Me.TimeoutPeriodLabel.Name = "TimeoutPeriodLabel"
        Me.TimeoutPeriodLabel.Size = New System.Drawing.Size(127, 13)
        Me.TimeoutPeriodLabel.TabIndex = 12
        Me.TimeoutPeriodLabel.Text = "Timeout Period (seconds)"
        Me.TimeoutPeriodLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'ObjectSourceDataGridView
        '
        Me.ObjectSourceDataGridView.AllowUserToAddRows = False
        Me.ObjectSourceDataGridView.AllowUserToDeleteRows = False
        Me.ObjectSourceDataGridView.AllowUserToResizeRows = False
        DataGridViewCellStyle54.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle54.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle54.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle54.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.ObjectSourceDataGridView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle54
        Me.ObjectSourceDataGridView.AutoGenerateColumns = False
        Me.ObjectSourceDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.ObjectSourceDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle55.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle55.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle55.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle55.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle55.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle55.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle55.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectSourceDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle55
        Me.ObjectSourceDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ObjectSourceDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.OBIS_source, Me.Register_source, Me.LogicalNameDataGridViewTextBoxColumn1})
        Me.ObjectSourceDataGridView.DataSource = Me.CmdDataBindingSource1
        DataGridViewCellStyle56.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle56.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle56.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle56.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle56.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle56.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle56.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectSourceDataGridView.DefaultCellStyle = DataGridViewCellStyle56
        Me.ObjectSourceDataGridView.GridColor = System.Drawing.SystemColors.Window
        Me.ObjectSourceDataGridView.Location = New System.Drawing.Point(6, 40)
        Me.ObjectSourceDataGridView.MultiSelect = False
        Me.ObjectSourceDataGridView.Name = "ObjectSourceDataGridView"
        DataGridViewCellStyle57.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle57.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle57.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle57.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle57.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle57.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle57.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectSourceDataGridView.RowHeadersDefaultCellStyle = DataGridViewCellStyle57
        Me.ObjectSourceDataGridView.RowHeadersVisible = False
        Me.ObjectSourceDataGridView.RowTemplate.Height = 24
        Me.ObjectSourceDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ObjectSourceDataGridView.Size = New System.Drawing.Size(341, 360)
        Me.ObjectSourceDataGridView.TabIndex = 3
        '
        'OBIS_source
        '
        Me.OBIS_source.HeaderText = "Logical Name (OBIS)"
        Me.OBIS_source.Name = "OBIS_source"
        Me.OBIS_source.ReadOnly = True
        Me.OBIS_source.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Register_source
        '
        Me.Register_source.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Register_source.HeaderText = "Register"
        Me.Register_source.Name = "Register_source"
        Me.Register_source.ReadOnly = True
        Me.Register_source.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LogicalNameDataGridViewTextBoxColumn1
        '
        Me.LogicalNameDataGridViewTextBoxColumn1.DataPropertyName = "LogicalName"
        Me.LogicalNameDataGridViewTextBoxColumn1.HeaderText = "LogicalName"
        Me.LogicalNameDataGridViewTextBoxColumn1.Name = "LogicalNameDataGridViewTextBoxColumn1"
        Me.LogicalNameDataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.LogicalNameDataGridViewTextBoxColumn1.Visible = False
        '
        'CmdDataBindingSource1
        '
        Me.CmdDataBindingSource1.DataMember = "DisplaySequencesAvailable"
        Me.CmdDataBindingSource1.DataSource = Me.CmdData
        '
        'CmdData
        '
        Me.CmdData.DataSetName = "CmdDataSet"
        Me.CmdData.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'RemainingNrOfEntriesLabel
        '
        Me.RemainingNrOfEntriesLabel.AutoSize = True
        Me.RemainingNrOfEntriesLabel.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RemainingNrOfEntriesLabel.Location = New System.Drawing.Point(240, 409)
        Me.RemainingNrOfEntriesLabel.Name = "RemainingNrOfEntriesLabel"
        Me.RemainingNrOfEntriesLabel.Size = New System.Drawing.Size(147, 13)
        Me.RemainingNrOfEntriesLabel.TabIndex = 6
        Me.RemainingNrOfEntriesLabel.Text = "Remaining Number of Entries:"
        Me.RemainingNrOfEntriesLabel.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'RemainingNrOfEntriesTextBox
        '
        Me.RemainingNrOfEntriesTextBox.Location = New System.Drawing.Point(393, 405)
        Me.RemainingNrOfEntriesTextBox.Name = "RemainingNrOfEntriesTextBox"
        Me.RemainingNrOfEntriesTextBox.ReadOnly = True
        Me.RemainingNrOfEntriesTextBox.Size = New System.Drawing.Size(40, 20)
        Me.RemainingNrOfEntriesTextBox.TabIndex = 7
        '
        'AddButton
        '
        Me.AddButton.ImageKey = "navigate_right2.ico"
        Me.AddButton.ImageList = Me.NavigationImageList
        Me.AddButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.AddButton.Location = New System.Drawing.Point(353, 177)
        Me.AddButton.Name = "AddButton"
        Me.AddButton.Size = New System.Drawing.Size(34, 23)
        Me.AddButton.TabIndex = 1
        Me.AddButton.Tag = "Add"
        Me.AddButton.UseVisualStyleBackColor = True
        '
        'NavigationImageList
        '
        Me.NavigationImageList.ImageStream = CType(resources.GetObject("NavigationImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.NavigationImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.NavigationImageList.Images.SetKeyName(0, "navigate_down.ico")
        Me.NavigationImageList.Images.SetKeyName(1, "navigate_left2.ico")
        Me.NavigationImageList.Images.SetKeyName(2, "navigate_right2.ico")
        Me.NavigationImageList.Images.SetKeyName(3, "navigate_up.ico")
        '
        'RemoveButton
        '
        Me.RemoveButton.ImageKey = "navigate_left2.ico"
        Me.RemoveButton.ImageList = Me.NavigationImageList
        Me.RemoveButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.RemoveButton.Location = New System.Drawing.Point(353, 206)
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Size = New System.Drawing.Size(34, 23)
        Me.RemoveButton.TabIndex = 2
        Me.RemoveButton.Tag = "Remove"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'ObjectListDataGridView
        '
        Me.ObjectListDataGridView.AllowUserToAddRows = False
        Me.ObjectListDataGridView.AllowUserToDeleteRows = False
        Me.ObjectListDataGridView.AllowUserToResizeRows = False
        DataGridViewCellStyle58.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle58.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle58.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle58.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.ObjectListDataGridView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle58
        Me.ObjectListDataGridView.AutoGenerateColumns = False
        Me.ObjectListDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.ObjectListDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle59.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle59.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle59.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle59.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle59.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle59.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle59.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectListDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle59
        Me.ObjectListDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ObjectListDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ZeroBasedListPosition, Me.LogicalNameDataGridViewTextBoxColumn, Me.OBIS, Me.Register})
        Me.ObjectListDataGridView.DataSource = Me.CmdDataBindingSource
        DataGridViewCellStyle60.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle60.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle60.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle60.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle60.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle60.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle60.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ObjectListDataGridView.DefaultCellStyle = DataGridViewCellStyle60
        Me.ObjectListDataGridView.GridColor = System.Drawing.SystemColors.Window
        Me.ObjectListDataGridView.Location = New System.Drawing.Point(393, 40)
        Me.ObjectListDataGridView.MultiSelect = False
        Me.ObjectListDataGridView.Name = "ObjectListDataGridView"
        DataGridViewCellStyle61.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle61.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle61.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle61.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle61.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle61.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle61.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectListDataGridView.RowHeadersDefaultCellStyle = DataGridViewCellStyle61
        Me.ObjectListDataGridView.RowHeadersVisible = False
        Me.ObjectListDataGridView.RowTemplate.Height = 18
        Me.ObjectListDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.ObjectListDataGridView.Size = New System.Drawing.Size(355, 360)
        Me.ObjectListDataGridView.TabIndex = 3
        '
        'ZeroBasedListPosition
        '
        Me.ZeroBasedListPosition.DataPropertyName = "ZeroBasedListPosition"
        Me.ZeroBasedListPosition.HeaderText = "Id"
        Me.ZeroBasedListPosition.Name = "ZeroBasedListPosition"
        Me.ZeroBasedListPosition.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        Me.ZeroBasedListPosition.Width = 30
        '
        'LogicalNameDataGridViewTextBoxColumn
        '
        Me.LogicalNameDataGridViewTextBoxColumn.DataPropertyName = "LogicalName"
        Me.LogicalNameDataGridViewTextBoxColumn.HeaderText = "LogicalName"
        Me.LogicalNameDataGridViewTextBoxColumn.Name = "LogicalNameDataGridViewTextBoxColumn"
        Me.LogicalNameDataGridViewTextBoxColumn.Visible = False
        '
        'OBIS
        '
        Me.OBIS.HeaderText = "Logical Name (OBIS)"
        Me.OBIS.Name = "OBIS"
        Me.OBIS.ReadOnly = True
        Me.OBIS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Register
        '
        Me.Register.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.Register.HeaderText = "Register"
        Me.Register.Name = "Register"
        Me.Register.ReadOnly = True
        Me.Register.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CmdDataBindingSource
        '
        Me.CmdDataBindingSource.DataMember = "DisplaySequencesInMeter"
        Me.CmdDataBindingSource.DataSource = Me.CmdData
        '
        'TableLayoutPanel1
        '
        Me.TableLayoutPanel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TableLayoutPanel1.ColumnCount = 2
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.ColumnStyles.Add(New System.Windows.Forms.ColumnStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Location = New System.Drawing.Point(643, 422)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        Me.TableLayoutPanel1.RowCount = 1
        Me.TableLayoutPanel1.RowStyles.Add(New System.Windows.Forms.RowStyle(System.Windows.Forms.SizeType.Percent, 50.0!))
        Me.TableLayoutPanel1.Size = New System.Drawing.Size(146, 29)
        Me.TableLayoutPanel1.TabIndex = 10
        '
        'Cancel_Button
        '
        Me.Cancel_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.Cancel_Button.Location = New System.Drawing.Point(76, 3)
        Me.Cancel_Button.Name = "Cancel_Button"
        Me.Cancel_Button.Size = New System.Drawing.Size(67, 23)
        Me.Cancel_Button.TabIndex = 1
        Me.Cancel_Button.Text = "Cancel"
        '
        'OK_Button
        '
        Me.OK_Button.Anchor = System.Windows.Forms.AnchorStyles.None
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.OK_Button.Location = New System.Drawing.Point(3, 3)
        Me.OK_Button.Name = "OK_Button"
        Me.OK_Button.Size = New System.Drawing.Size(67, 23)
        Me.OK_Button.TabIndex = 0
        Me.OK_Button.Text = "OK"
        '
        'MoveUpButton
        '
        Me.MoveUpButton.ImageKey = "navigate_up.ico"
        Me.MoveUpButton.ImageList = Me.NavigationImageList
        Me.MoveUpButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveUpButton.Location = New System.Drawing.Point(752, 177)
        Me.MoveUpButton.Name = "MoveUpButton"
        Me.MoveUpButton.Size = New System.Drawing.Size(34, 23)
        Me.MoveUpButton.TabIndex = 4
        Me.MoveUpButton.Tag = "Move Up"
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'MoveDownButton
        '
        Me.MoveDownButton.ImageKey = "navigate_down.ico"
        Me.MoveDownButton.ImageList = Me.NavigationImageList
        Me.MoveDownButton.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.MoveDownButton.Location = New System.Drawing.Point(752, 206)
        Me.MoveDownButton.Name = "MoveDownButton"
        Me.MoveDownButton.Size = New System.Drawing.Size(34, 23)
        Me.MoveDownButton.TabIndex = 5
        Me.MoveDownButton.Tag = "Move Down"
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'erpAutoScrollNbr
        '
        Me.erpAutoScrollNbr.ContainerControl = Me
        '
        'dlgDisplaySequences
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(801, 474)
        Me.Controls.Add(Me.DisplaySequencesGroupBox)
        Me.Name = "dlgDisplaySequences"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Form1"
        Me.DisplaySequencesGroupBox.ResumeLayout(False)
        Me.DisplaySequencesGroupBox.PerformLayout()
        CType(Me.ObjectSourceDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdDataBindingSource1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdData, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.ObjectListDataGridView, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.CmdDataBindingSource, System.ComponentModel.ISupportInitialize).EndInit()
        Me.CmdDataBindingSource.Sort = "ZeroBasedListPosition ASC"
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.erpAutoScrollNbr, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents DisplaySequencesGroupBox As System.Windows.Forms.GroupBox
    Friend WithEvents RemainingNrOfEntriesLabel As System.Windows.Forms.Label
    Friend WithEvents RemainingNrOfEntriesTextBox As System.Windows.Forms.TextBox
    Friend WithEvents AddButton As System.Windows.Forms.Button
    Friend WithEvents RemoveButton As System.Windows.Forms.Button
    Friend WithEvents ObjectListDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents MoveUpButton As System.Windows.Forms.Button
    Friend WithEvents MoveDownButton As System.Windows.Forms.Button
    Friend WithEvents NavigationImageList As System.Windows.Forms.ImageList
    Friend WithEvents ButtonsToolTip As System.Windows.Forms.ToolTip
    Friend WithEvents erpAutoScrollNbr As System.Windows.Forms.ErrorProvider
    Friend WithEvents CmdDataBindingSource As System.Windows.Forms.BindingSource
    Friend WithEvents IDDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RegisterDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OBISDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ObjectSourceDataGridView As System.Windows.Forms.DataGridView
    Friend WithEvents CmdDataBindingSource1 As System.Windows.Forms.BindingSource
    Friend WithEvents IDDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents RegisterDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OBISDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CmdData As NORLANIA.dMAP110.Common.CmdDisplaySequencesDataSet
    Friend WithEvents OBIS_source As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Register_source As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LogicalNameDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TimeoutPeriodLabel As System.Windows.Forms.Label
    Friend WithEvents DisplayObjectListLabel As System.Windows.Forms.Label
    Friend WithEvents ObjectListLabel As System.Windows.Forms.Label
    Friend WithEvents TimeoutPeriodTextBox As System.Windows.Forms.MaskedTextBox
    Friend WithEvents ZeroBasedListPosition As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LogicalNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OBIS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Register As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
