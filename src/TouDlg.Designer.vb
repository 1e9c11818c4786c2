Partial Class TouDlg
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing Then
            If Not (Me.components Is Nothing) Then
                Me.components.Dispose()
            End If
        End If

        MyBase.Dispose(disposing)
    End Sub

    Friend WithEvents ErrorProviderTOU As System.Windows.Forms.ErrorProvider

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents SeasonTabCtrl As System.Windows.Forms.TabControl
    Friend WithEvents ActiveTouPage As System.Windows.Forms.TabPage
    Friend WithEvents PassiveTouPage As System.Windows.Forms.TabPage
    Friend WithEvents SpecialDayPage As System.Windows.Forms.TabPage
    Friend WithEvents SpecialDayTableCtrl As NORLANIA.dMAP110.Client.Forms.SpecialDayTableCtrl
    Friend WithEvents DayTablesCtrl As NORLANIA.dMAP110.Client.Forms.DayTablesCtrl
    Friend WithEvents IDactive As System.Windows.Forms.TextBox
    Friend WithEvents IDpassive As System.Windows.Forms.TextBox
    Friend WithEvents IDactiveLabel As System.Windows.Forms.Label
    Friend WithEvents IDpassiveLabel As System.Windows.Forms.Label
    Friend WithEvents EmergencySettingsCtrl As NORLANIA.dMAP110.Client.Forms.EmergencySettingsCtrl
    Friend WithEvents activatePassiveTOUcb As System.Windows.Forms.CheckBox
    Friend WithEvents SeasonTableCtrl As SeasonTableCtrl
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents MenuItemCopy120 As System.Windows.Forms.MenuItem
    Friend WithEvents MenuItemPaste120 As System.Windows.Forms.MenuItem
    Friend WithEvents cmdLoad As System.Windows.Forms.Button
    Friend WithEvents cmdSave As System.Windows.Forms.Button
    Friend WithEvents EmergencaSettingsPage As System.Windows.Forms.TabPage
    Friend WithEvents DayTablesPanel As System.Windows.Forms.Panel
    Friend WithEvents SeasonTabPanel As System.Windows.Forms.Panel
    Friend WithEvents SeasonTablePanel As System.Windows.Forms.Panel
    Friend WithEvents ActivationDate As NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
    Friend WithEvents TOUDataSet As NORLANIA.MAP.Common.TOUData
    Friend WithEvents TOUContextMenu As System.Windows.Forms.ContextMenu
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TouDlg))
        Me.SeasonTabCtrl = New System.Windows.Forms.TabControl
        Me.ActiveTouPage = New System.Windows.Forms.TabPage
        Me.IDactiveLabel = New System.Windows.Forms.Label
        Me.IDactive = New System.Windows.Forms.TextBox
        Me.PassiveTouPage = New System.Windows.Forms.TabPage
        Me.ActivationDate = New NORLANIA.General.Client.GUILayer.Windows.GlobalizedDateControl
        Me.activatePassiveTOUcb = New System.Windows.Forms.CheckBox
        Me.IDpassiveLabel = New System.Windows.Forms.Label
        Me.IDpassive = New System.Windows.Forms.TextBox
        Me.SpecialDayPage = New System.Windows.Forms.TabPage
        Me.EmergencaSettingsPage = New System.Windows.Forms.TabPage
        Me.cmdOk = New System.Windows.Forms.Button
        Me.cmdCancel = New System.Windows.Forms.Button
        Me.TOUDataSet = New NORLANIA.MAP.Common.TOUData
        Me.TOUContextMenu = New System.Windows.Forms.ContextMenu
        Me.MenuItemCopy120 = New System.Windows.Forms.MenuItem
        Me.MenuItemPaste120 = New System.Windows.Forms.MenuItem
        Me.cmdLoad = New System.Windows.Forms.Button
        Me.cmdSave = New System.Windows.Forms.Button
        Me.SeasonTablePanel = New System.Windows.Forms.Panel
        Me.EmergencySettingsCtrl = New NORLANIA.dMAP110.Client.Forms.EmergencySettingsCtrl
        Me.SpecialDayTableCtrl = New NORLANIA.dMAP110.Client.Forms.SpecialDayTableCtrl
        Me.SeasonTableCtrl = New NORLANIA.dMAP110.Client.Forms.SeasonTableCtrl
        Me.DayTablesPanel = New System.Windows.Forms.Panel
        Me.DayTablesCtrl = New NORLANIA.dMAP110.Client.Forms.DayTablesCtrl
        Me.SeasonTabPanel = New System.Windows.Forms.Panel
        Me.ErrorProviderTOU = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.SeasonTabCtrl.SuspendLayout()
        Me.ActiveTouPage.SuspendLayout()
        Me.PassiveTouPage.SuspendLayout()
        CType(Me.TOUDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SeasonTablePanel.SuspendLayout()
        Me.DayTablesPanel.SuspendLayout()
        Me.SeasonTabPanel.SuspendLayout()
        CType(Me.ErrorProviderTOU, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'SeasonTabCtrl
        '
        Me.SeasonTabCtrl.Controls.Add(Me.ActiveTouPage)
        Me.SeasonTabCtrl.Controls.Add(Me.PassiveTouPage)
        Me.SeasonTabCtrl.Controls.Add(Me.SpecialDayPage)
        Me.SeasonTabCtrl.Controls.Add(Me.EmergencaSettingsPage)
        resources.ApplyResources(Me.SeasonTabCtrl, "SeasonTabCtrl")
        Me.SeasonTabCtrl.Name = "SeasonTabCtrl"
        Me.SeasonTabCtrl.SelectedIndex = 0
        '
        'ActiveTouPage
        '
        Me.ActiveTouPage.Controls.Add(Me.IDactiveLabel)
        Me.ActiveTouPage.Controls.Add(Me.IDactive)
        resources.ApplyResources(Me.ActiveTouPage, "ActiveTouPage")
        Me.ActiveTouPage.Name = "ActiveTouPage"
        '
        'IDactiveLabel
        '
        resources.ApplyResources(Me.IDactiveLabel, "IDactiveLabel")
        Me.IDactiveLabel.Name = "IDactiveLabel"
        '
        'IDactive
        '
        resources.ApplyResources(Me.IDactive, "IDactive")
        Me.IDactive.Name = "IDactive"
        Me.IDactive.Tag = ""
        '
        'PassiveTouPage
        '
        Me.PassiveTouPage.Controls.Add(Me.ActivationDate)
        Me.PassiveTouPage.Controls.Add(Me.activatePassiveTOUcb)
        Me.PassiveTouPage.Controls.Add(Me.IDpassiveLabel)
        Me.PassiveTouPage.Controls.Add(Me.IDpassive)
        resources.ApplyResources(Me.PassiveTouPage, "PassiveTouPage")
        Me.PassiveTouPage.Name = "PassiveTouPage"
        '
        'ActivationDate
        '
        Me.ActivationDate.CultureInformation = New System.Globalization.CultureInfo("en")
        Me.ActivationDate.CurrentCalendar = CType(resources.GetObject("ActivationDate.CurrentCalendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.ActivationDate, "ActivationDate")
        Me.ActivationDate.Name = "ActivationDate"
        Me.ActivationDate.SupressDay = False
        Me.ActivationDate.SupressYear = False
        Me.ActivationDate.Value = New Date(2006, 3, 13, 11, 56, 50, 344)
        '
        'activatePassiveTOUcb
        '
        resources.ApplyResources(Me.activatePassiveTOUcb, "activatePassiveTOUcb")
        Me.activatePassiveTOUcb.Name = "activatePassiveTOUcb"
        '
        'IDpassiveLabel
        '
        resources.ApplyResources(Me.IDpassiveLabel, "IDpassiveLabel")
        Me.IDpassiveLabel.Name = "IDpassiveLabel"
        '
        'IDpassive
        '
        resources.ApplyResources(Me.IDpassive, "IDpassive")
        Me.IDpassive.Name = "IDpassive"
        '
        'SpecialDayPage
        '
        resources.ApplyResources(Me.SpecialDayPage, "SpecialDayPage")
        Me.SpecialDayPage.Name = "SpecialDayPage"
        '
        'EmergencaSettingsPage
        '
        resources.ApplyResources(Me.EmergencaSettingsPage, "EmergencaSettingsPage")
        Me.EmergencaSettingsPage.Name = "EmergencaSettingsPage"
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'TOUDataSet
        '
        Me.TOUDataSet.DataSetName = "TOUData"
        Me.TOUDataSet.Locale = New System.Globalization.CultureInfo("en-US")
        Me.TOUDataSet.SchemaSerializationMode = System.Data.SchemaSerializationMode.IncludeSchema
        '
        'TOUContextMenu
        '
        Me.TOUContextMenu.MenuItems.AddRange(New System.Windows.Forms.MenuItem() {Me.MenuItemCopy120, Me.MenuItemPaste120})
        '
        'MenuItemCopy120
        '
        Me.MenuItemCopy120.Index = 0
        resources.ApplyResources(Me.MenuItemCopy120, "MenuItemCopy120")
        '
        'MenuItemPaste120
        '
        Me.MenuItemPaste120.Index = 1
        resources.ApplyResources(Me.MenuItemPaste120, "MenuItemPaste120")
        '
        'cmdLoad
        '
        resources.ApplyResources(Me.cmdLoad, "cmdLoad")
        Me.cmdLoad.Name = "cmdLoad"
        '
        'cmdSave
        '
        Me.cmdSave.BackgroundImage = My.Resources.save_as
        resources.ApplyResources(Me.cmdSave, "cmdSave")
        Me.cmdSave.Name = "cmdSave"
        '
        'SeasonTablePanel
        '
        Me.SeasonTablePanel.Controls.Add(Me.EmergencySettingsCtrl)
        Me.SeasonTablePanel.Controls.Add(Me.SpecialDayTableCtrl)
        Me.SeasonTablePanel.Controls.Add(Me.SeasonTableCtrl)
        resources.ApplyResources(Me.SeasonTablePanel, "SeasonTablePanel")
        Me.SeasonTablePanel.Name = "SeasonTablePanel"
        '
        'EmergencySettingsCtrl
        '
        Me.EmergencySettingsCtrl.dataSource = Nothing
        resources.ApplyResources(Me.EmergencySettingsCtrl, "EmergencySettingsCtrl")
        Me.EmergencySettingsCtrl.Name = "EmergencySettingsCtrl"
        Me.EmergencySettingsCtrl.numOfControlSignals = 16
        '
        'SpecialDayTableCtrl
        '
        Me.SpecialDayTableCtrl.Calendar = CType(resources.GetObject("SpecialDayTableCtrl.Calendar"), System.Globalization.Calendar)
        Me.SpecialDayTableCtrl.dataSource = Nothing
        resources.ApplyResources(Me.SpecialDayTableCtrl, "SpecialDayTableCtrl")
        Me.SpecialDayTableCtrl.maxNumberOfSpecialDays = 8
        Me.SpecialDayTableCtrl.Name = "SpecialDayTableCtrl"
        '
        'SeasonTableCtrl
        '
        Me.SeasonTableCtrl.Calendar = CType(resources.GetObject("SeasonTableCtrl.Calendar"), System.Globalization.Calendar)
        resources.ApplyResources(Me.SeasonTableCtrl, "SeasonTableCtrl")
        Me.SeasonTableCtrl.maxNumberOfSeasons = 8
        Me.SeasonTableCtrl.Name = "SeasonTableCtrl"
        Me.SeasonTableCtrl.TOUType = TOUGlobal.TOUTypes.ACTIVE
        '
        'DayTablesPanel
        '
        Me.DayTablesPanel.Controls.Add(Me.DayTablesCtrl)
        resources.ApplyResources(Me.DayTablesPanel, "DayTablesPanel")
        Me.DayTablesPanel.Name = "DayTablesPanel"
        '
        'DayTablesCtrl
        '
        Me.DayTablesCtrl.ControlSignalList = New String() {"E1", "E2", "E3", "E4", "E5", "E6", "P1", "P2", "P3", "P4", "P5", "P6", "K1", "K2", "K3", "Spec"}
        resources.ApplyResources(Me.DayTablesCtrl, "DayTablesCtrl")
        Me.DayTablesCtrl.maxNumOfSwitchingPoints = 8
        Me.DayTablesCtrl.Name = "DayTablesCtrl"
        Me.DayTablesCtrl.numOfDayTables = 16
        Me.DayTablesCtrl.TOUType = TOUGlobal.TOUTypes.ACTIVE
        '
        'SeasonTabPanel
        '
        Me.SeasonTabPanel.Controls.Add(Me.SeasonTabCtrl)
        resources.ApplyResources(Me.SeasonTabPanel, "SeasonTabPanel")
        Me.SeasonTabPanel.Name = "SeasonTabPanel"
        '
        'ErrorProviderTOU
        '
        Me.ErrorProviderTOU.ContainerControl = Me
        '
        'TouDlg
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ContextMenu = Me.TOUContextMenu
        Me.Controls.Add(Me.SeasonTabPanel)
        Me.Controls.Add(Me.DayTablesPanel)
        Me.Controls.Add(Me.SeasonTablePanel)
        Me.Controls.Add(Me.cmdSave)
        Me.Controls.Add(Me.cmdLoad)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "TouDlg"
        Me.ShowInTaskbar = False
        Me.SeasonTabCtrl.ResumeLayout(False)
        Me.ActiveTouPage.ResumeLayout(False)
        Me.ActiveTouPage.PerformLayout()
        Me.PassiveTouPage.ResumeLayout(False)
        Me.PassiveTouPage.PerformLayout()
        CType(Me.TOUDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SeasonTablePanel.ResumeLayout(False)
        Me.DayTablesPanel.ResumeLayout(False)
        Me.SeasonTabPanel.ResumeLayout(False)
        CType(Me.ErrorProviderTOU, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
