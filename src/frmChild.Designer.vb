<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChild
    Inherits NORLANIA.dMAP110.Client.Forms.frmChildBase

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

    Friend WithEvents Grid_ContextMenu As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents mnuctx_Save As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItem3 As System.Windows.Forms.MenuItem
    Friend WithEvents mnuctx_OpenExcel As System.Windows.Forms.MenuItem
    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents mnuctx_Close As System.Windows.Forms.MenuItem
    Friend WithEvents Panel2 As Panel
    Friend WithEvents ToolStripMenuItem_SaveAs As ToolStripMenuItem
    Friend WithEvents ToolStripMenuItem_OpenWithExcel As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents DataGrid1 As MyDataGrid


    '*****************************************************************************
    '* This Windows Form Designer windows is modified manually! Do not change!
    '*****************************************************************************
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChild))
        Me.Grid_ContextMenu = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ToolStripMenuItem_SaveAs = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ToolStripMenuItem_OpenWithExcel = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuctx_Save = New System.Windows.Forms.MenuItem()
        Me.mnuctx_Close = New System.Windows.Forms.MenuItem()
        Me.MenuItem3 = New System.Windows.Forms.MenuItem()
        Me.mnuctx_OpenExcel = New System.Windows.Forms.MenuItem()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.DataGrid1 = New NORLANIA.dMAP110.Client.Forms.MyDataGrid()
        Me.Grid_ContextMenu.SuspendLayout()
        Me.Panel2.SuspendLayout()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Grid_ContextMenu
        '
        Me.Grid_ContextMenu.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ToolStripMenuItem_SaveAs, Me.ToolStripSeparator1, Me.ToolStripMenuItem_OpenWithExcel})
        Me.Grid_ContextMenu.Name = "Grid_ContextMenu"
        resources.ApplyResources(Me.Grid_ContextMenu, "Grid_ContextMenu")
        '
        'ToolStripMenuItem_SaveAs
        '
        Me.ToolStripMenuItem_SaveAs.Image = My.Resources.Resources.save_as
        Me.ToolStripMenuItem_SaveAs.Name = "ToolStripMenuItem_SaveAs"
        resources.ApplyResources(Me.ToolStripMenuItem_SaveAs, "ToolStripMenuItem_SaveAs")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ToolStripMenuItem_OpenWithExcel
        '
        Me.ToolStripMenuItem_OpenWithExcel.Image = My.Resources.Resources.MAP_Excel
        Me.ToolStripMenuItem_OpenWithExcel.Name = "ToolStripMenuItem_OpenWithExcel"
        resources.ApplyResources(Me.ToolStripMenuItem_OpenWithExcel, "ToolStripMenuItem_OpenWithExcel")
        '
        'mnuctx_Save
        '
        Me.mnuctx_Save.Index = -1
        resources.ApplyResources(Me.mnuctx_Save, "mnuctx_Save")
        '
        'mnuctx_Close
        '
        resources.ApplyResources(Me.mnuctx_Close, "mnuctx_Close")
        Me.mnuctx_Close.Index = -1
        '
        'MenuItem3
        '
        Me.MenuItem3.Index = -1
        resources.ApplyResources(Me.MenuItem3, "MenuItem3")
        '
        'mnuctx_OpenExcel
        '
        Me.mnuctx_OpenExcel.Index = -1
        resources.ApplyResources(Me.mnuctx_OpenExcel, "mnuctx_OpenExcel")
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Nothing
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        '
        'Panel2
        '
        Me.Panel2.ContextMenuStrip = Me.Grid_ContextMenu
        Me.Panel2.Controls.Add(Me.DataGrid1)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowNavigation = False
        Me.DataGrid1.CaptionVisible = False
        Me.DataGrid1.ContextMenuStrip = Me.Grid_ContextMenu
        Me.DataGrid1.DataMember = ""
        resources.ApplyResources(Me.DataGrid1, "DataGrid1")
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = True
        '
        'frmChild
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel2)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "frmChild"
        Me.Grid_ContextMenu.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
