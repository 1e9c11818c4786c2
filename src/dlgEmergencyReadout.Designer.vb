<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEmergencyReadout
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgEmergencyReadout))
        Dim DataGridViewCellStyle9 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.tlpOkCancel = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.gboSelectableData = New System.Windows.Forms.GroupBox()
        Me.dgvSelectableData = New System.Windows.Forms.DataGridView()
        Me.SelectedDataGridViewCheckBoxColumn = New System.Windows.Forms.DataGridViewCheckBoxColumn()
        Me.pnlCommand = New System.Windows.Forms.Panel()
        Me.pnlSelectableData = New System.Windows.Forms.Panel()
        Me.gboWorkingFolder = New System.Windows.Forms.GroupBox()
        Me.txtWorkingFolder = New System.Windows.Forms.TextBox()
        Me.cmdBrowse = New System.Windows.Forms.Button()
        Me.pnlWorkingFolder = New System.Windows.Forms.Panel()
        Me.dlgFolderBrowser = New System.Windows.Forms.FolderBrowserDialog()
        Me.DataGridViewTextBoxColumn1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridViewTextBoxColumn2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ctrlProfileBufferSelector1 = New NORLANIA.dMAP110.Client.Forms.dMAP110ProfileBufferSelector1Control()
        Me.ModelIDDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.LabelDataGridViewTextBoxColumn = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlpOkCancel.SuspendLayout()
        Me.gboSelectableData.SuspendLayout()
        CType(Me.dgvSelectableData, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.pnlCommand.SuspendLayout()
        Me.pnlSelectableData.SuspendLayout()
        Me.gboWorkingFolder.SuspendLayout()
        Me.pnlWorkingFolder.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpOkCancel
        '
        resources.ApplyResources(Me.tlpOkCancel, "tlpOkCancel")
        Me.tlpOkCancel.Controls.Add(Me.cmdOk, 0, 0)
        Me.tlpOkCancel.Controls.Add(Me.cmdCancel, 1, 0)
        Me.tlpOkCancel.Name = "tlpOkCancel"
        '
        'cmdOk
        '
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'gboSelectableData
        '
        resources.ApplyResources(Me.gboSelectableData, "gboSelectableData")
        Me.gboSelectableData.Controls.Add(Me.dgvSelectableData)
        Me.gboSelectableData.Name = "gboSelectableData"
        Me.gboSelectableData.TabStop = False
        '
        'dgvSelectableData
        '
        Me.dgvSelectableData.AllowUserToAddRows = False
        Me.dgvSelectableData.AllowUserToDeleteRows = False
        Me.dgvSelectableData.AllowUserToResizeColumns = False
        Me.dgvSelectableData.AllowUserToResizeRows = False
        resources.ApplyResources(Me.dgvSelectableData, "dgvSelectableData")
        Me.dgvSelectableData.AutoGenerateColumns = False
        Me.dgvSelectableData.BackgroundColor = System.Drawing.SystemColors.Control
        Me.dgvSelectableData.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.dgvSelectableData.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.None
        Me.dgvSelectableData.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvSelectableData.ColumnHeadersVisible = False
        Me.dgvSelectableData.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.SelectedDataGridViewCheckBoxColumn, Me.ModelIDDataGridViewTextBoxColumn, Me.LabelDataGridViewTextBoxColumn})
        Me.dgvSelectableData.DataMember = "SelectableModelData"
        DataGridViewCellStyle9.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle9.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle9.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.SelectionBackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle9.SelectionForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle9.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvSelectableData.DefaultCellStyle = DataGridViewCellStyle9
        Me.dgvSelectableData.Name = "dgvSelectableData"
        Me.dgvSelectableData.RowHeadersVisible = False
        '
        'SelectedDataGridViewCheckBoxColumn
        '
        Me.SelectedDataGridViewCheckBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.AllCells
        Me.SelectedDataGridViewCheckBoxColumn.DataPropertyName = "Selected"
        resources.ApplyResources(Me.SelectedDataGridViewCheckBoxColumn, "SelectedDataGridViewCheckBoxColumn")
        Me.SelectedDataGridViewCheckBoxColumn.Name = "SelectedDataGridViewCheckBoxColumn"
        Me.SelectedDataGridViewCheckBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        '
        'pnlCommand
        '
        Me.pnlCommand.Controls.Add(Me.tlpOkCancel)
        resources.ApplyResources(Me.pnlCommand, "pnlCommand")
        Me.pnlCommand.Name = "pnlCommand"
        '
        'pnlSelectableData
        '
        resources.ApplyResources(Me.pnlSelectableData, "pnlSelectableData")
        Me.pnlSelectableData.Controls.Add(Me.gboSelectableData)
        Me.pnlSelectableData.Name = "pnlSelectableData"
        '
        'gboWorkingFolder
        '
        Me.gboWorkingFolder.Controls.Add(Me.txtWorkingFolder)
        Me.gboWorkingFolder.Controls.Add(Me.cmdBrowse)
        resources.ApplyResources(Me.gboWorkingFolder, "gboWorkingFolder")
        Me.gboWorkingFolder.Name = "gboWorkingFolder"
        Me.gboWorkingFolder.TabStop = False
        '
        'txtWorkingFolder
        '
        resources.ApplyResources(Me.txtWorkingFolder, "txtWorkingFolder")
        Me.txtWorkingFolder.Name = "txtWorkingFolder"
        '
        'cmdBrowse
        '
        resources.ApplyResources(Me.cmdBrowse, "cmdBrowse")
        Me.cmdBrowse.Name = "cmdBrowse"
        '
        'pnlWorkingFolder
        '
        resources.ApplyResources(Me.pnlWorkingFolder, "pnlWorkingFolder")
        Me.pnlWorkingFolder.Controls.Add(Me.gboWorkingFolder)
        Me.pnlWorkingFolder.Name = "pnlWorkingFolder"
        '
        'DataGridViewTextBoxColumn1
        '
        Me.DataGridViewTextBoxColumn1.DataPropertyName = "ModelID"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn1, "DataGridViewTextBoxColumn1")
        Me.DataGridViewTextBoxColumn1.Name = "DataGridViewTextBoxColumn1"
        Me.DataGridViewTextBoxColumn1.ReadOnly = True
        '
        'DataGridViewTextBoxColumn2
        '
        Me.DataGridViewTextBoxColumn2.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.DataGridViewTextBoxColumn2.DataPropertyName = "Label"
        resources.ApplyResources(Me.DataGridViewTextBoxColumn2, "DataGridViewTextBoxColumn2")
        Me.DataGridViewTextBoxColumn2.Name = "DataGridViewTextBoxColumn2"
        Me.DataGridViewTextBoxColumn2.ReadOnly = True
        Me.DataGridViewTextBoxColumn2.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.DataGridViewTextBoxColumn2.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'ctrlProfileBufferSelector1
        '
        Me.ctrlProfileBufferSelector1.ClockStatus = CType(-1, NORLANIA.MAP.Common.DlmsTypes.ClockStatusBits)
        resources.ApplyResources(Me.ctrlProfileBufferSelector1, "ctrlProfileBufferSelector1")
        Me.ctrlProfileBufferSelector1.FromToValidationError = Nothing
        Me.ctrlProfileBufferSelector1.Name = "ctrlProfileBufferSelector1"
        Me.ctrlProfileBufferSelector1.Selector1ParameterField = Nothing
        Me.ctrlProfileBufferSelector1.Selector1RestrictingObjectVisible = False
        '
        'ModelIDDataGridViewTextBoxColumn
        '
        Me.ModelIDDataGridViewTextBoxColumn.DataPropertyName = "ModelID"
        resources.ApplyResources(Me.ModelIDDataGridViewTextBoxColumn, "ModelIDDataGridViewTextBoxColumn")
        Me.ModelIDDataGridViewTextBoxColumn.Name = "ModelIDDataGridViewTextBoxColumn"
        Me.ModelIDDataGridViewTextBoxColumn.ReadOnly = True
        '
        'LabelDataGridViewTextBoxColumn
        '
        Me.LabelDataGridViewTextBoxColumn.AutoSizeMode = System.Windows.Forms.DataGridViewAutoSizeColumnMode.Fill
        Me.LabelDataGridViewTextBoxColumn.DataPropertyName = "Label"
        resources.ApplyResources(Me.LabelDataGridViewTextBoxColumn, "LabelDataGridViewTextBoxColumn")
        Me.LabelDataGridViewTextBoxColumn.Name = "LabelDataGridViewTextBoxColumn"
        Me.LabelDataGridViewTextBoxColumn.ReadOnly = True
        Me.LabelDataGridViewTextBoxColumn.Resizable = System.Windows.Forms.DataGridViewTriState.[False]
        Me.LabelDataGridViewTextBoxColumn.SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
        '
        'dlgEmergencyReadout
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.pnlCommand)
        Me.Controls.Add(Me.pnlWorkingFolder)
        Me.Controls.Add(Me.ctrlProfileBufferSelector1)
        Me.Controls.Add(Me.pnlSelectableData)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEmergencyReadout"
        Me.ShowInTaskbar = False
        Me.tlpOkCancel.ResumeLayout(False)
        Me.gboSelectableData.ResumeLayout(False)
        CType(Me.dgvSelectableData, System.ComponentModel.ISupportInitialize).EndInit()
        Me.pnlCommand.ResumeLayout(False)
        Me.pnlSelectableData.ResumeLayout(False)
        Me.pnlSelectableData.PerformLayout()
        Me.gboWorkingFolder.ResumeLayout(False)
        Me.gboWorkingFolder.PerformLayout()
        Me.pnlWorkingFolder.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tlpOkCancel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents ctrlProfileBufferSelector1 As NORLANIA.dMAP110.Client.Forms.dMAP110ProfileBufferSelector1Control
    Friend WithEvents gboSelectableData As System.Windows.Forms.GroupBox
    Friend WithEvents pnlCommand As System.Windows.Forms.Panel
    Friend WithEvents pnlSelectableData As System.Windows.Forms.Panel
    Friend WithEvents gboWorkingFolder As System.Windows.Forms.GroupBox
    Friend WithEvents cmdBrowse As System.Windows.Forms.Button
    Friend WithEvents txtWorkingFolder As System.Windows.Forms.TextBox
    Friend WithEvents pnlWorkingFolder As System.Windows.Forms.Panel
    Friend WithEvents dlgFolderBrowser As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents dgvSelectableData As DataGridView
    Friend WithEvents SelectedDataGridViewCheckBoxColumn As DataGridViewCheckBoxColumn
    Friend WithEvents ModelIDDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents LabelDataGridViewTextBoxColumn As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn1 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridViewTextBoxColumn2 As DataGridViewTextBoxColumn
End Class
