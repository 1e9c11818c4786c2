<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgFirmwareUpdateLogVader
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgFirmwareUpdateLogVader))
        Me.ctrlProfileFirmware = New NORLANIA.dMAP110.Client.Forms.dMAP110FirmwareUpdateLogVaderControl()
        Me.SuspendLayout()
        '
        'ctrlProfileFirmware
        '
        Me.ctrlProfileFirmware.ArrayField = Nothing
        resources.ApplyResources(Me.ctrlProfileFirmware, "ctrlProfileFirmware")
        Me.ctrlProfileFirmware.CellColorDBNullValue = System.Drawing.Color.Lavender
        Me.ctrlProfileFirmware.CellColorDefinedValue = System.Drawing.Color.White
        Me.ctrlProfileFirmware.CellColorReadOnlyDBNullValue = System.Drawing.Color.Beige
        Me.ctrlProfileFirmware.CellColorReadOnlyDefinedValue = System.Drawing.Color.LightYellow
        Me.ctrlProfileFirmware.CompactReadDataRecoveryEnabled = True
        Me.ctrlProfileFirmware.EditEnabled = False
        Me.ctrlProfileFirmware.ExportToExcelEnabled = True
        Me.ctrlProfileFirmware.GridRowIndexOffset = 1
        Me.ctrlProfileFirmware.Name = "ctrlProfileFirmware"
        Me.ctrlProfileFirmware.OpenEnabled = True
        Me.ctrlProfileFirmware.SaveAsEnabled = True
        Me.ctrlProfileFirmware.SaveAsTextEnabled = True
        Me.ctrlProfileFirmware.ShowArrayItemFieldIndexColumn = True
        Me.ctrlProfileFirmware.ShowGridRowIndex = True
        Me.ctrlProfileFirmware.SkipEntryByInvalidTimeStamp = False
        Me.ctrlProfileFirmware.UseGridViewToolTip = False
        '
        'dlgFirmwareUpdateLogVader
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.ctrlProfileFirmware)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "dlgFirmwareUpdateLogVader"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ctrlProfileFirmware As NORLANIA.dMAP110.Client.Forms.dMAP110FirmwareUpdateLogVaderControl
End Class
