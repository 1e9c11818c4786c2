<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFormBrowser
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
    Friend WithEvents pnlForms As System.Windows.Forms.Panel
    Friend WithEvents dlgBrowseFolder As System.Windows.Forms.FolderBrowserDialog
    Friend WithEvents stsCockpit As System.Windows.Forms.StatusStrip
    Friend WithEvents prgStatus As System.Windows.Forms.ToolStripProgressBar

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFormBrowser))
        Me.pnlForms = New System.Windows.Forms.Panel()
        Me.scnForms = New System.Windows.Forms.SplitContainer()
        Me.dgvValidForms = New System.Windows.Forms.DataGridView()
        Me.colValidFormsName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValidFormsTitle = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValidFormsAssemblyName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValidFormsWidth = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValidFormsHeight = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colValidFormsFormObject = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.bsFormBrowser = New System.Windows.Forms.BindingSource(Me.components)
        Me.dsFormBrowser = New NORLANIA.dMAP110.Client.Forms.dlgFormBrowserDataSet()
        Me.tlbValidForms = New System.Windows.Forms.ToolStrip()
        Me.cmdExportSelectedForms = New System.Windows.Forms.ToolStripButton()
        Me.cmdExportAllForms = New System.Windows.Forms.ToolStripButton()
        Me.tlsExport = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdCloseAllForms = New System.Windows.Forms.ToolStripButton()
        Me.tlsClose = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdBrowseFolder = New System.Windows.Forms.ToolStripButton()
        Me.txtExportPath = New System.Windows.Forms.ToolStripTextBox()
        Me.dgvInvalidForms = New System.Windows.Forms.DataGridView()
        Me.colInvalidFormsName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvalidFormsAssemblyName = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvalidFormsInnerException = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.colInvalidFormsException = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.tlbInvalidForms = New System.Windows.Forms.ToolStrip()
        Me.dlgBrowseFolder = New System.Windows.Forms.FolderBrowserDialog()
        Me.stsCockpit = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgStatus = New System.Windows.Forms.ToolStripProgressBar()
        Me.epvFormBrowser = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.pnlForms.SuspendLayout()
        CType(Me.scnForms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.scnForms.Panel1.SuspendLayout()
        Me.scnForms.Panel2.SuspendLayout()
        Me.scnForms.SuspendLayout()
        CType(Me.dgvValidForms, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.bsFormBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dsFormBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.tlbValidForms.SuspendLayout()
        CType(Me.dgvInvalidForms, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.stsCockpit.SuspendLayout()
        CType(Me.epvFormBrowser, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'pnlForms
        '
        Me.pnlForms.Controls.Add(Me.scnForms)
        resources.ApplyResources(Me.pnlForms, "pnlForms")
        Me.pnlForms.Name = "pnlForms"
        '
        'scnForms
        '
        resources.ApplyResources(Me.scnForms, "scnForms")
        Me.scnForms.Name = "scnForms"
        '
        'scnForms.Panel1
        '
        Me.scnForms.Panel1.Controls.Add(Me.dgvValidForms)
        Me.scnForms.Panel1.Controls.Add(Me.tlbValidForms)
        '
        'scnForms.Panel2
        '
        Me.scnForms.Panel2.Controls.Add(Me.dgvInvalidForms)
        Me.scnForms.Panel2.Controls.Add(Me.tlbInvalidForms)
        '
        'dgvValidForms
        '
        Me.dgvValidForms.AllowUserToAddRows = False
        Me.dgvValidForms.AllowUserToDeleteRows = False
        Me.dgvValidForms.AutoGenerateColumns = False
        Me.dgvValidForms.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvValidForms.BackgroundColor = System.Drawing.Color.White
        Me.dgvValidForms.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.dgvValidForms.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvValidForms.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colValidFormsName, Me.colValidFormsTitle, Me.colValidFormsAssemblyName, Me.colValidFormsWidth, Me.colValidFormsHeight, Me.colValidFormsFormObject})
        Me.dgvValidForms.DataMember = "ValidForms"
        Me.dgvValidForms.DataSource = Me.bsFormBrowser
        resources.ApplyResources(Me.dgvValidForms, "dgvValidForms")
        Me.dgvValidForms.Name = "dgvValidForms"
        Me.dgvValidForms.ReadOnly = True
        Me.dgvValidForms.RowTemplate.Height = 24
        Me.dgvValidForms.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvValidForms.ShowEditingIcon = False
        '
        'colValidFormsName
        '
        Me.colValidFormsName.DataPropertyName = "Name"
        resources.ApplyResources(Me.colValidFormsName, "colValidFormsName")
        Me.colValidFormsName.Name = "colValidFormsName"
        Me.colValidFormsName.ReadOnly = True
        '
        'colValidFormsTitle
        '
        Me.colValidFormsTitle.DataPropertyName = "Title"
        resources.ApplyResources(Me.colValidFormsTitle, "colValidFormsTitle")
        Me.colValidFormsTitle.Name = "colValidFormsTitle"
        Me.colValidFormsTitle.ReadOnly = True
        '
        'colValidFormsAssemblyName
        '
        Me.colValidFormsAssemblyName.DataPropertyName = "AssemblyName"
        resources.ApplyResources(Me.colValidFormsAssemblyName, "colValidFormsAssemblyName")
        Me.colValidFormsAssemblyName.Name = "colValidFormsAssemblyName"
        Me.colValidFormsAssemblyName.ReadOnly = True
        '
        'colValidFormsWidth
        '
        Me.colValidFormsWidth.DataPropertyName = "Width"
        resources.ApplyResources(Me.colValidFormsWidth, "colValidFormsWidth")
        Me.colValidFormsWidth.Name = "colValidFormsWidth"
        Me.colValidFormsWidth.ReadOnly = True
        '
        'colValidFormsHeight
        '
        Me.colValidFormsHeight.DataPropertyName = "Height"
        resources.ApplyResources(Me.colValidFormsHeight, "colValidFormsHeight")
        Me.colValidFormsHeight.Name = "colValidFormsHeight"
        Me.colValidFormsHeight.ReadOnly = True
        '
        'colValidFormsFormObject
        '
        Me.colValidFormsFormObject.DataPropertyName = "FormObject"
        resources.ApplyResources(Me.colValidFormsFormObject, "colValidFormsFormObject")
        Me.colValidFormsFormObject.Name = "colValidFormsFormObject"
        Me.colValidFormsFormObject.ReadOnly = True
        '
        'bsFormBrowser
        '
        Me.bsFormBrowser.DataSource = Me.dsFormBrowser
        Me.bsFormBrowser.Position = 0
        '
        'dsFormBrowser
        '
        Me.dsFormBrowser.DataSetName = "dlgFormBrowserDataSet"
        Me.dsFormBrowser.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'tlbValidForms
        '
        resources.ApplyResources(Me.tlbValidForms, "tlbValidForms")
        Me.tlbValidForms.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdExportSelectedForms, Me.cmdExportAllForms, Me.tlsExport, Me.cmdCloseAllForms, Me.tlsClose, Me.cmdBrowseFolder, Me.txtExportPath})
        Me.tlbValidForms.Name = "tlbValidForms"
        '
        'cmdExportSelectedForms
        '
        Me.cmdExportSelectedForms.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdExportSelectedForms.Image = My.Resources.Resources.screenshot
        resources.ApplyResources(Me.cmdExportSelectedForms, "cmdExportSelectedForms")
        Me.cmdExportSelectedForms.Name = "cmdExportSelectedForms"
        '
        'cmdExportAllForms
        '
        Me.cmdExportAllForms.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdExportAllForms.Image = My.Resources.Resources.photos
        resources.ApplyResources(Me.cmdExportAllForms, "cmdExportAllForms")
        Me.cmdExportAllForms.Name = "cmdExportAllForms"
        '
        'tlsExport
        '
        Me.tlsExport.Name = "tlsExport"
        resources.ApplyResources(Me.tlsExport, "tlsExport")
        '
        'cmdCloseAllForms
        '
        Me.cmdCloseAllForms.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdCloseAllForms.Image = My.Resources.Resources.MAP_DeleteItem
        resources.ApplyResources(Me.cmdCloseAllForms, "cmdCloseAllForms")
        Me.cmdCloseAllForms.Name = "cmdCloseAllForms"
        '
        'tlsClose
        '
        Me.tlsClose.Name = "tlsClose"
        resources.ApplyResources(Me.tlsClose, "tlsClose")
        '
        'cmdBrowseFolder
        '
        Me.cmdBrowseFolder.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdBrowseFolder.Image = My.Resources.Resources.BrowseFolderClassic
        resources.ApplyResources(Me.cmdBrowseFolder, "cmdBrowseFolder")
        Me.cmdBrowseFolder.Name = "cmdBrowseFolder"
        '
        'txtExportPath
        '
        Me.txtExportPath.Name = "txtExportPath"
        resources.ApplyResources(Me.txtExportPath, "txtExportPath")
        '
        'dgvInvalidForms
        '
        Me.dgvInvalidForms.AllowUserToAddRows = False
        Me.dgvInvalidForms.AllowUserToDeleteRows = False
        Me.dgvInvalidForms.AutoGenerateColumns = False
        Me.dgvInvalidForms.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvInvalidForms.BackgroundColor = System.Drawing.Color.White
        Me.dgvInvalidForms.ClipboardCopyMode = System.Windows.Forms.DataGridViewClipboardCopyMode.EnableWithoutHeaderText
        Me.dgvInvalidForms.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvInvalidForms.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colInvalidFormsName, Me.colInvalidFormsAssemblyName, Me.colInvalidFormsInnerException, Me.colInvalidFormsException})
        Me.dgvInvalidForms.DataMember = "InvalidForms"
        Me.dgvInvalidForms.DataSource = Me.bsFormBrowser
        resources.ApplyResources(Me.dgvInvalidForms, "dgvInvalidForms")
        Me.dgvInvalidForms.Name = "dgvInvalidForms"
        Me.dgvInvalidForms.ReadOnly = True
        Me.dgvInvalidForms.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.dgvInvalidForms.ShowEditingIcon = False
        '
        'colInvalidFormsName
        '
        Me.colInvalidFormsName.DataPropertyName = "Name"
        resources.ApplyResources(Me.colInvalidFormsName, "colInvalidFormsName")
        Me.colInvalidFormsName.Name = "colInvalidFormsName"
        Me.colInvalidFormsName.ReadOnly = True
        '
        'colInvalidFormsAssemblyName
        '
        Me.colInvalidFormsAssemblyName.DataPropertyName = "AssemblyName"
        resources.ApplyResources(Me.colInvalidFormsAssemblyName, "colInvalidFormsAssemblyName")
        Me.colInvalidFormsAssemblyName.Name = "colInvalidFormsAssemblyName"
        Me.colInvalidFormsAssemblyName.ReadOnly = True
        '
        'colInvalidFormsInnerException
        '
        Me.colInvalidFormsInnerException.DataPropertyName = "InnerException"
        resources.ApplyResources(Me.colInvalidFormsInnerException, "colInvalidFormsInnerException")
        Me.colInvalidFormsInnerException.Name = "colInvalidFormsInnerException"
        Me.colInvalidFormsInnerException.ReadOnly = True
        '
        'colInvalidFormsException
        '
        Me.colInvalidFormsException.DataPropertyName = "Exception"
        resources.ApplyResources(Me.colInvalidFormsException, "colInvalidFormsException")
        Me.colInvalidFormsException.Name = "colInvalidFormsException"
        Me.colInvalidFormsException.ReadOnly = True
        '
        'tlbInvalidForms
        '
        resources.ApplyResources(Me.tlbInvalidForms, "tlbInvalidForms")
        Me.tlbInvalidForms.Name = "tlbInvalidForms"
        '
        'stsCockpit
        '
        Me.stsCockpit.GripStyle = System.Windows.Forms.ToolStripGripStyle.Visible
        Me.stsCockpit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.prgStatus})
        resources.ApplyResources(Me.stsCockpit, "stsCockpit")
        Me.stsCockpit.Name = "stsCockpit"
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.lblStatus.Name = "lblStatus"
        '
        'prgStatus
        '
        Me.prgStatus.Name = "prgStatus"
        resources.ApplyResources(Me.prgStatus, "prgStatus")
        Me.prgStatus.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'epvFormBrowser
        '
        Me.epvFormBrowser.ContainerControl = Me
        '
        'dlgFormBrowser
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlForms)
        Me.Controls.Add(Me.stsCockpit)
        Me.Name = "dlgFormBrowser"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.pnlForms.ResumeLayout(False)
        Me.scnForms.Panel1.ResumeLayout(False)
        Me.scnForms.Panel2.ResumeLayout(False)
        Me.scnForms.Panel2.PerformLayout()
        CType(Me.scnForms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.scnForms.ResumeLayout(False)
        CType(Me.dgvValidForms, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.bsFormBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dsFormBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.tlbValidForms.ResumeLayout(False)
        Me.tlbValidForms.PerformLayout()
        CType(Me.dgvInvalidForms, System.ComponentModel.ISupportInitialize).EndInit()
        Me.stsCockpit.ResumeLayout(False)
        Me.stsCockpit.PerformLayout()
        CType(Me.epvFormBrowser, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents scnForms As System.Windows.Forms.SplitContainer
    Friend WithEvents dsFormBrowser As NORLANIA.dMAP110.Client.Forms.dlgFormBrowserDataSet
    Friend WithEvents dgvValidForms As System.Windows.Forms.DataGridView
    Friend WithEvents tlbValidForms As System.Windows.Forms.ToolStrip
    Friend WithEvents dgvInvalidForms As System.Windows.Forms.DataGridView
    Friend WithEvents tlbInvalidForms As System.Windows.Forms.ToolStrip
    Friend WithEvents DataGridViewTextBoxColumn1 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents NameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents TitleDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents AssemblyNameDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents WidthDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents HeightDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents LocalizableDataGridViewCheckBoxColumn As System.Windows.Forms.DataGridViewCheckBoxColumn
    Friend WithEvents FormObjectDataGridViewTextBoxColumn As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvalidFormsName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvalidFormsAssemblyName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvalidFormsInnerException As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colInvalidFormsException As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents bsFormBrowser As System.Windows.Forms.BindingSource
    Friend WithEvents cmdExportSelectedForms As System.Windows.Forms.ToolStripButton
    Friend WithEvents cmdExportAllForms As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlsExport As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdCloseAllForms As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlsClose As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents cmdBrowseFolder As System.Windows.Forms.ToolStripButton
    Friend WithEvents txtExportPath As System.Windows.Forms.ToolStripTextBox
    Private WithEvents lblStatus As System.Windows.Forms.ToolStripStatusLabel
    Friend WithEvents colValidFormsName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValidFormsTitle As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValidFormsAssemblyName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValidFormsWidth As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValidFormsHeight As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colValidFormsFormObject As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents epvFormBrowser As System.Windows.Forms.ErrorProvider

End Class
