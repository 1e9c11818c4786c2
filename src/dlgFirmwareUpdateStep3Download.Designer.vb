<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFirmwareUpdateStep3Download
    Inherits dlgFirmwareUpdateBaseHorizontal

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFirmwareUpdateStep3Download))
        Me.grpDownloadStatus = New System.Windows.Forms.GroupBox()
        Me.lblCurrentBlocks = New System.Windows.Forms.Label()
        Me.cmdStopDownload = New System.Windows.Forms.Button()
        Me.cmdStartDownload = New System.Windows.Forms.Button()
        Me.prgBlocksTransferred = New System.Windows.Forms.ProgressBar()
        Me.lblBlocksTransferred = New System.Windows.Forms.Label()
        Me.lblFirstMissingBlock = New System.Windows.Forms.Label()
        Me.grpMissingBlocks = New System.Windows.Forms.GroupBox()
        Me.cmdDownloadAll = New System.Windows.Forms.Button()
        Me.cmdDownloadNext = New System.Windows.Forms.Button()
        Me.grpErrorBox = New System.Windows.Forms.GroupBox()
        Me.lblErrorMessage = New System.Windows.Forms.Label()
        Me.imgError = New System.Windows.Forms.PictureBox()
        Me.grpDownloadStatus.SuspendLayout()
        Me.grpMissingBlocks.SuspendLayout()
        Me.grpErrorBox.SuspendLayout()
        CType(Me.imgError, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpDownloadStatus
        '
        Me.grpDownloadStatus.Controls.Add(Me.lblCurrentBlocks)
        Me.grpDownloadStatus.Controls.Add(Me.cmdStopDownload)
        Me.grpDownloadStatus.Controls.Add(Me.cmdStartDownload)
        Me.grpDownloadStatus.Controls.Add(Me.prgBlocksTransferred)
        Me.grpDownloadStatus.Controls.Add(Me.lblBlocksTransferred)
        resources.ApplyResources(Me.grpDownloadStatus, "grpDownloadStatus")
        Me.grpDownloadStatus.Name = "grpDownloadStatus"
        Me.grpDownloadStatus.TabStop = False
        '
        'lblCurrentBlocks
        '
        resources.ApplyResources(Me.lblCurrentBlocks, "lblCurrentBlocks")
        Me.lblCurrentBlocks.Name = "lblCurrentBlocks"
        '
        'cmdStopDownload
        '
        resources.ApplyResources(Me.cmdStopDownload, "cmdStopDownload")
        Me.cmdStopDownload.Name = "cmdStopDownload"
        Me.cmdStopDownload.UseVisualStyleBackColor = True
        '
        'cmdStartDownload
        '
        resources.ApplyResources(Me.cmdStartDownload, "cmdStartDownload")
        Me.cmdStartDownload.Name = "cmdStartDownload"
        Me.cmdStartDownload.UseVisualStyleBackColor = True
        '
        'prgBlocksTransferred
        '
        resources.ApplyResources(Me.prgBlocksTransferred, "prgBlocksTransferred")
        Me.prgBlocksTransferred.MarqueeAnimationSpeed = 0
        Me.prgBlocksTransferred.Name = "prgBlocksTransferred"
        Me.prgBlocksTransferred.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        '
        'lblBlocksTransferred
        '
        resources.ApplyResources(Me.lblBlocksTransferred, "lblBlocksTransferred")
        Me.lblBlocksTransferred.Name = "lblBlocksTransferred"
        '
        'lblFirstMissingBlock
        '
        resources.ApplyResources(Me.lblFirstMissingBlock, "lblFirstMissingBlock")
        Me.lblFirstMissingBlock.Name = "lblFirstMissingBlock"
        '
        'grpMissingBlocks
        '
        Me.grpMissingBlocks.Controls.Add(Me.cmdDownloadAll)
        Me.grpMissingBlocks.Controls.Add(Me.cmdDownloadNext)
        Me.grpMissingBlocks.Controls.Add(Me.lblFirstMissingBlock)
        resources.ApplyResources(Me.grpMissingBlocks, "grpMissingBlocks")
        Me.grpMissingBlocks.Name = "grpMissingBlocks"
        Me.grpMissingBlocks.TabStop = False
        '
        'cmdDownloadAll
        '
        resources.ApplyResources(Me.cmdDownloadAll, "cmdDownloadAll")
        Me.cmdDownloadAll.Name = "cmdDownloadAll"
        Me.cmdDownloadAll.UseVisualStyleBackColor = True
        '
        'cmdDownloadNext
        '
        resources.ApplyResources(Me.cmdDownloadNext, "cmdDownloadNext")
        Me.cmdDownloadNext.Name = "cmdDownloadNext"
        Me.cmdDownloadNext.UseVisualStyleBackColor = True
        '
        'grpErrorBox
        '
        Me.grpErrorBox.Controls.Add(Me.lblErrorMessage)
        Me.grpErrorBox.Controls.Add(Me.imgError)
        resources.ApplyResources(Me.grpErrorBox, "grpErrorBox")
        Me.grpErrorBox.Name = "grpErrorBox"
        Me.grpErrorBox.TabStop = False
        '
        'lblErrorMessage
        '
        resources.ApplyResources(Me.lblErrorMessage, "lblErrorMessage")
        Me.lblErrorMessage.Name = "lblErrorMessage"
        '
        'imgError
        '
        Me.imgError.BackgroundImage = My.Resources.FW_Error
        resources.ApplyResources(Me.imgError, "imgError")
        Me.imgError.InitialImage = My.Resources.FW_Error
        Me.imgError.Name = "imgError"
        Me.imgError.TabStop = False
        '
        'dlgFirmwareUpdateStep3Download
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpMissingBlocks)
        Me.Controls.Add(Me.grpErrorBox)
        Me.Controls.Add(Me.grpDownloadStatus)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Name = "dlgFirmwareUpdateStep3Download"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.grpDownloadStatus, 0)
        Me.Controls.SetChildIndex(Me.grpErrorBox, 0)
        Me.Controls.SetChildIndex(Me.grpMissingBlocks, 0)
        Me.grpDownloadStatus.ResumeLayout(False)
        Me.grpDownloadStatus.PerformLayout()
        Me.grpMissingBlocks.ResumeLayout(False)
        Me.grpMissingBlocks.PerformLayout()
        Me.grpErrorBox.ResumeLayout(False)
        CType(Me.imgError, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpDownloadStatus As System.Windows.Forms.GroupBox
    Friend WithEvents prgBlocksTransferred As System.Windows.Forms.ProgressBar
    Friend WithEvents lblBlocksTransferred As System.Windows.Forms.Label
    Friend WithEvents cmdStartDownload As System.Windows.Forms.Button
    Friend WithEvents lblFirstMissingBlock As System.Windows.Forms.Label
    Friend WithEvents cmdStopDownload As System.Windows.Forms.Button
    Public WithEvents grpMissingBlocks As System.Windows.Forms.GroupBox
    Friend WithEvents cmdDownloadAll As System.Windows.Forms.Button
    Friend WithEvents cmdDownloadNext As System.Windows.Forms.Button
    Friend WithEvents lblCurrentBlocks As System.Windows.Forms.Label
    Friend WithEvents grpErrorBox As System.Windows.Forms.GroupBox
    Friend WithEvents lblErrorMessage As System.Windows.Forms.Label
    Friend WithEvents imgError As System.Windows.Forms.PictureBox

End Class
