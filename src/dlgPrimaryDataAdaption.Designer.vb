<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgPrimaryDataAdaption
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
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPrimaryDataAdaption))
        Me.pnlContent = New System.Windows.Forms.Panel()
        Me.TabCtrlPrimaryValues = New System.Windows.Forms.TabControl()
        Me.TabPageNetwork = New System.Windows.Forms.TabPage()
        Me.ctrlNetwork = New NORLANIA.dMAP110.Client.Forms.ctrlPDANetwork()
        Me.TabPagePulseOutput = New System.Windows.Forms.TabPage()
        Me.ctrlPulseOutput8 = New NORLANIA.dMAP110.Client.Forms.ctrlPDAPulseOutput()
        Me.ctrlPulseOutput7 = New NORLANIA.dMAP110.Client.Forms.ctrlPDAPulseOutput()
        Me.ctrlPulseOutput6 = New NORLANIA.dMAP110.Client.Forms.ctrlPDAPulseOutput()
        Me.ctrlPulseOutput5 = New NORLANIA.dMAP110.Client.Forms.ctrlPDAPulseOutput()
        Me.ctrlPulseOutput4 = New NORLANIA.dMAP110.Client.Forms.ctrlPDAPulseOutput()
        Me.ctrlPulseOutput3 = New NORLANIA.dMAP110.Client.Forms.ctrlPDAPulseOutput()
        Me.ctrlPulseOutput2 = New NORLANIA.dMAP110.Client.Forms.ctrlPDAPulseOutput()
        Me.ctrlPulseOutput1 = New NORLANIA.dMAP110.Client.Forms.ctrlPDAPulseOutput()
        Me.pnlPulseLength = New System.Windows.Forms.Panel()
        Me.GroupBoxPulseLength = New System.Windows.Forms.GroupBox()
        Me.LabelPulseLengthUnit = New System.Windows.Forms.Label()
        Me.ComboBoxPulseLength = New System.Windows.Forms.ComboBox()
        Me.LabelPulseLength = New System.Windows.Forms.Label()
        Me.TabPageResolution = New System.Windows.Forms.TabPage()
        Me.ctrlRegisterResolution = New NORLANIA.dMAP110.Client.Forms.ctrlPDARegisterResolution()
        Me.TabPageLosses = New System.Windows.Forms.TabPage()
        Me.ctrlLosses = New NORLANIA.dMAP110.Client.Forms.ctrlPDALosses()
        Me.TabPageDemandMonitoring = New System.Windows.Forms.TabPage()
        Me.ctrlDemandMonitoring = New NORLANIA.dMAP110.Client.Forms.ctrlPDADemandMonitoring()
        Me.ImageListTabControl = New System.Windows.Forms.ImageList(Me.components)
        Me.pnlCommand = New NORLANIA.dMAP110.Client.Forms.InvisiblePanel()
        Me.ButtonOk = New System.Windows.Forms.Button()
        Me.ButtonCancel = New System.Windows.Forms.Button()
        Me.pnlContent.SuspendLayout()
        Me.TabCtrlPrimaryValues.SuspendLayout()
        Me.TabPageNetwork.SuspendLayout()
        Me.TabPagePulseOutput.SuspendLayout()
        Me.pnlPulseLength.SuspendLayout()
        Me.GroupBoxPulseLength.SuspendLayout()
        Me.TabPageResolution.SuspendLayout()
        Me.TabPageLosses.SuspendLayout()
        Me.TabPageDemandMonitoring.SuspendLayout()
        Me.pnlCommand.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlContent
        '
        Me.pnlContent.Controls.Add(Me.TabCtrlPrimaryValues)
        resources.ApplyResources(Me.pnlContent, "pnlContent")
        Me.pnlContent.Name = "pnlContent"
        '
        'TabCtrlPrimaryValues
        '
        Me.TabCtrlPrimaryValues.Controls.Add(Me.TabPageNetwork)
        Me.TabCtrlPrimaryValues.Controls.Add(Me.TabPagePulseOutput)
        Me.TabCtrlPrimaryValues.Controls.Add(Me.TabPageResolution)
        Me.TabCtrlPrimaryValues.Controls.Add(Me.TabPageLosses)
        Me.TabCtrlPrimaryValues.Controls.Add(Me.TabPageDemandMonitoring)
        resources.ApplyResources(Me.TabCtrlPrimaryValues, "TabCtrlPrimaryValues")
        Me.TabCtrlPrimaryValues.ImageList = Me.ImageListTabControl
        Me.TabCtrlPrimaryValues.Name = "TabCtrlPrimaryValues"
        Me.TabCtrlPrimaryValues.SelectedIndex = 0
        Me.TabCtrlPrimaryValues.Tag = ""
        '
        'TabPageNetwork
        '
        resources.ApplyResources(Me.TabPageNetwork, "TabPageNetwork")
        Me.TabPageNetwork.Controls.Add(Me.ctrlNetwork)
        Me.TabPageNetwork.Name = "TabPageNetwork"
        '
        'ctrlNetwork
        '
        resources.ApplyResources(Me.ctrlNetwork, "ctrlNetwork")
        Me.ctrlNetwork.Name = "ctrlNetwork"
        '
        'TabPagePulseOutput
        '
        resources.ApplyResources(Me.TabPagePulseOutput, "TabPagePulseOutput")
        Me.TabPagePulseOutput.Controls.Add(Me.ctrlPulseOutput8)
        Me.TabPagePulseOutput.Controls.Add(Me.ctrlPulseOutput7)
        Me.TabPagePulseOutput.Controls.Add(Me.ctrlPulseOutput6)
        Me.TabPagePulseOutput.Controls.Add(Me.ctrlPulseOutput5)
        Me.TabPagePulseOutput.Controls.Add(Me.ctrlPulseOutput4)
        Me.TabPagePulseOutput.Controls.Add(Me.ctrlPulseOutput3)
        Me.TabPagePulseOutput.Controls.Add(Me.ctrlPulseOutput2)
        Me.TabPagePulseOutput.Controls.Add(Me.ctrlPulseOutput1)
        Me.TabPagePulseOutput.Controls.Add(Me.pnlPulseLength)
        Me.TabPagePulseOutput.Name = "TabPagePulseOutput"
        '
        'ctrlPulseOutput8
        '
        resources.ApplyResources(Me.ctrlPulseOutput8, "ctrlPulseOutput8")
        Me.ctrlPulseOutput8.Name = "ctrlPulseOutput8"
        '
        'ctrlPulseOutput7
        '
        resources.ApplyResources(Me.ctrlPulseOutput7, "ctrlPulseOutput7")
        Me.ctrlPulseOutput7.Name = "ctrlPulseOutput7"
        '
        'ctrlPulseOutput6
        '
        resources.ApplyResources(Me.ctrlPulseOutput6, "ctrlPulseOutput6")
        Me.ctrlPulseOutput6.Name = "ctrlPulseOutput6"
        '
        'ctrlPulseOutput5
        '
        resources.ApplyResources(Me.ctrlPulseOutput5, "ctrlPulseOutput5")
        Me.ctrlPulseOutput5.Name = "ctrlPulseOutput5"
        '
        'ctrlPulseOutput4
        '
        resources.ApplyResources(Me.ctrlPulseOutput4, "ctrlPulseOutput4")
        Me.ctrlPulseOutput4.Name = "ctrlPulseOutput4"
        '
        'ctrlPulseOutput3
        '
        resources.ApplyResources(Me.ctrlPulseOutput3, "ctrlPulseOutput3")
        Me.ctrlPulseOutput3.Name = "ctrlPulseOutput3"
        '
        'ctrlPulseOutput2
        '
        resources.ApplyResources(Me.ctrlPulseOutput2, "ctrlPulseOutput2")
        Me.ctrlPulseOutput2.Name = "ctrlPulseOutput2"
        '
        'ctrlPulseOutput1
        '
        resources.ApplyResources(Me.ctrlPulseOutput1, "ctrlPulseOutput1")
        Me.ctrlPulseOutput1.Name = "ctrlPulseOutput1"
        '
        'pnlPulseLength
        '
        Me.pnlPulseLength.Controls.Add(Me.GroupBoxPulseLength)
        resources.ApplyResources(Me.pnlPulseLength, "pnlPulseLength")
        Me.pnlPulseLength.Name = "pnlPulseLength"
        '
        'GroupBoxPulseLength
        '
        Me.GroupBoxPulseLength.Controls.Add(Me.LabelPulseLengthUnit)
        Me.GroupBoxPulseLength.Controls.Add(Me.ComboBoxPulseLength)
        Me.GroupBoxPulseLength.Controls.Add(Me.LabelPulseLength)
        resources.ApplyResources(Me.GroupBoxPulseLength, "GroupBoxPulseLength")
        Me.GroupBoxPulseLength.Name = "GroupBoxPulseLength"
        Me.GroupBoxPulseLength.TabStop = False
        '
        'LabelPulseLengthUnit
        '
        resources.ApplyResources(Me.LabelPulseLengthUnit, "LabelPulseLengthUnit")
        Me.LabelPulseLengthUnit.Name = "LabelPulseLengthUnit"
        '
        'ComboBoxPulseLength
        '
        Me.ComboBoxPulseLength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPulseLength.FormattingEnabled = True
        resources.ApplyResources(Me.ComboBoxPulseLength, "ComboBoxPulseLength")
        Me.ComboBoxPulseLength.Name = "ComboBoxPulseLength"
        '
        'LabelPulseLength
        '
        resources.ApplyResources(Me.LabelPulseLength, "LabelPulseLength")
        Me.LabelPulseLength.Name = "LabelPulseLength"
        '
        'TabPageResolution
        '
        resources.ApplyResources(Me.TabPageResolution, "TabPageResolution")
        Me.TabPageResolution.Controls.Add(Me.ctrlRegisterResolution)
        Me.TabPageResolution.Name = "TabPageResolution"
        '
        'ctrlRegisterResolution
        '
        resources.ApplyResources(Me.ctrlRegisterResolution, "ctrlRegisterResolution")
        Me.ctrlRegisterResolution.Name = "ctrlRegisterResolution"
        '
        'TabPageLosses
        '
        resources.ApplyResources(Me.TabPageLosses, "TabPageLosses")
        Me.TabPageLosses.Controls.Add(Me.ctrlLosses)
        Me.TabPageLosses.Name = "TabPageLosses"
        '
        'ctrlLosses
        '
        resources.ApplyResources(Me.ctrlLosses, "ctrlLosses")
        Me.ctrlLosses.Name = "ctrlLosses"
        '
        'TabPageDemandMonitoring
        '
        Me.TabPageDemandMonitoring.BackColor = System.Drawing.SystemColors.Control
        Me.TabPageDemandMonitoring.Controls.Add(Me.ctrlDemandMonitoring)
        resources.ApplyResources(Me.TabPageDemandMonitoring, "TabPageDemandMonitoring")
        Me.TabPageDemandMonitoring.Name = "TabPageDemandMonitoring"
        '
        'ctrlDemandMonitoring
        '
        resources.ApplyResources(Me.ctrlDemandMonitoring, "ctrlDemandMonitoring")
        Me.ctrlDemandMonitoring.Name = "ctrlDemandMonitoring"
        '
        'ImageListTabControl
        '
        Me.ImageListTabControl.ImageStream = CType(resources.GetObject("ImageListTabControl.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListTabControl.TransparentColor = System.Drawing.Color.Magenta
        Me.ImageListTabControl.Images.SetKeyName(0, "Control_ErrorProvider.bmp")
        '
        'pnlCommand
        '
        Me.pnlCommand.Controls.Add(Me.ButtonOk)
        Me.pnlCommand.Controls.Add(Me.ButtonCancel)
        resources.ApplyResources(Me.pnlCommand, "pnlCommand")
        Me.pnlCommand.Name = "pnlCommand"
        '
        'ButtonOk
        '
        resources.ApplyResources(Me.ButtonOk, "ButtonOk")
        Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.ButtonOk.Name = "ButtonOk"
        '
        'ButtonCancel
        '
        resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
        Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.ButtonCancel.Name = "ButtonCancel"
        '
        'dlgPrimaryDataAdaption
        '
        Me.AcceptButton = Me.ButtonOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.ButtonCancel
        Me.Controls.Add(Me.pnlContent)
        Me.Controls.Add(Me.pnlCommand)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgPrimaryDataAdaption"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        Me.pnlContent.ResumeLayout(False)
        Me.TabCtrlPrimaryValues.ResumeLayout(False)
        Me.TabPageNetwork.ResumeLayout(False)
        Me.TabPagePulseOutput.ResumeLayout(False)
        Me.pnlPulseLength.ResumeLayout(False)
        Me.GroupBoxPulseLength.ResumeLayout(False)
        Me.TabPageResolution.ResumeLayout(False)
        Me.TabPageResolution.PerformLayout()
        Me.TabPageLosses.ResumeLayout(False)
        Me.TabPageDemandMonitoring.ResumeLayout(False)
        Me.pnlCommand.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents pnlContent As System.Windows.Forms.Panel
    Friend WithEvents ButtonOk As System.Windows.Forms.Button
    Friend WithEvents ButtonCancel As System.Windows.Forms.Button
    Friend WithEvents TabCtrlPrimaryValues As System.Windows.Forms.TabControl
    Friend WithEvents TabPageNetwork As System.Windows.Forms.TabPage
    Friend WithEvents TabPagePulseOutput As System.Windows.Forms.TabPage
    Friend WithEvents TabPageResolution As System.Windows.Forms.TabPage
    Friend WithEvents TabPageLosses As System.Windows.Forms.TabPage
    Friend WithEvents LabelPulseLength As System.Windows.Forms.Label
    Friend WithEvents LabelPulseLengthUnit As System.Windows.Forms.Label
    Friend WithEvents ComboBoxPulseLength As System.Windows.Forms.ComboBox
    Friend WithEvents pnlPulseLength As System.Windows.Forms.Panel
    Friend WithEvents pnlCommand As InvisiblePanel
    Friend WithEvents ImageListTabControl As System.Windows.Forms.ImageList
    Friend WithEvents GroupBoxPulseLength As System.Windows.Forms.GroupBox
    Friend WithEvents ctrlNetwork As ctrlPDANetwork
    Friend WithEvents ctrlRegisterResolution As ctrlPDARegisterResolution
    Friend WithEvents ctrlLosses As ctrlPDALosses
    Friend WithEvents ctrlPulseOutput8 As ctrlPDAPulseOutput
    Friend WithEvents ctrlPulseOutput7 As ctrlPDAPulseOutput
    Friend WithEvents ctrlPulseOutput6 As ctrlPDAPulseOutput
    Friend WithEvents ctrlPulseOutput5 As ctrlPDAPulseOutput
    Friend WithEvents ctrlPulseOutput4 As ctrlPDAPulseOutput
    Friend WithEvents ctrlPulseOutput3 As ctrlPDAPulseOutput
    Friend WithEvents ctrlPulseOutput2 As ctrlPDAPulseOutput
    Friend WithEvents ctrlPulseOutput1 As ctrlPDAPulseOutput
    Friend WithEvents TabPageDemandMonitoring As System.Windows.Forms.TabPage
    Friend WithEvents ctrlDemandMonitoring As ctrlPDADemandMonitoring
End Class
