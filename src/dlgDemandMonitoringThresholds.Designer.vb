<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class dlgDemandMonitoringThresholds
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()>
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
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgDemandMonitoringThresholds))
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.txtMonitor1 = New System.Windows.Forms.TextBox()
        Me.cboMonitor1 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor2 = New System.Windows.Forms.TextBox()
        Me.cboMonitor2 = New System.Windows.Forms.ComboBox()
        Me.cboMonitor3 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor3 = New System.Windows.Forms.TextBox()
        Me.cboMonitor4 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor4 = New System.Windows.Forms.TextBox()
        Me.cboMonitor5 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor5 = New System.Windows.Forms.TextBox()
        Me.cboMonitor6 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor6 = New System.Windows.Forms.TextBox()
        Me.cboMonitor7 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor7 = New System.Windows.Forms.TextBox()
        Me.cboMonitor8 = New System.Windows.Forms.ComboBox()
        Me.txtMonitor8 = New System.Windows.Forms.TextBox()
        Me.lblMonitor1 = New System.Windows.Forms.Label()
        Me.lblMonitor2 = New System.Windows.Forms.Label()
        Me.lblMonitor3 = New System.Windows.Forms.Label()
        Me.lblMonitor4 = New System.Windows.Forms.Label()
        Me.lblMonitor5 = New System.Windows.Forms.Label()
        Me.lblMonitor6 = New System.Windows.Forms.Label()
        Me.lblMonitor7 = New System.Windows.Forms.Label()
        Me.lblMonitor8 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor1 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor2 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor3 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor4 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor5 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor6 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor7 = New System.Windows.Forms.Label()
        Me.lblDmdMonitor8 = New System.Windows.Forms.Label()
        Me.DemandThresholdErrorProvider = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.DemandThresholdErrorProvider, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdOk
        '
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.Name = "cmdCancel"
        '
        'txtMonitor1
        '
        resources.ApplyResources(Me.txtMonitor1, "txtMonitor1")
        Me.txtMonitor1.Name = "txtMonitor1"
        '
        'cboMonitor1
        '
        Me.cboMonitor1.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor1.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonitor1, "cboMonitor1")
        Me.cboMonitor1.Name = "cboMonitor1"
        '
        'txtMonitor2
        '
        resources.ApplyResources(Me.txtMonitor2, "txtMonitor2")
        Me.txtMonitor2.Name = "txtMonitor2"
        '
        'cboMonitor2
        '
        Me.cboMonitor2.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor2.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonitor2, "cboMonitor2")
        Me.cboMonitor2.Name = "cboMonitor2"
        '
        'cboMonitor3
        '
        Me.cboMonitor3.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor3.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonitor3, "cboMonitor3")
        Me.cboMonitor3.Name = "cboMonitor3"
        '
        'txtMonitor3
        '
        resources.ApplyResources(Me.txtMonitor3, "txtMonitor3")
        Me.txtMonitor3.Name = "txtMonitor3"
        '
        'cboMonitor4
        '
        Me.cboMonitor4.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor4.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonitor4, "cboMonitor4")
        Me.cboMonitor4.Name = "cboMonitor4"
        '
        'txtMonitor4
        '
        resources.ApplyResources(Me.txtMonitor4, "txtMonitor4")
        Me.txtMonitor4.Name = "txtMonitor4"
        '
        'cboMonitor5
        '
        Me.cboMonitor5.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor5.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonitor5, "cboMonitor5")
        Me.cboMonitor5.Name = "cboMonitor5"
        '
        'txtMonitor5
        '
        resources.ApplyResources(Me.txtMonitor5, "txtMonitor5")
        Me.txtMonitor5.Name = "txtMonitor5"
        '
        'cboMonitor6
        '
        Me.cboMonitor6.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor6.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonitor6, "cboMonitor6")
        Me.cboMonitor6.Name = "cboMonitor6"
        '
        'txtMonitor6
        '
        resources.ApplyResources(Me.txtMonitor6, "txtMonitor6")
        Me.txtMonitor6.Name = "txtMonitor6"
        '
        'cboMonitor7
        '
        Me.cboMonitor7.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor7.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonitor7, "cboMonitor7")
        Me.cboMonitor7.Name = "cboMonitor7"
        '
        'txtMonitor7
        '
        resources.ApplyResources(Me.txtMonitor7, "txtMonitor7")
        Me.txtMonitor7.Name = "txtMonitor7"
        '
        'cboMonitor8
        '
        Me.cboMonitor8.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonitor8.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonitor8, "cboMonitor8")
        Me.cboMonitor8.Name = "cboMonitor8"
        '
        'txtMonitor8
        '
        resources.ApplyResources(Me.txtMonitor8, "txtMonitor8")
        Me.txtMonitor8.Name = "txtMonitor8"
        '
        'lblMonitor1
        '
        resources.ApplyResources(Me.lblMonitor1, "lblMonitor1")
        Me.lblMonitor1.Name = "lblMonitor1"
        '
        'lblMonitor2
        '
        resources.ApplyResources(Me.lblMonitor2, "lblMonitor2")
        Me.lblMonitor2.Name = "lblMonitor2"
        '
        'lblMonitor3
        '
        resources.ApplyResources(Me.lblMonitor3, "lblMonitor3")
        Me.lblMonitor3.Name = "lblMonitor3"
        '
        'lblMonitor4
        '
        resources.ApplyResources(Me.lblMonitor4, "lblMonitor4")
        Me.lblMonitor4.Name = "lblMonitor4"
        '
        'lblMonitor5
        '
        resources.ApplyResources(Me.lblMonitor5, "lblMonitor5")
        Me.lblMonitor5.Name = "lblMonitor5"
        '
        'lblMonitor6
        '
        resources.ApplyResources(Me.lblMonitor6, "lblMonitor6")
        Me.lblMonitor6.Name = "lblMonitor6"
        '
        'lblMonitor7
        '
        resources.ApplyResources(Me.lblMonitor7, "lblMonitor7")
        Me.lblMonitor7.Name = "lblMonitor7"
        '
        'lblMonitor8
        '
        resources.ApplyResources(Me.lblMonitor8, "lblMonitor8")
        Me.lblMonitor8.Name = "lblMonitor8"
        '
        'lblDmdMonitor1
        '
        resources.ApplyResources(Me.lblDmdMonitor1, "lblDmdMonitor1")
        Me.lblDmdMonitor1.Name = "lblDmdMonitor1"
        '
        'lblDmdMonitor2
        '
        resources.ApplyResources(Me.lblDmdMonitor2, "lblDmdMonitor2")
        Me.lblDmdMonitor2.Name = "lblDmdMonitor2"
        '
        'lblDmdMonitor3
        '
        resources.ApplyResources(Me.lblDmdMonitor3, "lblDmdMonitor3")
        Me.lblDmdMonitor3.Name = "lblDmdMonitor3"
        '
        'lblDmdMonitor4
        '
        resources.ApplyResources(Me.lblDmdMonitor4, "lblDmdMonitor4")
        Me.lblDmdMonitor4.Name = "lblDmdMonitor4"
        '
        'lblDmdMonitor5
        '
        resources.ApplyResources(Me.lblDmdMonitor5, "lblDmdMonitor5")
        Me.lblDmdMonitor5.Name = "lblDmdMonitor5"
        '
        'lblDmdMonitor6
        '
        resources.ApplyResources(Me.lblDmdMonitor6, "lblDmdMonitor6")
        Me.lblDmdMonitor6.Name = "lblDmdMonitor6"
        '
        'lblDmdMonitor7
        '
        resources.ApplyResources(Me.lblDmdMonitor7, "lblDmdMonitor7")
        Me.lblDmdMonitor7.Name = "lblDmdMonitor7"
        '
        'lblDmdMonitor8
        '
        resources.ApplyResources(Me.lblDmdMonitor8, "lblDmdMonitor8")
        Me.lblDmdMonitor8.Name = "lblDmdMonitor8"
        '
        'DemandThresholdErrorProvider
        '
        Me.DemandThresholdErrorProvider.ContainerControl = Me
        resources.ApplyResources(Me.DemandThresholdErrorProvider, "DemandThresholdErrorProvider")
        '
        'dlgDemandMonitoringThresholds
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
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
        Me.Controls.Add(Me.lblMonitor2)
        Me.Controls.Add(Me.lblMonitor1)
        Me.Controls.Add(Me.cboMonitor8)
        Me.Controls.Add(Me.txtMonitor8)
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
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgDemandMonitoringThresholds"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.DemandThresholdErrorProvider, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents txtMonitor1 As TextBox
    Friend WithEvents cboMonitor1 As ComboBox
    Friend WithEvents txtMonitor2 As TextBox
    Friend WithEvents cboMonitor2 As ComboBox
    Friend WithEvents cboMonitor3 As ComboBox
    Friend WithEvents txtMonitor3 As TextBox
    Friend WithEvents cboMonitor4 As ComboBox
    Friend WithEvents txtMonitor4 As TextBox
    Friend WithEvents cboMonitor5 As ComboBox
    Friend WithEvents txtMonitor5 As TextBox
    Friend WithEvents cboMonitor6 As ComboBox
    Friend WithEvents txtMonitor6 As TextBox
    Friend WithEvents cboMonitor7 As ComboBox
    Friend WithEvents txtMonitor7 As TextBox
    Friend WithEvents cboMonitor8 As ComboBox
    Friend WithEvents txtMonitor8 As TextBox
    Friend WithEvents lblMonitor1 As Label
    Friend WithEvents lblMonitor2 As Label
    Friend WithEvents lblMonitor3 As Label
    Friend WithEvents lblMonitor4 As Label
    Friend WithEvents lblMonitor5 As Label
    Friend WithEvents lblMonitor6 As Label
    Friend WithEvents lblMonitor7 As Label
    Friend WithEvents lblMonitor8 As Label
    Friend WithEvents lblDmdMonitor1 As Label
    Friend WithEvents lblDmdMonitor2 As Label
    Friend WithEvents lblDmdMonitor3 As Label
    Friend WithEvents lblDmdMonitor4 As Label
    Friend WithEvents lblDmdMonitor5 As Label
    Friend WithEvents lblDmdMonitor6 As Label
    Friend WithEvents lblDmdMonitor7 As Label
    Friend WithEvents lblDmdMonitor8 As Label
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents DemandThresholdErrorProvider As ErrorProvider
End Class
