Partial Class DayTablesCtrl
    Inherits System.Windows.Forms.UserControl

    '*** *** User Interface Variables *** ***
#Region ""

    Private components As System.ComponentModel.IContainer

#Region ""

    Friend WithEvents DayTableDG As System.Windows.Forms.DataGrid
    Friend WithEvents ContextMenuDayTable As System.Windows.Forms.ContextMenu
    Friend WithEvents MenuItemCopy As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPaste As System.Windows.Forms.MenuItem

    Protected WithEvents DayTablesImageList As System.Windows.Forms.ImageList

#End Region

#Region ""

    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage10 As System.Windows.Forms.TabPage

#End Region

#Region ""

    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage

#End Region

#Region ""

    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage9 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage11 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage12 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage13 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage14 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage15 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage16 As System.Windows.Forms.TabPage
    Friend WithEvents DayTableTC As System.Windows.Forms.TabControl

#End Region

#End Region

#Region "Destructor"

    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(disposing)
    End Sub

#End Region

#Region "User Interface Designer Generated Code"

    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(DayTablesCtrl))
        Me.DayTablesImageList = New System.Windows.Forms.ImageList(Me.components)
        Me.DayTableDG = New System.Windows.Forms.DataGrid()
        Me.ContextMenuDayTable = New System.Windows.Forms.ContextMenu()
        Me.MenuItemCopy = New System.Windows.Forms.MenuItem()
        Me.MenuItemPaste = New System.Windows.Forms.MenuItem()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.TabPage10 = New System.Windows.Forms.TabPage()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.TabPage11 = New System.Windows.Forms.TabPage()
        Me.TabPage12 = New System.Windows.Forms.TabPage()
        Me.TabPage13 = New System.Windows.Forms.TabPage()
        Me.TabPage14 = New System.Windows.Forms.TabPage()
        Me.TabPage15 = New System.Windows.Forms.TabPage()
        Me.TabPage16 = New System.Windows.Forms.TabPage()
        Me.DayTableTC = New System.Windows.Forms.TabControl()
        CType(Me.DayTableDG, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.DayTableTC.SuspendLayout()
        Me.SuspendLayout()
        '
        'DayTablesImageList
        '
        Me.DayTablesImageList.ImageStream = CType(resources.GetObject("DayTablesImageList.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.DayTablesImageList.TransparentColor = System.Drawing.Color.Transparent
        Me.DayTablesImageList.Images.SetKeyName(0, "")
        Me.DayTablesImageList.Images.SetKeyName(1, "")
        Me.DayTablesImageList.Images.SetKeyName(2, "")
        Me.DayTablesImageList.Images.SetKeyName(3, "")
        Me.DayTablesImageList.Images.SetKeyName(4, "")
        Me.DayTablesImageList.Images.SetKeyName(5, "")
        Me.DayTablesImageList.Images.SetKeyName(6, "")
        Me.DayTablesImageList.Images.SetKeyName(7, "")
        Me.DayTablesImageList.Images.SetKeyName(8, "")
        Me.DayTablesImageList.Images.SetKeyName(9, "")
        Me.DayTablesImageList.Images.SetKeyName(10, "")
        Me.DayTablesImageList.Images.SetKeyName(11, "")
        Me.DayTablesImageList.Images.SetKeyName(12, "")
        Me.DayTablesImageList.Images.SetKeyName(13, "")
        Me.DayTablesImageList.Images.SetKeyName(14, "")
        Me.DayTablesImageList.Images.SetKeyName(15, "")
        '
        'DayTableDG
        '
        Me.DayTableDG.AllowNavigation = False
        Me.DayTableDG.DataMember = ""
        resources.ApplyResources(Me.DayTableDG, "DayTableDG")
        Me.DayTableDG.HeaderForeColor = System.Drawing.SystemColors.ControlText
        Me.DayTableDG.Name = "DayTableDG"
        '
        'ContextMenuDayTable
        '
        Me.ContextMenuDayTable.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemCopy, Me.MenuItemPaste})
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
        'TabPage1
        '
        resources.ApplyResources(Me.TabPage1, "TabPage1")
        Me.TabPage1.Name = "TabPage1"
        '
        'TabPage10
        '
        resources.ApplyResources(Me.TabPage10, "TabPage10")
        Me.TabPage10.Name = "TabPage10"
        '
        'TabPage5
        '
        resources.ApplyResources(Me.TabPage5, "TabPage5")
        Me.TabPage5.Name = "TabPage5"
        '
        'TabPage6
        '
        resources.ApplyResources(Me.TabPage6, "TabPage6")
        Me.TabPage6.Name = "TabPage6"
        '
        'TabPage2
        '
        resources.ApplyResources(Me.TabPage2, "TabPage2")
        Me.TabPage2.Name = "TabPage2"
        '
        'TabPage3
        '
        resources.ApplyResources(Me.TabPage3, "TabPage3")
        Me.TabPage3.Name = "TabPage3"
        '
        'TabPage4
        '
        resources.ApplyResources(Me.TabPage4, "TabPage4")
        Me.TabPage4.Name = "TabPage4"
        '
        'TabPage7
        '
        resources.ApplyResources(Me.TabPage7, "TabPage7")
        Me.TabPage7.Name = "TabPage7"
        '
        'TabPage8
        '
        resources.ApplyResources(Me.TabPage8, "TabPage8")
        Me.TabPage8.Name = "TabPage8"
        '
        'TabPage9
        '
        resources.ApplyResources(Me.TabPage9, "TabPage9")
        Me.TabPage9.Name = "TabPage9"
        '
        'TabPage11
        '
        resources.ApplyResources(Me.TabPage11, "TabPage11")
        Me.TabPage11.Name = "TabPage11"
        '
        'TabPage12
        '
        resources.ApplyResources(Me.TabPage12, "TabPage12")
        Me.TabPage12.Name = "TabPage12"
        '
        'TabPage13
        '
        resources.ApplyResources(Me.TabPage13, "TabPage13")
        Me.TabPage13.Name = "TabPage13"
        '
        'TabPage14
        '
        resources.ApplyResources(Me.TabPage14, "TabPage14")
        Me.TabPage14.Name = "TabPage14"
        '
        'TabPage15
        '
        resources.ApplyResources(Me.TabPage15, "TabPage15")
        Me.TabPage15.Name = "TabPage15"
        '
        'TabPage16
        '
        resources.ApplyResources(Me.TabPage16, "TabPage16")
        Me.TabPage16.Name = "TabPage16"
        '
        'DayTableTC
        '
        Me.DayTableTC.Controls.Add(Me.TabPage1)
        Me.DayTableTC.Controls.Add(Me.TabPage2)
        Me.DayTableTC.Controls.Add(Me.TabPage3)
        Me.DayTableTC.Controls.Add(Me.TabPage4)
        Me.DayTableTC.Controls.Add(Me.TabPage5)
        Me.DayTableTC.Controls.Add(Me.TabPage6)
        Me.DayTableTC.Controls.Add(Me.TabPage7)
        Me.DayTableTC.Controls.Add(Me.TabPage8)
        Me.DayTableTC.Controls.Add(Me.TabPage9)
        Me.DayTableTC.Controls.Add(Me.TabPage10)
        Me.DayTableTC.Controls.Add(Me.TabPage11)
        Me.DayTableTC.Controls.Add(Me.TabPage12)
        Me.DayTableTC.Controls.Add(Me.TabPage13)
        Me.DayTableTC.Controls.Add(Me.TabPage14)
        Me.DayTableTC.Controls.Add(Me.TabPage15)
        Me.DayTableTC.Controls.Add(Me.TabPage16)
        resources.ApplyResources(Me.DayTableTC, "DayTableTC")
        Me.DayTableTC.ImageList = Me.DayTablesImageList
        Me.DayTableTC.Name = "DayTableTC"
        Me.DayTableTC.SelectedIndex = 0
        '
        'DayTablesCtrl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.DayTableDG)
        Me.Controls.Add(Me.DayTableTC)
        Me.Name = "DayTablesCtrl"
        CType(Me.DayTableDG, System.ComponentModel.ISupportInitialize).EndInit()
        Me.DayTableTC.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

#End Region

End Class
