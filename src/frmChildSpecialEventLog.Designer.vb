<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmChildSpecialEventLog
    Inherits frmChildBase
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

    Friend WithEvents DataGridTableStyle1 As System.Windows.Forms.DataGridTableStyle
    Friend WithEvents DataGridTextBoxColumn1 As NORLANIA.dMAP110.Client.Forms.MyDataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn2 As NORLANIA.dMAP110.Client.Forms.MyDataGridTextBoxColumn
    Friend WithEvents DataGridTextBoxColumn3 As NORLANIA.dMAP110.Client.Forms.MyDataGridTextBoxColumn
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents DataGrid1 As NORLANIA.dMAP110.Client.Forms.MyDataGrid
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents EventLogContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents DataGrid2 As NORLANIA.dMAP110.Client.Forms.MyDataGrid

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmChildSpecialEventLog))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.EventLogContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.DataGrid2 = New NORLANIA.dMAP110.Client.Forms.MyDataGrid()
        Me.DataGrid1 = New NORLANIA.dMAP110.Client.Forms.MyDataGrid()
        Me.DataGridTableStyle1 = New System.Windows.Forms.DataGridTableStyle()
        Me.DataGridTextBoxColumn1 = New NORLANIA.dMAP110.Client.Forms.MyDataGridTextBoxColumn()
        Me.DataGridTextBoxColumn2 = New NORLANIA.dMAP110.Client.Forms.MyDataGridTextBoxColumn()
        Me.DataGridTextBoxColumn3 = New NORLANIA.dMAP110.Client.Forms.MyDataGridTextBoxColumn()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.EventLogContextMenuStrip.SuspendLayout()
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        Me.SplitContainer1.ContextMenuStrip = Me.EventLogContextMenuStrip
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.Controls.Add(Me.DataGrid2)
        '
        'SplitContainer1.Panel2
        '
        resources.ApplyResources(Me.SplitContainer1.Panel2, "SplitContainer1.Panel2")
        Me.SplitContainer1.Panel2.ContextMenuStrip = Me.EventLogContextMenuStrip
        Me.SplitContainer1.Panel2.Controls.Add(Me.DataGrid1)
        '
        'DataGrid2
        '
        Me.DataGrid2.AllowNavigation = False
        Me.DataGrid2.CaptionVisible = False
        Me.DataGrid2.ContextMenuStrip = Me.EventLogContextMenuStrip
        Me.DataGrid2.DataMember = ""
        resources.ApplyResources(Me.DataGrid2, "DataGrid2")
        Me.DataGrid2.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid2.Name = "DataGrid2"
        Me.DataGrid2.ReadOnly = True
        '
        'DataGrid1
        '
        Me.DataGrid1.AllowNavigation = False
        Me.DataGrid1.CaptionVisible = False
        Me.DataGrid1.ContextMenuStrip = Me.EventLogContextMenuStrip
        Me.DataGrid1.DataMember = ""
        resources.ApplyResources(Me.DataGrid1, "DataGrid1")
        Me.DataGrid1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DataGrid1.Name = "DataGrid1"
        Me.DataGrid1.ReadOnly = True
        '
        'DataGridTableStyle1
        '
        Me.DataGridTableStyle1.DataGrid = Nothing
        Me.DataGridTableStyle1.GridColumnStyles.AddRange(New System.Windows.Forms.DataGridColumnStyle() {Me.DataGridTextBoxColumn1, Me.DataGridTextBoxColumn2, Me.DataGridTextBoxColumn3})
        Me.DataGridTableStyle1.HeaderForeColor = System.Drawing.SystemColors.ControlText
        '
        'DataGridTextBoxColumn1
        '
        Me.DataGridTextBoxColumn1.BlueColor = False
        Me.DataGridTextBoxColumn1.Format = ""
        Me.DataGridTextBoxColumn1.FormatInfo = Nothing
        resources.ApplyResources(Me.DataGridTextBoxColumn1, "DataGridTextBoxColumn1")
        Me.DataGridTextBoxColumn1.RedColor = False
        Me.DataGridTextBoxColumn1.Selectable = False
        Me.DataGridTextBoxColumn1.Sortable = True
        Me.DataGridTextBoxColumn1.TrinityAttrIndex = 0
        '
        'DataGridTextBoxColumn2
        '
        Me.DataGridTextBoxColumn2.BlueColor = False
        Me.DataGridTextBoxColumn2.Format = ""
        Me.DataGridTextBoxColumn2.FormatInfo = Nothing
        resources.ApplyResources(Me.DataGridTextBoxColumn2, "DataGridTextBoxColumn2")
        Me.DataGridTextBoxColumn2.RedColor = False
        Me.DataGridTextBoxColumn2.Selectable = False
        Me.DataGridTextBoxColumn2.Sortable = True
        Me.DataGridTextBoxColumn2.TrinityAttrIndex = 0
        '
        'DataGridTextBoxColumn3
        '
        Me.DataGridTextBoxColumn3.BlueColor = False
        Me.DataGridTextBoxColumn3.Format = ""
        Me.DataGridTextBoxColumn3.FormatInfo = Nothing
        resources.ApplyResources(Me.DataGridTextBoxColumn3, "DataGridTextBoxColumn3")
        Me.DataGridTextBoxColumn3.RedColor = False
        Me.DataGridTextBoxColumn3.Selectable = False
        Me.DataGridTextBoxColumn3.Sortable = True
        Me.DataGridTextBoxColumn3.TrinityAttrIndex = 0
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.SplitContainer1)
        Me.Panel2.Controls.Add(Me.Panel3)
        Me.Panel2.Name = "Panel2"
        '
        'Panel3
        '
        Me.Panel3.ContextMenuStrip = Me.EventLogContextMenuStrip
        Me.Panel3.Controls.Add(Me.Label1)
        resources.ApplyResources(Me.Panel3, "Panel3")
        Me.Panel3.Name = "Panel3"
        '
        'Label1
        '
        resources.ApplyResources(Me.Label1, "Label1")
        Me.Label1.Name = "Label1"
        '
        'frmChildSpecialEventLog
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel2)
        Me.Name = "frmChildSpecialEventLog"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.EventLogContextMenuStrip.ResumeLayout(False)
        CType(Me.DataGrid2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGrid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel2.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

End Class
