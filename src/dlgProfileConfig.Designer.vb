<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgProfileConfig
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgProfileConfig))
        Dim DataGridViewCellStyle1 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle2 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle3 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle4 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.ProfileConfigGroupBox = New System.Windows.Forms.GroupBox()
        Me.CaptureObjectListLabel = New System.Windows.Forms.Label()
        Me.ObjectListLabel = New System.Windows.Forms.Label()
        Me.CapturePeriodLabel = New System.Windows.Forms.Label()
        Me.CapturePeriodComboBox = New System.Windows.Forms.ComboBox()
        Me.ObjectSourceDataGridView = New System.Windows.Forms.DataGridView()
        Me.OBIS_source = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Register_source = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LogicalNameDataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.CmdDataBindingSource1 = New System.Windows.Forms.BindingSource(Me.components)
        Me.CmdData = New NORLANIA.dMAP110.Common.CmdProfileConfigDataSet()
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
        Me.ProfileConfigGroupBox.SuspendLayout()
        CType(Me.ObjectSourceDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdDataBindingSource1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdData, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.ObjectListDataGridView, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.CmdDataBindingSource, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.erpAutoScrollNbr, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'ProfileConfigGroupBox
        '
        Me.ProfileConfigGroupBox.Controls.Add(Me.CaptureObjectListLabel)
        Me.ProfileConfigGroupBox.Controls.Add(Me.ObjectListLabel)
        Me.ProfileConfigGroupBox.Controls.Add(Me.CapturePeriodLabel)
        Me.ProfileConfigGroupBox.Controls.Add(Me.CapturePeriodComboBox)
        Me.ProfileConfigGroupBox.Controls.Add(Me.ObjectSourceDataGridView)
        Me.ProfileConfigGroupBox.Controls.Add(Me.RemainingNrOfEntriesLabel)
        Me.ProfileConfigGroupBox.Controls.Add(Me.RemainingNrOfEntriesTextBox)
        Me.ProfileConfigGroupBox.Controls.Add(Me.AddButton)
        Me.ProfileConfigGroupBox.Controls.Add(Me.RemoveButton)
        Me.ProfileConfigGroupBox.Controls.Add(Me.ObjectListDataGridView)
        Me.ProfileConfigGroupBox.Controls.Add(Me.TableLayoutPanel1)
        Me.ProfileConfigGroupBox.Controls.Add(Me.MoveUpButton)
        Me.ProfileConfigGroupBox.Controls.Add(Me.MoveDownButton)
        resources.ApplyResources(Me.ProfileConfigGroupBox, "ProfileConfigGroupBox")
        Me.ProfileConfigGroupBox.Name = "ProfileConfigGroupBox"
        Me.ProfileConfigGroupBox.TabStop = False
        '
        'CaptureObjectListLabel
        '
        resources.ApplyResources(Me.CaptureObjectListLabel, "CaptureObjectListLabel")
        Me.CaptureObjectListLabel.Name = "CaptureObjectListLabel"
        '
        'ObjectListLabel
        '
        resources.ApplyResources(Me.ObjectListLabel, "ObjectListLabel")
        Me.ObjectListLabel.Name = "ObjectListLabel"
        '
        'CapturePeriodLabel
        '
        resources.ApplyResources(Me.CapturePeriodLabel, "CapturePeriodLabel")
        Me.CapturePeriodLabel.Name = "CapturePeriodLabel"
        '
        'CapturePeriodComboBox
        '
        Me.CapturePeriodComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CapturePeriodComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.CapturePeriodComboBox, "CapturePeriodComboBox")
        Me.CapturePeriodComboBox.Name = "CapturePeriodComboBox"
        '
        'ObjectSourceDataGridView
        '
        Me.ObjectSourceDataGridView.AllowUserToAddRows = False
        Me.ObjectSourceDataGridView.AllowUserToDeleteRows = False
        Me.ObjectSourceDataGridView.AllowUserToResizeColumns = False
        Me.ObjectSourceDataGridView.AllowUserToResizeRows = False
        DataGridViewCellStyle1.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle1.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle1.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle1.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.ObjectSourceDataGridView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle1
        Me.ObjectSourceDataGridView.AutoGenerateColumns = False
        Me.ObjectSourceDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.ObjectSourceDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle2.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle2.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle2.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle2.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle2.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle2.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle2.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectSourceDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle2
        Me.ObjectSourceDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ObjectSourceDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.OBIS_source, Me.Register_source, Me.LogicalNameDataGridViewTextBoxColumn1})
        Me.ObjectSourceDataGridView.DataSource = Me.CmdDataBindingSource1
        DataGridViewCellStyle3.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle3.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle3.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle3.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle3.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle3.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle3.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectSourceDataGridView.DefaultCellStyle = DataGridViewCellStyle3
        Me.ObjectSourceDataGridView.GridColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.ObjectSourceDataGridView, "ObjectSourceDataGridView")
        Me.ObjectSourceDataGridView.MultiSelect = False
        Me.ObjectSourceDataGridView.Name = "ObjectSourceDataGridView"
        DataGridViewCellStyle4.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle4.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle4.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle4.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle4.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle4.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle4.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectSourceDataGridView.RowHeadersDefaultCellStyle = DataGridViewCellStyle4
        Me.ObjectSourceDataGridView.RowHeadersVisible = False
        Me.ObjectSourceDataGridView.RowTemplate.Height = 24
        Me.ObjectSourceDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'OBIS_source
        '
        resources.ApplyResources(Me.OBIS_source, "OBIS_source")
        Me.OBIS_source.Name = "OBIS_source"
        Me.OBIS_source.ReadOnly = True
        Me.OBIS_source.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Register_source
        '
        Me.Register_source.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Register_source, "Register_source")
        Me.Register_source.Name = "Register_source"
        Me.Register_source.ReadOnly = True
        Me.Register_source.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LogicalNameDataGridViewTextBoxColumn1
        '
        Me.LogicalNameDataGridViewTextBoxColumn1.DataPropertyName = "LogicalName"
        resources.ApplyResources(Me.LogicalNameDataGridViewTextBoxColumn1, "LogicalNameDataGridViewTextBoxColumn1")
        Me.LogicalNameDataGridViewTextBoxColumn1.Name = "LogicalNameDataGridViewTextBoxColumn1"
        Me.LogicalNameDataGridViewTextBoxColumn1.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CmdDataBindingSource1
        '
        Me.CmdDataBindingSource1.DataMember = "ProfileConfigAvailable"
        Me.CmdDataBindingSource1.DataSource = Me.CmdData
        '
        'CmdData
        '
        Me.CmdData.DataSetName = "CmdDataSet"
        Me.CmdData.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'RemainingNrOfEntriesLabel
        '
        resources.ApplyResources(Me.RemainingNrOfEntriesLabel, "RemainingNrOfEntriesLabel")
        Me.RemainingNrOfEntriesLabel.Name = "RemainingNrOfEntriesLabel"
        '
        'RemainingNrOfEntriesTextBox
        '
        resources.ApplyResources(Me.RemainingNrOfEntriesTextBox, "RemainingNrOfEntriesTextBox")
        Me.RemainingNrOfEntriesTextBox.Name = "RemainingNrOfEntriesTextBox"
        Me.RemainingNrOfEntriesTextBox.ReadOnly = True
        '
        'AddButton
        '
        resources.ApplyResources(Me.AddButton, "AddButton")
        Me.AddButton.ImageList = Me.NavigationImageList
        Me.AddButton.Name = "AddButton"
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
        resources.ApplyResources(Me.RemoveButton, "RemoveButton")
        Me.RemoveButton.ImageList = Me.NavigationImageList
        Me.RemoveButton.Name = "RemoveButton"
        Me.RemoveButton.Tag = "Remove"
        Me.RemoveButton.UseVisualStyleBackColor = True
        '
        'ObjectListDataGridView
        '
        Me.ObjectListDataGridView.AllowUserToAddRows = False
        Me.ObjectListDataGridView.AllowUserToDeleteRows = False
        Me.ObjectListDataGridView.AllowUserToResizeColumns = False
        Me.ObjectListDataGridView.AllowUserToResizeRows = False
        DataGridViewCellStyle5.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        Me.ObjectListDataGridView.AlternatingRowsDefaultCellStyle = DataGridViewCellStyle5
        Me.ObjectListDataGridView.AutoGenerateColumns = False
        Me.ObjectListDataGridView.BackgroundColor = System.Drawing.SystemColors.Window
        Me.ObjectListDataGridView.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectListDataGridView.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle6
        Me.ObjectListDataGridView.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.ObjectListDataGridView.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.ZeroBasedListPosition, Me.LogicalNameDataGridViewTextBoxColumn, Me.OBIS, Me.Register})
        Me.ObjectListDataGridView.DataSource = Me.CmdDataBindingSource
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Courier New", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.ObjectListDataGridView.DefaultCellStyle = DataGridViewCellStyle7
        Me.ObjectListDataGridView.GridColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.ObjectListDataGridView, "ObjectListDataGridView")
        Me.ObjectListDataGridView.MultiSelect = False
        Me.ObjectListDataGridView.Name = "ObjectListDataGridView"
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle8.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle8.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle8.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle8.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.ObjectListDataGridView.RowHeadersDefaultCellStyle = DataGridViewCellStyle8
        Me.ObjectListDataGridView.RowHeadersVisible = False
        Me.ObjectListDataGridView.RowTemplate.Height = 18
        Me.ObjectListDataGridView.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        '
        'ZeroBasedListPosition
        '
        Me.ZeroBasedListPosition.DataPropertyName = "ZeroBasedListPosition"
        resources.ApplyResources(Me.ZeroBasedListPosition, "ZeroBasedListPosition")
        Me.ZeroBasedListPosition.Name = "ZeroBasedListPosition"
        Me.ZeroBasedListPosition.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'LogicalNameDataGridViewTextBoxColumn
        '
        Me.LogicalNameDataGridViewTextBoxColumn.DataPropertyName = "LogicalName"
        resources.ApplyResources(Me.LogicalNameDataGridViewTextBoxColumn, "LogicalNameDataGridViewTextBoxColumn")
        Me.LogicalNameDataGridViewTextBoxColumn.Name = "LogicalNameDataGridViewTextBoxColumn"
        '
        'OBIS
        '
        resources.ApplyResources(Me.OBIS, "OBIS")
        Me.OBIS.Name = "OBIS"
        Me.OBIS.ReadOnly = True
        Me.OBIS.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'Register
        '
        Me.Register.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        resources.ApplyResources(Me.Register, "Register")
        Me.Register.Name = "Register"
        Me.Register.ReadOnly = True
        Me.Register.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'CmdDataBindingSource
        '
        Me.CmdDataBindingSource.DataMember = "ProfileConfigInMeter"
        Me.CmdDataBindingSource.DataSource = Me.CmdData
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Name = "OK_Button"
        '
        'MoveUpButton
        '
        resources.ApplyResources(Me.MoveUpButton, "MoveUpButton")
        Me.MoveUpButton.ImageList = Me.NavigationImageList
        Me.MoveUpButton.Name = "MoveUpButton"
        Me.MoveUpButton.Tag = "Move Up"
        Me.MoveUpButton.UseVisualStyleBackColor = True
        '
        'MoveDownButton
        '
        resources.ApplyResources(Me.MoveDownButton, "MoveDownButton")
        Me.MoveDownButton.ImageList = Me.NavigationImageList
        Me.MoveDownButton.Name = "MoveDownButton"
        Me.MoveDownButton.Tag = "Move Down"
        Me.MoveDownButton.UseVisualStyleBackColor = True
        '
        'erpAutoScrollNbr
        '
        Me.erpAutoScrollNbr.ContainerControl = Me
        '
        'dlgProfileConfig
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.ProfileConfigGroupBox)
        Me.Name = "dlgProfileConfig"
        Me.ProfileConfigGroupBox.ResumeLayout(False)
        Me.ProfileConfigGroupBox.PerformLayout()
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
    Friend WithEvents ProfileConfigGroupBox As System.Windows.Forms.GroupBox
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
    Friend WithEvents CmdData As NORLANIA.dMAP110.Common.CmdProfileConfigDataSet
    Friend WithEvents OBIS_source As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Register_source As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LogicalNameDataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents ZeroBasedListPosition As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LogicalNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents OBIS As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Register As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents CapturePeriodComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents CapturePeriodLabel As System.Windows.Forms.Label
    Friend WithEvents CaptureObjectListLabel As System.Windows.Forms.Label
    Friend WithEvents ObjectListLabel As System.Windows.Forms.Label
End Class
