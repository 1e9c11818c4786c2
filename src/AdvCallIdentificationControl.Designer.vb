<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdvCallIdentificationControl
    Inherits ComSettingsTypeControl

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvCallIdentificationControl))
        Me.gboCallIdentification = New System.Windows.Forms.GroupBox()
        Me.tboCallIdentification5 = New DynTextBox(Me.components)
        Me.tboCallIdentification4 = New DynTextBox(Me.components)
        Me.tboCallIdentification3 = New DynTextBox(Me.components)
        Me.tboCallIdentification2 = New DynTextBox(Me.components)
        Me.tboCallIdentification1 = New DynTextBox(Me.components)
        Me.lblCallIdentification5 = New DynLabel(Me.components)
        Me.lblCallIdentification4 = New DynLabel(Me.components)
        Me.lblCallIdentification3 = New DynLabel(Me.components)
        Me.lblCallIdentification2 = New DynLabel(Me.components)
        Me.lblCallIdentification1 = New DynLabel(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.cboCallIdentification = New DynComboBox(Me.components)
        Me.lblCallIdentification = New DynLabel(Me.components)
        Me.grpCommSettings.SuspendLayout()
        Me.gboCallIdentification.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.gboCallIdentification)
        Me.grpCommSettings.Controls.Add(Me.Panel1)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        '
        'gboCallIdentification
        '
        Me.gboCallIdentification.Controls.Add(Me.tboCallIdentification5)
        Me.gboCallIdentification.Controls.Add(Me.tboCallIdentification4)
        Me.gboCallIdentification.Controls.Add(Me.tboCallIdentification3)
        Me.gboCallIdentification.Controls.Add(Me.tboCallIdentification2)
        Me.gboCallIdentification.Controls.Add(Me.tboCallIdentification1)
        Me.gboCallIdentification.Controls.Add(Me.lblCallIdentification5)
        Me.gboCallIdentification.Controls.Add(Me.lblCallIdentification4)
        Me.gboCallIdentification.Controls.Add(Me.lblCallIdentification3)
        Me.gboCallIdentification.Controls.Add(Me.lblCallIdentification2)
        Me.gboCallIdentification.Controls.Add(Me.lblCallIdentification1)
        resources.ApplyResources(Me.gboCallIdentification, "gboCallIdentification")
        Me.gboCallIdentification.Name = "gboCallIdentification"
        Me.gboCallIdentification.TabStop = False
        '
        'tboCallIdentification5
        '
        resources.ApplyResources(Me.tboCallIdentification5, "tboCallIdentification5")
        Me.tboCallIdentification5.Name = "tboCallIdentification5"
        Me.tboCallIdentification5.xInitial = 0
        Me.tboCallIdentification5.yInitial = 0
        '
        'tboCallIdentification4
        '
        resources.ApplyResources(Me.tboCallIdentification4, "tboCallIdentification4")
        Me.tboCallIdentification4.Name = "tboCallIdentification4"
        Me.tboCallIdentification4.xInitial = 0
        Me.tboCallIdentification4.yInitial = 0
        '
        'tboCallIdentification3
        '
        resources.ApplyResources(Me.tboCallIdentification3, "tboCallIdentification3")
        Me.tboCallIdentification3.Name = "tboCallIdentification3"
        Me.tboCallIdentification3.xInitial = 0
        Me.tboCallIdentification3.yInitial = 0
        '
        'tboCallIdentification2
        '
        resources.ApplyResources(Me.tboCallIdentification2, "tboCallIdentification2")
        Me.tboCallIdentification2.Name = "tboCallIdentification2"
        Me.tboCallIdentification2.xInitial = 0
        Me.tboCallIdentification2.yInitial = 0
        '
        'tboCallIdentification1
        '
        resources.ApplyResources(Me.tboCallIdentification1, "tboCallIdentification1")
        Me.tboCallIdentification1.Name = "tboCallIdentification1"
        Me.tboCallIdentification1.xInitial = 0
        Me.tboCallIdentification1.yInitial = 0
        '
        'lblCallIdentification5
        '
        Me.lblCallIdentification5.LinkedControl = Nothing
        resources.ApplyResources(Me.lblCallIdentification5, "lblCallIdentification5")
        Me.lblCallIdentification5.Name = "lblCallIdentification5"
        Me.lblCallIdentification5.xInitial = 0
        Me.lblCallIdentification5.yInitial = 0
        '
        'lblCallIdentification4
        '
        Me.lblCallIdentification4.LinkedControl = Nothing
        resources.ApplyResources(Me.lblCallIdentification4, "lblCallIdentification4")
        Me.lblCallIdentification4.Name = "lblCallIdentification4"
        Me.lblCallIdentification4.xInitial = 0
        Me.lblCallIdentification4.yInitial = 0
        '
        'lblCallIdentification3
        '
        Me.lblCallIdentification3.LinkedControl = Nothing
        resources.ApplyResources(Me.lblCallIdentification3, "lblCallIdentification3")
        Me.lblCallIdentification3.Name = "lblCallIdentification3"
        Me.lblCallIdentification3.xInitial = 0
        Me.lblCallIdentification3.yInitial = 0
        '
        'lblCallIdentification2
        '
        Me.lblCallIdentification2.LinkedControl = Nothing
        resources.ApplyResources(Me.lblCallIdentification2, "lblCallIdentification2")
        Me.lblCallIdentification2.Name = "lblCallIdentification2"
        Me.lblCallIdentification2.xInitial = 0
        Me.lblCallIdentification2.yInitial = 0
        '
        'lblCallIdentification1
        '
        Me.lblCallIdentification1.LinkedControl = Nothing
        resources.ApplyResources(Me.lblCallIdentification1, "lblCallIdentification1")
        Me.lblCallIdentification1.Name = "lblCallIdentification1"
        Me.lblCallIdentification1.xInitial = 0
        Me.lblCallIdentification1.yInitial = 0
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.cboCallIdentification)
        Me.Panel1.Controls.Add(Me.lblCallIdentification)
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Name = "Panel1"
        '
        'cboCallIdentification
        '
        Me.cboCallIdentification.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCallIdentification.FormattingEnabled = True
        resources.ApplyResources(Me.cboCallIdentification, "cboCallIdentification")
        Me.cboCallIdentification.Name = "cboCallIdentification"
        Me.cboCallIdentification.xInitial = 0
        Me.cboCallIdentification.yInitial = 0
        '
        'lblCallIdentification
        '
        resources.ApplyResources(Me.lblCallIdentification, "lblCallIdentification")
        Me.lblCallIdentification.LinkedControl = Nothing
        Me.lblCallIdentification.Name = "lblCallIdentification"
        Me.lblCallIdentification.xInitial = 0
        Me.lblCallIdentification.yInitial = 0
        '
        'AdvCallIdentificationControl
        '
        Me.Name = "AdvCallIdentificationControl"
        resources.ApplyResources(Me, "$this")
        Me.grpCommSettings.ResumeLayout(False)
        Me.gboCallIdentification.ResumeLayout(False)
        Me.gboCallIdentification.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gboCallIdentification As System.Windows.Forms.GroupBox
    Friend WithEvents lblCallIdentification5 As DynLabel
    Friend WithEvents lblCallIdentification4 As DynLabel
    Friend WithEvents lblCallIdentification3 As DynLabel
    Friend WithEvents lblCallIdentification2 As DynLabel
    Friend WithEvents lblCallIdentification1 As DynLabel
    Friend WithEvents tboCallIdentification5 As DynTextBox
    Friend WithEvents tboCallIdentification4 As DynTextBox
    Friend WithEvents tboCallIdentification3 As DynTextBox
    Friend WithEvents tboCallIdentification2 As DynTextBox
    Friend WithEvents tboCallIdentification1 As DynTextBox
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents cboCallIdentification As DynComboBox
    Friend WithEvents lblCallIdentification As DynLabel

End Class
