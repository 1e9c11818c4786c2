<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFirmwareUpdateStep1FirmwareSelection
    Inherits NORLANIA.dMAP110.Client.Forms.dlgFirmwareUpdateBaseHorizontal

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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFirmwareUpdateStep1FirmwareSelection))
        Me.ofdFileSelection = New System.Windows.Forms.OpenFileDialog()
        Me.errDialogNotCompleted = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.txtImageFileSelection = New System.Windows.Forms.TextBox()
        Me.grpBinaryFileSelection = New System.Windows.Forms.GroupBox()
        Me.lblFileSelectionInfo = New System.Windows.Forms.Label()
        Me.btnBrowseImageFile = New System.Windows.Forms.Button()
        Me.lblDirectoryPath = New System.Windows.Forms.Label()
        CType(Me.errDialogNotCompleted, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.grpBinaryFileSelection.SuspendLayout()
        Me.SuspendLayout()
        '
        'errDialogNotCompleted
        '
        Me.errDialogNotCompleted.ContainerControl = Me
        resources.ApplyResources(Me.errDialogNotCompleted, "errDialogNotCompleted")
        '
        'txtImageFileSelection
        '
        resources.ApplyResources(Me.txtImageFileSelection, "txtImageFileSelection")
        Me.errDialogNotCompleted.SetIconAlignment(Me.txtImageFileSelection, CType(resources.GetObject("txtImageFileSelection.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.errDialogNotCompleted.SetIconPadding(Me.txtImageFileSelection, CType(resources.GetObject("txtImageFileSelection.IconPadding"), Integer))
        Me.txtImageFileSelection.Name = "txtImageFileSelection"
        '
        'grpBinaryFileSelection
        '
        Me.grpBinaryFileSelection.Controls.Add(Me.lblFileSelectionInfo)
        Me.grpBinaryFileSelection.Controls.Add(Me.btnBrowseImageFile)
        Me.grpBinaryFileSelection.Controls.Add(Me.txtImageFileSelection)
        Me.grpBinaryFileSelection.Controls.Add(Me.lblDirectoryPath)
        resources.ApplyResources(Me.grpBinaryFileSelection, "grpBinaryFileSelection")
        Me.grpBinaryFileSelection.Name = "grpBinaryFileSelection"
        Me.grpBinaryFileSelection.TabStop = False
        '
        'lblFileSelectionInfo
        '
        resources.ApplyResources(Me.lblFileSelectionInfo, "lblFileSelectionInfo")
        Me.lblFileSelectionInfo.Name = "lblFileSelectionInfo"
        '
        'btnBrowseImageFile
        '
        resources.ApplyResources(Me.btnBrowseImageFile, "btnBrowseImageFile")
        Me.btnBrowseImageFile.BackgroundImage = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.BrowseFolderClassic
        Me.btnBrowseImageFile.Name = "btnBrowseImageFile"
        Me.btnBrowseImageFile.UseVisualStyleBackColor = True
        '
        'lblDirectoryPath
        '
        resources.ApplyResources(Me.lblDirectoryPath, "lblDirectoryPath")
        Me.lblDirectoryPath.Name = "lblDirectoryPath"
        '
        'dlgFirmwareUpdateStep1FirmwareSelection
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.grpBinaryFileSelection)
        Me.Name = "dlgFirmwareUpdateStep1FirmwareSelection"
        Me.Controls.SetChildIndex(Me.pnlTop, 0)
        Me.Controls.SetChildIndex(Me.grpBinaryFileSelection, 0)
        CType(Me.errDialogNotCompleted, System.ComponentModel.ISupportInitialize).EndInit()
        Me.grpBinaryFileSelection.ResumeLayout(False)
        Me.grpBinaryFileSelection.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents ofdFileSelection As System.Windows.Forms.OpenFileDialog
    Friend WithEvents errDialogNotCompleted As System.Windows.Forms.ErrorProvider
    Friend WithEvents grpBinaryFileSelection As System.Windows.Forms.GroupBox
    Friend WithEvents btnBrowseImageFile As System.Windows.Forms.Button
    Friend WithEvents txtImageFileSelection As System.Windows.Forms.TextBox
    Friend WithEvents lblDirectoryPath As System.Windows.Forms.Label
    Friend WithEvents lblFileSelectionInfo As System.Windows.Forms.Label
End Class
