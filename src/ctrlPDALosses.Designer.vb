<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class ctrlPDALosses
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ctrlPDALosses))
        Me.GroupBoxActiveLosses = New System.Windows.Forms.GroupBox()
        Me.LabelActiveCopperPowUnit = New System.Windows.Forms.Label()
        Me.TextBoxActiveCopperPow = New System.Windows.Forms.TextBox()
        Me.LabelActiveCopperPowRange = New System.Windows.Forms.Label()
        Me.LabelActiveCopperUnit = New System.Windows.Forms.Label()
        Me.TextBoxActiveCopperRes = New System.Windows.Forms.TextBox()
        Me.LabelActiveCopperResRange = New System.Windows.Forms.Label()
        Me.LabelActiveCopper = New System.Windows.Forms.Label()
        Me.LabelActiveIronPowUnit = New System.Windows.Forms.Label()
        Me.TextBoxActiveIronPow = New System.Windows.Forms.TextBox()
        Me.LabelActiveIronPowRange = New System.Windows.Forms.Label()
        Me.LabelActiveIronUnit = New System.Windows.Forms.Label()
        Me.TextBoxActiveIronRes = New System.Windows.Forms.TextBox()
        Me.LabelActiveIronResRange = New System.Windows.Forms.Label()
        Me.LabelActiveIron = New System.Windows.Forms.Label()
        Me.GroupBoxReactiveLosses = New System.Windows.Forms.GroupBox()
        Me.LabelReactiveCopperPowUnit = New System.Windows.Forms.Label()
        Me.TextBoxReactiveCopperPow = New System.Windows.Forms.TextBox()
        Me.LabelReactiveCopperPowRange = New System.Windows.Forms.Label()
        Me.LabelReactiveCopperUnit = New System.Windows.Forms.Label()
        Me.TextBoxReactiveCopperRes = New System.Windows.Forms.TextBox()
        Me.LabelReactiveCopperResRange = New System.Windows.Forms.Label()
        Me.LabelReactiveCopper = New System.Windows.Forms.Label()
        Me.LabelReactiveIronPowUnit = New System.Windows.Forms.Label()
        Me.TextBoxReactiveIronPow = New System.Windows.Forms.TextBox()
        Me.LabelReactiveIronPowRange = New System.Windows.Forms.Label()
        Me.LabelReactiveIronUnit = New System.Windows.Forms.Label()
        Me.TextBoxReactiveIronRes = New System.Windows.Forms.TextBox()
        Me.LabelReactiveIronResRange = New System.Windows.Forms.Label()
        Me.LabelReactiveIron = New System.Windows.Forms.Label()
        Me.ErrorProviderLosses = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.GroupBoxActiveLosses.SuspendLayout()
        Me.GroupBoxReactiveLosses.SuspendLayout()
        CType(Me.ErrorProviderLosses, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'GroupBoxActiveLosses
        '
        Me.GroupBoxActiveLosses.Controls.Add(Me.LabelActiveCopperPowUnit)
        Me.GroupBoxActiveLosses.Controls.Add(Me.TextBoxActiveCopperPow)
        Me.GroupBoxActiveLosses.Controls.Add(Me.LabelActiveCopperPowRange)
        Me.GroupBoxActiveLosses.Controls.Add(Me.LabelActiveCopperUnit)
        Me.GroupBoxActiveLosses.Controls.Add(Me.TextBoxActiveCopperRes)
        Me.GroupBoxActiveLosses.Controls.Add(Me.LabelActiveCopperResRange)
        Me.GroupBoxActiveLosses.Controls.Add(Me.LabelActiveCopper)
        Me.GroupBoxActiveLosses.Controls.Add(Me.LabelActiveIronPowUnit)
        Me.GroupBoxActiveLosses.Controls.Add(Me.TextBoxActiveIronPow)
        Me.GroupBoxActiveLosses.Controls.Add(Me.LabelActiveIronPowRange)
        Me.GroupBoxActiveLosses.Controls.Add(Me.LabelActiveIronUnit)
        Me.GroupBoxActiveLosses.Controls.Add(Me.TextBoxActiveIronRes)
        Me.GroupBoxActiveLosses.Controls.Add(Me.LabelActiveIronResRange)
        Me.GroupBoxActiveLosses.Controls.Add(Me.LabelActiveIron)
        resources.ApplyResources(Me.GroupBoxActiveLosses, "GroupBoxActiveLosses")
        Me.GroupBoxActiveLosses.Name = "GroupBoxActiveLosses"
        Me.GroupBoxActiveLosses.TabStop = False
        '
        'LabelActiveCopperPowUnit
        '
        resources.ApplyResources(Me.LabelActiveCopperPowUnit, "LabelActiveCopperPowUnit")
        Me.LabelActiveCopperPowUnit.Name = "LabelActiveCopperPowUnit"
        '
        'TextBoxActiveCopperPow
        '
        resources.ApplyResources(Me.TextBoxActiveCopperPow, "TextBoxActiveCopperPow")
        Me.TextBoxActiveCopperPow.Name = "TextBoxActiveCopperPow"
        '
        'LabelActiveCopperPowRange
        '
        resources.ApplyResources(Me.LabelActiveCopperPowRange, "LabelActiveCopperPowRange")
        Me.LabelActiveCopperPowRange.Name = "LabelActiveCopperPowRange"
        '
        'LabelActiveCopperUnit
        '
        resources.ApplyResources(Me.LabelActiveCopperUnit, "LabelActiveCopperUnit")
        Me.LabelActiveCopperUnit.Name = "LabelActiveCopperUnit"
        '
        'TextBoxActiveCopperRes
        '
        resources.ApplyResources(Me.TextBoxActiveCopperRes, "TextBoxActiveCopperRes")
        Me.TextBoxActiveCopperRes.Name = "TextBoxActiveCopperRes"
        '
        'LabelActiveCopperResRange
        '
        resources.ApplyResources(Me.LabelActiveCopperResRange, "LabelActiveCopperResRange")
        Me.LabelActiveCopperResRange.Name = "LabelActiveCopperResRange"
        '
        'LabelActiveCopper
        '
        resources.ApplyResources(Me.LabelActiveCopper, "LabelActiveCopper")
        Me.LabelActiveCopper.Name = "LabelActiveCopper"
        '
        'LabelActiveIronPowUnit
        '
        resources.ApplyResources(Me.LabelActiveIronPowUnit, "LabelActiveIronPowUnit")
        Me.LabelActiveIronPowUnit.Name = "LabelActiveIronPowUnit"
        '
        'TextBoxActiveIronPow
        '
        resources.ApplyResources(Me.TextBoxActiveIronPow, "TextBoxActiveIronPow")
        Me.TextBoxActiveIronPow.Name = "TextBoxActiveIronPow"
        '
        'LabelActiveIronPowRange
        '
        resources.ApplyResources(Me.LabelActiveIronPowRange, "LabelActiveIronPowRange")
        Me.LabelActiveIronPowRange.Name = "LabelActiveIronPowRange"
        '
        'LabelActiveIronUnit
        '
        resources.ApplyResources(Me.LabelActiveIronUnit, "LabelActiveIronUnit")
        Me.LabelActiveIronUnit.Name = "LabelActiveIronUnit"
        '
        'TextBoxActiveIronRes
        '
        resources.ApplyResources(Me.TextBoxActiveIronRes, "TextBoxActiveIronRes")
        Me.TextBoxActiveIronRes.Name = "TextBoxActiveIronRes"
        '
        'LabelActiveIronResRange
        '
        resources.ApplyResources(Me.LabelActiveIronResRange, "LabelActiveIronResRange")
        Me.LabelActiveIronResRange.Name = "LabelActiveIronResRange"
        '
        'LabelActiveIron
        '
        resources.ApplyResources(Me.LabelActiveIron, "LabelActiveIron")
        Me.LabelActiveIron.Name = "LabelActiveIron"
        '
        'GroupBoxReactiveLosses
        '
        Me.GroupBoxReactiveLosses.Controls.Add(Me.LabelReactiveCopperPowUnit)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.TextBoxReactiveCopperPow)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.LabelReactiveCopperPowRange)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.LabelReactiveCopperUnit)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.TextBoxReactiveCopperRes)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.LabelReactiveCopperResRange)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.LabelReactiveCopper)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.LabelReactiveIronPowUnit)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.TextBoxReactiveIronPow)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.LabelReactiveIronPowRange)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.LabelReactiveIronUnit)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.TextBoxReactiveIronRes)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.LabelReactiveIronResRange)
        Me.GroupBoxReactiveLosses.Controls.Add(Me.LabelReactiveIron)
        resources.ApplyResources(Me.GroupBoxReactiveLosses, "GroupBoxReactiveLosses")
        Me.GroupBoxReactiveLosses.Name = "GroupBoxReactiveLosses"
        Me.GroupBoxReactiveLosses.TabStop = False
        '
        'LabelReactiveCopperPowUnit
        '
        resources.ApplyResources(Me.LabelReactiveCopperPowUnit, "LabelReactiveCopperPowUnit")
        Me.LabelReactiveCopperPowUnit.Name = "LabelReactiveCopperPowUnit"
        '
        'TextBoxReactiveCopperPow
        '
        resources.ApplyResources(Me.TextBoxReactiveCopperPow, "TextBoxReactiveCopperPow")
        Me.TextBoxReactiveCopperPow.Name = "TextBoxReactiveCopperPow"
        '
        'LabelReactiveCopperPowRange
        '
        resources.ApplyResources(Me.LabelReactiveCopperPowRange, "LabelReactiveCopperPowRange")
        Me.LabelReactiveCopperPowRange.Name = "LabelReactiveCopperPowRange"
        '
        'LabelReactiveCopperUnit
        '
        resources.ApplyResources(Me.LabelReactiveCopperUnit, "LabelReactiveCopperUnit")
        Me.LabelReactiveCopperUnit.Name = "LabelReactiveCopperUnit"
        '
        'TextBoxReactiveCopperRes
        '
        Me.TextBoxReactiveCopperRes.AcceptsTab = True
        resources.ApplyResources(Me.TextBoxReactiveCopperRes, "TextBoxReactiveCopperRes")
        Me.TextBoxReactiveCopperRes.Name = "TextBoxReactiveCopperRes"
        '
        'LabelReactiveCopperResRange
        '
        resources.ApplyResources(Me.LabelReactiveCopperResRange, "LabelReactiveCopperResRange")
        Me.LabelReactiveCopperResRange.Name = "LabelReactiveCopperResRange"
        '
        'LabelReactiveCopper
        '
        resources.ApplyResources(Me.LabelReactiveCopper, "LabelReactiveCopper")
        Me.LabelReactiveCopper.Name = "LabelReactiveCopper"
        '
        'LabelReactiveIronPowUnit
        '
        resources.ApplyResources(Me.LabelReactiveIronPowUnit, "LabelReactiveIronPowUnit")
        Me.LabelReactiveIronPowUnit.Name = "LabelReactiveIronPowUnit"
        '
        'TextBoxReactiveIronPow
        '
        resources.ApplyResources(Me.TextBoxReactiveIronPow, "TextBoxReactiveIronPow")
        Me.TextBoxReactiveIronPow.Name = "TextBoxReactiveIronPow"
        '
        'LabelReactiveIronPowRange
        '
        resources.ApplyResources(Me.LabelReactiveIronPowRange, "LabelReactiveIronPowRange")
        Me.LabelReactiveIronPowRange.Name = "LabelReactiveIronPowRange"
        '
        'LabelReactiveIronUnit
        '
        resources.ApplyResources(Me.LabelReactiveIronUnit, "LabelReactiveIronUnit")
        Me.LabelReactiveIronUnit.Name = "LabelReactiveIronUnit"
        '
        'TextBoxReactiveIronRes
        '
        resources.ApplyResources(Me.TextBoxReactiveIronRes, "TextBoxReactiveIronRes")
        Me.TextBoxReactiveIronRes.Name = "TextBoxReactiveIronRes"
        '
        'LabelReactiveIronResRange
        '
        resources.ApplyResources(Me.LabelReactiveIronResRange, "LabelReactiveIronResRange")
        Me.LabelReactiveIronResRange.Name = "LabelReactiveIronResRange"
        '
        'LabelReactiveIron
        '
        resources.ApplyResources(Me.LabelReactiveIron, "LabelReactiveIron")
        Me.LabelReactiveIron.Name = "LabelReactiveIron"
        '
        'ErrorProviderLosses
        '
        Me.ErrorProviderLosses.ContainerControl = Me
        '
        'ctrlPDALosses
        '
        Me.Controls.Add(Me.GroupBoxReactiveLosses)
        Me.Controls.Add(Me.GroupBoxActiveLosses)
        Me.Name = "ctrlPDALosses"
        resources.ApplyResources(Me, "$this")
        Me.GroupBoxActiveLosses.ResumeLayout(False)
        Me.GroupBoxActiveLosses.PerformLayout()
        Me.GroupBoxReactiveLosses.ResumeLayout(False)
        Me.GroupBoxReactiveLosses.PerformLayout()
        CType(Me.ErrorProviderLosses, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents GroupBoxActiveLosses As Windows.Forms.GroupBox
    Friend WithEvents LabelActiveIron As Windows.Forms.Label
    Friend WithEvents LabelActiveIronResRange As Windows.Forms.Label
    Friend WithEvents TextBoxActiveIronRes As Windows.Forms.TextBox
    Friend WithEvents LabelActiveIronUnit As Windows.Forms.Label
    Friend WithEvents LabelActiveIronPowUnit As Windows.Forms.Label
    Friend WithEvents TextBoxActiveIronPow As Windows.Forms.TextBox
    Friend WithEvents LabelActiveIronPowRange As Windows.Forms.Label
    Friend WithEvents LabelActiveCopperPowUnit As Windows.Forms.Label
    Friend WithEvents TextBoxActiveCopperPow As Windows.Forms.TextBox
    Friend WithEvents LabelActiveCopperPowRange As Windows.Forms.Label
    Friend WithEvents LabelActiveCopperUnit As Windows.Forms.Label
    Friend WithEvents TextBoxActiveCopperRes As Windows.Forms.TextBox
    Friend WithEvents LabelActiveCopperResRange As Windows.Forms.Label
    Friend WithEvents LabelActiveCopper As Windows.Forms.Label
    Friend WithEvents GroupBoxReactiveLosses As Windows.Forms.GroupBox
    Friend WithEvents LabelReactiveCopperPowUnit As Windows.Forms.Label
    Friend WithEvents TextBoxReactiveCopperPow As Windows.Forms.TextBox
    Friend WithEvents LabelReactiveCopperPowRange As Windows.Forms.Label
    Friend WithEvents LabelReactiveCopperUnit As Windows.Forms.Label
    Friend WithEvents TextBoxReactiveCopperRes As Windows.Forms.TextBox
    Friend WithEvents LabelReactiveCopperResRange As Windows.Forms.Label
    Friend WithEvents LabelReactiveCopper As Windows.Forms.Label
    Friend WithEvents LabelReactiveIronPowUnit As Windows.Forms.Label
    Friend WithEvents TextBoxReactiveIronPow As Windows.Forms.TextBox
    Friend WithEvents LabelReactiveIronPowRange As Windows.Forms.Label
    Friend WithEvents LabelReactiveIronUnit As Windows.Forms.Label
    Friend WithEvents TextBoxReactiveIronRes As Windows.Forms.TextBox
    Friend WithEvents LabelReactiveIronResRange As Windows.Forms.Label
    Friend WithEvents ErrorProviderLosses As Windows.Forms.ErrorProvider
    Friend WithEvents LabelReactiveIron As Windows.Forms.Label

End Class
