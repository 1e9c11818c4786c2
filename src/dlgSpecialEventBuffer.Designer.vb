<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSpecialEventBuffer
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgSpecialEventBuffer))
        Me.SplitContainer1 = New System.Windows.Forms.SplitContainer()
        Me.ctrlBufferHeader = New NORLANIA.dMAP110.Client.Forms.dMAP110SpecialEventHeaderControl()
        Me.ctrlBufferData = New NORLANIA.dMAP110.Client.Forms.dMAP110SpecialEventBufferControl()
        Me.pnlHeader = New System.Windows.Forms.Panel()
        Me.lblDedicatedEventLogHeader = New System.Windows.Forms.Label()
        Me.dlgSaveFile = New System.Windows.Forms.SaveFileDialog()
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SplitContainer1.Panel1.SuspendLayout()
        Me.SplitContainer1.Panel2.SuspendLayout()
        Me.SplitContainer1.SuspendLayout()
        Me.pnlHeader.SuspendLayout()
        Me.SuspendLayout()
        '
        'SplitContainer1
        '
        resources.ApplyResources(Me.SplitContainer1, "SplitContainer1")
        Me.SplitContainer1.Name = "SplitContainer1"
        '
        'SplitContainer1.Panel1
        '
        resources.ApplyResources(Me.SplitContainer1.Panel1, "SplitContainer1.Panel1")
        Me.SplitContainer1.Panel1.Controls.Add(Me.ctrlBufferHeader)
        '
        'SplitContainer1.Panel2
        '
        Me.SplitContainer1.Panel2.Controls.Add(Me.ctrlBufferData)
        '
        'ctrlBufferHeader
        '
        Me.ctrlBufferHeader.CellColorDBNullValue = System.Drawing.Color.Lavender
        Me.ctrlBufferHeader.CellColorDefinedValue = System.Drawing.Color.White
        Me.ctrlBufferHeader.CellColorReadOnlyDBNullValue = System.Drawing.Color.Beige
        Me.ctrlBufferHeader.CellColorReadOnlyDefinedValue = System.Drawing.Color.LightYellow
        Me.ctrlBufferHeader.Data = Nothing
        resources.ApplyResources(Me.ctrlBufferHeader, "ctrlBufferHeader")
        Me.ctrlBufferHeader.EditEnabled = False
        Me.ctrlBufferHeader.ExportToExcelEnabled = True
        Me.ctrlBufferHeader.GridRowIndexOffset = 1
        Me.ctrlBufferHeader.Name = "ctrlBufferHeader"
        Me.ctrlBufferHeader.OpenEnabled = True
        Me.ctrlBufferHeader.SaveAsTextEnabled = True
        Me.ctrlBufferHeader.ShowArrayItemFieldIndexColumn = True
        Me.ctrlBufferHeader.ShowGridRowIndex = True
        Me.ctrlBufferHeader.UseGridViewToolTip = False
        '
        'ctrlBufferData
        '
        Me.ctrlBufferData.ArrayField = Nothing
        Me.ctrlBufferData.CellColorDBNullValue = System.Drawing.Color.Lavender
        Me.ctrlBufferData.CellColorDefinedValue = System.Drawing.Color.White
        Me.ctrlBufferData.CellColorReadOnlyDBNullValue = System.Drawing.Color.Beige
        Me.ctrlBufferData.CellColorReadOnlyDefinedValue = System.Drawing.Color.LightYellow
        Me.ctrlBufferData.CompactReadDataRecoveryEnabled = True
        resources.ApplyResources(Me.ctrlBufferData, "ctrlBufferData")
        Me.ctrlBufferData.EditEnabled = False
        Me.ctrlBufferData.ExportToExcelEnabled = True
        Me.ctrlBufferData.GridRowIndexOffset = 1
        Me.ctrlBufferData.Name = "ctrlBufferData"
        Me.ctrlBufferData.OpenEnabled = True
        Me.ctrlBufferData.SaveAsEnabled = True
        Me.ctrlBufferData.SaveAsTextEnabled = True
        Me.ctrlBufferData.ShowArrayItemFieldIndexColumn = True
        Me.ctrlBufferData.ShowGridRowIndex = True
        Me.ctrlBufferData.SkipEntryByInvalidTimeStamp = False
        Me.ctrlBufferData.UseGridViewToolTip = False
        '
        'pnlHeader
        '
        resources.ApplyResources(Me.pnlHeader, "pnlHeader")
        Me.pnlHeader.Controls.Add(Me.lblDedicatedEventLogHeader)
        Me.pnlHeader.Name = "pnlHeader"
        '
        'lblDedicatedEventLogHeader
        '
        resources.ApplyResources(Me.lblDedicatedEventLogHeader, "lblDedicatedEventLogHeader")
        Me.lblDedicatedEventLogHeader.ForeColor = System.Drawing.SystemColors.GrayText
        Me.lblDedicatedEventLogHeader.Name = "lblDedicatedEventLogHeader"
        '
        'dlgSaveFile
        '
        Me.dlgSaveFile.RestoreDirectory = True
        '
        'dlgSpecialEventBuffer
        '
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.SplitContainer1)
        Me.Controls.Add(Me.pnlHeader)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.None
        Me.Name = "dlgSpecialEventBuffer"
        Me.SplitContainer1.Panel1.ResumeLayout(False)
        Me.SplitContainer1.Panel2.ResumeLayout(False)
        CType(Me.SplitContainer1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.SplitContainer1.ResumeLayout(False)
        Me.pnlHeader.ResumeLayout(False)
        Me.pnlHeader.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ctrlBufferData As NORLANIA.dMAP110.Client.Forms.dMAP110SpecialEventBufferControl
    Friend WithEvents pnlHeader As System.Windows.Forms.Panel
    Friend WithEvents SplitContainer1 As System.Windows.Forms.SplitContainer
    Friend WithEvents lblDedicatedEventLogHeader As System.Windows.Forms.Label
    Friend WithEvents ctrlBufferHeader As NORLANIA.dMAP110.Client.Forms.dMAP110SpecialEventHeaderControl
    Friend WithEvents dlgSaveFile As System.Windows.Forms.SaveFileDialog
End Class
