<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgListOfWirelessDevices
    Inherits dlgCockpitBase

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
        Me.components = New System.ComponentModel.Container()
        Me.DMAP110ListOfWirelessDevicesControl = New NORLANIA.dMAP110.Client.Forms.dMAP110ListOfWirelessDevicesControl()
        Me.SuspendLayout()
        '
        'DMAP110ListOfWirelessDevicesControl
        '
        Me.DMAP110ListOfWirelessDevicesControl.ArrayField = Nothing
        Me.DMAP110ListOfWirelessDevicesControl.CellColorDBNullValue = System.Drawing.Color.Lavender
        Me.DMAP110ListOfWirelessDevicesControl.CellColorDefinedValue = System.Drawing.Color.White
        Me.DMAP110ListOfWirelessDevicesControl.CellColorReadOnlyDBNullValue = System.Drawing.Color.Beige
        Me.DMAP110ListOfWirelessDevicesControl.CellColorReadOnlyDefinedValue = System.Drawing.Color.LightYellow
        Me.DMAP110ListOfWirelessDevicesControl.Dock = System.Windows.Forms.DockStyle.Fill
        Me.DMAP110ListOfWirelessDevicesControl.EditEnabled = False
        Me.DMAP110ListOfWirelessDevicesControl.ExportToExcelEnabled = False
        Me.DMAP110ListOfWirelessDevicesControl.GridRowIndexOffset = 1
        Me.DMAP110ListOfWirelessDevicesControl.ListOfWirelessDevicesFieldsRow = Nothing
        Me.DMAP110ListOfWirelessDevicesControl.Location = New System.Drawing.Point(0, 23)
        Me.DMAP110ListOfWirelessDevicesControl.Name = "DMAP110ListOfWirelessDevicesControl"
        Me.DMAP110ListOfWirelessDevicesControl.OpenEnabled = False
        Me.DMAP110ListOfWirelessDevicesControl.SaveAsEnabled = False
        Me.DMAP110ListOfWirelessDevicesControl.SaveAsTextEnabled = False
        Me.DMAP110ListOfWirelessDevicesControl.ShowArrayItemFieldIndexColumn = True
        Me.DMAP110ListOfWirelessDevicesControl.ShowGridRowIndex = True
        Me.DMAP110ListOfWirelessDevicesControl.Size = New System.Drawing.Size(908, 289)
        Me.DMAP110ListOfWirelessDevicesControl.TabIndex = 0
        Me.DMAP110ListOfWirelessDevicesControl.UseGridViewToolTip = True
        '
        'dlgListOfWirelessDevices
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(908, 371)
        Me.Controls.Add(Me.DMAP110ListOfWirelessDevicesControl)
        Me.Name = "dlgListOfWirelessDevices"
        Me.Text = "dlgListOfWirelessDevices"
        Me.Controls.SetChildIndex(Me.DMAP110ListOfWirelessDevicesControl, 0)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DMAP110ListOfWirelessDevicesControl As dMAP110ListOfWirelessDevicesControl
End Class
