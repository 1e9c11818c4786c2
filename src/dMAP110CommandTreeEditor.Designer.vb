<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dMAP110CommandTreeEditor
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dMAP110CommandTreeEditor))
        Me.spcCommands = New System.Windows.Forms.SplitContainer()
        Me.tvCommands = New System.Windows.Forms.TreeView()
        Me.gvCommands = New System.Windows.Forms.DataGridView()
        Me.dsCommandTree = New NORLANIA.dMAP110.Client.Forms.CommandTreeDataSetV1()
        Me.tlbCommands = New System.Windows.Forms.ToolStrip()
        Me.cmdSave = New System.Windows.Forms.ToolStripButton()
        Me.tssCommandsView = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdCommandTreeVisible = New System.Windows.Forms.ToolStripButton()
        Me.cmdCommandGridVisible = New System.Windows.Forms.ToolStripButton()
        Me.tssReport = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdValidate = New System.Windows.Forms.ToolStripButton()
        Me.cmdReport = New System.Windows.Forms.ToolStripButton()
        Me.staCommands = New System.Windows.Forms.StatusStrip()
        Me.dlgOpenXlsxFile = New System.Windows.Forms.OpenFileDialog()
        CType(Me.spcCommands, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcCommands.Panel1.SuspendLayout()
        Me.spcCommands.Panel2.SuspendLayout()
        Me.spcCommands.SuspendLayout()
        CType(Me.gvCommands, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsCommandTree, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlbCommands.SuspendLayout()
        Me.SuspendLayout()
        '
        'spcCommands
        '
        Me.spcCommands.Dock = System.Windows.Forms.DockStyle.Fill
        Me.spcCommands.Location = New System.Drawing.Point(0, 25)
        Me.spcCommands.Name = "spcCommands"
        '
        'spcCommands.Panel1
        '
        Me.spcCommands.Panel1.Controls.Add(Me.tvCommands)
        '
        'spcCommands.Panel2
        '
        Me.spcCommands.Panel2.Controls.Add(Me.gvCommands)
        Me.spcCommands.Size = New System.Drawing.Size(792, 519)
        Me.spcCommands.SplitterDistance = 200
        Me.spcCommands.TabIndex = 1
        '
        'tvCommands
        '
        Me.tvCommands.Dock = System.Windows.Forms.DockStyle.Fill
        Me.tvCommands.Location = New System.Drawing.Point(0, 0)
        Me.tvCommands.Name = "tvCommands"
        Me.tvCommands.Size = New System.Drawing.Size(200, 519)
        Me.tvCommands.TabIndex = 0
        '
        'gvCommands
        '
        Me.gvCommands.AllowUserToAddRows = False
        Me.gvCommands.AllowUserToDeleteRows = False
        Me.gvCommands.AllowUserToResizeRows = False
        Me.gvCommands.CellBorderStyle = System.Windows.Forms.DataGridViewCellBorderStyle.SingleHorizontal
        Me.gvCommands.ColumnHeadersHeight = 110
        Me.gvCommands.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.DisableResizing
        Me.gvCommands.Dock = System.Windows.Forms.DockStyle.Fill
        Me.gvCommands.Location = New System.Drawing.Point(0, 0)
        Me.gvCommands.Name = "gvCommands"
        Me.gvCommands.Size = New System.Drawing.Size(588, 519)
        Me.gvCommands.TabIndex = 0
        '
        'dsCommandTree
        '
        Me.dsCommandTree.DataSetName = "CommandTreeDataSetV1"
        Me.dsCommandTree.Locale = New System.Globalization.CultureInfo("en-US")
        Me.dsCommandTree.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'tlbCommands
        '
        Me.tlbCommands.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSave, Me.tssCommandsView, Me.cmdCommandTreeVisible, Me.cmdCommandGridVisible, Me.tssReport, Me.cmdValidate, Me.cmdReport})
        Me.tlbCommands.Location = New System.Drawing.Point(0, 0)
        Me.tlbCommands.Name = "tlbCommands"
        Me.tlbCommands.Size = New System.Drawing.Size(792, 25)
        Me.tlbCommands.TabIndex = 0
        Me.tlbCommands.Text = "ToolStrip1"
        '
        'cmdSave
        '
        Me.cmdSave.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdSave.Image = My.Resources.MAP_File_SaveDocument
        Me.cmdSave.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdSave.Name = "cmdSave"
        Me.cmdSave.Size = New System.Drawing.Size(23, 22)
        Me.cmdSave.Text = "Save"
        '
        'tssCommandsView
        '
        Me.tssCommandsView.Name = "tssCommandsView"
        Me.tssCommandsView.Size = New System.Drawing.Size(6, 25)
        '
        'cmdCommandTreeVisible
        '
        Me.cmdCommandTreeVisible.Checked = True
        Me.cmdCommandTreeVisible.CheckOnClick = True
        Me.cmdCommandTreeVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmdCommandTreeVisible.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdCommandTreeVisible.Image = My.Resources.text_tree1
        Me.cmdCommandTreeVisible.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCommandTreeVisible.Name = "cmdCommandTreeVisible"
        Me.cmdCommandTreeVisible.Size = New System.Drawing.Size(23, 22)
        Me.cmdCommandTreeVisible.Text = "Command tree"
        '
        'cmdCommandGridVisible
        '
        Me.cmdCommandGridVisible.Checked = True
        Me.cmdCommandGridVisible.CheckOnClick = True
        Me.cmdCommandGridVisible.CheckState = System.Windows.Forms.CheckState.Checked
        Me.cmdCommandGridVisible.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdCommandGridVisible.Image = My.Resources.table
        Me.cmdCommandGridVisible.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdCommandGridVisible.Name = "cmdCommandGridVisible"
        Me.cmdCommandGridVisible.Size = New System.Drawing.Size(23, 22)
        Me.cmdCommandGridVisible.Text = "Command grid"
        '
        'tssReport
        '
        Me.tssReport.Name = "tssReport"
        Me.tssReport.Size = New System.Drawing.Size(6, 25)
        '
        'cmdValidate
        '
        Me.cmdValidate.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdValidate.Image = My.Resources.ApproveReject_16x16
        Me.cmdValidate.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdValidate.Name = "cmdValidate"
        Me.cmdValidate.Size = New System.Drawing.Size(23, 22)
        Me.cmdValidate.Text = "Validate functions table according specification"
        '
        'cmdReport
        '
        Me.cmdReport.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdReport.Image = My.Resources.MAP_Excel
        Me.cmdReport.ImageTransparentColor = System.Drawing.Color.Magenta
        Me.cmdReport.Name = "cmdReport"
        Me.cmdReport.Size = New System.Drawing.Size(23, 22)
        Me.cmdReport.Text = "Report functions table"
        '
        'staCommands
        '
        Me.staCommands.Location = New System.Drawing.Point(0, 544)
        Me.staCommands.Name = "staCommands"
        Me.staCommands.Size = New System.Drawing.Size(792, 22)
        Me.staCommands.TabIndex = 2
        Me.staCommands.Text = "StatusStrip1"
        '
        'dlgOpenXlsxFile
        '
        Me.dlgOpenXlsxFile.Filter = "MAP110 Functional Overview file (*.xlsx)|*.xlsx|All files (*.*)|*.*"
        Me.dlgOpenXlsxFile.RestoreDirectory = True
        Me.dlgOpenXlsxFile.Title = "Open MAP110 Functional Overview"
        '
        'dMAP110CommandTreeEditor
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(792, 566)
        Me.Controls.Add(Me.spcCommands)
        Me.Controls.Add(Me.tlbCommands)
        Me.Controls.Add(Me.staCommands)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MinimizeBox = False
        Me.Name = "dMAP110CommandTreeEditor"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = ".MAP110 Command Editor"
        Me.spcCommands.Panel1.ResumeLayout(False)
        Me.spcCommands.Panel2.ResumeLayout(False)
        CType(Me.spcCommands, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcCommands.ResumeLayout(False)
        CType(Me.gvCommands, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsCommandTree, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlbCommands.ResumeLayout(False)
        Me.tlbCommands.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents spcCommands As System.Windows.Forms.SplitContainer
    Friend WithEvents tvCommands As System.Windows.Forms.TreeView
    Friend WithEvents gvCommands As System.Windows.Forms.DataGridView
    Private WithEvents dsCommandTree As CommandTreeDataSetV1
    Friend WithEvents tlbCommands As System.Windows.Forms.ToolStrip
    Friend WithEvents staCommands As System.Windows.Forms.StatusStrip
    Friend WithEvents cmdSave As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssCommandsView As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdCommandTreeVisible As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdCommandGridVisible As System.Windows.Forms.ToolStripButton
    Friend WithEvents tssReport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdReport As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdValidate As System.Windows.Forms.ToolStripButton
    Friend WithEvents dlgOpenXlsxFile As System.Windows.Forms.OpenFileDialog
End Class
