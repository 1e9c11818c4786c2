<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFirmwareUpdateStep2InitiateDownloadCU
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFirmwareUpdateStep2InitiateDownloadCU))
        Me.grpImageInformation = New System.Windows.Forms.GroupBox()
        Me.lblImageIdentification = New System.Windows.Forms.Label()
        Me.lblBinarySize = New System.Windows.Forms.Label()
        Me.lblImageSignature = New System.Windows.Forms.Label()
        Me.lblImageSize = New System.Windows.Forms.Label()
        Me.grpTransferInformation = New System.Windows.Forms.GroupBox()
        Me.lblBlockSize = New System.Windows.Forms.Label()
        Me.lblNumberOfBlocks = New System.Windows.Forms.Label()
        Me.grpCurrentFirmwareVersion = New System.Windows.Forms.GroupBox()
        Me.lblCurrentFirmwareIdentification = New System.Windows.Forms.Label()
        Me.lblFirmwareUpdateEnabled = New System.Windows.Forms.Label()
        Me.grpActivation = New System.Windows.Forms.GroupBox()
        Me.optManually = New System.Windows.Forms.RadioButton()
        Me.optImmediately = New System.Windows.Forms.RadioButton()
        Me.pnlFirmware = New System.Windows.Forms.Panel()
        Me.pnlImageInfo = New System.Windows.Forms.Panel()
        Me.pnlTransferInformation = New System.Windows.Forms.Panel()
        Me.pnlActivation = New System.Windows.Forms.Panel()
        Me.grpImageInformation.SuspendLayout()
        Me.grpTransferInformation.SuspendLayout()
        Me.grpCurrentFirmwareVersion.SuspendLayout()
        Me.grpActivation.SuspendLayout()
        Me.pnlFirmware.SuspendLayout()
        Me.pnlImageInfo.SuspendLayout()
        Me.pnlTransferInformation.SuspendLayout()
        Me.pnlActivation.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpImageInformation
        '
        resources.ApplyResources(Me.grpImageInformation, "grpImageInformation")
        Me.grpImageInformation.Controls.Add(Me.lblImageIdentification)
        Me.grpImageInformation.Controls.Add(Me.lblBinarySize)
        Me.grpImageInformation.Controls.Add(Me.lblImageSignature)
        Me.grpImageInformation.Name = "grpImageInformation"
        Me.grpImageInformation.TabStop = False
        '
        'lblImageIdentification
        '
        resources.ApplyResources(Me.lblImageIdentification, "lblImageIdentification")
        Me.lblImageIdentification.Name = "lblImageIdentification"
        '
        'lblBinarySize
        '
        resources.ApplyResources(Me.lblBinarySize, "lblBinarySize")
        Me.lblBinarySize.Name = "lblBinarySize"
        '
        'lblImageSignature
        '
        resources.ApplyResources(Me.lblImageSignature, "lblImageSignature")
        Me.lblImageSignature.Name = "lblImageSignature"
        '
        'lblImageSize
        '
        resources.ApplyResources(Me.lblImageSize, "lblImageSize")
        Me.lblImageSize.Name = "lblImageSize"
        '
        'grpTransferInformation
        '
        resources.ApplyResources(Me.grpTransferInformation, "grpTransferInformation")
        Me.grpTransferInformation.Controls.Add(Me.lblImageSize)
        Me.grpTransferInformation.Controls.Add(Me.lblBlockSize)
        Me.grpTransferInformation.Controls.Add(Me.lblNumberOfBlocks)
        Me.grpTransferInformation.Name = "grpTransferInformation"
        Me.grpTransferInformation.TabStop = False
        '
        'lblBlockSize
        '
        resources.ApplyResources(Me.lblBlockSize, "lblBlockSize")
        Me.lblBlockSize.Name = "lblBlockSize"
        '
        'lblNumberOfBlocks
        '
        resources.ApplyResources(Me.lblNumberOfBlocks, "lblNumberOfBlocks")
        Me.lblNumberOfBlocks.Name = "lblNumberOfBlocks"
        '
        'grpCurrentFirmwareVersion
        '
        resources.ApplyResources(Me.grpCurrentFirmwareVersion, "grpCurrentFirmwareVersion")
        Me.grpCurrentFirmwareVersion.Controls.Add(Me.lblCurrentFirmwareIdentification)
        Me.grpCurrentFirmwareVersion.Controls.Add(Me.lblFirmwareUpdateEnabled)
        Me.grpCurrentFirmwareVersion.Name = "grpCurrentFirmwareVersion"
        Me.grpCurrentFirmwareVersion.TabStop = False
        '
        'lblCurrentFirmwareIdentification
        '
        resources.ApplyResources(Me.lblCurrentFirmwareIdentification, "lblCurrentFirmwareIdentification")
        Me.lblCurrentFirmwareIdentification.Name = "lblCurrentFirmwareIdentification"
        '
        'lblFirmwareUpdateEnabled
        '
        resources.ApplyResources(Me.lblFirmwareUpdateEnabled, "lblFirmwareUpdateEnabled")
        Me.lblFirmwareUpdateEnabled.Name = "lblFirmwareUpdateEnabled"
        '
        'grpActivation
        '
        resources.ApplyResources(Me.grpActivation, "grpActivation")
        Me.grpActivation.Controls.Add(Me.optManually)
        Me.grpActivation.Controls.Add(Me.optImmediately)
        Me.grpActivation.Name = "grpActivation"
        Me.grpActivation.TabStop = False
        '
        'optManually
        '
        resources.ApplyResources(Me.optManually, "optManually")
        Me.optManually.Name = "optManually"
        Me.optManually.UseVisualStyleBackColor = True
        '
        'optImmediately
        '
        resources.ApplyResources(Me.optImmediately, "optImmediately")
        Me.optImmediately.Checked = True
        Me.optImmediately.Name = "optImmediately"
        Me.optImmediately.TabStop = True
        Me.optImmediately.UseVisualStyleBackColor = True
        '
        'pnlFirmware
        '
        resources.ApplyResources(Me.pnlFirmware, "pnlFirmware")
        Me.pnlFirmware.Controls.Add(Me.grpCurrentFirmwareVersion)
        Me.pnlFirmware.Name = "pnlFirmware"
        '
        'pnlImageInfo
        '
        resources.ApplyResources(Me.pnlImageInfo, "pnlImageInfo")
        Me.pnlImageInfo.Controls.Add(Me.grpImageInformation)
        Me.pnlImageInfo.Name = "pnlImageInfo"
        '
        'pnlTransferInformation
        '
        resources.ApplyResources(Me.pnlTransferInformation, "pnlTransferInformation")
        Me.pnlTransferInformation.Controls.Add(Me.grpTransferInformation)
        Me.pnlTransferInformation.Name = "pnlTransferInformation"
        '
        'pnlActivation
        '
        resources.ApplyResources(Me.pnlActivation, "pnlActivation")
        Me.pnlActivation.Controls.Add(Me.grpActivation)
        Me.pnlActivation.Name = "pnlActivation"
        '
        'dlgFirmwareUpdateStep2InitiateDownloadCU
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlActivation)
        Me.Controls.Add(Me.pnlTransferInformation)
        Me.Controls.Add(Me.pnlImageInfo)
        Me.Controls.Add(Me.pnlFirmware)
        Me.Name = "dlgFirmwareUpdateStep2InitiateDownloadCU"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlFirmware, 0)
        Me.Controls.SetChildIndex(Me.pnlImageInfo, 0)
        Me.Controls.SetChildIndex(Me.pnlTransferInformation, 0)
        Me.Controls.SetChildIndex(Me.pnlActivation, 0)
        Me.grpImageInformation.ResumeLayout(False)
        Me.grpImageInformation.PerformLayout()
        Me.grpTransferInformation.ResumeLayout(False)
        Me.grpTransferInformation.PerformLayout()
        Me.grpCurrentFirmwareVersion.ResumeLayout(False)
        Me.grpCurrentFirmwareVersion.PerformLayout()
        Me.grpActivation.ResumeLayout(False)
        Me.grpActivation.PerformLayout()
        Me.pnlFirmware.ResumeLayout(False)
        Me.pnlFirmware.PerformLayout()
        Me.pnlImageInfo.ResumeLayout(False)
        Me.pnlImageInfo.PerformLayout()
        Me.pnlTransferInformation.ResumeLayout(False)
        Me.pnlTransferInformation.PerformLayout()
        Me.pnlActivation.ResumeLayout(False)
        Me.pnlActivation.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents grpImageInformation As System.Windows.Forms.GroupBox
    Friend WithEvents grpTransferInformation As System.Windows.Forms.GroupBox
    Friend WithEvents lblImageSize As System.Windows.Forms.Label
    Friend WithEvents lblImageIdentification As System.Windows.Forms.Label
    Friend WithEvents lblNumberOfBlocks As System.Windows.Forms.Label
    Friend WithEvents lblBlockSize As System.Windows.Forms.Label
    Friend WithEvents grpCurrentFirmwareVersion As System.Windows.Forms.GroupBox
    Friend WithEvents lblFirmwareUpdateEnabled As System.Windows.Forms.Label
    Friend WithEvents lblCurrentFirmwareIdentification As System.Windows.Forms.Label
    Friend WithEvents lblBinarySize As System.Windows.Forms.Label
    Friend WithEvents lblImageSignature As System.Windows.Forms.Label
    Friend WithEvents grpActivation As System.Windows.Forms.GroupBox
    Friend WithEvents optManually As System.Windows.Forms.RadioButton
    Friend WithEvents optImmediately As System.Windows.Forms.RadioButton
    Friend WithEvents pnlFirmware As System.Windows.Forms.Panel
    Friend WithEvents pnlImageInfo As System.Windows.Forms.Panel
    Friend WithEvents pnlTransferInformation As System.Windows.Forms.Panel
    Friend WithEvents pnlActivation As System.Windows.Forms.Panel
End Class
