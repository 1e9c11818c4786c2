<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class SpecialDayTableCtrl
    Inherits System.Windows.Forms.UserControl

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    Friend WithEvents SpecialDayTableDG As System.Windows.Forms.DataGrid
    Friend WithEvents ContextMenuSpecialDayTable As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPaste As System.Windows.Forms.MenuItem
    Friend WithEvents SpecialDayDataGridTableStyle As System.Windows.Forms.DataGridTableStyle

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(SpecialDayTableCtrl))
        Me.SpecialDayTableDG = New System.Windows.Forms.DataGrid()
        Me.ContextMenuSpecialDayTable = New System.Windows.Forms.ContextMenu()
        Me.MenuItemCopy = New System.Windows.Forms.MenuItem()
        Me.MenuItemPaste = New System.Windows.Forms.MenuItem()
        Me.SpecialDayDataGridTableStyle = New System.Windows.Forms.DataGridTableStyle()
        CType(Me.SpecialDayTableDG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SpecialDayTableDG
        '
        Me.SpecialDayTableDG.AllowNavigation = False
        resources.ApplyResources(Me.SpecialDayTableDG, "SpecialDayTableDG")
        Me.SpecialDayTableDG.ContextMenu = Me.ContextMenuSpecialDayTable
        Me.SpecialDayTableDG.DataMember = ""
        Me.SpecialDayTableDG.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.SpecialDayTableDG.Name = "SpecialDayTableDG"
        Me.SpecialDayTableDG.TableStyles.AddRange(New System.Windows.Forms.DataGridTableStyle() {Me.SpecialDayDataGridTableStyle})
        '
        'ContextMenuSpecialDayTable
        '
        Me.ContextMenuSpecialDayTable.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemCopy, Me.MenuItemPaste})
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
        'SpecialDayDataGridTableStyle
        '
        Me.SpecialDayDataGridTableStyle.AlternatingBackColor = System.Drawing.Color.LightGoldenrodYellow
        Me.SpecialDayDataGridTableStyle.BackColor = System.Drawing.Color.LightGray
        Me.SpecialDayDataGridTableStyle.DataGrid = Me.SpecialDayTableDG
        Me.SpecialDayDataGridTableStyle.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.SpecialDayDataGridTableStyle.MappingName = "SPECIAL_DAY"
        '
        'SpecialDayTableCtrl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.SpecialDayTableDG)
        Me.Name = "SpecialDayTableCtrl"
        CType(Me.SpecialDayTableDG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
