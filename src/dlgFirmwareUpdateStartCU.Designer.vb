<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFirmwareUpdateStartCU
    Inherits dlgFirmwareUpdateBaseVertical

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFirmwareUpdateStartCU))
        Me.pnlCUImage = New System.Windows.Forms.Panel()
        Me.pnlInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlInfo
        '
        Me.pnlInfo.Controls.Add(Me.pnlCUImage)
        Me.pnlInfo.Controls.SetChildIndex(Me.pnlCUImage, 0)
        '
        'pnlCUImage
        '
        resources.ApplyResources(Me.pnlCUImage, "pnlCUImage")
        Me.pnlCUImage.BackgroundImage = Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.CU
        Me.pnlCUImage.Name = "pnlCUImage"
        '
        'dlgFirmwareUpdateStartCU
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Name = "dlgFirmwareUpdateStartCU"
        Me.pnlInfo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents pnlCUImage As System.Windows.Forms.Panel
End Class
