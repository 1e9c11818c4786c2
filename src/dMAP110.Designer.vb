Partial Class dMAP110
    Inherits MAP.Client.GUILayer.Windows.dMAPClient

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dMAP110))
        Me.spcCmdResult = New System.Windows.Forms.SplitContainer()
        Me.pnlCmdResult = New System.Windows.Forms.Panel()
        Me.tlsDetailView = New System.Windows.Forms.ToolStrip()
        Me.cmdOpenResult = New System.Windows.Forms.ToolStripButton()
        Me.cmdSaveResultAs = New System.Windows.Forms.ToolStripButton()
        Me.cmdCopyClipboard = New System.Windows.Forms.ToolStripButton()
        Me.cmdPrintResult = New System.Windows.Forms.ToolStripButton()
        Me.cmdOpenResultWithExcel = New System.Windows.Forms.ToolStripButton()
        Me.tllDetailViewTitle = New System.Windows.Forms.ToolStripLabel()
        Me.rtbCommandLog = New System.Windows.Forms.RichTextBox()
        Me.mnuCtxTrace = New System.Windows.Forms.ContextMenuStrip(Me.components)
        Me.mnuCtxTrace_Open = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtxTrace_Save = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtxTrace_Copy = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtxTrace_CopySelected = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuCtxTrace_Clear = New System.Windows.Forms.ToolStripMenuItem()
        Me.staMain = New System.Windows.Forms.StatusStrip()
        Me.stlDlmsId = New NORLANIA.General.Client.GUILayer.Windows.ExtendedToolStripStatusLabel()
        Me.stlFwv = New NORLANIA.General.Client.GUILayer.Windows.ExtendedToolStripStatusLabel()
        Me.stlConfigId = New NORLANIA.General.Client.GUILayer.Windows.ExtendedToolStripStatusLabel()
        Me.tlsCommandTracer = New System.Windows.Forms.ToolStrip()
        Me.cmdOpenCommandLog = New System.Windows.Forms.ToolStripButton()
        Me.cmdSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.cmdCopyToClipboard = New System.Windows.Forms.ToolStripButton()
        Me.cmdClear = New System.Windows.Forms.ToolStripButton()
        Me.tllCommandTracerTitle = New System.Windows.Forms.ToolStripLabel()
        Me.spcMain = New System.Windows.Forms.SplitContainer()
        Me.tlsTreeViewBottom = New System.Windows.Forms.ToolStrip()
        Me.tlsTreeViewProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.tlsCancelContinuousExecute = New System.Windows.Forms.ToolStripButton()
        Me.CmdTreeViewControl = New NORLANIA.dMAP110.Client.Forms.CommandTreeControlV1()
        Me.tlsTreeView = New System.Windows.Forms.ToolStrip()
        Me.cboDeviceSerieSelection = New NORLANIA.General.Client.GUILayer.Windows.BindableToolStripComboBox()
        Me.cmdExecuteSelection = New System.Windows.Forms.ToolStripButton()
        Me.cmdExpandTree = New System.Windows.Forms.ToolStripButton()
        Me.cmdColapseTree = New System.Windows.Forms.ToolStripButton()
        Me.tspHighlightAvailableCommands = New System.Windows.Forms.ToolStripSeparator()
        Me.cmdHighlightAvailableCommands = New NORLANIA.General.Client.GUILayer.Windows.BindableToolStripButton()
        Me.cmdContinuousExecuteSelection = New System.Windows.Forms.ToolStripButton()
        Me.cmdTreeOpenFile = New System.Windows.Forms.ToolStripButton()
        CType(Me.TreeTypesDataSet, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.spcCmdResult, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcCmdResult.Panel1.SuspendLayout()
        Me.spcCmdResult.Panel2.SuspendLayout()
        Me.spcCmdResult.SuspendLayout()
        Me.tlsDetailView.SuspendLayout()
        Me.mnuCtxTrace.SuspendLayout()
        Me.staMain.SuspendLayout()
        Me.tlsCommandTracer.SuspendLayout()
        CType(Me.spcMain, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.spcMain.Panel1.SuspendLayout()
        Me.spcMain.Panel2.SuspendLayout()
        Me.spcMain.SuspendLayout()
        Me.tlsTreeViewBottom.SuspendLayout()
        Me.tlsTreeView.SuspendLayout()
        Me.SuspendLayout()
        '
        'MDIParentPrintPreviewDialog
        '
        resources.ApplyResources(Me.MDIParentPrintPreviewDialog, "MDIParentPrintPreviewDialog")
        '
        'MAPCommunicationTracingControl
        '
        resources.ApplyResources(Me.MAPCommunicationTracingControl, "MAPCommunicationTracingControl")
        '
        'splCommunicationLog
        '
        resources.ApplyResources(Me.splCommunicationLog, "splCommunicationLog")
        '
        'pnlSecondMainToolBar
        '
        resources.ApplyResources(Me.pnlSecondMainToolBar, "pnlSecondMainToolBar")
        '
        'pnlFirstMainToolBar
        '
        resources.ApplyResources(Me.pnlFirstMainToolBar, "pnlFirstMainToolBar")
        '
        'spcCmdResult
        '
        Me.spcCmdResult.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.spcCmdResult, "spcCmdResult")
        Me.spcCmdResult.Name = "spcCmdResult"
        '
        'spcCmdResult.Panel1
        '
        resources.ApplyResources(Me.spcCmdResult.Panel1, "spcCmdResult.Panel1")
        Me.spcCmdResult.Panel1.Controls.Add(Me.pnlCmdResult)
        Me.spcCmdResult.Panel1.Controls.Add(Me.tlsDetailView)
        '
        'spcCmdResult.Panel2
        '
        resources.ApplyResources(Me.spcCmdResult.Panel2, "spcCmdResult.Panel2")
        Me.spcCmdResult.Panel2.Controls.Add(Me.rtbCommandLog)
        Me.spcCmdResult.Panel2.Controls.Add(Me.staMain)
        Me.spcCmdResult.Panel2.Controls.Add(Me.tlsCommandTracer)
        '
        'pnlCmdResult
        '
        Me.pnlCmdResult.BackColor = System.Drawing.SystemColors.Window
        Me.pnlCmdResult.BackgroundImage = My.Resources.Resources.LG
        resources.ApplyResources(Me.pnlCmdResult, "pnlCmdResult")
        Me.pnlCmdResult.Name = "pnlCmdResult"
        '
        'tlsDetailView
        '
        Me.tlsDetailView.BackColor = System.Drawing.SystemColors.ControlLight
        Me.tlsDetailView.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlsDetailView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOpenResult, Me.cmdSaveResultAs, Me.cmdCopyClipboard, Me.cmdPrintResult, Me.cmdOpenResultWithExcel, Me.tllDetailViewTitle})
        resources.ApplyResources(Me.tlsDetailView, "tlsDetailView")
        Me.tlsDetailView.Name = "tlsDetailView"
        '
        'cmdOpenResult
        '
        Me.cmdOpenResult.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdOpenResult.Image = My.Resources.Resources.MAP_File_OpenDocument
        resources.ApplyResources(Me.cmdOpenResult, "cmdOpenResult")
        Me.cmdOpenResult.Name = "cmdOpenResult"
        '
        'cmdSaveResultAs
        '
        Me.cmdSaveResultAs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.cmdSaveResultAs, "cmdSaveResultAs")
        Me.cmdSaveResultAs.Image = My.Resources.Resources.save_as
        Me.cmdSaveResultAs.Name = "cmdSaveResultAs"
        '
        'cmdCopyClipboard
        '
        Me.cmdCopyClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.cmdCopyClipboard, "cmdCopyClipboard")
        Me.cmdCopyClipboard.Image = My.Resources.Resources.MAP_Copy
        Me.cmdCopyClipboard.Name = "cmdCopyClipboard"
        '
        'cmdPrintResult
        '
        Me.cmdPrintResult.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.cmdPrintResult, "cmdPrintResult")
        Me.cmdPrintResult.Image = My.Resources.Resources.printer
        Me.cmdPrintResult.Name = "cmdPrintResult"
        '
        'cmdOpenResultWithExcel
        '
        Me.cmdOpenResultWithExcel.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.cmdOpenResultWithExcel, "cmdOpenResultWithExcel")
        Me.cmdOpenResultWithExcel.Image = My.Resources.Resources.MAP_Excel
        Me.cmdOpenResultWithExcel.Name = "cmdOpenResultWithExcel"
        '
        'tllDetailViewTitle
        '
        Me.tllDetailViewTitle.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.tllDetailViewTitle, "tllDetailViewTitle")
        Me.tllDetailViewTitle.ForeColor = System.Drawing.SystemColors.GrayText
        Me.tllDetailViewTitle.Name = "tllDetailViewTitle"
        '
        'rtbCommandLog
        '
        Me.rtbCommandLog.AcceptsTab = True
        Me.rtbCommandLog.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.rtbCommandLog.CausesValidation = False
        Me.rtbCommandLog.ContextMenuStrip = Me.mnuCtxTrace
        Me.rtbCommandLog.Cursor = System.Windows.Forms.Cursors.IBeam
        resources.ApplyResources(Me.rtbCommandLog, "rtbCommandLog")
        Me.rtbCommandLog.Name = "rtbCommandLog"
        '
        'mnuCtxTrace
        '
        Me.mnuCtxTrace.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuCtxTrace_Open, Me.mnuCtxTrace_Save, Me.mnuCtxTrace_Copy, Me.mnuCtxTrace_CopySelected, Me.mnuCtxTrace_Clear})
        Me.mnuCtxTrace.Name = "mnuCtxTrace"
        resources.ApplyResources(Me.mnuCtxTrace, "mnuCtxTrace")
        '
        'mnuCtxTrace_Open
        '
        Me.mnuCtxTrace_Open.Image = My.Resources.Resources.MAP_File_OpenDocument
        Me.mnuCtxTrace_Open.Name = "mnuCtxTrace_Open"
        resources.ApplyResources(Me.mnuCtxTrace_Open, "mnuCtxTrace_Open")
        '
        'mnuCtxTrace_Save
        '
        Me.mnuCtxTrace_Save.Image = My.Resources.Resources.save_as
        Me.mnuCtxTrace_Save.Name = "mnuCtxTrace_Save"
        resources.ApplyResources(Me.mnuCtxTrace_Save, "mnuCtxTrace_Save")
        '
        'mnuCtxTrace_Copy
        '
        Me.mnuCtxTrace_Copy.Image = My.Resources.Resources.MAP_Copy
        Me.mnuCtxTrace_Copy.Name = "mnuCtxTrace_Copy"
        resources.ApplyResources(Me.mnuCtxTrace_Copy, "mnuCtxTrace_Copy")
        '
        'mnuCtxTrace_CopySelected
        '
        Me.mnuCtxTrace_CopySelected.Name = "mnuCtxTrace_CopySelected"
        resources.ApplyResources(Me.mnuCtxTrace_CopySelected, "mnuCtxTrace_CopySelected")
        '
        'mnuCtxTrace_Clear
        '
        Me.mnuCtxTrace_Clear.Image = My.Resources.Resources.MAP_DeleteItem
        Me.mnuCtxTrace_Clear.Name = "mnuCtxTrace_Clear"
        resources.ApplyResources(Me.mnuCtxTrace_Clear, "mnuCtxTrace_Clear")
        '
        'staMain
        '
        Me.staMain.BackColor = System.Drawing.SystemColors.ControlLight
        Me.staMain.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.stlDlmsId, Me.stlFwv, Me.stlConfigId})
        resources.ApplyResources(Me.staMain, "staMain")
        Me.staMain.Name = "staMain"
        Me.staMain.SizingGrip = False
        '
        'stlDlmsId
        '
        Me.stlDlmsId.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.stlDlmsId.Name = "stlDlmsId"
        resources.ApplyResources(Me.stlDlmsId, "stlDlmsId")
        Me.stlDlmsId.Spring = True
        '
        'stlFwv
        '
        Me.stlFwv.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Right
        Me.stlFwv.Name = "stlFwv"
        resources.ApplyResources(Me.stlFwv, "stlFwv")
        Me.stlFwv.Spring = True
        '
        'stlConfigId
        '
        Me.stlConfigId.Name = "stlConfigId"
        resources.ApplyResources(Me.stlConfigId, "stlConfigId")
        Me.stlConfigId.Spring = True
        '
        'tlsCommandTracer
        '
        Me.tlsCommandTracer.BackColor = System.Drawing.SystemColors.ControlLight
        Me.tlsCommandTracer.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlsCommandTracer.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdOpenCommandLog, Me.cmdSaveAs, Me.cmdCopyToClipboard, Me.cmdClear, Me.tllCommandTracerTitle})
        resources.ApplyResources(Me.tlsCommandTracer, "tlsCommandTracer")
        Me.tlsCommandTracer.Name = "tlsCommandTracer"
        '
        'cmdOpenCommandLog
        '
        Me.cmdOpenCommandLog.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdOpenCommandLog.Image = My.Resources.Resources.MAP_File_OpenDocument
        resources.ApplyResources(Me.cmdOpenCommandLog, "cmdOpenCommandLog")
        Me.cmdOpenCommandLog.Name = "cmdOpenCommandLog"
        '
        'cmdSaveAs
        '
        Me.cmdSaveAs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdSaveAs.Image = My.Resources.Resources.save_as
        resources.ApplyResources(Me.cmdSaveAs, "cmdSaveAs")
        Me.cmdSaveAs.Name = "cmdSaveAs"
        '
        'cmdCopyToClipboard
        '
        Me.cmdCopyToClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdCopyToClipboard.Image = My.Resources.Resources.MAP_Copy
        resources.ApplyResources(Me.cmdCopyToClipboard, "cmdCopyToClipboard")
        Me.cmdCopyToClipboard.Name = "cmdCopyToClipboard"
        '
        'cmdClear
        '
        Me.cmdClear.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdClear.Image = My.Resources.Resources.MAP_DeleteItem
        resources.ApplyResources(Me.cmdClear, "cmdClear")
        Me.cmdClear.Name = "cmdClear"
        '
        'tllCommandTracerTitle
        '
        Me.tllCommandTracerTitle.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.tllCommandTracerTitle, "tllCommandTracerTitle")
        Me.tllCommandTracerTitle.ForeColor = System.Drawing.SystemColors.GrayText
        Me.tllCommandTracerTitle.Name = "tllCommandTracerTitle"
        '
        'spcMain
        '
        Me.spcMain.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.spcMain.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        resources.ApplyResources(Me.spcMain, "spcMain")
        Me.spcMain.Name = "spcMain"
        '
        'spcMain.Panel1
        '
        Me.spcMain.Panel1.Controls.Add(Me.tlsTreeViewBottom)
        Me.spcMain.Panel1.Controls.Add(Me.CmdTreeViewControl)
        Me.spcMain.Panel1.Controls.Add(Me.tlsTreeView)
        '
        'spcMain.Panel2
        '
        Me.spcMain.Panel2.Controls.Add(Me.spcCmdResult)
        '
        'tlsTreeViewBottom
        '
        Me.tlsTreeViewBottom.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.tlsTreeViewBottom, "tlsTreeViewBottom")
        Me.tlsTreeViewBottom.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.tlsTreeViewProgress, Me.tlsCancelContinuousExecute})
        Me.tlsTreeViewBottom.Name = "tlsTreeViewBottom"
        Me.tlsTreeViewBottom.Stretch = True
        '
        'tlsTreeViewProgress
        '
        resources.ApplyResources(Me.tlsTreeViewProgress, "tlsTreeViewProgress")
        Me.tlsTreeViewProgress.Name = "tlsTreeViewProgress"
        '
        'tlsCancelContinuousExecute
        '
        Me.tlsCancelContinuousExecute.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.tlsCancelContinuousExecute.Image = My.Resources.Resources.MAP_Com_AbortDeviceConnection_16_white
        resources.ApplyResources(Me.tlsCancelContinuousExecute, "tlsCancelContinuousExecute")
        Me.tlsCancelContinuousExecute.Name = "tlsCancelContinuousExecute"
        '
        'CmdTreeViewControl
        '
        Me.CmdTreeViewControl.CommandTreeModified = False
        Me.CmdTreeViewControl.ContinuousCommandExecutionEnabled = False
        Me.CmdTreeViewControl.DeveloperMode = False
        Me.CmdTreeViewControl.DeviceSpecificTreesEnabled = True
        resources.ApplyResources(Me.CmdTreeViewControl, "CmdTreeViewControl")
        Me.CmdTreeViewControl.GenericTreesEnabled = True
        Me.CmdTreeViewControl.Name = "CmdTreeViewControl"
        '
        'tlsTreeView
        '
        Me.tlsTreeView.BackColor = System.Drawing.SystemColors.ControlLight
        Me.tlsTreeView.GripStyle = System.Windows.Forms.ToolStripGripStyle.Hidden
        Me.tlsTreeView.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cboDeviceSerieSelection, Me.cmdExecuteSelection, Me.cmdExpandTree, Me.cmdColapseTree, Me.tspHighlightAvailableCommands, Me.cmdHighlightAvailableCommands, Me.cmdContinuousExecuteSelection, Me.cmdTreeOpenFile})
        resources.ApplyResources(Me.tlsTreeView, "tlsTreeView")
        Me.tlsTreeView.Name = "tlsTreeView"
        '
        'cboDeviceSerieSelection
        '
        Me.cboDeviceSerieSelection.DataSource = Nothing
        Me.cboDeviceSerieSelection.DisplayMember = ""
        Me.cboDeviceSerieSelection.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.cboDeviceSerieSelection, "cboDeviceSerieSelection")
        Me.cboDeviceSerieSelection.Name = "cboDeviceSerieSelection"
        Me.cboDeviceSerieSelection.OpenDropDownDisplayMember = ""
        Me.cboDeviceSerieSelection.SelectedValue = Nothing
        Me.cboDeviceSerieSelection.ValueMember = ""
        '
        'cmdExecuteSelection
        '
        Me.cmdExecuteSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdExecuteSelection.Image = My.Resources.Resources.media_play
        resources.ApplyResources(Me.cmdExecuteSelection, "cmdExecuteSelection")
        Me.cmdExecuteSelection.Name = "cmdExecuteSelection"
        '
        'cmdExpandTree
        '
        Me.cmdExpandTree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdExpandTree.Image = My.Resources.Resources.folder_add
        resources.ApplyResources(Me.cmdExpandTree, "cmdExpandTree")
        Me.cmdExpandTree.Name = "cmdExpandTree"
        '
        'cmdColapseTree
        '
        Me.cmdColapseTree.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdColapseTree.Image = My.Resources.Resources.folder_out
        resources.ApplyResources(Me.cmdColapseTree, "cmdColapseTree")
        Me.cmdColapseTree.Name = "cmdColapseTree"
        '
        'tspHighlightAvailableCommands
        '
        Me.tspHighlightAvailableCommands.Name = "tspHighlightAvailableCommands"
        resources.ApplyResources(Me.tspHighlightAvailableCommands, "tspHighlightAvailableCommands")
        '
        'cmdHighlightAvailableCommands
        '
        Me.cmdHighlightAvailableCommands.CheckOnClick = True
        Me.cmdHighlightAvailableCommands.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        resources.ApplyResources(Me.cmdHighlightAvailableCommands, "cmdHighlightAvailableCommands")
        Me.cmdHighlightAvailableCommands.Name = "cmdHighlightAvailableCommands"
        '
        'cmdContinuousExecuteSelection
        '
        Me.cmdContinuousExecuteSelection.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdContinuousExecuteSelection.Image = My.Resources.Resources.MAP_Command_Repeat
        resources.ApplyResources(Me.cmdContinuousExecuteSelection, "cmdContinuousExecuteSelection")
        Me.cmdContinuousExecuteSelection.Name = "cmdContinuousExecuteSelection"
        '
        'cmdTreeOpenFile
        '
        Me.cmdTreeOpenFile.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdTreeOpenFile.Image = My.Resources.Resources.MAP_File_OpenDocument
        resources.ApplyResources(Me.cmdTreeOpenFile, "cmdTreeOpenFile")
        Me.cmdTreeOpenFile.Name = "cmdTreeOpenFile"
        '
        '$this
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.spcMain)
        Me.IsMdiContainer = False
        Me.Name = "dMAP110"
        Me.SilentDocumentModeEnabled = True
        Me.Controls.SetChildIndex(Me.pnlFirstMainToolBar, 0)
        Me.Controls.SetChildIndex(Me.pnlSecondMainToolBar, 0)
        Me.Controls.SetChildIndex(Me.MAPCommunicationTracingControl, 0)
        Me.Controls.SetChildIndex(Me.splCommunicationLog, 0)
        Me.Controls.SetChildIndex(Me.spcMain, 0)
        CType(Me.TreeTypesDataSet, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcCmdResult.Panel1.ResumeLayout(False)
        Me.spcCmdResult.Panel1.PerformLayout()
        Me.spcCmdResult.Panel2.ResumeLayout(False)
        Me.spcCmdResult.Panel2.PerformLayout()
        CType(Me.spcCmdResult, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcCmdResult.ResumeLayout(False)
        Me.tlsDetailView.ResumeLayout(False)
        Me.tlsDetailView.PerformLayout()
        Me.mnuCtxTrace.ResumeLayout(False)
        Me.staMain.ResumeLayout(False)
        Me.staMain.PerformLayout()
        Me.tlsCommandTracer.ResumeLayout(False)
        Me.tlsCommandTracer.PerformLayout()
        Me.spcMain.Panel1.ResumeLayout(False)
        Me.spcMain.Panel1.PerformLayout()
        Me.spcMain.Panel2.ResumeLayout(False)
        CType(Me.spcMain, System.ComponentModel.ISupportInitialize).EndInit()
        Me.spcMain.ResumeLayout(False)
        Me.tlsTreeViewBottom.ResumeLayout(False)
        Me.tlsTreeViewBottom.PerformLayout()
        Me.tlsTreeView.ResumeLayout(False)
        Me.tlsTreeView.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents spcMain As System.Windows.Forms.SplitContainer
    Public WithEvents CmdTreeViewControl As CommandTreeControlV1
    Friend WithEvents spcCmdResult As System.Windows.Forms.SplitContainer
    Friend WithEvents pnlCmdResult As System.Windows.Forms.Panel
    Public WithEvents rtbCommandLog As System.Windows.Forms.RichTextBox
    Friend WithEvents tlsTreeView As System.Windows.Forms.ToolStrip
    Friend WithEvents tlsDetailView As System.Windows.Forms.ToolStrip
    Public WithEvents cboDeviceSerieSelection As NORLANIA.General.Client.GUILayer.Windows.BindableToolStripComboBox
    Public WithEvents cmdExecuteSelection As System.Windows.Forms.ToolStripButton
    Friend WithEvents tlsCommandTracer As System.Windows.Forms.ToolStrip
    Friend WithEvents cmdCopyToClipboard As System.Windows.Forms.ToolStripButton

End Class
