<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdvGeneralSettingsControl
    Inherits NORLANIA.dMAP110.Client.Forms.ComSettingsTypeControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvGeneralSettingsControl))
        Me.lblModemReset = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblStartModemReset = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboModemReset = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboStartModemReset = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboInitStringDelay = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblInitStringDelay = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.grpCommSettings.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.Panel2)
        Me.grpCommSettings.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.SetChildIndex(Me.Panel1, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.Panel2, 0)
        '
        'lblModemReset
        '
        resources.ApplyResources(Me.lblModemReset, "lblModemReset")
        Me.lblModemReset.LinkedControl = Nothing
        Me.lblModemReset.Name = "lblModemReset"
        Me.lblModemReset.xInitial = 0
        Me.lblModemReset.yInitial = 0
        '
        'lblStartModemReset
        '
        resources.ApplyResources(Me.lblStartModemReset, "lblStartModemReset")
        Me.lblStartModemReset.LinkedControl = Nothing
        Me.lblStartModemReset.Name = "lblStartModemReset"
        Me.lblStartModemReset.xInitial = 0
        Me.lblStartModemReset.yInitial = 0
        '
        'tboModemReset
        '
        resources.ApplyResources(Me.tboModemReset, "tboModemReset")
        Me.tboModemReset.Name = "tboModemReset"
        Me.tboModemReset.xInitial = 0
        Me.tboModemReset.yInitial = 0
        '
        'tboStartModemReset
        '
        resources.ApplyResources(Me.tboStartModemReset, "tboStartModemReset")
        Me.tboStartModemReset.Name = "tboStartModemReset"
        Me.tboStartModemReset.xInitial = 0
        Me.tboStartModemReset.yInitial = 0
        '
        'tboInitStringDelay
        '
        resources.ApplyResources(Me.tboInitStringDelay, "tboInitStringDelay")
        Me.tboInitStringDelay.Name = "tboInitStringDelay"
        Me.tboInitStringDelay.xInitial = 0
        Me.tboInitStringDelay.yInitial = 0
        '
        'lblInitStringDelay
        '
        resources.ApplyResources(Me.lblInitStringDelay, "lblInitStringDelay")
        Me.lblInitStringDelay.LinkedControl = Nothing
        Me.lblInitStringDelay.Name = "lblInitStringDelay"
        Me.lblInitStringDelay.xInitial = 0
        Me.lblInitStringDelay.yInitial = 0
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.lblInitStringDelay)
        Me.Panel1.Controls.Add(Me.lblModemReset)
        Me.Panel1.Controls.Add(Me.lblStartModemReset)
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.tboInitStringDelay)
        Me.Panel2.Controls.Add(Me.tboModemReset)
        Me.Panel2.Controls.Add(Me.tboStartModemReset)
        Me.Panel2.Name = "Panel2"
        '
        'AdvGeneralSettingsControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "AdvGeneralSettingsControl"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tboStartModemReset As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboModemReset As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblStartModemReset As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblModemReset As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboInitStringDelay As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblInitStringDelay As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
