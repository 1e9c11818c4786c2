Partial Class dlgPrimaryValuesAdaption
  Inherits System.Windows.Forms.Form

  'Form overrides dispose to clean up the component list.
  Protected Overloads Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing Then
      If Not (components Is Nothing) Then
        components.Dispose()
      End If
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Required by the Windows Form Designer
  Private components As System.ComponentModel.IContainer

  Friend WithEvents TabCtrlPrimaryValues As System.Windows.Forms.TabControl
  Friend WithEvents TabPageNetwork As System.Windows.Forms.TabPage
  Friend WithEvents TabPageResolution As System.Windows.Forms.TabPage
  Friend WithEvents TabPagePulseOutput As System.Windows.Forms.TabPage
  Friend WithEvents ButtonCancel As System.Windows.Forms.Button
  Friend WithEvents ButtonOk As System.Windows.Forms.Button
  Friend WithEvents NetworkCtrl1 As NORLANIA.dMAP110.Client.Forms.NetworkCtrl
  Friend WithEvents RegisterResolutionCtrl1 As NORLANIA.dMAP110.Client.Forms.RegisterResolutionCtrl
  Friend WithEvents TabPageLosses As System.Windows.Forms.TabPage
  Friend WithEvents Losses1 As NORLANIA.dMAP110.Client.Forms.Losses
  Friend WithEvents LabelPulseLength As System.Windows.Forms.Label
  Friend WithEvents LabelPulseLengthUnit As System.Windows.Forms.Label
  Friend WithEvents PulseOutput1 As NORLANIA.dMAP110.Client.Forms.PulseOutput
  Friend WithEvents PulseOutput2 As NORLANIA.dMAP110.Client.Forms.PulseOutput
  Friend WithEvents PulseOutput3 As NORLANIA.dMAP110.Client.Forms.PulseOutput
  Friend WithEvents PulseOutput4 As NORLANIA.dMAP110.Client.Forms.PulseOutput
  Friend WithEvents PulseOutput5 As NORLANIA.dMAP110.Client.Forms.PulseOutput
  Friend WithEvents PulseOutput6 As NORLANIA.dMAP110.Client.Forms.PulseOutput
  Friend WithEvents PulseOutput7 As NORLANIA.dMAP110.Client.Forms.PulseOutput
  Friend WithEvents PulseOutput8 As NORLANIA.dMAP110.Client.Forms.PulseOutput
  Friend WithEvents EnergyDirectionOutput1 As NORLANIA.dMAP110.Client.Forms.EnergyDirectionOutput
  Friend WithEvents EnergyDirectionOutput2 As NORLANIA.dMAP110.Client.Forms.EnergyDirectionOutput
  Friend WithEvents EnergyDirectionOutput3 As NORLANIA.dMAP110.Client.Forms.EnergyDirectionOutput
  Friend WithEvents EnergyDirectionOutput4 As NORLANIA.dMAP110.Client.Forms.EnergyDirectionOutput
  Friend WithEvents EnergyDirectionOutput5 As NORLANIA.dMAP110.Client.Forms.EnergyDirectionOutput
  Friend WithEvents EnergyDirectionOutput6 As NORLANIA.dMAP110.Client.Forms.EnergyDirectionOutput
  Friend WithEvents EnergyDirectionOutput7 As NORLANIA.dMAP110.Client.Forms.EnergyDirectionOutput
  Friend WithEvents EnergyDirectionOutput8 As NORLANIA.dMAP110.Client.Forms.EnergyDirectionOutput
  Friend WithEvents ComboBoxPulseLength As System.Windows.Forms.ComboBox
  Friend WithEvents TabPageEnergyDirection As System.Windows.Forms.TabPage
  Friend WithEvents ImageListForTabs As System.Windows.Forms.ImageList

	'NOTE: The following procedure is required by the Windows Form Designer
	'It can be modified using the Windows Form Designer.
	'Do not modify it using the code editor.
  <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgPrimaryValuesAdaption))
    Me.TabCtrlPrimaryValues = New System.Windows.Forms.TabControl()
    Me.TabPageNetwork = New System.Windows.Forms.TabPage()
    Me.TabPagePulseOutput = New System.Windows.Forms.TabPage()
    Me.ComboBoxPulseLength = New System.Windows.Forms.ComboBox()
    Me.LabelPulseLengthUnit = New System.Windows.Forms.Label()
    Me.LabelPulseLength = New System.Windows.Forms.Label()
    Me.TabPageResolution = New System.Windows.Forms.TabPage()
    Me.TabPageLosses = New System.Windows.Forms.TabPage()
    Me.TabPageEnergyDirection = New System.Windows.Forms.TabPage()
    Me.ImageListForTabs = New System.Windows.Forms.ImageList(Me.components)
    Me.ButtonOk = New System.Windows.Forms.Button()
    Me.ButtonCancel = New System.Windows.Forms.Button()
    Me.TabCtrlPrimaryValues.SuspendLayout()
    Me.TabPagePulseOutput.SuspendLayout()
    Me.SuspendLayout()
    '
    'TabCtrlPrimaryValues
    '
    Me.TabCtrlPrimaryValues.Controls.Add(Me.TabPageNetwork)
    Me.TabCtrlPrimaryValues.Controls.Add(Me.TabPagePulseOutput)
    Me.TabCtrlPrimaryValues.Controls.Add(Me.TabPageResolution)
    Me.TabCtrlPrimaryValues.Controls.Add(Me.TabPageLosses)
    Me.TabCtrlPrimaryValues.Controls.Add(Me.TabPageEnergyDirection)
    Me.TabCtrlPrimaryValues.ImageList = Me.ImageListForTabs
    resources.ApplyResources(Me.TabCtrlPrimaryValues, "TabCtrlPrimaryValues")
    Me.TabCtrlPrimaryValues.Name = "TabCtrlPrimaryValues"
    Me.TabCtrlPrimaryValues.SelectedIndex = 0
    Me.TabCtrlPrimaryValues.Tag = ""
    '
    'TabPageNetwork
    '
    resources.ApplyResources(Me.TabPageNetwork, "TabPageNetwork")
    Me.TabPageNetwork.Name = "TabPageNetwork"
    '
    'TabPagePulseOutput
    '
    resources.ApplyResources(Me.TabPagePulseOutput, "TabPagePulseOutput")
    Me.TabPagePulseOutput.Controls.Add(Me.ComboBoxPulseLength)
    Me.TabPagePulseOutput.Controls.Add(Me.LabelPulseLengthUnit)
    Me.TabPagePulseOutput.Controls.Add(Me.LabelPulseLength)
    Me.TabPagePulseOutput.Name = "TabPagePulseOutput"
    '
    'ComboBoxPulseLength
    '
    Me.ComboBoxPulseLength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.ComboBoxPulseLength.FormattingEnabled = True
    Me.ComboBoxPulseLength.Items.AddRange(New Object() {resources.GetString("ComboBoxPulseLength.Items"), resources.GetString("ComboBoxPulseLength.Items1"), resources.GetString("ComboBoxPulseLength.Items2")})
    resources.ApplyResources(Me.ComboBoxPulseLength, "ComboBoxPulseLength")
    Me.ComboBoxPulseLength.Name = "ComboBoxPulseLength"
    '
    'LabelPulseLengthUnit
    '
    resources.ApplyResources(Me.LabelPulseLengthUnit, "LabelPulseLengthUnit")
    Me.LabelPulseLengthUnit.Name = "LabelPulseLengthUnit"
    '
    'LabelPulseLength
    '
    resources.ApplyResources(Me.LabelPulseLength, "LabelPulseLength")
    Me.LabelPulseLength.Name = "LabelPulseLength"
    '
    'TabPageResolution
    '
    resources.ApplyResources(Me.TabPageResolution, "TabPageResolution")
    Me.TabPageResolution.Name = "TabPageResolution"
    '
    'TabPageLosses
    '
    resources.ApplyResources(Me.TabPageLosses, "TabPageLosses")
    Me.TabPageLosses.Name = "TabPageLosses"
    '
    'TabPageEnergyDirection
    '
    resources.ApplyResources(Me.TabPageEnergyDirection, "TabPageEnergyDirection")
    Me.TabPageEnergyDirection.Name = "TabPageEnergyDirection"
    '
    'ImageListForTabs
    '
    Me.ImageListForTabs.ImageStream = CType(resources.GetObject("ImageListForTabs.ImageStream"), System.Windows.Forms.ImageListStreamer)
    Me.ImageListForTabs.TransparentColor = System.Drawing.Color.Magenta
    Me.ImageListForTabs.Images.SetKeyName(0, "Control_ErrorProvider.bmp")
    '
    'ButtonOk
    '
    Me.ButtonOk.DialogResult = System.Windows.Forms.DialogResult.OK
    resources.ApplyResources(Me.ButtonOk, "ButtonOk")
    Me.ButtonOk.Name = "ButtonOk"
    '
    'ButtonCancel
    '
    Me.ButtonCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
    resources.ApplyResources(Me.ButtonCancel, "ButtonCancel")
    Me.ButtonCancel.Name = "ButtonCancel"
    '
    'dlgPrimaryValuesAdaption
    '
    Me.AcceptButton = Me.ButtonOk
    resources.ApplyResources(Me, "$this")
    Me.CancelButton = Me.ButtonCancel
    Me.Controls.Add(Me.ButtonOk)
    Me.Controls.Add(Me.ButtonCancel)
    Me.Controls.Add(Me.TabCtrlPrimaryValues)
    Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
    Me.MaximizeBox = False
    Me.MinimizeBox = False
    Me.Name = "dlgPrimaryValuesAdaption"
    Me.ShowIcon = False
    Me.ShowInTaskbar = False
    Me.TabCtrlPrimaryValues.ResumeLayout(False)
    Me.TabPagePulseOutput.ResumeLayout(False)
    Me.ResumeLayout(False)

  End Sub

End Class
