<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCockpitBase
    Inherits NORLANIA.MAP.Client.GUILayer.Windows.CommandExecutionDialogBase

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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgCockpitBase))
        Me.stsCockpit = New System.Windows.Forms.StatusStrip()
        Me.lblStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblRotationField = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblTime = New System.Windows.Forms.ToolStripStatusLabel()
        Me.tlbCockpit = New System.Windows.Forms.ToolStrip()
        Me.cmdSaveAs = New System.Windows.Forms.ToolStripButton()
        Me.cmdPrint = New System.Windows.Forms.ToolStripButton()
        Me.cmdCopyToClipboard = New System.Windows.Forms.ToolStripButton()
        Me.pnlCommands = New System.Windows.Forms.Panel()
        Me.pnlStartStopButtons = New System.Windows.Forms.Panel()
        Me.cmdStop = New System.Windows.Forms.Button()
        Me.cmdStart = New System.Windows.Forms.Button()
        Me.cmdClose = New System.Windows.Forms.Button()
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.tmrDuration = New System.Windows.Forms.Timer(Me.components)
        Me.dlgPrint = New System.Windows.Forms.PrintDialog()
        Me.dlgSaveFile = New System.Windows.Forms.SaveFileDialog()
        Me.stsCockpit.SuspendLayout()
        Me.tlbCockpit.SuspendLayout()
        Me.pnlCommands.SuspendLayout()
        Me.pnlStartStopButtons.SuspendLayout()
        Me.SuspendLayout()
        '
        'stsCockpit
        '
        Me.stsCockpit.BackColor = System.Drawing.SystemColors.ControlLight
        Me.stsCockpit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblStatus, Me.lblRotationField, Me.lblTime})
        resources.ApplyResources(Me.stsCockpit, "stsCockpit")
        Me.stsCockpit.Name = "stsCockpit"
        Me.stsCockpit.SizingGrip = False
        '
        'lblStatus
        '
        resources.ApplyResources(Me.lblStatus, "lblStatus")
        Me.lblStatus.Name = "lblStatus"
        '
        'lblRotationField
        '
        Me.lblRotationField.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblRotationField.Name = "lblRotationField"
        resources.ApplyResources(Me.lblRotationField, "lblRotationField")
        Me.lblRotationField.Spring = True
        '
        'lblTime
        '
        resources.ApplyResources(Me.lblTime, "lblTime")
        Me.lblTime.BorderSides = System.Windows.Forms.ToolStripStatusLabelBorderSides.Left
        Me.lblTime.Name = "lblTime"
        '
        'tlbCockpit
        '
        Me.tlbCockpit.BackColor = System.Drawing.SystemColors.ControlLight
        resources.ApplyResources(Me.tlbCockpit, "tlbCockpit")
        Me.tlbCockpit.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.cmdSaveAs, Me.cmdPrint, Me.cmdCopyToClipboard})
        Me.tlbCockpit.LayoutStyle = System.Windows.Forms.ToolStripLayoutStyle.Flow
        Me.tlbCockpit.Name = "tlbCockpit"
        '
        'cmdSaveAs
        '
        Me.cmdSaveAs.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdSaveAs.Image = My.Resources.Resources.save_as
        resources.ApplyResources(Me.cmdSaveAs, "cmdSaveAs")
        Me.cmdSaveAs.Name = "cmdSaveAs"
        '
        'cmdPrint
        '
        Me.cmdPrint.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdPrint.Image = My.Resources.Resources.printer
        resources.ApplyResources(Me.cmdPrint, "cmdPrint")
        Me.cmdPrint.Name = "cmdPrint"
        '
        'cmdCopyToClipboard
        '
        Me.cmdCopyToClipboard.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Image
        Me.cmdCopyToClipboard.Image = My.Resources.Resources.MAP_Copy
        resources.ApplyResources(Me.cmdCopyToClipboard, "cmdCopyToClipboard")
        Me.cmdCopyToClipboard.Name = "cmdCopyToClipboard"
        '
        'pnlCommands
        '
        Me.pnlCommands.BackColor = System.Drawing.SystemColors.Control
        Me.pnlCommands.Controls.Add(Me.pnlStartStopButtons)
        Me.pnlCommands.Controls.Add(Me.cmdClose)
        resources.ApplyResources(Me.pnlCommands, "pnlCommands")
        Me.pnlCommands.Name = "pnlCommands"
        '
        'pnlStartStopButtons
        '
        resources.ApplyResources(Me.pnlStartStopButtons, "pnlStartStopButtons")
        Me.pnlStartStopButtons.Controls.Add(Me.cmdStop)
        Me.pnlStartStopButtons.Controls.Add(Me.cmdStart)
        Me.pnlStartStopButtons.Name = "pnlStartStopButtons"
        '
        'cmdStop
        '
        resources.ApplyResources(Me.cmdStop, "cmdStop")
        Me.cmdStop.Name = "cmdStop"
        Me.cmdStop.UseVisualStyleBackColor = True
        '
        'cmdStart
        '
        resources.ApplyResources(Me.cmdStart, "cmdStart")
        Me.cmdStart.Name = "cmdStart"
        Me.cmdStart.UseVisualStyleBackColor = True
        '
        'cmdClose
        '
        resources.ApplyResources(Me.cmdClose, "cmdClose")
        Me.cmdClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdClose.Name = "cmdClose"
        Me.cmdClose.UseVisualStyleBackColor = True
        '
        'pnlContent
        '
        Me.pnlContent.BackColor = System.Drawing.Color.AliceBlue
        resources.ApplyResources(Me.pnlContent, "pnlContent")
        Me.pnlContent.Name = "pnlContent"
        '
        'tmrDuration
        '
        '
        'dlgPrint
        '
        Me.dlgPrint.UseEXDialog = True
        '
        'dlgCockpitBase
        '
        resources.ApplyResources(Me, "$this")
        Me.BackColor = System.Drawing.SystemColors.ControlLight
        Me.CancelButton = Me.cmdClose
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlCommands)
        Me.Controls.Add(Me.tlbCockpit)
        Me.Controls.Add(Me.stsCockpit)
        Me.Name = "dlgCockpitBase"
        Me.ShowIcon = False
        Me.stsCockpit.ResumeLayout(False)
        Me.stsCockpit.PerformLayout()
        Me.tlbCockpit.ResumeLayout(False)
        Me.tlbCockpit.PerformLayout()
        Me.pnlCommands.ResumeLayout(False)
        Me.pnlStartStopButtons.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents stsCockpit As StatusStrip
    Friend WithEvents lblStatus As ToolStripStatusLabel
    Friend WithEvents lblRotationField As ToolStripStatusLabel
    Friend WithEvents lblTime As ToolStripStatusLabel
    Friend WithEvents tlbCockpit As ToolStrip
    Friend WithEvents cmdSaveAs As ToolStripButton
    Friend WithEvents cmdPrint As ToolStripButton
    Friend WithEvents cmdCopyToClipboard As ToolStripButton
    Friend WithEvents pnlCommands As Panel
    Friend WithEvents cmdClose As Button
    Friend WithEvents pnlContent As Panel
    Friend WithEvents tmrDuration As Timer
    Friend WithEvents pnlStartStopButtons As Panel
    Friend WithEvents cmdStop As Button
    Friend WithEvents cmdStart As Button
    Friend WithEvents dlgPrint As PrintDialog
    Friend WithEvents dlgSaveFile As SaveFileDialog
End Class
