<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommandTreeControlV1
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CommandTreeControlV1))
        Me.CommandTreeView = New System.Windows.Forms.TreeView()
        Me.TreeContextMenuStrip = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.ExecuteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ContinuousExecuteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.LoadFromFileToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.ExpandAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CollapseAllToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.UserCmdTreesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.CutToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.CopyToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.PasteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.DeleteToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NORLANIAToolStripSeparator = New System.Windows.Forms.ToolStripSeparator()
        Me.ShowAllTreesToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.NewToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.EditToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.ShowItemDetailsToolStripMenuItem = New System.Windows.Forms.ToolStripMenuItem()
        Me.TreeImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.TreeContextMenuStrip.SuspendLayout()
        Me.SuspendLayout()
        '
        'CommandTreeView
        '
        Me.CommandTreeView.AllowDrop = True
        Me.CommandTreeView.BackColor = System.Drawing.SystemColors.Window
        Me.CommandTreeView.ContextMenuStrip = Me.TreeContextMenuStrip
        resources.ApplyResources(Me.CommandTreeView, "CommandTreeView")
        Me.CommandTreeView.HideSelection = False
        Me.CommandTreeView.ImageList = Me.TreeImageList
        Me.CommandTreeView.Name = "CommandTreeView"
        '
        'TreeContextMenuStrip
        '
        Me.TreeContextMenuStrip.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.ExecuteToolStripMenuItem, Me.ContinuousExecuteToolStripMenuItem, Me.LoadFromFileToolStripMenuItem, Me.ToolStripSeparator1, Me.ExpandAllToolStripMenuItem, Me.CollapseAllToolStripMenuItem, Me.UserCmdTreesToolStripMenuItem, Me.ToolStripSeparator2, Me.CutToolStripMenuItem, Me.CopyToolStripMenuItem, Me.PasteToolStripMenuItem, Me.DeleteToolStripMenuItem, Me.NORLANIAToolStripSeparator, Me.ShowAllTreesToolStripMenuItem, Me.NewToolStripMenuItem, Me.EditToolStripMenuItem, Me.ShowItemDetailsToolStripMenuItem})
        Me.TreeContextMenuStrip.Name = "TreeContextMenuStrip"
        resources.ApplyResources(Me.TreeContextMenuStrip, "TreeContextMenuStrip")
        '
        'ExecuteToolStripMenuItem
        '
        resources.ApplyResources(Me.ExecuteToolStripMenuItem, "ExecuteToolStripMenuItem")
        Me.ExecuteToolStripMenuItem.Name = "ExecuteToolStripMenuItem"
        '
        'ContinuousExecuteToolStripMenuItem
        '
        Me.ContinuousExecuteToolStripMenuItem.Image = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.MAP_Command_Repeat
        Me.ContinuousExecuteToolStripMenuItem.Name = "ContinuousExecuteToolStripMenuItem"
        resources.ApplyResources(Me.ContinuousExecuteToolStripMenuItem, "ContinuousExecuteToolStripMenuItem")
        '
        'LoadFromFileToolStripMenuItem
        '
        Me.LoadFromFileToolStripMenuItem.Image = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.MAP_File_OpenDocument
        Me.LoadFromFileToolStripMenuItem.Name = "LoadFromFileToolStripMenuItem"
        resources.ApplyResources(Me.LoadFromFileToolStripMenuItem, "LoadFromFileToolStripMenuItem")
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        resources.ApplyResources(Me.ToolStripSeparator1, "ToolStripSeparator1")
        '
        'ExpandAllToolStripMenuItem
        '
        Me.ExpandAllToolStripMenuItem.Image = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.folder_add
        Me.ExpandAllToolStripMenuItem.Name = "ExpandAllToolStripMenuItem"
        resources.ApplyResources(Me.ExpandAllToolStripMenuItem, "ExpandAllToolStripMenuItem")
        '
        'CollapseAllToolStripMenuItem
        '
        Me.CollapseAllToolStripMenuItem.Image = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.folder_out
        Me.CollapseAllToolStripMenuItem.Name = "CollapseAllToolStripMenuItem"
        resources.ApplyResources(Me.CollapseAllToolStripMenuItem, "CollapseAllToolStripMenuItem")
        '
        'UserCmdTreesToolStripMenuItem
        '
        Me.UserCmdTreesToolStripMenuItem.Image = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.text_tree1
        Me.UserCmdTreesToolStripMenuItem.Name = "UserCmdTreesToolStripMenuItem"
        resources.ApplyResources(Me.UserCmdTreesToolStripMenuItem, "UserCmdTreesToolStripMenuItem")
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        resources.ApplyResources(Me.ToolStripSeparator2, "ToolStripSeparator2")
        '
        'CutToolStripMenuItem
        '
        Me.CutToolStripMenuItem.Name = "CutToolStripMenuItem"
        resources.ApplyResources(Me.CutToolStripMenuItem, "CutToolStripMenuItem")
        '
        'CopyToolStripMenuItem
        '
        Me.CopyToolStripMenuItem.Name = "CopyToolStripMenuItem"
        resources.ApplyResources(Me.CopyToolStripMenuItem, "CopyToolStripMenuItem")
        '
        'PasteToolStripMenuItem
        '
        resources.ApplyResources(Me.PasteToolStripMenuItem, "PasteToolStripMenuItem")
        Me.PasteToolStripMenuItem.Name = "PasteToolStripMenuItem"
        '
        'DeleteToolStripMenuItem
        '
        Me.DeleteToolStripMenuItem.Name = "DeleteToolStripMenuItem"
        resources.ApplyResources(Me.DeleteToolStripMenuItem, "DeleteToolStripMenuItem")
        '
        'NORLANIAToolStripSeparator
        '
        Me.NORLANIAToolStripSeparator.Name = "NORLANIAToolStripSeparator"
        resources.ApplyResources(Me.NORLANIAToolStripSeparator, "NORLANIAToolStripSeparator")
        '
        'ShowAllTreesToolStripMenuItem
        '
        Me.ShowAllTreesToolStripMenuItem.CheckOnClick = True
        Me.ShowAllTreesToolStripMenuItem.Name = "ShowAllTreesToolStripMenuItem"
        resources.ApplyResources(Me.ShowAllTreesToolStripMenuItem, "ShowAllTreesToolStripMenuItem")
        '
        'NewToolStripMenuItem
        '
        Me.NewToolStripMenuItem.Name = "NewToolStripMenuItem"
        resources.ApplyResources(Me.NewToolStripMenuItem, "NewToolStripMenuItem")
        '
        'EditToolStripMenuItem
        '
        resources.ApplyResources(Me.EditToolStripMenuItem, "EditToolStripMenuItem")
        Me.EditToolStripMenuItem.Name = "EditToolStripMenuItem"
        '
        'ShowItemDetailsToolStripMenuItem
        '
        Me.ShowItemDetailsToolStripMenuItem.CheckOnClick = True
        Me.ShowItemDetailsToolStripMenuItem.Name = "ShowItemDetailsToolStripMenuItem"
        resources.ApplyResources(Me.ShowItemDetailsToolStripMenuItem, "ShowItemDetailsToolStripMenuItem")
        '
        'TreeImageList
        '
        Me.TreeImageList.ImageStream = CType(resources.GetObject("TreeImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.TreeImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.TreeImageList.Images.SetKeyName(0, "TreeIco_0_FolderOpen.ico")
        Me.TreeImageList.Images.SetKeyName(1, "TreeIco_1_Read16_16.ico")
        Me.TreeImageList.Images.SetKeyName(2, "TreeIco_2_Write16_16.ico")
        Me.TreeImageList.Images.SetKeyName(3, "TreeIco_3_Execute16_16.ico")
        Me.TreeImageList.Images.SetKeyName(4, "TreeIco_4_Table16_16.ico")
        Me.TreeImageList.Images.SetKeyName(5, "TreeIco_5_Clock16_16.ico")
        Me.TreeImageList.Images.SetKeyName(6, "TreeIco_6_Excel16_16.ico")
        Me.TreeImageList.Images.SetKeyName(7, "TreeIco_7_GSMInstall16_16.ico")
        Me.TreeImageList.Images.SetKeyName(8, "TreeIco_8_Chart16_16.ico")
        Me.TreeImageList.Images.SetKeyName(9, "TreeIco_9_Vector16_16.ico")
        Me.TreeImageList.Images.SetKeyName(10, "TreeIco_10_BlockDiag16_16.ico")
        Me.TreeImageList.Images.SetKeyName(11, "TreeIco_11_XMLExport16_16.ico")
        Me.TreeImageList.Images.SetKeyName(12, "TreeIco_12_Device16_16.ico")
        Me.TreeImageList.Images.SetKeyName(13, "TreeIco_13_WriteTrace16_16.ico")
        Me.TreeImageList.Images.SetKeyName(14, "TreeIco_0_g_FolderOpen.ico")
        Me.TreeImageList.Images.SetKeyName(15, "TreeIco_1_g_Read16_16.ico")
        Me.TreeImageList.Images.SetKeyName(16, "TreeIco_2_g_Write16_16.ico")
        Me.TreeImageList.Images.SetKeyName(17, "TreeIco_3_g_Excecute16_16.ico")
        Me.TreeImageList.Images.SetKeyName(18, "TreeIco_4_g_Table16_16.ico")
        Me.TreeImageList.Images.SetKeyName(19, "TreeIco_5_g_Clock16_16.ico")
        Me.TreeImageList.Images.SetKeyName(20, "TreeIco_6_g_Excel16_16.ico")
        Me.TreeImageList.Images.SetKeyName(21, "TreeIco_7_g_GSMInstall16_16.ico")
        Me.TreeImageList.Images.SetKeyName(22, "TreeIco_8_g_Chart16_16.ico")
        Me.TreeImageList.Images.SetKeyName(23, "TreeIco_9_g_Vector16_16.ico")
        Me.TreeImageList.Images.SetKeyName(24, "TreeIco_10_g_BlockDiag16_16.ico")
        Me.TreeImageList.Images.SetKeyName(25, "TreeIco_11_g_XMLExport16_16.ico")
        Me.TreeImageList.Images.SetKeyName(26, "TreeIco_12_g_Device16_16.ico")
        Me.TreeImageList.Images.SetKeyName(27, "TreeIco_13_g_WriteTrace16_16.ico")
        '
        'CommandTreeControlV1
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.CommandTreeView)
        Me.Name = "CommandTreeControlV1"
        Me.TreeContextMenuStrip.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Public WithEvents CommandTreeView As System.Windows.Forms.TreeView
    Friend WithEvents TreeImageList As System.Windows.Forms.ImageList
    Friend WithEvents TreeContextMenuStrip As System.Windows.Forms.ContextMenuStrip
    Friend WithEvents ExecuteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ContinuousExecuteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents LoadFromFileToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents UserCmdTreesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents CutToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CopyToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents PasteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents DeleteToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ExpandAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents CollapseAllToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NewToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents EditToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents ShowItemDetailsToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
    Friend WithEvents NORLANIAToolStripSeparator As System.Windows.Forms.ToolStripSeparator
    Friend WithEvents ShowAllTreesToolStripMenuItem As System.Windows.Forms.ToolStripMenuItem
End Class
