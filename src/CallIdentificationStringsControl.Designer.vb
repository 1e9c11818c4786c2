<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CallIdentificationStringsControl
    Inherits ComSettingsTypeControl

    'Control overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    'Required by the Control Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Control Designer
    'It can be modified using the Control Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CallIdentificationStringsControl))
        Me.tboCallIdentification5 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification4 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification3 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification2 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification1 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblCallIdentification5 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification4 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification3 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification2 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification1 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboCallIdentification10 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification9 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification8 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification7 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification6 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblCallIdentification10 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification9 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification8 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification7 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification6 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboCallIdentification20 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification19 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification18 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification17 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification16 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblCallIdentification20 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification19 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification18 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification17 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification16 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboCallIdentification15 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification14 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification13 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification12 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboCallIdentification11 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblCallIdentification15 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification14 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification13 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification12 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblCallIdentification11 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.pnlCallIdentificationStringsEx = New System.Windows.Forms.Panel()
        Me.pnlCallIdentificationStrings = New System.Windows.Forms.Panel()
        Me.grpCommSettings.SuspendLayout()
        Me.pnlCallIdentificationStringsEx.SuspendLayout()
        Me.pnlCallIdentificationStrings.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.Add(Me.pnlCallIdentificationStrings)
        Me.grpCommSettings.MinimumSize = New System.Drawing.Size(417, 100)
        Me.grpCommSettings.Controls.SetChildIndex(Me.pnlCallIdentificationStrings, 0)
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
        resources.ApplyResources(Me.lblCallIdentification5, "lblCallIdentification5")
        Me.lblCallIdentification5.LinkedControl = Nothing
        Me.lblCallIdentification5.Name = "lblCallIdentification5"
        Me.lblCallIdentification5.xInitial = 0
        Me.lblCallIdentification5.yInitial = 0
        '
        'lblCallIdentification4
        '
        resources.ApplyResources(Me.lblCallIdentification4, "lblCallIdentification4")
        Me.lblCallIdentification4.LinkedControl = Nothing
        Me.lblCallIdentification4.Name = "lblCallIdentification4"
        Me.lblCallIdentification4.xInitial = 0
        Me.lblCallIdentification4.yInitial = 0
        '
        'lblCallIdentification3
        '
        resources.ApplyResources(Me.lblCallIdentification3, "lblCallIdentification3")
        Me.lblCallIdentification3.LinkedControl = Nothing
        Me.lblCallIdentification3.Name = "lblCallIdentification3"
        Me.lblCallIdentification3.xInitial = 0
        Me.lblCallIdentification3.yInitial = 0
        '
        'lblCallIdentification2
        '
        resources.ApplyResources(Me.lblCallIdentification2, "lblCallIdentification2")
        Me.lblCallIdentification2.LinkedControl = Nothing
        Me.lblCallIdentification2.Name = "lblCallIdentification2"
        Me.lblCallIdentification2.xInitial = 0
        Me.lblCallIdentification2.yInitial = 0
        '
        'lblCallIdentification1
        '
        resources.ApplyResources(Me.lblCallIdentification1, "lblCallIdentification1")
        Me.lblCallIdentification1.LinkedControl = Nothing
        Me.lblCallIdentification1.Name = "lblCallIdentification1"
        Me.lblCallIdentification1.xInitial = 0
        Me.lblCallIdentification1.yInitial = 0
        '
        'tboCallIdentification10
        '
        resources.ApplyResources(Me.tboCallIdentification10, "tboCallIdentification10")
        Me.tboCallIdentification10.Name = "tboCallIdentification10"
        Me.tboCallIdentification10.xInitial = 0
        Me.tboCallIdentification10.yInitial = 0
        '
        'tboCallIdentification9
        '
        resources.ApplyResources(Me.tboCallIdentification9, "tboCallIdentification9")
        Me.tboCallIdentification9.Name = "tboCallIdentification9"
        Me.tboCallIdentification9.xInitial = 0
        Me.tboCallIdentification9.yInitial = 0
        '
        'tboCallIdentification8
        '
        resources.ApplyResources(Me.tboCallIdentification8, "tboCallIdentification8")
        Me.tboCallIdentification8.Name = "tboCallIdentification8"
        Me.tboCallIdentification8.xInitial = 0
        Me.tboCallIdentification8.yInitial = 0
        '
        'tboCallIdentification7
        '
        resources.ApplyResources(Me.tboCallIdentification7, "tboCallIdentification7")
        Me.tboCallIdentification7.Name = "tboCallIdentification7"
        Me.tboCallIdentification7.xInitial = 0
        Me.tboCallIdentification7.yInitial = 0
        '
        'tboCallIdentification6
        '
        resources.ApplyResources(Me.tboCallIdentification6, "tboCallIdentification6")
        Me.tboCallIdentification6.Name = "tboCallIdentification6"
        Me.tboCallIdentification6.xInitial = 0
        Me.tboCallIdentification6.yInitial = 0
        '
        'lblCallIdentification10
        '
        resources.ApplyResources(Me.lblCallIdentification10, "lblCallIdentification10")
        Me.lblCallIdentification10.LinkedControl = Nothing
        Me.lblCallIdentification10.Name = "lblCallIdentification10"
        Me.lblCallIdentification10.xInitial = 0
        Me.lblCallIdentification10.yInitial = 0
        '
        'lblCallIdentification9
        '
        resources.ApplyResources(Me.lblCallIdentification9, "lblCallIdentification9")
        Me.lblCallIdentification9.LinkedControl = Nothing
        Me.lblCallIdentification9.Name = "lblCallIdentification9"
        Me.lblCallIdentification9.xInitial = 0
        Me.lblCallIdentification9.yInitial = 0
        '
        'lblCallIdentification8
        '
        resources.ApplyResources(Me.lblCallIdentification8, "lblCallIdentification8")
        Me.lblCallIdentification8.LinkedControl = Nothing
        Me.lblCallIdentification8.Name = "lblCallIdentification8"
        Me.lblCallIdentification8.xInitial = 0
        Me.lblCallIdentification8.yInitial = 0
        '
        'lblCallIdentification7
        '
        resources.ApplyResources(Me.lblCallIdentification7, "lblCallIdentification7")
        Me.lblCallIdentification7.LinkedControl = Nothing
        Me.lblCallIdentification7.Name = "lblCallIdentification7"
        Me.lblCallIdentification7.xInitial = 0
        Me.lblCallIdentification7.yInitial = 0
        '
        'lblCallIdentification6
        '
        resources.ApplyResources(Me.lblCallIdentification6, "lblCallIdentification6")
        Me.lblCallIdentification6.LinkedControl = Nothing
        Me.lblCallIdentification6.Name = "lblCallIdentification6"
        Me.lblCallIdentification6.xInitial = 0
        Me.lblCallIdentification6.yInitial = 0
        '
        'tboCallIdentification20
        '
        resources.ApplyResources(Me.tboCallIdentification20, "tboCallIdentification20")
        Me.tboCallIdentification20.Name = "tboCallIdentification20"
        Me.tboCallIdentification20.xInitial = 0
        Me.tboCallIdentification20.yInitial = 0
        '
        'tboCallIdentification19
        '
        resources.ApplyResources(Me.tboCallIdentification19, "tboCallIdentification19")
        Me.tboCallIdentification19.Name = "tboCallIdentification19"
        Me.tboCallIdentification19.xInitial = 0
        Me.tboCallIdentification19.yInitial = 0
        '
        'tboCallIdentification18
        '
        resources.ApplyResources(Me.tboCallIdentification18, "tboCallIdentification18")
        Me.tboCallIdentification18.Name = "tboCallIdentification18"
        Me.tboCallIdentification18.xInitial = 0
        Me.tboCallIdentification18.yInitial = 0
        '
        'tboCallIdentification17
        '
        resources.ApplyResources(Me.tboCallIdentification17, "tboCallIdentification17")
        Me.tboCallIdentification17.Name = "tboCallIdentification17"
        Me.tboCallIdentification17.xInitial = 0
        Me.tboCallIdentification17.yInitial = 0
        '
        'tboCallIdentification16
        '
        resources.ApplyResources(Me.tboCallIdentification16, "tboCallIdentification16")
        Me.tboCallIdentification16.Name = "tboCallIdentification16"
        Me.tboCallIdentification16.xInitial = 0
        Me.tboCallIdentification16.yInitial = 0
        '
        'lblCallIdentification20
        '
        resources.ApplyResources(Me.lblCallIdentification20, "lblCallIdentification20")
        Me.lblCallIdentification20.LinkedControl = Nothing
        Me.lblCallIdentification20.Name = "lblCallIdentification20"
        Me.lblCallIdentification20.xInitial = 0
        Me.lblCallIdentification20.yInitial = 0
        '
        'lblCallIdentification19
        '
        resources.ApplyResources(Me.lblCallIdentification19, "lblCallIdentification19")
        Me.lblCallIdentification19.LinkedControl = Nothing
        Me.lblCallIdentification19.Name = "lblCallIdentification19"
        Me.lblCallIdentification19.xInitial = 0
        Me.lblCallIdentification19.yInitial = 0
        '
        'lblCallIdentification18
        '
        resources.ApplyResources(Me.lblCallIdentification18, "lblCallIdentification18")
        Me.lblCallIdentification18.LinkedControl = Nothing
        Me.lblCallIdentification18.Name = "lblCallIdentification18"
        Me.lblCallIdentification18.xInitial = 0
        Me.lblCallIdentification18.yInitial = 0
        '
        'lblCallIdentification17
        '
        resources.ApplyResources(Me.lblCallIdentification17, "lblCallIdentification17")
        Me.lblCallIdentification17.LinkedControl = Nothing
        Me.lblCallIdentification17.Name = "lblCallIdentification17"
        Me.lblCallIdentification17.xInitial = 0
        Me.lblCallIdentification17.yInitial = 0
        '
        'lblCallIdentification16
        '
        resources.ApplyResources(Me.lblCallIdentification16, "lblCallIdentification16")
        Me.lblCallIdentification16.LinkedControl = Nothing
        Me.lblCallIdentification16.Name = "lblCallIdentification16"
        Me.lblCallIdentification16.xInitial = 0
        Me.lblCallIdentification16.yInitial = 0
        '
        'tboCallIdentification15
        '
        resources.ApplyResources(Me.tboCallIdentification15, "tboCallIdentification15")
        Me.tboCallIdentification15.Name = "tboCallIdentification15"
        Me.tboCallIdentification15.xInitial = 0
        Me.tboCallIdentification15.yInitial = 0
        '
        'tboCallIdentification14
        '
        resources.ApplyResources(Me.tboCallIdentification14, "tboCallIdentification14")
        Me.tboCallIdentification14.Name = "tboCallIdentification14"
        Me.tboCallIdentification14.xInitial = 0
        Me.tboCallIdentification14.yInitial = 0
        '
        'tboCallIdentification13
        '
        resources.ApplyResources(Me.tboCallIdentification13, "tboCallIdentification13")
        Me.tboCallIdentification13.Name = "tboCallIdentification13"
        Me.tboCallIdentification13.xInitial = 0
        Me.tboCallIdentification13.yInitial = 0
        '
        'tboCallIdentification12
        '
        resources.ApplyResources(Me.tboCallIdentification12, "tboCallIdentification12")
        Me.tboCallIdentification12.Name = "tboCallIdentification12"
        Me.tboCallIdentification12.xInitial = 0
        Me.tboCallIdentification12.yInitial = 0
        '
        'tboCallIdentification11
        '
        resources.ApplyResources(Me.tboCallIdentification11, "tboCallIdentification11")
        Me.tboCallIdentification11.Name = "tboCallIdentification11"
        Me.tboCallIdentification11.xInitial = 0
        Me.tboCallIdentification11.yInitial = 0
        '
        'lblCallIdentification15
        '
        resources.ApplyResources(Me.lblCallIdentification15, "lblCallIdentification15")
        Me.lblCallIdentification15.LinkedControl = Nothing
        Me.lblCallIdentification15.Name = "lblCallIdentification15"
        Me.lblCallIdentification15.xInitial = 0
        Me.lblCallIdentification15.yInitial = 0
        '
        'lblCallIdentification14
        '
        resources.ApplyResources(Me.lblCallIdentification14, "lblCallIdentification14")
        Me.lblCallIdentification14.LinkedControl = Nothing
        Me.lblCallIdentification14.Name = "lblCallIdentification14"
        Me.lblCallIdentification14.xInitial = 0
        Me.lblCallIdentification14.yInitial = 0
        '
        'lblCallIdentification13
        '
        resources.ApplyResources(Me.lblCallIdentification13, "lblCallIdentification13")
        Me.lblCallIdentification13.LinkedControl = Nothing
        Me.lblCallIdentification13.Name = "lblCallIdentification13"
        Me.lblCallIdentification13.xInitial = 0
        Me.lblCallIdentification13.yInitial = 0
        '
        'lblCallIdentification12
        '
        resources.ApplyResources(Me.lblCallIdentification12, "lblCallIdentification12")
        Me.lblCallIdentification12.LinkedControl = Nothing
        Me.lblCallIdentification12.Name = "lblCallIdentification12"
        Me.lblCallIdentification12.xInitial = 0
        Me.lblCallIdentification12.yInitial = 0
        '
        'lblCallIdentification11
        '
        resources.ApplyResources(Me.lblCallIdentification11, "lblCallIdentification11")
        Me.lblCallIdentification11.LinkedControl = Nothing
        Me.lblCallIdentification11.Name = "lblCallIdentification11"
        Me.lblCallIdentification11.xInitial = 0
        Me.lblCallIdentification11.yInitial = 0
        '
        'pnlCallIdentificationStringsEx
        '
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification13)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification6)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification20)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification7)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification19)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification8)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification18)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification9)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification17)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification10)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification16)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification6)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification20)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification7)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification19)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification8)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification18)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification9)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification17)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification10)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification16)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification11)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification15)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification12)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification14)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification14)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification13)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.lblCallIdentification15)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification12)
        Me.pnlCallIdentificationStringsEx.Controls.Add(Me.tboCallIdentification11)
        resources.ApplyResources(Me.pnlCallIdentificationStringsEx, "pnlCallIdentificationStringsEx")
        Me.pnlCallIdentificationStringsEx.Name = "pnlCallIdentificationStringsEx"
        '
        'pnlCallIdentificationStrings
        '
        resources.ApplyResources(Me.pnlCallIdentificationStrings, "pnlCallIdentificationStrings")
        Me.pnlCallIdentificationStrings.Controls.Add(Me.lblCallIdentification3)
        Me.pnlCallIdentificationStrings.Controls.Add(Me.lblCallIdentification1)
        Me.pnlCallIdentificationStrings.Controls.Add(Me.tboCallIdentification5)
        Me.pnlCallIdentificationStrings.Controls.Add(Me.lblCallIdentification2)
        Me.pnlCallIdentificationStrings.Controls.Add(Me.pnlCallIdentificationStringsEx)
        Me.pnlCallIdentificationStrings.Controls.Add(Me.lblCallIdentification4)
        Me.pnlCallIdentificationStrings.Controls.Add(Me.tboCallIdentification4)
        Me.pnlCallIdentificationStrings.Controls.Add(Me.lblCallIdentification5)
        Me.pnlCallIdentificationStrings.Controls.Add(Me.tboCallIdentification3)
        Me.pnlCallIdentificationStrings.Controls.Add(Me.tboCallIdentification1)
        Me.pnlCallIdentificationStrings.Controls.Add(Me.tboCallIdentification2)
        Me.pnlCallIdentificationStrings.Name = "pnlCallIdentificationStrings"
        '
        'CallIdentificationStringsControl
        '
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "CallIdentificationStringsControl"
        resources.ApplyResources(Me, "$this")
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.pnlCallIdentificationStringsEx.ResumeLayout(False)
        Me.pnlCallIdentificationStringsEx.PerformLayout()
        Me.pnlCallIdentificationStrings.ResumeLayout(False)
        Me.pnlCallIdentificationStrings.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents tboCallIdentification10 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification9 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification8 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification7 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification6 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblCallIdentification10 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification9 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification8 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification7 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification6 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboCallIdentification5 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification4 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification3 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification2 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification1 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblCallIdentification5 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification4 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification3 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification2 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification1 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification13 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboCallIdentification20 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification19 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification18 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification17 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification16 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblCallIdentification20 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification19 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification18 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification17 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification16 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblCallIdentification11 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboCallIdentification15 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblCallIdentification12 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboCallIdentification14 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblCallIdentification14 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboCallIdentification13 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblCallIdentification15 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboCallIdentification12 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboCallIdentification11 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents pnlCallIdentificationStrings As System.Windows.Forms.Panel
    Friend WithEvents pnlCallIdentificationStringsEx As System.Windows.Forms.Panel
End Class
