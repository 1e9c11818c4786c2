Imports NORLANIA.General.Client.GUILayer.Windows
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Public Class InitializationControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InitializationControl))
        Me.lblRequest1 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboRequest1 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.tboRequest2 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblRequest2 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboRequest3 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblRequest3 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboRequest4 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblRequest4 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboRequest5 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblRequest5 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboRequest10 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblRequest10 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboRequest9 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblRequest9 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboRequest8 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblRequest8 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboRequest7 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblRequest7 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboRequest6 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblRequest6 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboResponse10 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblResponse10 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboResponse9 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblResponse9 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboResponse8 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblResponse8 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboResponse7 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblResponse7 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboResponse6 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblResponse6 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboResponse5 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblResponse5 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboResponse4 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblResponse4 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboResponse3 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblResponse3 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboResponse2 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblResponse2 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.tboResponse1 = New NORLANIA.General.Client.GUILayer.Windows.DynTextBox(Me.components)
        Me.lblResponse1 = New NORLANIA.General.Client.GUILayer.Windows.DynLabel(Me.components)
        Me.grpCommSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.tboResponse10)
        Me.grpCommSettings.Controls.Add(Me.lblResponse10)
        Me.grpCommSettings.Controls.Add(Me.tboResponse9)
        Me.grpCommSettings.Controls.Add(Me.lblResponse9)
        Me.grpCommSettings.Controls.Add(Me.tboResponse8)
        Me.grpCommSettings.Controls.Add(Me.lblResponse8)
        Me.grpCommSettings.Controls.Add(Me.tboResponse7)
        Me.grpCommSettings.Controls.Add(Me.lblResponse7)
        Me.grpCommSettings.Controls.Add(Me.tboResponse6)
        Me.grpCommSettings.Controls.Add(Me.lblResponse6)
        Me.grpCommSettings.Controls.Add(Me.tboResponse5)
        Me.grpCommSettings.Controls.Add(Me.lblResponse5)
        Me.grpCommSettings.Controls.Add(Me.tboResponse4)
        Me.grpCommSettings.Controls.Add(Me.lblResponse4)
        Me.grpCommSettings.Controls.Add(Me.tboResponse3)
        Me.grpCommSettings.Controls.Add(Me.lblResponse3)
        Me.grpCommSettings.Controls.Add(Me.tboResponse2)
        Me.grpCommSettings.Controls.Add(Me.lblResponse2)
        Me.grpCommSettings.Controls.Add(Me.tboResponse1)
        Me.grpCommSettings.Controls.Add(Me.lblResponse1)
        Me.grpCommSettings.Controls.Add(Me.tboRequest10)
        Me.grpCommSettings.Controls.Add(Me.lblRequest10)
        Me.grpCommSettings.Controls.Add(Me.tboRequest9)
        Me.grpCommSettings.Controls.Add(Me.lblRequest9)
        Me.grpCommSettings.Controls.Add(Me.tboRequest8)
        Me.grpCommSettings.Controls.Add(Me.lblRequest8)
        Me.grpCommSettings.Controls.Add(Me.tboRequest7)
        Me.grpCommSettings.Controls.Add(Me.lblRequest7)
        Me.grpCommSettings.Controls.Add(Me.tboRequest6)
        Me.grpCommSettings.Controls.Add(Me.lblRequest6)
        Me.grpCommSettings.Controls.Add(Me.tboRequest5)
        Me.grpCommSettings.Controls.Add(Me.lblRequest5)
        Me.grpCommSettings.Controls.Add(Me.tboRequest4)
        Me.grpCommSettings.Controls.Add(Me.lblRequest4)
        Me.grpCommSettings.Controls.Add(Me.tboRequest3)
        Me.grpCommSettings.Controls.Add(Me.lblRequest3)
        Me.grpCommSettings.Controls.Add(Me.tboRequest2)
        Me.grpCommSettings.Controls.Add(Me.lblRequest2)
        Me.grpCommSettings.Controls.Add(Me.tboRequest1)
        Me.grpCommSettings.Controls.Add(Me.lblRequest1)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        '
        'lblRequest1
        '
        resources.ApplyResources(Me.lblRequest1, "lblRequest1")
        Me.lblRequest1.LinkedControl = Nothing
        Me.lblRequest1.Name = "lblRequest1"
        Me.lblRequest1.xInitial = 0
        Me.lblRequest1.yInitial = 0
        '
        'tboRequest1
        '
        resources.ApplyResources(Me.tboRequest1, "tboRequest1")
        Me.tboRequest1.Name = "tboRequest1"
        Me.tboRequest1.xInitial = 0
        Me.tboRequest1.yInitial = 0
        '
        'tboRequest2
        '
        resources.ApplyResources(Me.tboRequest2, "tboRequest2")
        Me.tboRequest2.Name = "tboRequest2"
        Me.tboRequest2.xInitial = 0
        Me.tboRequest2.yInitial = 0
        '
        'lblRequest2
        '
        resources.ApplyResources(Me.lblRequest2, "lblRequest2")
        Me.lblRequest2.LinkedControl = Nothing
        Me.lblRequest2.Name = "lblRequest2"
        Me.lblRequest2.xInitial = 0
        Me.lblRequest2.yInitial = 0
        '
        'tboRequest3
        '
        resources.ApplyResources(Me.tboRequest3, "tboRequest3")
        Me.tboRequest3.Name = "tboRequest3"
        Me.tboRequest3.xInitial = 0
        Me.tboRequest3.yInitial = 0
        '
        'lblRequest3
        '
        resources.ApplyResources(Me.lblRequest3, "lblRequest3")
        Me.lblRequest3.LinkedControl = Nothing
        Me.lblRequest3.Name = "lblRequest3"
        Me.lblRequest3.xInitial = 0
        Me.lblRequest3.yInitial = 0
        '
        'tboRequest4
        '
        resources.ApplyResources(Me.tboRequest4, "tboRequest4")
        Me.tboRequest4.Name = "tboRequest4"
        Me.tboRequest4.xInitial = 0
        Me.tboRequest4.yInitial = 0
        '
        'lblRequest4
        '
        resources.ApplyResources(Me.lblRequest4, "lblRequest4")
        Me.lblRequest4.LinkedControl = Nothing
        Me.lblRequest4.Name = "lblRequest4"
        Me.lblRequest4.xInitial = 0
        Me.lblRequest4.yInitial = 0
        '
        'tboRequest5
        '
        resources.ApplyResources(Me.tboRequest5, "tboRequest5")
        Me.tboRequest5.Name = "tboRequest5"
        Me.tboRequest5.xInitial = 0
        Me.tboRequest5.yInitial = 0
        '
        'lblRequest5
        '
        resources.ApplyResources(Me.lblRequest5, "lblRequest5")
        Me.lblRequest5.LinkedControl = Nothing
        Me.lblRequest5.Name = "lblRequest5"
        Me.lblRequest5.xInitial = 0
        Me.lblRequest5.yInitial = 0
        '
        'tboRequest10
        '
        resources.ApplyResources(Me.tboRequest10, "tboRequest10")
        Me.tboRequest10.Name = "tboRequest10"
        Me.tboRequest10.xInitial = 0
        Me.tboRequest10.yInitial = 0
        '
        'lblRequest10
        '
        resources.ApplyResources(Me.lblRequest10, "lblRequest10")
        Me.lblRequest10.LinkedControl = Nothing
        Me.lblRequest10.Name = "lblRequest10"
        Me.lblRequest10.xInitial = 0
        Me.lblRequest10.yInitial = 0
        '
        'tboRequest9
        '
        resources.ApplyResources(Me.tboRequest9, "tboRequest9")
        Me.tboRequest9.Name = "tboRequest9"
        Me.tboRequest9.xInitial = 0
        Me.tboRequest9.yInitial = 0
        '
        'lblRequest9
        '
        resources.ApplyResources(Me.lblRequest9, "lblRequest9")
        Me.lblRequest9.LinkedControl = Nothing
        Me.lblRequest9.Name = "lblRequest9"
        Me.lblRequest9.xInitial = 0
        Me.lblRequest9.yInitial = 0
        '
        'tboRequest8
        '
        resources.ApplyResources(Me.tboRequest8, "tboRequest8")
        Me.tboRequest8.Name = "tboRequest8"
        Me.tboRequest8.xInitial = 0
        Me.tboRequest8.yInitial = 0
        '
        'lblRequest8
        '
        resources.ApplyResources(Me.lblRequest8, "lblRequest8")
        Me.lblRequest8.LinkedControl = Nothing
        Me.lblRequest8.Name = "lblRequest8"
        Me.lblRequest8.xInitial = 0
        Me.lblRequest8.yInitial = 0
        '
        'tboRequest7
        '
        resources.ApplyResources(Me.tboRequest7, "tboRequest7")
        Me.tboRequest7.Name = "tboRequest7"
        Me.tboRequest7.xInitial = 0
        Me.tboRequest7.yInitial = 0
        '
        'lblRequest7
        '
        resources.ApplyResources(Me.lblRequest7, "lblRequest7")
        Me.lblRequest7.LinkedControl = Nothing
        Me.lblRequest7.Name = "lblRequest7"
        Me.lblRequest7.xInitial = 0
        Me.lblRequest7.yInitial = 0
        '
        'tboRequest6
        '
        resources.ApplyResources(Me.tboRequest6, "tboRequest6")
        Me.tboRequest6.Name = "tboRequest6"
        Me.tboRequest6.xInitial = 0
        Me.tboRequest6.yInitial = 0
        '
        'lblRequest6
        '
        resources.ApplyResources(Me.lblRequest6, "lblRequest6")
        Me.lblRequest6.LinkedControl = Nothing
        Me.lblRequest6.Name = "lblRequest6"
        Me.lblRequest6.xInitial = 0
        Me.lblRequest6.yInitial = 0
        '
        'tboResponse10
        '
        resources.ApplyResources(Me.tboResponse10, "tboResponse10")
        Me.tboResponse10.Name = "tboResponse10"
        Me.tboResponse10.xInitial = 0
        Me.tboResponse10.yInitial = 0
        '
        'lblResponse10
        '
        resources.ApplyResources(Me.lblResponse10, "lblResponse10")
        Me.lblResponse10.LinkedControl = Nothing
        Me.lblResponse10.Name = "lblResponse10"
        Me.lblResponse10.xInitial = 0
        Me.lblResponse10.yInitial = 0
        '
        'tboResponse9
        '
        resources.ApplyResources(Me.tboResponse9, "tboResponse9")
        Me.tboResponse9.Name = "tboResponse9"
        Me.tboResponse9.xInitial = 0
        Me.tboResponse9.yInitial = 0
        '
        'lblResponse9
        '
        resources.ApplyResources(Me.lblResponse9, "lblResponse9")
        Me.lblResponse9.LinkedControl = Nothing
        Me.lblResponse9.Name = "lblResponse9"
        Me.lblResponse9.xInitial = 0
        Me.lblResponse9.yInitial = 0
        '
        'tboResponse8
        '
        resources.ApplyResources(Me.tboResponse8, "tboResponse8")
        Me.tboResponse8.Name = "tboResponse8"
        Me.tboResponse8.xInitial = 0
        Me.tboResponse8.yInitial = 0
        '
        'lblResponse8
        '
        resources.ApplyResources(Me.lblResponse8, "lblResponse8")
        Me.lblResponse8.LinkedControl = Nothing
        Me.lblResponse8.Name = "lblResponse8"
        Me.lblResponse8.xInitial = 0
        Me.lblResponse8.yInitial = 0
        '
        'tboResponse7
        '
        resources.ApplyResources(Me.tboResponse7, "tboResponse7")
        Me.tboResponse7.Name = "tboResponse7"
        Me.tboResponse7.xInitial = 0
        Me.tboResponse7.yInitial = 0
        '
        'lblResponse7
        '
        resources.ApplyResources(Me.lblResponse7, "lblResponse7")
        Me.lblResponse7.LinkedControl = Nothing
        Me.lblResponse7.Name = "lblResponse7"
        Me.lblResponse7.xInitial = 0
        Me.lblResponse7.yInitial = 0
        '
        'tboResponse6
        '
        resources.ApplyResources(Me.tboResponse6, "tboResponse6")
        Me.tboResponse6.Name = "tboResponse6"
        Me.tboResponse6.xInitial = 0
        Me.tboResponse6.yInitial = 0
        '
        'lblResponse6
        '
        resources.ApplyResources(Me.lblResponse6, "lblResponse6")
        Me.lblResponse6.LinkedControl = Nothing
        Me.lblResponse6.Name = "lblResponse6"
        Me.lblResponse6.xInitial = 0
        Me.lblResponse6.yInitial = 0
        '
        'tboResponse5
        '
        resources.ApplyResources(Me.tboResponse5, "tboResponse5")
        Me.tboResponse5.Name = "tboResponse5"
        Me.tboResponse5.xInitial = 0
        Me.tboResponse5.yInitial = 0
        '
        'lblResponse5
        '
        resources.ApplyResources(Me.lblResponse5, "lblResponse5")
        Me.lblResponse5.LinkedControl = Nothing
        Me.lblResponse5.Name = "lblResponse5"
        Me.lblResponse5.xInitial = 0
        Me.lblResponse5.yInitial = 0
        '
        'tboResponse4
        '
        resources.ApplyResources(Me.tboResponse4, "tboResponse4")
        Me.tboResponse4.Name = "tboResponse4"
        Me.tboResponse4.xInitial = 0
        Me.tboResponse4.yInitial = 0
        '
        'lblResponse4
        '
        resources.ApplyResources(Me.lblResponse4, "lblResponse4")
        Me.lblResponse4.LinkedControl = Nothing
        Me.lblResponse4.Name = "lblResponse4"
        Me.lblResponse4.xInitial = 0
        Me.lblResponse4.yInitial = 0
        '
        'tboResponse3
        '
        resources.ApplyResources(Me.tboResponse3, "tboResponse3")
        Me.tboResponse3.Name = "tboResponse3"
        Me.tboResponse3.xInitial = 0
        Me.tboResponse3.yInitial = 0
        '
        'lblResponse3
        '
        resources.ApplyResources(Me.lblResponse3, "lblResponse3")
        Me.lblResponse3.LinkedControl = Nothing
        Me.lblResponse3.Name = "lblResponse3"
        Me.lblResponse3.xInitial = 0
        Me.lblResponse3.yInitial = 0
        '
        'tboResponse2
        '
        resources.ApplyResources(Me.tboResponse2, "tboResponse2")
        Me.tboResponse2.Name = "tboResponse2"
        Me.tboResponse2.xInitial = 0
        Me.tboResponse2.yInitial = 0
        '
        'lblResponse2
        '
        resources.ApplyResources(Me.lblResponse2, "lblResponse2")
        Me.lblResponse2.LinkedControl = Nothing
        Me.lblResponse2.Name = "lblResponse2"
        Me.lblResponse2.xInitial = 0
        Me.lblResponse2.yInitial = 0
        '
        'tboResponse1
        '
        resources.ApplyResources(Me.tboResponse1, "tboResponse1")
        Me.tboResponse1.Name = "tboResponse1"
        Me.tboResponse1.xInitial = 0
        Me.tboResponse1.yInitial = 0
        '
        'lblResponse1
        '
        resources.ApplyResources(Me.lblResponse1, "lblResponse1")
        Me.lblResponse1.LinkedControl = Nothing
        Me.lblResponse1.Name = "lblResponse1"
        Me.lblResponse1.xInitial = 0
        Me.lblResponse1.yInitial = 0
        '
        'InitializationControl
        '
        resources.ApplyResources(Me, "$this")
        Me.Name = "InitializationControl"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents lblRequest1 As DynLabel
    Protected WithEvents tboRequest1 As DynTextBox
    Protected WithEvents tboRequest10 As DynTextBox
    Protected WithEvents lblRequest10 As DynLabel
    Protected WithEvents tboRequest9 As DynTextBox
    Protected WithEvents lblRequest9 As DynLabel
    Protected WithEvents tboRequest8 As DynTextBox
    Protected WithEvents lblRequest8 As DynLabel
    Protected WithEvents tboRequest7 As DynTextBox
    Protected WithEvents lblRequest7 As DynLabel
    Protected WithEvents tboRequest6 As DynTextBox
    Protected WithEvents lblRequest6 As DynLabel
    Protected WithEvents tboRequest5 As DynTextBox
    Protected WithEvents lblRequest5 As DynLabel
    Protected WithEvents tboRequest4 As DynTextBox
    Protected WithEvents lblRequest4 As DynLabel
    Protected WithEvents tboRequest3 As DynTextBox
    Protected WithEvents lblRequest3 As DynLabel
    Protected WithEvents tboRequest2 As DynTextBox
    Protected WithEvents lblRequest2 As DynLabel
    Protected WithEvents tboResponse10 As DynTextBox
    Protected WithEvents lblResponse10 As DynLabel
    Protected WithEvents tboResponse9 As DynTextBox
    Protected WithEvents lblResponse9 As DynLabel
    Protected WithEvents tboResponse8 As DynTextBox
    Protected WithEvents lblResponse8 As DynLabel
    Protected WithEvents tboResponse7 As DynTextBox
    Protected WithEvents lblResponse7 As DynLabel
    Protected WithEvents tboResponse6 As DynTextBox
    Protected WithEvents lblResponse6 As DynLabel
    Protected WithEvents tboResponse5 As DynTextBox
    Protected WithEvents lblResponse5 As DynLabel
    Protected WithEvents tboResponse4 As DynTextBox
    Protected WithEvents lblResponse4 As DynLabel
    Protected WithEvents tboResponse3 As DynTextBox
    Protected WithEvents lblResponse3 As DynLabel
    Protected WithEvents tboResponse2 As DynTextBox
    Protected WithEvents lblResponse2 As DynLabel
    Protected WithEvents tboResponse1 As DynTextBox
    Protected WithEvents lblResponse1 As DynLabel
End Class
