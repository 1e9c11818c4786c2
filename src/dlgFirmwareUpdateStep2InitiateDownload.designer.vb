<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFirmwareUpdateStep2InitiateDownload
    Inherits dlgFirmwareUpdateBaseHorizontal

    'Die Form überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFirmwareUpdateStep2InitiateDownload))
        Me.grpImageInformation = New System.Windows.Forms.GroupBox
        Me.lblImageIdentification = New System.Windows.Forms.Label
        Me.lblBinarySize = New System.Windows.Forms.Label
        Me.lblImageSignature = New System.Windows.Forms.Label
        Me.lblImageType = New System.Windows.Forms.Label
        Me.cboImageType = New NORLANIA.General.Client.GUILayer.Windows.ExtendedComboBox
        Me.lblImageSize = New System.Windows.Forms.Label
        Me.grpTransferInformation = New System.Windows.Forms.GroupBox
        Me.lblNumberOfBlocks = New System.Windows.Forms.Label
        Me.lblBlockSize = New System.Windows.Forms.Label
        Me.grpCurrentFirmwareVersion = New System.Windows.Forms.GroupBox
        Me.lblFirmwareUpdateEnabled = New System.Windows.Forms.Label
        Me.lblCurrentFirmwareIdentification = New System.Windows.Forms.Label
        Me.grpActivation = New System.Windows.Forms.GroupBox
        Me.optManually = New System.Windows.Forms.RadioButton
        Me.dtpActivationTime = New System.Windows.Forms.DateTimePicker
        Me.dtpActivationDate = New System.Windows.Forms.DateTimePicker
        Me.optAt = New System.Windows.Forms.RadioButton
        Me.optImmediately = New System.Windows.Forms.RadioButton
        Me.grpActivationType = New System.Windows.Forms.GroupBox
        Me.optInitializeDevice = New System.Windows.Forms.RadioButton
        Me.optKeepCurrentSettings = New System.Windows.Forms.RadioButton
        Me.pnlFirmware = New System.Windows.Forms.Panel
        Me.pnlImageInformation = New System.Windows.Forms.Panel
        Me.pnlTransferInformation = New System.Windows.Forms.Panel
        Me.pnlActivation = New System.Windows.Forms.Panel
        Me.pnlActivationType = New System.Windows.Forms.Panel
        Me.ttpFirmwareUpdate = New System.Windows.Forms.ToolTip(Me.components)
        Me.grpImageInformation.SuspendLayout()
        Me.grpTransferInformation.SuspendLayout()
        Me.grpCurrentFirmwareVersion.SuspendLayout()
        Me.grpActivation.SuspendLayout()
        Me.grpActivationType.SuspendLayout()
        Me.pnlFirmware.SuspendLayout()
        Me.pnlImageInformation.SuspendLayout()
        Me.pnlTransferInformation.SuspendLayout()
        Me.pnlActivation.SuspendLayout()
        Me.pnlActivationType.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpImageInformation
        '
        resources.ApplyResources(Me.grpImageInformation, "grpImageInformation")
        Me.grpImageInformation.Controls.Add(Me.lblImageIdentification)
        Me.grpImageInformation.Controls.Add(Me.lblBinarySize)
        Me.grpImageInformation.Controls.Add(Me.lblImageSignature)
        Me.grpImageInformation.Controls.Add(Me.lblImageType)
        Me.grpImageInformation.Controls.Add(Me.cboImageType)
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
        'lblImageType
        '
        resources.ApplyResources(Me.lblImageType, "lblImageType")
        Me.lblImageType.Name = "lblImageType"
        '
        'cboImageType
        '
        Me.cboImageType.ClosedDropDownDisplayMember = ""
        Me.cboImageType.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboImageType.FormattingEnabled = True
        resources.ApplyResources(Me.cboImageType, "cboImageType")
        Me.cboImageType.Name = "cboImageType"
        Me.cboImageType.OpenDropDownDisplayMember = ""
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
        Me.grpTransferInformation.Controls.Add(Me.lblNumberOfBlocks)
        Me.grpTransferInformation.Controls.Add(Me.lblBlockSize)
        Me.grpTransferInformation.Name = "grpTransferInformation"
        Me.grpTransferInformation.TabStop = False
        '
        'lblNumberOfBlocks
        '
        resources.ApplyResources(Me.lblNumberOfBlocks, "lblNumberOfBlocks")
        Me.lblNumberOfBlocks.Name = "lblNumberOfBlocks"
        '
        'lblBlockSize
        '
        resources.ApplyResources(Me.lblBlockSize, "lblBlockSize")
        Me.lblBlockSize.Name = "lblBlockSize"
        '
        'grpCurrentFirmwareVersion
        '
        resources.ApplyResources(Me.grpCurrentFirmwareVersion, "grpCurrentFirmwareVersion")
        Me.grpCurrentFirmwareVersion.Controls.Add(Me.lblFirmwareUpdateEnabled)
        Me.grpCurrentFirmwareVersion.Controls.Add(Me.lblCurrentFirmwareIdentification)
        Me.grpCurrentFirmwareVersion.Name = "grpCurrentFirmwareVersion"
        Me.grpCurrentFirmwareVersion.TabStop = False
        '
        'lblFirmwareUpdateEnabled
        '
        resources.ApplyResources(Me.lblFirmwareUpdateEnabled, "lblFirmwareUpdateEnabled")
        Me.lblFirmwareUpdateEnabled.Name = "lblFirmwareUpdateEnabled"
        '
        'lblCurrentFirmwareIdentification
        '
        resources.ApplyResources(Me.lblCurrentFirmwareIdentification, "lblCurrentFirmwareIdentification")
        Me.lblCurrentFirmwareIdentification.Name = "lblCurrentFirmwareIdentification"
        '
        'grpActivation
        '
        resources.ApplyResources(Me.grpActivation, "grpActivation")
        Me.grpActivation.Controls.Add(Me.optManually)
        Me.grpActivation.Controls.Add(Me.dtpActivationTime)
        Me.grpActivation.Controls.Add(Me.dtpActivationDate)
        Me.grpActivation.Controls.Add(Me.optAt)
        Me.grpActivation.Controls.Add(Me.optImmediately)
        Me.grpActivation.Name = "grpActivation"
        Me.grpActivation.TabStop = False
        '
        'optManually
        '
        resources.ApplyResources(Me.optManually, "optManually")
        Me.optManually.Name = "optManually"
        Me.optManually.TabStop = True
        Me.optManually.UseVisualStyleBackColor = True
        '
        'dtpActivationTime
        '
        resources.ApplyResources(Me.dtpActivationTime, "dtpActivationTime")
        Me.dtpActivationTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpActivationTime.Name = "dtpActivationTime"
        Me.dtpActivationTime.ShowUpDown = True
        Me.dtpActivationTime.Value = New Date(2010, 10, 22, 11, 42, 22, 723)
        '
        'dtpActivationDate
        '
        Me.dtpActivationDate.Format = System.Windows.Forms.DateTimePickerFormat.[Short]
        resources.ApplyResources(Me.dtpActivationDate, "dtpActivationDate")
        Me.dtpActivationDate.Name = "dtpActivationDate"
        Me.dtpActivationDate.Value = New Date(2010, 10, 22, 11, 42, 22, 723)
        '
        'optAt
        '
        resources.ApplyResources(Me.optAt, "optAt")
        Me.optAt.Name = "optAt"
        Me.optAt.UseVisualStyleBackColor = True
        '
        'optImmediately
        '
        resources.ApplyResources(Me.optImmediately, "optImmediately")
        Me.optImmediately.Checked = True
        Me.optImmediately.Name = "optImmediately"
        Me.optImmediately.TabStop = True
        Me.optImmediately.UseVisualStyleBackColor = True
        '
        'grpActivationType
        '
        Me.grpActivationType.Controls.Add(Me.optInitializeDevice)
        Me.grpActivationType.Controls.Add(Me.optKeepCurrentSettings)
        resources.ApplyResources(Me.grpActivationType, "grpActivationType")
        Me.grpActivationType.Name = "grpActivationType"
        Me.grpActivationType.TabStop = False
        '
        'optInitializeDevice
        '
        resources.ApplyResources(Me.optInitializeDevice, "optInitializeDevice")
        Me.optInitializeDevice.Name = "optInitializeDevice"
        Me.optInitializeDevice.UseVisualStyleBackColor = True
        '
        'optKeepCurrentSettings
        '
        resources.ApplyResources(Me.optKeepCurrentSettings, "optKeepCurrentSettings")
        Me.optKeepCurrentSettings.Checked = True
        Me.optKeepCurrentSettings.Name = "optKeepCurrentSettings"
        Me.optKeepCurrentSettings.TabStop = True
        Me.optKeepCurrentSettings.UseVisualStyleBackColor = True
        '
        'pnlFirmware
        '
        Me.pnlFirmware.Controls.Add(Me.grpCurrentFirmwareVersion)
        resources.ApplyResources(Me.pnlFirmware, "pnlFirmware")
        Me.pnlFirmware.Name = "pnlFirmware"
        '
        'pnlImageInformation
        '
        Me.pnlImageInformation.Controls.Add(Me.grpImageInformation)
        resources.ApplyResources(Me.pnlImageInformation, "pnlImageInformation")
        Me.pnlImageInformation.Name = "pnlImageInformation"
        '
        'pnlTransferInformation
        '
        Me.pnlTransferInformation.Controls.Add(Me.grpTransferInformation)
        resources.ApplyResources(Me.pnlTransferInformation, "pnlTransferInformation")
        Me.pnlTransferInformation.Name = "pnlTransferInformation"
        '
        'pnlActivation
        '
        Me.pnlActivation.Controls.Add(Me.grpActivation)
        resources.ApplyResources(Me.pnlActivation, "pnlActivation")
        Me.pnlActivation.Name = "pnlActivation"
        '
        'pnlActivationType
        '
        Me.pnlActivationType.Controls.Add(Me.grpActivationType)
        resources.ApplyResources(Me.pnlActivationType, "pnlActivationType")
        Me.pnlActivationType.Name = "pnlActivationType"
        '
        'dlgFirmwareUpdateStep2InitiateDownload
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.pnlActivationType)
        Me.Controls.Add(Me.pnlActivation)
        Me.Controls.Add(Me.pnlTransferInformation)
        Me.Controls.Add(Me.pnlImageInformation)
        Me.Controls.Add(Me.pnlFirmware)
        Me.Name = "dlgFirmwareUpdateStep2InitiateDownload"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.pnlFirmware, 0)
        Me.Controls.SetChildIndex(Me.pnlImageInformation, 0)
        Me.Controls.SetChildIndex(Me.pnlTransferInformation, 0)
        Me.Controls.SetChildIndex(Me.pnlActivation, 0)
        Me.Controls.SetChildIndex(Me.pnlActivationType, 0)
        Me.grpImageInformation.ResumeLayout(False)
        Me.grpImageInformation.PerformLayout()
        Me.grpTransferInformation.ResumeLayout(False)
        Me.grpTransferInformation.PerformLayout()
        Me.grpCurrentFirmwareVersion.ResumeLayout(False)
        Me.grpCurrentFirmwareVersion.PerformLayout()
        Me.grpActivation.ResumeLayout(False)
        Me.grpActivation.PerformLayout()
        Me.grpActivationType.ResumeLayout(False)
        Me.grpActivationType.PerformLayout()
        Me.pnlFirmware.ResumeLayout(False)
        Me.pnlFirmware.PerformLayout()
        Me.pnlImageInformation.ResumeLayout(False)
        Me.pnlImageInformation.PerformLayout()
        Me.pnlTransferInformation.ResumeLayout(False)
        Me.pnlTransferInformation.PerformLayout()
        Me.pnlActivation.ResumeLayout(False)
        Me.pnlActivation.PerformLayout()
        Me.pnlActivationType.ResumeLayout(False)
        Me.ResumeLayout(False)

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
    Friend WithEvents optAt As System.Windows.Forms.RadioButton
    Friend WithEvents optImmediately As System.Windows.Forms.RadioButton
    Friend WithEvents dtpActivationDate As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpActivationTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents grpActivationType As System.Windows.Forms.GroupBox
    Friend WithEvents optInitializeDevice As System.Windows.Forms.RadioButton
    Friend WithEvents optKeepCurrentSettings As System.Windows.Forms.RadioButton
    Friend WithEvents lblImageType As System.Windows.Forms.Label
    Friend WithEvents optManually As System.Windows.Forms.RadioButton
    Friend WithEvents pnlFirmware As System.Windows.Forms.Panel
    Friend WithEvents pnlImageInformation As System.Windows.Forms.Panel
    Friend WithEvents pnlTransferInformation As System.Windows.Forms.Panel
    Friend WithEvents pnlActivation As System.Windows.Forms.Panel
    Friend WithEvents pnlActivationType As System.Windows.Forms.Panel
    Friend WithEvents cboImageType As NORLANIA.General.Client.GUILayer.Windows.ExtendedComboBox
    Friend WithEvents ttpFirmwareUpdate As System.Windows.Forms.ToolTip
End Class
