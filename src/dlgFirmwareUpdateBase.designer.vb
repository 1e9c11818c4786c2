<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFirmwareUpdateBase
    Inherits NORLANIA.MAP.Client.GUILayer.Windows.CommandExecutionDialogBase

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

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFirmwareUpdateBase))
        Me.tlpNavigationCommands = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.cmdBack = New System.Windows.Forms.Button()
        Me.cmdNext = New System.Windows.Forms.Button()
        Me.pnlNavigation = New System.Windows.Forms.Panel()
        Me.tlpNavigationFinish = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdFinish = New System.Windows.Forms.Button()
        Me.staProgress = New System.Windows.Forms.StatusStrip()
        Me.lblImageTransferStatus = New System.Windows.Forms.ToolStripStatusLabel()
        Me.lblWorkInProgress = New System.Windows.Forms.ToolStripStatusLabel()
        Me.prgWorkInProgress = New System.Windows.Forms.ToolStripProgressBar()
        Me.tlpNavigationCommands.SuspendLayout()
        Me.pnlNavigation.SuspendLayout()
        Me.tlpNavigationFinish.SuspendLayout()
        Me.staProgress.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpNavigationCommands
        '
        resources.ApplyResources(Me.tlpNavigationCommands, "tlpNavigationCommands")
        Me.tlpNavigationCommands.Controls.Add(Me.cmdCancel, 2, 0)
        Me.tlpNavigationCommands.Controls.Add(Me.cmdBack, 0, 0)
        Me.tlpNavigationCommands.Controls.Add(Me.cmdNext, 1, 0)
        Me.tlpNavigationCommands.Name = "tlpNavigationCommands"
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'cmdBack
        '
        resources.ApplyResources(Me.cmdBack, "cmdBack")
        Me.cmdBack.Name = "cmdBack"
        Me.cmdBack.UseVisualStyleBackColor = True
        '
        'cmdNext
        '
        resources.ApplyResources(Me.cmdNext, "cmdNext")
        Me.cmdNext.Name = "cmdNext"
        '
        'pnlNavigation
        '
        Me.pnlNavigation.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlNavigation.Controls.Add(Me.tlpNavigationCommands)
        Me.pnlNavigation.Controls.Add(Me.tlpNavigationFinish)
        resources.ApplyResources(Me.pnlNavigation, "pnlNavigation")
        Me.pnlNavigation.Name = "pnlNavigation"
        '
        'tlpNavigationFinish
        '
        resources.ApplyResources(Me.tlpNavigationFinish, "tlpNavigationFinish")
        Me.tlpNavigationFinish.Controls.Add(Me.cmdFinish, 2, 0)
        Me.tlpNavigationFinish.Name = "tlpNavigationFinish"
        '
        'cmdFinish
        '
        resources.ApplyResources(Me.cmdFinish, "cmdFinish")
        Me.cmdFinish.Name = "cmdFinish"
        Me.cmdFinish.UseVisualStyleBackColor = True
        '
        'staProgress
        '
        resources.ApplyResources(Me.staProgress, "staProgress")
        Me.staProgress.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.lblImageTransferStatus, Me.lblWorkInProgress, Me.prgWorkInProgress})
        Me.staProgress.Name = "staProgress"
        Me.staProgress.SizingGrip = False
        '
        'lblImageTransferStatus
        '
        Me.lblImageTransferStatus.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblImageTransferStatus.Margin = New System.Windows.Forms.Padding(10, 3, 10, 2)
        Me.lblImageTransferStatus.Name = "lblImageTransferStatus"
        resources.ApplyResources(Me.lblImageTransferStatus, "lblImageTransferStatus")
        '
        'lblWorkInProgress
        '
        resources.ApplyResources(Me.lblWorkInProgress, "lblWorkInProgress")
        Me.lblWorkInProgress.DisplayStyle = System.Windows.Forms.ToolStripItemDisplayStyle.Text
        Me.lblWorkInProgress.Margin = New System.Windows.Forms.Padding(0, 3, 5, 2)
        Me.lblWorkInProgress.Name = "lblWorkInProgress"
        '
        'prgWorkInProgress
        '
        Me.prgWorkInProgress.Alignment = System.Windows.Forms.ToolStripItemAlignment.Right
        resources.ApplyResources(Me.prgWorkInProgress, "prgWorkInProgress")
        Me.prgWorkInProgress.MarqueeAnimationSpeed = 25
        Me.prgWorkInProgress.Name = "prgWorkInProgress"
        Me.prgWorkInProgress.Style = System.Windows.Forms.ProgressBarStyle.Marquee
        '
        'dlgFirmwareUpdateBase
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.staProgress)
        Me.Controls.Add(Me.pnlNavigation)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Name = "dlgFirmwareUpdateBase"
        Me.tlpNavigationCommands.ResumeLayout(False)
        Me.pnlNavigation.ResumeLayout(False)
        Me.tlpNavigationFinish.ResumeLayout(False)
        Me.staProgress.ResumeLayout(False)
        Me.staProgress.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpNavigationCommands As TableLayoutPanel
    Friend WithEvents cmdCancel As Button
    Friend WithEvents cmdBack As Button
    Friend WithEvents pnlNavigation As Panel
    Friend WithEvents cmdFinish As Button
    Friend WithEvents tlpNavigationFinish As TableLayoutPanel
    Friend WithEvents cmdNext As Button
    Friend WithEvents staProgress As StatusStrip
    Friend WithEvents prgWorkInProgress As ToolStripProgressBar
    Friend WithEvents lblWorkInProgress As ToolStripStatusLabel
    Friend WithEvents lblImageTransferStatus As ToolStripStatusLabel
End Class
