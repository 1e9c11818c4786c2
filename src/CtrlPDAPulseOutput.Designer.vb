<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlPDAPulseOutput
    Inherits System.Windows.Forms.UserControl

    'UserControl überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlPDAPulseOutput))
        Me.GroupBoxPulseOutput = New System.Windows.Forms.GroupBox()
        Me.LabelFrequencyUnit = New System.Windows.Forms.Label()
        Me.TextBoxFrequency = New System.Windows.Forms.TextBox()
        Me.LabelMaxFrequency = New System.Windows.Forms.Label()
        Me.LabelPulseRange = New System.Windows.Forms.Label()
        Me.ComboBoxPulseUnit = New System.Windows.Forms.ComboBox()
        Me.TextBoxPulse = New System.Windows.Forms.TextBox()
        Me.LabelPulse = New System.Windows.Forms.Label()
        Me.ErrorProviderPulseOutput = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBoxPulseOutput.SuspendLayout()
        CType(Me.ErrorProviderPulseOutput, System.ComponentModel.ISupportInitialize).BeginInit()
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
        'ErrorProviderPulseOutput
        '
        Me.ErrorProviderPulseOutput.ContainerControl = Me
        '
        'ctrlPDAPulseOutput
        '
        Me.Controls.Add(Me.GroupBoxPulseOutput)
        Me.ErrorProviderPulseOutput.SetIconAlignment(Me, CType(resources.GetObject("$this.IconAlignment"), System.Windows.Forms.ErrorIconAlignment))
        resources.ApplyResources(Me, "$this")
        Me.Name = "ctrlPDAPulseOutput"
        Me.GroupBoxPulseOutput.ResumeLayout(False)
        Me.GroupBoxPulseOutput.PerformLayout()
        CType(Me.ErrorProviderPulseOutput, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxPulseOutput As System.Windows.Forms.GroupBox
    Friend WithEvents LabelPulse As System.Windows.Forms.Label
    Friend WithEvents TextBoxPulse As System.Windows.Forms.TextBox
    Friend WithEvents ComboBoxPulseUnit As System.Windows.Forms.ComboBox
    Friend WithEvents LabelPulseRange As System.Windows.Forms.Label
    Friend WithEvents TextBoxFrequency As System.Windows.Forms.TextBox
    Friend WithEvents LabelMaxFrequency As System.Windows.Forms.Label
    Friend WithEvents LabelFrequencyUnit As System.Windows.Forms.Label
    Friend WithEvents ErrorProviderPulseOutput As System.Windows.Forms.ErrorProvider
End Class
