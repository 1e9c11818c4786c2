<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgCUFirmwareTransferLogBuffer
    Inherits System.Windows.Forms.Form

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
        Dim resources As New System.ComponentModel.ComponentResourceManager(GetType(dlgCUFirmwareTransferLogBuffer))
        Me.ctrlProfileBuffer = New NORLANIA.dMAP110.Client.Forms.dMAP110CUFirmwareTransferLogControl()
        Me.SuspendLayout()
        '
        'ctrlProfileBuffer
        '
        Me.ctrlProfileBuffer.ArrayField = Nothing
        resources.ApplyResources(Me.ctrlProfileBuffer, "ctrlProfileBuffer")
        Me.ctrlProfileBuffer.EditEnabled = False
        Me.ctrlProfileBuffer.ExportToExcelEnabled = True
        Me.ctrlProfileBuffer.Name = "ctrlProfileBuffer"
        Me.ctrlProfileBuffer.OpenEnabled = True
        Me.ctrlProfileBuffer.SaveAsTextEnabled = True
        '
        'dlgProfileBuffer
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ctrlProfileBuffer)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "dlgProfileBuffer"
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents ctrlProfileBuffer As dMAP110CUFirmwareTransferLogControl

End Class
