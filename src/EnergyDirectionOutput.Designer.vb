Partial Class EnergyDirectionOutput
    Inherits System.Windows.Forms.UserControl

    'UserControl overrides dispose to clean up the component list.
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the control Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Friend WithEvents GroupBoxPulseOutput As System.Windows.Forms.GroupBox
    Friend WithEvents LabelPulse As System.Windows.Forms.Label
    Friend WithEvents TextBoxPulse As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxPulseUnit As System.Windows.Forms.ComboBox
    Friend WithEvents LabelPulseRange As System.Windows.Forms.Label
    Friend WithEvents TextBoxFrequency As System.Windows.Forms.TextBox
    Friend WithEvents LabelMaxFrequency As System.Windows.Forms.Label
    Friend WithEvents LabelFrequencyUnit As System.Windows.Forms.Label
    Friend WithEvents ErrorProviderEnergyDirection As System.Windows.Forms.ErrorProvider
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(EnergyDirectionOutput))
        Me.GroupBoxPulseOutput = New System.Windows.Forms.GroupBox()
        Me.LabelFrequencyUnit = New System.Windows.Forms.Label()
        Me.TextBoxFrequency = New System.Windows.Forms.TextBox()
        Me.LabelMaxFrequency = New System.Windows.Forms.Label()
        Me.LabelPulseRange = New System.Windows.Forms.Label()
        Me.ComboBoxPulseUnit = New System.Windows.Forms.ComboBox()
        Me.TextBoxPulse = New System.Windows.Forms.TextBox()
        Me.LabelPulse = New System.Windows.Forms.Label()
        Me.ErrorProviderEnergyDirection = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBoxPulseOutput.SuspendLayout()
        CType(Me.ErrorProviderEnergyDirection, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxPulseOutput
        '
        Me.GroupBoxPulseOutput.Controls.Add(Me.LabelFrequencyUnit)
        Me.GroupBoxPulseOutput.Controls.Add(Me.TextBoxFrequency)
        Me.GroupBoxPulseOutput.Controls.Add(Me.LabelMaxFrequency)
        Me.GroupBoxPulseOutput.Controls.Add(Me.LabelPulseRange)
        Me.GroupBoxPulseOutput.Controls.Add(Me.ComboBoxPulseUnit)
        Me.GroupBoxPulseOutput.Controls.Add(Me.TextBoxPulse)
        Me.GroupBoxPulseOutput.Controls.Add(Me.LabelPulse)
        resources.ApplyResources(Me.GroupBoxPulseOutput, "GroupBoxPulseOutput")
        Me.GroupBoxPulseOutput.Name = "GroupBoxPulseOutput"
        Me.GroupBoxPulseOutput.TabStop = False
        '
        'LabelFrequencyUnit
        '
        resources.ApplyResources(Me.LabelFrequencyUnit, "LabelFrequencyUnit")
        Me.LabelFrequencyUnit.Name = "LabelFrequencyUnit"
        '
        'TextBoxFrequency
        '
        resources.ApplyResources(Me.TextBoxFrequency, "TextBoxFrequency")
        Me.TextBoxFrequency.Name = "TextBoxFrequency"
        Me.TextBoxFrequency.ReadOnly = True
        '
        'LabelMaxFrequency
        '
        resources.ApplyResources(Me.LabelMaxFrequency, "LabelMaxFrequency")
        Me.LabelMaxFrequency.Name = "LabelMaxFrequency"
        '
        'LabelPulseRange
        '
        resources.ApplyResources(Me.LabelPulseRange, "LabelPulseRange")
        Me.LabelPulseRange.Name = "LabelPulseRange"
        '
        'ComboBoxPulseUnit
        '
        Me.ComboBoxPulseUnit.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.ComboBoxPulseUnit.Items.AddRange(New Object() {resources.GetString("ComboBoxPulseUnit.Items"), resources.GetString("ComboBoxPulseUnit.Items1"), resources.GetString("ComboBoxPulseUnit.Items2"), resources.GetString("ComboBoxPulseUnit.Items3")})
        resources.ApplyResources(Me.ComboBoxPulseUnit, "ComboBoxPulseUnit")
        Me.ComboBoxPulseUnit.Name = "ComboBoxPulseUnit"
        '
        'TextBoxPulse
        '
        resources.ApplyResources(Me.TextBoxPulse, "TextBoxPulse")
        Me.TextBoxPulse.Name = "TextBoxPulse"
        '
        'LabelPulse
        '
        resources.ApplyResources(Me.LabelPulse, "LabelPulse")
        Me.LabelPulse.Name = "LabelPulse"
        '
        'ErrorProviderEnergyDirection
        '
        Me.ErrorProviderEnergyDirection.ContainerControl = Me
        '
        'EnergyDirectionOutput
        '
        Me.Controls.Add(Me.GroupBoxPulseOutput)
        Me.ErrorProviderEnergyDirection.SetIconAlignment(Me, CType(resources.GetObject("$this.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        Me.Name = "EnergyDirectionOutput"
        resources.ApplyResources(Me, "$this")
        Me.GroupBoxPulseOutput.ResumeLayout(False)
        Me.GroupBoxPulseOutput.PerformLayout()
        CType(Me.ErrorProviderEnergyDirection, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub

End Class
