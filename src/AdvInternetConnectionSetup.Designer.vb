<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdvInternetConnectionSetup
    Inherits InitializationControl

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvInternetConnectionSetup))
        Me.lblRequest11 = New NORLANIA.dMAP110.Common.UserControls.DynLabel(Me.components)
        Me.tboRequest11 = New NORLANIA.dMAP110.Common.UserControls.DynTextBox(Me.components)
        Me.tboResponse11 = New NORLANIA.dMAP110.Common.UserControls.DynTextBox(Me.components)
        Me.lblResponse11 = New NORLANIA.dMAP110.Common.UserControls.DynLabel(Me.components)
        Me.tboResponse12 = New NORLANIA.dMAP110.Common.UserControls.DynTextBox(Me.components)
        Me.lblResponse12 = New NORLANIA.dMAP110.Common.UserControls.DynLabel(Me.components)
        Me.tboRequest12 = New NORLANIA.dMAP110.Common.UserControls.DynTextBox(Me.components)
        Me.lblRequest12 = New NORLANIA.dMAP110.Common.UserControls.DynLabel(Me.components)
        Me.tboResponse13 = New NORLANIA.dMAP110.Common.UserControls.DynTextBox(Me.components)
        Me.lblResponse13 = New NORLANIA.dMAP110.Common.UserControls.DynLabel(Me.components)
        Me.tboRequest13 = New NORLANIA.dMAP110.Common.UserControls.DynTextBox(Me.components)
        Me.lblRequest13 = New NORLANIA.dMAP110.Common.UserControls.DynLabel(Me.components)
        Me.tboResponse14 = New NORLANIA.dMAP110.Common.UserControls.DynTextBox(Me.components)
        Me.lblResponse14 = New NORLANIA.dMAP110.Common.UserControls.DynLabel(Me.components)
        Me.tboRequest14 = New NORLANIA.dMAP110.Common.UserControls.DynTextBox(Me.components)
        Me.lblRequest14 = New NORLANIA.dMAP110.Common.UserControls.DynLabel(Me.components)
        Me.tboResponse15 = New NORLANIA.dMAP110.Common.UserControls.DynTextBox(Me.components)
        Me.lblResponse15 = New NORLANIA.dMAP110.Common.UserControls.DynLabel(Me.components)
        Me.tboRequest15 = New NORLANIA.dMAP110.Common.UserControls.DynTextBox(Me.components)
        Me.lblRequest15 = New NORLANIA.dMAP110.Common.UserControls.DynLabel(Me.components)
        Me.grpCommSettings.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblRequest1
        '
        resources.ApplyResources(Me.lblRequest1, "lblRequest1")
        '
        'tboRequest1
        '
        resources.ApplyResources(Me.tboRequest1, "tboRequest1")
        '
        'tboRequest10
        '
        resources.ApplyResources(Me.tboRequest10, "tboRequest10")
        '
        'lblRequest10
        '
        resources.ApplyResources(Me.lblRequest10, "lblRequest10")
        '
        'tboRequest9
        '
        resources.ApplyResources(Me.tboRequest9, "tboRequest9")
        '
        'lblRequest9
        '
        resources.ApplyResources(Me.lblRequest9, "lblRequest9")
        '
        'tboRequest8
        '
        resources.ApplyResources(Me.tboRequest8, "tboRequest8")
        '
        'lblRequest8
        '
        resources.ApplyResources(Me.lblRequest8, "lblRequest8")
        '
        'tboRequest7
        '
        resources.ApplyResources(Me.tboRequest7, "tboRequest7")
        '
        'lblRequest7
        '
        resources.ApplyResources(Me.lblRequest7, "lblRequest7")
        '
        'tboRequest6
        '
        resources.ApplyResources(Me.tboRequest6, "tboRequest6")
        '
        'lblRequest6
        '
        resources.ApplyResources(Me.lblRequest6, "lblRequest6")
        '
        'tboRequest5
        '
        resources.ApplyResources(Me.tboRequest5, "tboRequest5")
        '
        'lblRequest5
        '
        resources.ApplyResources(Me.lblRequest5, "lblRequest5")
        '
        'tboRequest4
        '
        resources.ApplyResources(Me.tboRequest4, "tboRequest4")
        '
        'lblRequest4
        '
        resources.ApplyResources(Me.lblRequest4, "lblRequest4")
        '
        'tboRequest3
        '
        resources.ApplyResources(Me.tboRequest3, "tboRequest3")
        '
        'lblRequest3
        '
        resources.ApplyResources(Me.lblRequest3, "lblRequest3")
        '
        'tboRequest2
        '
        resources.ApplyResources(Me.tboRequest2, "tboRequest2")
        '
        'lblRequest2
        '
        resources.ApplyResources(Me.lblRequest2, "lblRequest2")
        '
        'tboResponse10
        '
        resources.ApplyResources(Me.tboResponse10, "tboResponse10")
        '
        'lblResponse10
        '
        resources.ApplyResources(Me.lblResponse10, "lblResponse10")
        '
        'tboResponse9
        '
        resources.ApplyResources(Me.tboResponse9, "tboResponse9")
        '
        'lblResponse9
        '
        resources.ApplyResources(Me.lblResponse9, "lblResponse9")
        '
        'tboResponse8
        '
        resources.ApplyResources(Me.tboResponse8, "tboResponse8")
        '
        'lblResponse8
        '
        resources.ApplyResources(Me.lblResponse8, "lblResponse8")
        '
        'tboResponse7
        '
        resources.ApplyResources(Me.tboResponse7, "tboResponse7")
        '
        'lblResponse7
        '
        resources.ApplyResources(Me.lblResponse7, "lblResponse7")
        '
        'tboResponse6
        '
        resources.ApplyResources(Me.tboResponse6, "tboResponse6")
        '
        'lblResponse6
        '
        resources.ApplyResources(Me.lblResponse6, "lblResponse6")
        '
        'tboResponse5
        '
        resources.ApplyResources(Me.tboResponse5, "tboResponse5")
        '
        'lblResponse5
        '
        resources.ApplyResources(Me.lblResponse5, "lblResponse5")
        '
        'tboResponse4
        '
        resources.ApplyResources(Me.tboResponse4, "tboResponse4")
        '
        'lblResponse4
        '
        resources.ApplyResources(Me.lblResponse4, "lblResponse4")
        '
        'tboResponse3
        '
        resources.ApplyResources(Me.tboResponse3, "tboResponse3")
        '
        'lblResponse3
        '
        resources.ApplyResources(Me.lblResponse3, "lblResponse3")
        '
        'tboResponse2
        '
        resources.ApplyResources(Me.tboResponse2, "tboResponse2")
        '
        'lblResponse2
        '
        resources.ApplyResources(Me.lblResponse2, "lblResponse2")
        '
        'tboResponse1
        '
        resources.ApplyResources(Me.tboResponse1, "tboResponse1")
        '
        'lblResponse1
        '
        resources.ApplyResources(Me.lblResponse1, "lblResponse1")
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.tboResponse15)
        Me.grpCommSettings.Controls.Add(Me.lblResponse15)
        Me.grpCommSettings.Controls.Add(Me.tboRequest15)
        Me.grpCommSettings.Controls.Add(Me.lblRequest15)
        Me.grpCommSettings.Controls.Add(Me.tboResponse14)
        Me.grpCommSettings.Controls.Add(Me.lblResponse14)
        Me.grpCommSettings.Controls.Add(Me.tboRequest14)
        Me.grpCommSettings.Controls.Add(Me.lblRequest14)
        Me.grpCommSettings.Controls.Add(Me.tboResponse13)
        Me.grpCommSettings.Controls.Add(Me.lblResponse13)
        Me.grpCommSettings.Controls.Add(Me.tboRequest13)
        Me.grpCommSettings.Controls.Add(Me.lblRequest13)
        Me.grpCommSettings.Controls.Add(Me.tboResponse12)
        Me.grpCommSettings.Controls.Add(Me.lblResponse12)
        Me.grpCommSettings.Controls.Add(Me.tboRequest12)
        Me.grpCommSettings.Controls.Add(Me.lblRequest12)
        Me.grpCommSettings.Controls.Add(Me.tboResponse11)
        Me.grpCommSettings.Controls.Add(Me.lblResponse11)
        Me.grpCommSettings.Controls.Add(Me.tboRequest11)
        Me.grpCommSettings.Controls.Add(Me.lblRequest11)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest11, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest11, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest6, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest6, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest7, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest7, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest8, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest8, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest9, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest9, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest10, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest10, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse6, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse7, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse7, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse8, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse8, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse9, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse9, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse10, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse10, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse6, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse5, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse5, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse4, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse4, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse3, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse3, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse2, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse2, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse1, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest5, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest5, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest4, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest4, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest3, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest3, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest2, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest2, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest1, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest1, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse1, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse11, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse11, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest12, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest12, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse12, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse12, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest13, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest13, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse13, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse13, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest14, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest14, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse14, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse14, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblRequest15, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboRequest15, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.lblResponse15, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.tboResponse15, 0)
        '
        'lblRequest11
        '
        resources.ApplyResources(Me.lblRequest11, "lblRequest11")
        Me.lblRequest11.LinkedControl = Nothing
        Me.lblRequest11.Name = "lblRequest11"
        Me.lblRequest11.xInitial = 0
        Me.lblRequest11.yInitial = 0
        '
        'tboRequest11
        '
        resources.ApplyResources(Me.tboRequest11, "tboRequest11")
        Me.tboRequest11.Name = "tboRequest11"
        Me.tboRequest11.xInitial = 0
        Me.tboRequest11.yInitial = 0
        '
        'tboResponse11
        '
        resources.ApplyResources(Me.tboResponse11, "tboResponse11")
        Me.tboResponse11.Name = "tboResponse11"
        Me.tboResponse11.xInitial = 0
        Me.tboResponse11.yInitial = 0
        '
        'lblResponse11
        '
        resources.ApplyResources(Me.lblResponse11, "lblResponse11")
        Me.lblResponse11.LinkedControl = Nothing
        Me.lblResponse11.Name = "lblResponse11"
        Me.lblResponse11.xInitial = 0
        Me.lblResponse11.yInitial = 0
        '
        'tboResponse12
        '
        resources.ApplyResources(Me.tboResponse12, "tboResponse12")
        Me.tboResponse12.Name = "tboResponse12"
        Me.tboResponse12.xInitial = 0
        Me.tboResponse12.yInitial = 0
        '
        'lblResponse12
        '
        resources.ApplyResources(Me.lblResponse12, "lblResponse12")
        Me.lblResponse12.LinkedControl = Nothing
        Me.lblResponse12.Name = "lblResponse12"
        Me.lblResponse12.xInitial = 0
        Me.lblResponse12.yInitial = 0
        '
        'tboRequest12
        '
        resources.ApplyResources(Me.tboRequest12, "tboRequest12")
        Me.tboRequest12.Name = "tboRequest12"
        Me.tboRequest12.xInitial = 0
        Me.tboRequest12.yInitial = 0
        '
        'lblRequest12
        '
        resources.ApplyResources(Me.lblRequest12, "lblRequest12")
        Me.lblRequest12.LinkedControl = Nothing
        Me.lblRequest12.Name = "lblRequest12"
        Me.lblRequest12.xInitial = 0
        Me.lblRequest12.yInitial = 0
        '
        'tboResponse13
        '
        resources.ApplyResources(Me.tboResponse13, "tboResponse13")
        Me.tboResponse13.Name = "tboResponse13"
        Me.tboResponse13.xInitial = 0
        Me.tboResponse13.yInitial = 0
        '
        'lblResponse13
        '
        resources.ApplyResources(Me.lblResponse13, "lblResponse13")
        Me.lblResponse13.LinkedControl = Nothing
        Me.lblResponse13.Name = "lblResponse13"
        Me.lblResponse13.xInitial = 0
        Me.lblResponse13.yInitial = 0
        '
        'tboRequest13
        '
        resources.ApplyResources(Me.tboRequest13, "tboRequest13")
        Me.tboRequest13.Name = "tboRequest13"
        Me.tboRequest13.xInitial = 0
        Me.tboRequest13.yInitial = 0
        '
        'lblRequest13
        '
        resources.ApplyResources(Me.lblRequest13, "lblRequest13")
        Me.lblRequest13.LinkedControl = Nothing
        Me.lblRequest13.Name = "lblRequest13"
        Me.lblRequest13.xInitial = 0
        Me.lblRequest13.yInitial = 0
        '
        'tboResponse14
        '
        resources.ApplyResources(Me.tboResponse14, "tboResponse14")
        Me.tboResponse14.Name = "tboResponse14"
        Me.tboResponse14.xInitial = 0
        Me.tboResponse14.yInitial = 0
        '
        'lblResponse14
        '
        resources.ApplyResources(Me.lblResponse14, "lblResponse14")
        Me.lblResponse14.LinkedControl = Nothing
        Me.lblResponse14.Name = "lblResponse14"
        Me.lblResponse14.xInitial = 0
        Me.lblResponse14.yInitial = 0
        '
        'tboRequest14
        '
        resources.ApplyResources(Me.tboRequest14, "tboRequest14")
        Me.tboRequest14.Name = "tboRequest14"
        Me.tboRequest14.xInitial = 0
        Me.tboRequest14.yInitial = 0
        '
        'lblRequest14
        '
        resources.ApplyResources(Me.lblRequest14, "lblRequest14")
        Me.lblRequest14.LinkedControl = Nothing
        Me.lblRequest14.Name = "lblRequest14"
        Me.lblRequest14.xInitial = 0
        Me.lblRequest14.yInitial = 0
        '
        'tboResponse15
        '
        resources.ApplyResources(Me.tboResponse15, "tboResponse15")
        Me.tboResponse15.Name = "tboResponse15"
        Me.tboResponse15.xInitial = 0
        Me.tboResponse15.yInitial = 0
        '
        'lblResponse15
        '
        resources.ApplyResources(Me.lblResponse15, "lblResponse15")
        Me.lblResponse15.LinkedControl = Nothing
        Me.lblResponse15.Name = "lblResponse15"
        Me.lblResponse15.xInitial = 0
        Me.lblResponse15.yInitial = 0
        '
        'tboRequest15
        '
        resources.ApplyResources(Me.tboRequest15, "tboRequest15")
        Me.tboRequest15.Name = "tboRequest15"
        Me.tboRequest15.xInitial = 0
        Me.tboRequest15.yInitial = 0
        '
        'lblRequest15
        '
        resources.ApplyResources(Me.lblRequest15, "lblRequest15")
        Me.lblRequest15.LinkedControl = Nothing
        Me.lblRequest15.Name = "lblRequest15"
        Me.lblRequest15.xInitial = 0
        Me.lblRequest15.yInitial = 0
        '
        'AdvInternetConnectionSetup
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "AdvInternetConnectionSetup"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tboRequest11 As Common.UserControls.DynTextBox
    Friend WithEvents lblRequest11 As Common.UserControls.DynLabel
    Friend WithEvents tboResponse15 As Common.UserControls.DynTextBox
    Friend WithEvents lblResponse15 As Common.UserControls.DynLabel
    Friend WithEvents tboRequest15 As Common.UserControls.DynTextBox
    Friend WithEvents lblRequest15 As Common.UserControls.DynLabel
    Friend WithEvents tboResponse14 As Common.UserControls.DynTextBox
    Friend WithEvents lblResponse14 As Common.UserControls.DynLabel
    Friend WithEvents tboRequest14 As Common.UserControls.DynTextBox
    Friend WithEvents lblRequest14 As Common.UserControls.DynLabel
    Friend WithEvents tboResponse13 As Common.UserControls.DynTextBox
    Friend WithEvents lblResponse13 As Common.UserControls.DynLabel
    Friend WithEvents tboRequest13 As Common.UserControls.DynTextBox
    Friend WithEvents lblRequest13 As Common.UserControls.DynLabel
    Friend WithEvents tboResponse12 As Common.UserControls.DynTextBox
    Friend WithEvents lblResponse12 As Common.UserControls.DynLabel
    Friend WithEvents tboRequest12 As Common.UserControls.DynTextBox
    Friend WithEvents lblRequest12 As Common.UserControls.DynLabel
    Friend WithEvents tboResponse11 As Common.UserControls.DynTextBox
    Friend WithEvents lblResponse11 As Common.UserControls.DynLabel
End Class
