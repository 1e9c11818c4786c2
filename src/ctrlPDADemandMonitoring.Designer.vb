<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlPDADemandMonitoring
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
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
        Me.DemandThresholdErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.lblDmdMonitor8 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor7 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor6 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor5 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor4 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor3 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor2 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor1 = New System.Windows.Forms.Label()
        Me.lblMonitor8 = New System.Windows.Forms.Label()
        Me.lblMonitor7 = New System.Windows.Forms.Label()
        Me.lblMonitor6 = New System.Windows.Forms.Label()
        Me.lblMonitor5 = New System.Windows.Forms.Label()
        Me.lblMonitor4 = New System.Windows.Forms.Label()
        Me.lblMonitor3 = New System.Windows.Forms.Label()
        Me.lblMonitor1 = New System.Windows.Forms.Label()
        Me.cboMonitor8 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor8 = New System.Windows.Forms.TextBox()
        Me.cboMonitor7 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor7 = New System.Windows.Forms.TextBox()
        Me.cboMonitor6 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor6 = New System.Windows.Forms.TextBox()
        Me.cboMonitor5 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor5 = New System.Windows.Forms.TextBox()
        Me.cboMonitor4 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor4 = New System.Windows.Forms.TextBox()
        Me.cboMonitor3 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor3 = New System.Windows.Forms.TextBox()
        Me.cboMonitor2 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor2 = New System.Windows.Forms.TextBox()
        Me.cboMonitor1 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor1 = New System.Windows.Forms.TextBox()
        Me.lblMonitor2 = New System.Windows.Forms.Label()
        CType(Me.DemandThresholdErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'DemandThresholdErrorProvider
        '
        Me.DemandThresholdErrorProvider.ContainerControl = Me
        Me.DemandThresholdErrorProvider.RightToLeft = True
        '
        'lblDmdMonitor8
        '
        Me.lblDmdMonitor8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDmdMonitor8.Location = New System.Drawing.Point(7, 184)
        Me.lblDmdMonitor8.Name = "lblDmdMonitor8"
        Me.lblDmdMonitor8.Size = New System.Drawing.Size(127, 20)
        Me.lblDmdMonitor8.TabIndex = 60
        Me.lblDmdMonitor8.Text = "Demand Monitor 8:"
        Me.lblDmdMonitor8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDmdMonitor7
        '
        Me.lblDmdMonitor7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDmdMonitor7.Location = New System.Drawing.Point(7, 160)
        Me.lblDmdMonitor7.Name = "lblDmdMonitor7"
        Me.lblDmdMonitor7.Size = New System.Drawing.Size(127, 20)
        Me.lblDmdMonitor7.TabIndex = 56
        Me.lblDmdMonitor7.Text = "Demand Monitor 7:"
        Me.lblDmdMonitor7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDmdMonitor6
        '
        Me.lblDmdMonitor6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDmdMonitor6.Location = New System.Drawing.Point(7, 136)
        Me.lblDmdMonitor6.Name = "lblDmdMonitor6"
        Me.lblDmdMonitor6.Size = New System.Drawing.Size(127, 20)
        Me.lblDmdMonitor6.TabIndex = 52
        Me.lblDmdMonitor6.Text = "Demand Monitor 6:"
        Me.lblDmdMonitor6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDmdMonitor5
        '
        Me.lblDmdMonitor5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDmdMonitor5.Location = New System.Drawing.Point(7, 112)
        Me.lblDmdMonitor5.Name = "lblDmdMonitor5"
        Me.lblDmdMonitor5.Size = New System.Drawing.Size(127, 20)
        Me.lblDmdMonitor5.TabIndex = 48
        Me.lblDmdMonitor5.Text = "Demand Monitor 5:"
        Me.lblDmdMonitor5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDmdMonitor4
        '
        Me.lblDmdMonitor4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDmdMonitor4.Location = New System.Drawing.Point(7, 88)
        Me.lblDmdMonitor4.Name = "lblDmdMonitor4"
        Me.lblDmdMonitor4.Size = New System.Drawing.Size(127, 20)
        Me.lblDmdMonitor4.TabIndex = 44
        Me.lblDmdMonitor4.Text = "Demand Monitor 4:"
        Me.lblDmdMonitor4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDmdMonitor3
        '
        Me.lblDmdMonitor3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDmdMonitor3.Location = New System.Drawing.Point(7, 64)
        Me.lblDmdMonitor3.Name = "lblDmdMonitor3"
        Me.lblDmdMonitor3.Size = New System.Drawing.Size(127, 20)
        Me.lblDmdMonitor3.TabIndex = 40
        Me.lblDmdMonitor3.Text = "Demand Monitor 3:"
        Me.lblDmdMonitor3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDmdMonitor2
        '
        Me.lblDmdMonitor2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDmdMonitor2.Location = New System.Drawing.Point(7, 40)
        Me.lblDmdMonitor2.Name = "lblDmdMonitor2"
        Me.lblDmdMonitor2.Size = New System.Drawing.Size(127, 20)
        Me.lblDmdMonitor2.TabIndex = 36
        Me.lblDmdMonitor2.Text = "Demand Monitor 2:"
        Me.lblDmdMonitor2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDmdMonitor1
        '
        Me.lblDmdMonitor1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblDmdMonitor1.Location = New System.Drawing.Point(7, 16)
        Me.lblDmdMonitor1.Name = "lblDmdMonitor1"
        Me.lblDmdMonitor1.Size = New System.Drawing.Size(127, 20)
        Me.lblDmdMonitor1.TabIndex = 32
        Me.lblDmdMonitor1.Text = "Demand Monitor 1:"
        Me.lblDmdMonitor1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMonitor8
        '
        Me.lblMonitor8.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMonitor8.Location = New System.Drawing.Point(140, 184)
        Me.lblMonitor8.Name = "lblMonitor8"
        Me.lblMonitor8.Size = New System.Drawing.Size(143, 20)
        Me.lblMonitor8.TabIndex = 61
        Me.lblMonitor8.Text = "Threshold (Primary Value)"
        Me.lblMonitor8.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMonitor7
        '
        Me.lblMonitor7.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMonitor7.Location = New System.Drawing.Point(140, 160)
        Me.lblMonitor7.Name = "lblMonitor7"
        Me.lblMonitor7.Size = New System.Drawing.Size(143, 20)
        Me.lblMonitor7.TabIndex = 57
        Me.lblMonitor7.Text = "Threshold (Primary Value)"
        Me.lblMonitor7.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMonitor6
        '
        Me.lblMonitor6.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMonitor6.Location = New System.Drawing.Point(140, 136)
        Me.lblMonitor6.Name = "lblMonitor6"
        Me.lblMonitor6.Size = New System.Drawing.Size(143, 20)
        Me.lblMonitor6.TabIndex = 53
        Me.lblMonitor6.Text = "Threshold (Primary Value)"
        Me.lblMonitor6.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMonitor5
        '
        Me.lblMonitor5.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMonitor5.Location = New System.Drawing.Point(140, 112)
        Me.lblMonitor5.Name = "lblMonitor5"
        Me.lblMonitor5.Size = New System.Drawing.Size(143, 20)
        Me.lblMonitor5.TabIndex = 49
        Me.lblMonitor5.Text = "Threshold (Primary Value)"
        Me.lblMonitor5.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMonitor4
        '
        Me.lblMonitor4.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMonitor4.Location = New System.Drawing.Point(140, 88)
        Me.lblMonitor4.Name = "lblMonitor4"
        Me.lblMonitor4.Size = New System.Drawing.Size(143, 20)
        Me.lblMonitor4.TabIndex = 45
        Me.lblMonitor4.Text = "Threshold (Primary Value)"
        Me.lblMonitor4.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMonitor3
        '
        Me.lblMonitor3.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMonitor3.Location = New System.Drawing.Point(140, 64)
        Me.lblMonitor3.Name = "lblMonitor3"
        Me.lblMonitor3.Size = New System.Drawing.Size(143, 20)
        Me.lblMonitor3.TabIndex = 41
        Me.lblMonitor3.Text = "Threshold (Primary Value)"
        Me.lblMonitor3.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblMonitor1
        '
        Me.lblMonitor1.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMonitor1.Location = New System.Drawing.Point(140, 16)
        Me.lblMonitor1.Name = "lblMonitor1"
        Me.lblMonitor1.Size = New System.Drawing.Size(143, 20)
        Me.lblMonitor1.TabIndex = 33
        Me.lblMonitor1.Text = "Threshold (Primary Value)"
        Me.lblMonitor1.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'cboMonitor8
        '
        Me.cboMonitor8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor8.FormattingEnabled = True
        Me.cboMonitor8.Location = New System.Drawing.Point(405, 184)
        Me.cboMonitor8.Name = "cboMonitor8"
        Me.cboMonitor8.Size = New System.Drawing.Size(66, 21)
        Me.cboMonitor8.TabIndex = 63
        '
        'txtMonitor8
        '
        Me.txtMonitor8.Location = New System.Drawing.Point(301, 184)
        Me.txtMonitor8.Name = "txtMonitor8"
        Me.txtMonitor8.Size = New System.Drawing.Size(100, 20)
        Me.txtMonitor8.TabIndex = 62
        Me.txtMonitor8.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMonitor7
        '
        Me.cboMonitor7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor7.FormattingEnabled = True
        Me.cboMonitor7.Location = New System.Drawing.Point(405, 160)
        Me.cboMonitor7.Name = "cboMonitor7"
        Me.cboMonitor7.Size = New System.Drawing.Size(66, 21)
        Me.cboMonitor7.TabIndex = 59
        '
        'txtMonitor7
        '
        Me.txtMonitor7.Location = New System.Drawing.Point(301, 160)
        Me.txtMonitor7.Name = "txtMonitor7"
        Me.txtMonitor7.Size = New System.Drawing.Size(100, 20)
        Me.txtMonitor7.TabIndex = 58
        Me.txtMonitor7.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMonitor6
        '
        Me.cboMonitor6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor6.FormattingEnabled = True
        Me.cboMonitor6.Location = New System.Drawing.Point(405, 136)
        Me.cboMonitor6.Name = "cboMonitor6"
        Me.cboMonitor6.Size = New System.Drawing.Size(66, 21)
        Me.cboMonitor6.TabIndex = 55
        '
        'txtMonitor6
        '
        Me.txtMonitor6.Location = New System.Drawing.Point(301, 136)
        Me.txtMonitor6.Name = "txtMonitor6"
        Me.txtMonitor6.Size = New System.Drawing.Size(100, 20)
        Me.txtMonitor6.TabIndex = 54
        Me.txtMonitor6.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMonitor5
        '
        Me.cboMonitor5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor5.FormattingEnabled = True
        Me.cboMonitor5.Location = New System.Drawing.Point(405, 112)
        Me.cboMonitor5.Name = "cboMonitor5"
        Me.cboMonitor5.Size = New System.Drawing.Size(66, 21)
        Me.cboMonitor5.TabIndex = 51
        '
        'txtMonitor5
        '
        Me.txtMonitor5.Location = New System.Drawing.Point(301, 112)
        Me.txtMonitor5.Name = "txtMonitor5"
        Me.txtMonitor5.Size = New System.Drawing.Size(100, 20)
        Me.txtMonitor5.TabIndex = 50
        Me.txtMonitor5.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMonitor4
        '
        Me.cboMonitor4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor4.FormattingEnabled = True
        Me.cboMonitor4.Location = New System.Drawing.Point(405, 88)
        Me.cboMonitor4.Name = "cboMonitor4"
        Me.cboMonitor4.Size = New System.Drawing.Size(66, 21)
        Me.cboMonitor4.TabIndex = 47
        '
        'txtMonitor4
        '
        Me.txtMonitor4.Location = New System.Drawing.Point(301, 88)
        Me.txtMonitor4.Name = "txtMonitor4"
        Me.txtMonitor4.Size = New System.Drawing.Size(100, 20)
        Me.txtMonitor4.TabIndex = 46
        Me.txtMonitor4.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMonitor3
        '
        Me.cboMonitor3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor3.FormattingEnabled = True
        Me.cboMonitor3.Location = New System.Drawing.Point(405, 64)
        Me.cboMonitor3.Name = "cboMonitor3"
        Me.cboMonitor3.Size = New System.Drawing.Size(66, 21)
        Me.cboMonitor3.TabIndex = 43
        '
        'txtMonitor3
        '
        Me.txtMonitor3.Location = New System.Drawing.Point(301, 64)
        Me.txtMonitor3.Name = "txtMonitor3"
        Me.txtMonitor3.Size = New System.Drawing.Size(100, 20)
        Me.txtMonitor3.TabIndex = 42
        Me.txtMonitor3.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMonitor2
        '
        Me.cboMonitor2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor2.FormattingEnabled = True
        Me.cboMonitor2.Location = New System.Drawing.Point(405, 40)
        Me.cboMonitor2.Name = "cboMonitor2"
        Me.cboMonitor2.Size = New System.Drawing.Size(66, 21)
        Me.cboMonitor2.TabIndex = 39
        '
        'txtMonitor2
        '
        Me.txtMonitor2.Location = New System.Drawing.Point(301, 40)
        Me.txtMonitor2.Name = "txtMonitor2"
        Me.txtMonitor2.Size = New System.Drawing.Size(100, 20)
        Me.txtMonitor2.TabIndex = 38
        Me.txtMonitor2.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'cboMonitor1
        '
        Me.cboMonitor1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor1.FormattingEnabled = True
        Me.cboMonitor1.Location = New System.Drawing.Point(405, 16)
        Me.cboMonitor1.Name = "cboMonitor1"
        Me.cboMonitor1.Size = New System.Drawing.Size(66, 21)
        Me.cboMonitor1.TabIndex = 35
        '
        'txtMonitor1
        '
        Me.txtMonitor1.Location = New System.Drawing.Point(301, 16)
        Me.txtMonitor1.Name = "txtMonitor1"
        Me.txtMonitor1.Size = New System.Drawing.Size(100, 20)
        Me.txtMonitor1.TabIndex = 34
        Me.txtMonitor1.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMonitor2
        '
        Me.lblMonitor2.ImeMode = System.Windows.Forms.ImeMode.NoControl
        Me.lblMonitor2.Location = New System.Drawing.Point(140, 40)
        Me.lblMonitor2.Name = "lblMonitor2"
        Me.lblMonitor2.Size = New System.Drawing.Size(143, 20)
        Me.lblMonitor2.TabIndex = 37
        Me.lblMonitor2.Text = "Threshold (Primary Value)"
        Me.lblMonitor2.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'ctrlPDADemandMonitoring
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Controls.Add(Me.lblDmdMonitor8)
        Me.Controls.Add(Me.lblDmdMonitor7)
        Me.Controls.Add(Me.lblDmdMonitor6)
        Me.Controls.Add(Me.lblDmdMonitor5)
        Me.Controls.Add(Me.lblDmdMonitor4)
        Me.Controls.Add(Me.lblDmdMonitor3)
        Me.Controls.Add(Me.lblDmdMonitor2)
        Me.Controls.Add(Me.lblDmdMonitor1)
        Me.Controls.Add(Me.lblMonitor8)
        Me.Controls.Add(Me.lblMonitor7)
        Me.Controls.Add(Me.lblMonitor6)
        Me.Controls.Add(Me.lblMonitor5)
        Me.Controls.Add(Me.lblMonitor4)
        Me.Controls.Add(Me.lblMonitor3)
        Me.Controls.Add(Me.lblMonitor1)
        Me.Controls.Add(Me.cboMonitor8)
        Me.Controls.Add(Me.txtMonitor8)
        Me.Controls.Add(Me.lblMonitor2)
        Me.Controls.Add(Me.cboMonitor7)
        Me.Controls.Add(Me.txtMonitor7)
        Me.Controls.Add(Me.cboMonitor6)
        Me.Controls.Add(Me.txtMonitor6)
        Me.Controls.Add(Me.cboMonitor5)
        Me.Controls.Add(Me.txtMonitor5)
        Me.Controls.Add(Me.cboMonitor4)
        Me.Controls.Add(Me.txtMonitor4)
        Me.Controls.Add(Me.cboMonitor3)
        Me.Controls.Add(Me.txtMonitor3)
        Me.Controls.Add(Me.cboMonitor2)
        Me.Controls.Add(Me.txtMonitor2)
        Me.Controls.Add(Me.cboMonitor1)
        Me.Controls.Add(Me.txtMonitor1)
        Me.Name = "ctrlPDADemandMonitoring"
        Me.Size = New System.Drawing.Size(503, 228)
        CType(Me.DemandThresholdErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents DemandThresholdErrorProvider As System.Windows.Forms.ErrorProvider
    Friend WithEvents lblDmdMonitor8 As System.Windows.Forms.Label
    Friend WithEvents lblDmdMonitor7 As System.Windows.Forms.Label
    Friend WithEvents lblDmdMonitor6 As System.Windows.Forms.Label
    Friend WithEvents lblDmdMonitor5 As System.Windows.Forms.Label
    Friend WithEvents lblDmdMonitor4 As System.Windows.Forms.Label
    Friend WithEvents lblDmdMonitor3 As System.Windows.Forms.Label
    Friend WithEvents lblDmdMonitor2 As System.Windows.Forms.Label
    Friend WithEvents lblDmdMonitor1 As System.Windows.Forms.Label
    Friend WithEvents lblMonitor8 As System.Windows.Forms.Label
    Friend WithEvents lblMonitor7 As System.Windows.Forms.Label
    Friend WithEvents lblMonitor6 As System.Windows.Forms.Label
    Friend WithEvents lblMonitor5 As System.Windows.Forms.Label
    Friend WithEvents lblMonitor4 As System.Windows.Forms.Label
    Friend WithEvents lblMonitor3 As System.Windows.Forms.Label
    Friend WithEvents lblMonitor1 As System.Windows.Forms.Label
    Friend WithEvents cboMonitor8 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMonitor8 As System.Windows.Forms.TextBox
    Friend WithEvents lblMonitor2 As System.Windows.Forms.Label
    Friend WithEvents cboMonitor7 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMonitor7 As System.Windows.Forms.TextBox
    Friend WithEvents cboMonitor6 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMonitor6 As System.Windows.Forms.TextBox
    Friend WithEvents cboMonitor5 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMonitor5 As System.Windows.Forms.TextBox
    Friend WithEvents cboMonitor4 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMonitor4 As System.Windows.Forms.TextBox
    Friend WithEvents cboMonitor3 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMonitor3 As System.Windows.Forms.TextBox
    Friend WithEvents cboMonitor2 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMonitor2 As System.Windows.Forms.TextBox
    Friend WithEvents cboMonitor1 As System.Windows.Forms.ComboBox
    Friend WithEvents txtMonitor1 As System.Windows.Forms.TextBox

End Class
