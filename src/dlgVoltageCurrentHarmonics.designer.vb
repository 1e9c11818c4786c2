<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgVoltageCurrentHarmonics
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim DataGridViewCellStyle5 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgVoltageCurrentHarmonics))
        Dim DataGridViewCellStyle6 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle7 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle8 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim ChartArea3 As System.Windows.Forms.DataVisualization.Charting.ChartArea = New System.Windows.Forms.DataVisualization.Charting.ChartArea()
        Dim Legend3 As System.Windows.Forms.DataVisualization.Charting.Legend = New System.Windows.Forms.DataVisualization.Charting.Legend()
        Dim Title3 As System.Windows.Forms.DataVisualization.Charting.Title = New System.Windows.Forms.DataVisualization.Charting.Title()
        Me.dlgPrint = New System.Windows.Forms.PrintDialog()
        Me.PrintDialog1 = New System.Windows.Forms.PrintDialog()
        Me.dgvDipTable = New System.Windows.Forms.DataGridView()
        Me.crtDipTable = New System.Windows.Forms.DataVisualization.Charting.Chart()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.panelCheckBox = New System.Windows.Forms.Panel()
        Me.checkL3 = New System.Windows.Forms.CheckBox()
        Me.checkL1 = New System.Windows.Forms.CheckBox()
        Me.checkL2 = New System.Windows.Forms.CheckBox()
        CType(Me.dgvDipTable, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.crtDipTable, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel1.SuspendLayout()
        Me.panelCheckBox.SuspendLayout()
        Me.SuspendLayout()
        '
        'dlgPrint
        '
        Me.dlgPrint.UseEXDialog = True
        '
        'PrintDialog1
        '
        Me.PrintDialog1.UseEXDialog = True
        '
        'dgvDipTable
        '
        Me.dgvDipTable.AllowUserToAddRows = False
        Me.dgvDipTable.AllowUserToDeleteRows = False
        Me.dgvDipTable.AllowUserToResizeRows = False
        Me.dgvDipTable.AutoSizeColumnsMode = System.Windows.Forms.DataGridViewAutoSizeColumnsMode.Fill
        Me.dgvDipTable.BackgroundColor = System.Drawing.SystemColors.Window
        Me.dgvDipTable.BorderStyle = System.Windows.Forms.BorderStyle.None
        DataGridViewCellStyle5.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle5.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle5.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle5.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle5.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle5.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle5.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDipTable.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle5
        resources.ApplyResources(Me.dgvDipTable, "dgvDipTable")
        DataGridViewCellStyle6.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle6.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle6.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle6.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle6.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle6.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle6.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.dgvDipTable.DefaultCellStyle = DataGridViewCellStyle6
        Me.dgvDipTable.EnableHeadersVisualStyles = False
        Me.dgvDipTable.MultiSelect = False
        Me.dgvDipTable.Name = "dgvDipTable"
        Me.dgvDipTable.ReadOnly = True
        Me.dgvDipTable.RowHeadersBorderStyle = System.Windows.Forms.DataGridViewHeaderBorderStyle.[Single]
        DataGridViewCellStyle7.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle7.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle7.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        DataGridViewCellStyle7.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle7.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle7.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle7.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.dgvDipTable.RowHeadersDefaultCellStyle = DataGridViewCellStyle7
        Me.dgvDipTable.RowHeadersVisible = False
        DataGridViewCellStyle8.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle8.Format = "N1"
        DataGridViewCellStyle8.NullValue = "0.0"
        DataGridViewCellStyle8.SelectionBackColor = System.Drawing.SystemColors.GradientInactiveCaption
        DataGridViewCellStyle8.SelectionForeColor = System.Drawing.SystemColors.ActiveCaptionText
        Me.dgvDipTable.RowsDefaultCellStyle = DataGridViewCellStyle8
        '
        'crtDipTable
        '
        resources.ApplyResources(Me.crtDipTable, "crtDipTable")
        ChartArea3.Name = "ChartArea1"
        Me.crtDipTable.ChartAreas.Add(ChartArea3)
        Legend3.Name = "Legend1"
        Me.crtDipTable.Legends.Add(Legend3)
        Me.crtDipTable.Name = "crtDipTable"
        Title3.Name = "ChartTitle"
        Me.crtDipTable.Titles.Add(Title3)
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.Controls.Add(Me.panelCheckBox)
        Me.Panel1.Controls.Add(Me.crtDipTable)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'panelCheckBox
        '
        Me.panelCheckBox.Controls.Add(Me.checkL3)
        Me.panelCheckBox.Controls.Add(Me.checkL1)
        Me.panelCheckBox.Controls.Add(Me.checkL2)
        resources.ApplyResources(Me.panelCheckBox, "panelCheckBox")
        Me.panelCheckBox.Name = "panelCheckBox"
        '
        'checkL3
        '
        resources.ApplyResources(Me.checkL3, "checkL3")
        Me.checkL3.Name = "checkL3"
        Me.checkL3.UseVisualStyleBackColor = True
        '
        'checkL1
        '
        resources.ApplyResources(Me.checkL1, "checkL1")
        Me.checkL1.Name = "checkL1"
        Me.checkL1.UseVisualStyleBackColor = True
        '
        'checkL2
        '
        resources.ApplyResources(Me.checkL2, "checkL2")
        Me.checkL2.Name = "checkL2"
        Me.checkL2.UseVisualStyleBackColor = True
        '
        'dlgVoltageCurrentHarmonics
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.dgvDipTable)
        Me.Name = "dlgVoltageCurrentHarmonics"
        CType(Me.dgvDipTable, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.crtDipTable, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel1.ResumeLayout(False)
        Me.panelCheckBox.ResumeLayout(False)
        Me.panelCheckBox.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents dlgPrint As System.Windows.Forms.PrintDialog
    Friend WithEvents PrintDialog1 As System.Windows.Forms.PrintDialog
    Friend WithEvents dgvDipTable As System.Windows.Forms.DataGridView
    Friend WithEvents crtDipTable As System.Windows.Forms.DataVisualization.Charting.Chart
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents checkL3 As System.Windows.Forms.CheckBox
    Friend WithEvents checkL2 As System.Windows.Forms.CheckBox
    Friend WithEvents checkL1 As System.Windows.Forms.CheckBox
    Friend WithEvents panelCheckBox As System.Windows.Forms.Panel
End Class
