<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFirmwareUpdateStep1FirmwareSelectionCU
    Inherits dlgFirmwareUpdateBaseHorizontal

    'Form override dispose to clean up the component list.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFirmwareUpdateStep1FirmwareSelectionCU))
        Me.grpBinaryFileSelection = New System.Windows.Forms.GroupBox()
        Me.lblFileSelectionInfo = New System.Windows.Forms.Label()
        Me.lblDirectoryPath = New System.Windows.Forms.Label()
        Me.txtImageFileSelection = New System.Windows.Forms.TextBox()
        Me.btnBrowseImageFile = New System.Windows.Forms.Button()
        Me.ofdFileSelection = New System.Windows.Forms.OpenFileDialog()
        Me.errDialogNotCompleted = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.grpBinaryFileSelection.SuspendLayout()
        CType(Me.errDialogNotCompleted, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'grpBinaryFileSelection
        '
        resources.ApplyResources(Me.grpBinaryFileSelection, "grpBinaryFileSelection")
        Me.grpBinaryFileSelection.Controls.Add(Me.lblFileSelectionInfo)
        Me.grpBinaryFileSelection.Controls.Add(Me.lblDirectoryPath)
        Me.grpBinaryFileSelection.Controls.Add(Me.txtImageFileSelection)
        Me.grpBinaryFileSelection.Controls.Add(Me.btnBrowseImageFile)
        Me.grpBinaryFileSelection.Name = "grpBinaryFileSelection"
        Me.grpBinaryFileSelection.TabStop = False
        '
        'lblFileSelectionInfo
        '
        resources.ApplyResources(Me.lblFileSelectionInfo, "lblFileSelectionInfo")
        Me.lblFileSelectionInfo.Name = "lblFileSelectionInfo"
        '
        'lblDirectoryPath
        '
        resources.ApplyResources(Me.lblDirectoryPath, "lblDirectoryPath")
        Me.lblDirectoryPath.Name = "lblDirectoryPath"
        '
        'txtImageFileSelection
        '
        Me.errDialogNotCompleted.SetIconAlignment(Me.txtImageFileSelection, CType(resources.GetObject("txtImageFileSelection.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errDialogNotCompleted.SetIconPadding(Me.txtImageFileSelection, CType(resources.GetObject("txtImageFileSelection.IconPadding"), Integer))
        resources.ApplyResources(Me.txtImageFileSelection, "txtImageFileSelection")
        Me.txtImageFileSelection.Name = "txtImageFileSelection"
        '
        'btnBrowseImageFile
        '
        Me.btnBrowseImageFile.Image = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.BrowseFolderClassic
        resources.ApplyResources(Me.btnBrowseImageFile, "btnBrowseImageFile")
        Me.btnBrowseImageFile.Name = "btnBrowseImageFile"
        Me.btnBrowseImageFile.UseVisualStyleBackColor = True
        '
        'ofdFileSelection
        '
        resources.ApplyResources(Me.ofdFileSelection, "ofdFileSelection")
        '
        'errDialogNotCompleted
        '
        Me.errDialogNotCompleted.ContainerControl = Me
        resources.ApplyResources(Me.errDialogNotCompleted, "errDialogNotCompleted")
        '
        'dlgFirmwareUpdateStep1FirmwareSelectionCU
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.grpBinaryFileSelection)
        Me.Name = "dlgFirmwareUpdateStep1FirmwareSelectionCU"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.grpBinaryFileSelection, 0)
        Me.grpBinaryFileSelection.ResumeLayout(False)
        Me.grpBinaryFileSelection.PerformLayout()
        CType(Me.errDialogNotCompleted, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents grpBinaryFileSelection As System.Windows.Forms.GroupBox
    Friend WithEvents txtImageFileSelection As System.Windows.Forms.TextBox
    Friend WithEvents btnBrowseImageFile As System.Windows.Forms.Button
    Friend WithEvents ofdFileSelection As System.Windows.Forms.OpenFileDialog
    Friend WithEvents errDialogNotCompleted As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblDirectoryPath As System.Windows.Forms.Label
    Friend WithEvents lblFileSelectionInfo As System.Windows.Forms.Label

End Class
