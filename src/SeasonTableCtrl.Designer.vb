<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SeasonTableCtrl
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

    Friend WithEvents SeasonDG As System.Windows.Forms.DataGrid
    Friend WithEvents ContextMenuSeasonTable As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPaste As System.Windows.Forms.MenuItem
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SeasonTableCtrl))
        Me.SeasonDG = New System.Windows.Forms.DataGrid()
        Me.ContextMenuSeasonTable = New System.Windows.Forms.ContextMenu()
        Me.MenuItemCopy = New System.Windows.Forms.MenuItem()
        Me.MenuItemPaste = New System.Windows.Forms.MenuItem()
        CType(Me.SeasonDG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SeasonDG
        '
        Me.SeasonDG.AllowNavigation = False
        Me.SeasonDG.ContextMenu = Me.ContextMenuSeasonTable
        Me.SeasonDG.DataMember = ""
        resources.ApplyResources(Me.SeasonDG, "SeasonDG")
        Me.SeasonDG.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.SeasonDG.Name = "SeasonDG"
        '
        'ContextMenuSeasonTable
        '
        Me.ContextMenuSeasonTable.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemCopy, Me.MenuItemPaste})
        '
        'MenuItemCopy
        '
        Me.MenuItemCopy.Index = 0
        resources.ApplyResources(Me.MenuItemCopy, "MenuItemCopy")
        '
        'MenuItemPaste
        '
        Me.MenuItemPaste.Index = 1
        resources.ApplyResources(Me.MenuItemPaste, "MenuItemPaste")
        '
        'SeasonTableCtrl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SeasonDG)
        Me.Name = "SeasonTableCtrl"
        CType(Me.SeasonDG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
