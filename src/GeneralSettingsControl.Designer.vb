<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GeneralSettingsControl
    Inherits ComSettingsTypeControl

    'UserControl overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GeneralSettingsControl))
        Me.lblTransmitBuffer = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTransmitBuffer = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblIECPortSetup = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboIECPortSetup = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.grpCommSettings.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.Add(Me.Panel2)
        Me.grpCommSettings.Controls.Add(Me.Panel1)
        Me.grpCommSettings.Controls.SetChildIndex(Me.Panel1, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.Panel2, 0)
        '
        'lblTransmitBuffer
        '
        resources.ApplyResources(Me.lblTransmitBuffer, "lblTransmitBuffer")
        Me.lblTransmitBuffer.LinkedControl = Nothing
        Me.lblTransmitBuffer.Name = "lblTransmitBuffer"
        Me.lblTransmitBuffer.xInitial = 0
        Me.lblTransmitBuffer.yInitial = 0
        '
        'tboTransmitBuffer
        '
        resources.ApplyResources(Me.tboTransmitBuffer, "tboTransmitBuffer")
        Me.tboTransmitBuffer.Name = "tboTransmitBuffer"
        Me.tboTransmitBuffer.xInitial = 0
        Me.tboTransmitBuffer.yInitial = 0
        '
        'lblIECPortSetup
        '
        resources.ApplyResources(Me.lblIECPortSetup, "lblIECPortSetup")
        Me.lblIECPortSetup.LinkedControl = Nothing
        Me.lblIECPortSetup.Name = "lblIECPortSetup"
        Me.lblIECPortSetup.xInitial = 0
        Me.lblIECPortSetup.yInitial = 0
        '
        'cboIECPortSetup
        '
        Me.cboIECPortSetup.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboIECPortSetup.FormattingEnabled = True
        resources.ApplyResources(Me.cboIECPortSetup, "cboIECPortSetup")
        Me.cboIECPortSetup.Name = "cboIECPortSetup"
        Me.cboIECPortSetup.xInitial = 0
        Me.cboIECPortSetup.yInitial = 0
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.lblTransmitBuffer)
        Me.Panel1.Controls.Add(Me.lblIECPortSetup)
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.cboIECPortSetup)
        Me.Panel2.Controls.Add(Me.tboTransmitBuffer)
        Me.Panel2.Name = "Panel2"
        '
        'GeneralSettingsControl
        '
        resources.ApplyResources(Me, "$this")
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "GeneralSettingsControl"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblTransmitBuffer As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTransmitBuffer As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblIECPortSetup As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents cboIECPortSetup As NORLANIA.dMAP110.Client.Forms.DynComboBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
