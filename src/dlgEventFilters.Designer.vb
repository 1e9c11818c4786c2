<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgEventFilters
    Inherits System.Windows.Forms.Form

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    Friend WithEvents erpEventFilters As System.Windows.Forms.ErrorProvider
    Friend WithEvents dgvFilters As System.Windows.Forms.DataGridView
    Friend WithEvents colNumber As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colName As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents colEnabled As System.Windows.Forms.DataGridViewCheckBoxColumn
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgEventFilters))
        Me.erpEventFilters = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.dgvFilters = New System.Windows.Forms.DataGridView
        Me.colNumber = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colName = New System.Windows.Forms.DataGridViewTextBoxColumn
        Me.colEnabled = New System.Windows.Forms.DataGridViewCheckBoxColumn
        CType(Me.erpEventFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.dgvFilters, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'erpEventFilters
        '
        Me.erpEventFilters.ContainerControl = Me
        resources.ApplyResources(Me.erpEventFilters, "erpEventFilters")
        '
        'dgvFilters
        '
        Me.dgvFilters.AllowUserToAddRows = False
        Me.dgvFilters.AllowUserToDeleteRows = False
        Me.dgvFilters.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.dgvFilters.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.colNumber, Me.colName, Me.colEnabled})
        resources.ApplyResources(Me.dgvFilters, "dgvFilters")
        Me.dgvFilters.Name = "dgvFilters"
        Me.dgvFilters.ReadOnly = True
        Me.dgvFilters.RowTemplate.Height = 24
        '
        'colNumber
        '
        resources.ApplyResources(Me.colNumber, "colNumber")
        Me.colNumber.Name = "colNumber"
        Me.colNumber.ReadOnly = True
        '
        'colName
        '
        resources.ApplyResources(Me.colName, "colName")
        Me.colName.Name = "colName"
        Me.colName.ReadOnly = True
        '
        'colEnabled
        '
        resources.ApplyResources(Me.colEnabled, "colEnabled")
        Me.colEnabled.Name = "colEnabled"
        Me.colEnabled.ReadOnly = True
        '
        'dlgEventFilters
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.dgvFilters)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgEventFilters"
        Me.ShowInTaskbar = False
        CType(Me.erpEventFilters, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.dgvFilters, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
