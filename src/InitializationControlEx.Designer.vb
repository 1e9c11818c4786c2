<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class InitializationControlEx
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(InitializationControlEx))
        Me.lblRequest = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboRequest1 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRequest2 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRequest3 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRequest4 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRequest5 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRequest10 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRequest9 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRequest8 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRequest7 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRequest6 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboResponse10 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboResponse9 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboResponse8 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboResponse7 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboResponse6 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboResponse5 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboResponse4 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboResponse3 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboResponse2 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboResponse1 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblResponse = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblTimeout = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblDelay = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTimeout1 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTimeout1 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDelay1 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblDelay1 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblDelay2 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDelay2 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTimeout2 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTimeout2 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblDelay3 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDelay3 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTimeout3 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTimeout3 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblDelay4 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDelay4 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTimeout4 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTimeout4 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblDelay5 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDelay5 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTimeout5 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTimeout5 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblDelay6 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDelay6 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTimeout6 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTimeout6 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblDelay7 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDelay7 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTimeout7 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTimeout7 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblDelay8 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDelay8 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTimeout8 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTimeout8 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblDelay9 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDelay9 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTimeout9 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTimeout9 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblDelay10 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDelay10 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblTimeout10 = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboTimeout10 = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.pnlInitStringsBottom = New System.Windows.Forms.Panel()
        Me.pnlInitStringsTop = New System.Windows.Forms.Panel()
        Me.grpCommSettings.SuspendLayout()
        Me.pnlInitStringsBottom.SuspendLayout()
        Me.pnlInitStringsTop.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.pnlInitStringsBottom)
        Me.grpCommSettings.Controls.Add(Me.pnlInitStringsTop)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.SetChildIndex(Me.pnlInitStringsTop, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.pnlInitStringsBottom, 0)
        '
        'lblRequest
        '
        resources.ApplyResources(Me.lblRequest, "lblRequest")
        Me.lblRequest.LinkedControl = Nothing
        Me.lblRequest.Name = "lblRequest"
        Me.lblRequest.xInitial = 0
        Me.lblRequest.yInitial = 0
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
        'tboRequest3
        '
        resources.ApplyResources(Me.tboRequest3, "tboRequest3")
        Me.tboRequest3.Name = "tboRequest3"
        Me.tboRequest3.xInitial = 0
        Me.tboRequest3.yInitial = 0
        '
        'tboRequest4
        '
        resources.ApplyResources(Me.tboRequest4, "tboRequest4")
        Me.tboRequest4.Name = "tboRequest4"
        Me.tboRequest4.xInitial = 0
        Me.tboRequest4.yInitial = 0
        '
        'tboRequest5
        '
        resources.ApplyResources(Me.tboRequest5, "tboRequest5")
        Me.tboRequest5.Name = "tboRequest5"
        Me.tboRequest5.xInitial = 0
        Me.tboRequest5.yInitial = 0
        '
        'tboRequest10
        '
        resources.ApplyResources(Me.tboRequest10, "tboRequest10")
        Me.tboRequest10.Name = "tboRequest10"
        Me.tboRequest10.xInitial = 0
        Me.tboRequest10.yInitial = 0
        '
        'tboRequest9
        '
        resources.ApplyResources(Me.tboRequest9, "tboRequest9")
        Me.tboRequest9.Name = "tboRequest9"
        Me.tboRequest9.xInitial = 0
        Me.tboRequest9.yInitial = 0
        '
        'tboRequest8
        '
        resources.ApplyResources(Me.tboRequest8, "tboRequest8")
        Me.tboRequest8.Name = "tboRequest8"
        Me.tboRequest8.xInitial = 0
        Me.tboRequest8.yInitial = 0
        '
        'tboRequest7
        '
        resources.ApplyResources(Me.tboRequest7, "tboRequest7")
        Me.tboRequest7.Name = "tboRequest7"
        Me.tboRequest7.xInitial = 0
        Me.tboRequest7.yInitial = 0
        '
        'tboRequest6
        '
        resources.ApplyResources(Me.tboRequest6, "tboRequest6")
        Me.tboRequest6.Name = "tboRequest6"
        Me.tboRequest6.xInitial = 0
        Me.tboRequest6.yInitial = 0
        '
        'tboResponse10
        '
        resources.ApplyResources(Me.tboResponse10, "tboResponse10")
        Me.tboResponse10.Name = "tboResponse10"
        Me.tboResponse10.xInitial = 0
        Me.tboResponse10.yInitial = 0
        '
        'tboResponse9
        '
        resources.ApplyResources(Me.tboResponse9, "tboResponse9")
        Me.tboResponse9.Name = "tboResponse9"
        Me.tboResponse9.xInitial = 0
        Me.tboResponse9.yInitial = 0
        '
        'tboResponse8
        '
        resources.ApplyResources(Me.tboResponse8, "tboResponse8")
        Me.tboResponse8.Name = "tboResponse8"
        Me.tboResponse8.xInitial = 0
        Me.tboResponse8.yInitial = 0
        '
        'tboResponse7
        '
        resources.ApplyResources(Me.tboResponse7, "tboResponse7")
        Me.tboResponse7.Name = "tboResponse7"
        Me.tboResponse7.xInitial = 0
        Me.tboResponse7.yInitial = 0
        '
        'tboResponse6
        '
        resources.ApplyResources(Me.tboResponse6, "tboResponse6")
        Me.tboResponse6.Name = "tboResponse6"
        Me.tboResponse6.xInitial = 0
        Me.tboResponse6.yInitial = 0
        '
        'tboResponse5
        '
        resources.ApplyResources(Me.tboResponse5, "tboResponse5")
        Me.tboResponse5.Name = "tboResponse5"
        Me.tboResponse5.xInitial = 0
        Me.tboResponse5.yInitial = 0
        '
        'tboResponse4
        '
        resources.ApplyResources(Me.tboResponse4, "tboResponse4")
        Me.tboResponse4.Name = "tboResponse4"
        Me.tboResponse4.xInitial = 0
        Me.tboResponse4.yInitial = 0
        '
        'tboResponse3
        '
        resources.ApplyResources(Me.tboResponse3, "tboResponse3")
        Me.tboResponse3.Name = "tboResponse3"
        Me.tboResponse3.xInitial = 0
        Me.tboResponse3.yInitial = 0
        '
        'tboResponse2
        '
        resources.ApplyResources(Me.tboResponse2, "tboResponse2")
        Me.tboResponse2.Name = "tboResponse2"
        Me.tboResponse2.xInitial = 0
        Me.tboResponse2.yInitial = 0
        '
        'tboResponse1
        '
        resources.ApplyResources(Me.tboResponse1, "tboResponse1")
        Me.tboResponse1.Name = "tboResponse1"
        Me.tboResponse1.xInitial = 0
        Me.tboResponse1.yInitial = 0
        '
        'lblResponse
        '
        resources.ApplyResources(Me.lblResponse, "lblResponse")
        Me.lblResponse.LinkedControl = Nothing
        Me.lblResponse.Name = "lblResponse"
        Me.lblResponse.xInitial = 0
        Me.lblResponse.yInitial = 0
        '
        'lblTimeout
        '
        resources.ApplyResources(Me.lblTimeout, "lblTimeout")
        Me.lblTimeout.LinkedControl = Nothing
        Me.lblTimeout.Name = "lblTimeout"
        Me.lblTimeout.xInitial = 0
        Me.lblTimeout.yInitial = 0
        '
        'lblDelay
        '
        resources.ApplyResources(Me.lblDelay, "lblDelay")
        Me.lblDelay.LinkedControl = Nothing
        Me.lblDelay.Name = "lblDelay"
        Me.lblDelay.xInitial = 0
        Me.lblDelay.yInitial = 0
        '
        'tboTimeout1
        '
        resources.ApplyResources(Me.tboTimeout1, "tboTimeout1")
        Me.tboTimeout1.Name = "tboTimeout1"
        Me.tboTimeout1.xInitial = 0
        Me.tboTimeout1.yInitial = 0
        '
        'lblTimeout1
        '
        resources.ApplyResources(Me.lblTimeout1, "lblTimeout1")
        Me.lblTimeout1.LinkedControl = Nothing
        Me.lblTimeout1.Name = "lblTimeout1"
        Me.lblTimeout1.xInitial = 0
        Me.lblTimeout1.yInitial = 0
        '
        'tboDelay1
        '
        resources.ApplyResources(Me.tboDelay1, "tboDelay1")
        Me.tboDelay1.Name = "tboDelay1"
        Me.tboDelay1.xInitial = 0
        Me.tboDelay1.yInitial = 0
        '
        'lblDelay1
        '
        resources.ApplyResources(Me.lblDelay1, "lblDelay1")
        Me.lblDelay1.LinkedControl = Nothing
        Me.lblDelay1.Name = "lblDelay1"
        Me.lblDelay1.xInitial = 0
        Me.lblDelay1.yInitial = 0
        '
        'lblDelay2
        '
        resources.ApplyResources(Me.lblDelay2, "lblDelay2")
        Me.lblDelay2.LinkedControl = Nothing
        Me.lblDelay2.Name = "lblDelay2"
        Me.lblDelay2.xInitial = 0
        Me.lblDelay2.yInitial = 0
        '
        'tboDelay2
        '
        resources.ApplyResources(Me.tboDelay2, "tboDelay2")
        Me.tboDelay2.Name = "tboDelay2"
        Me.tboDelay2.xInitial = 0
        Me.tboDelay2.yInitial = 0
        '
        'lblTimeout2
        '
        resources.ApplyResources(Me.lblTimeout2, "lblTimeout2")
        Me.lblTimeout2.LinkedControl = Nothing
        Me.lblTimeout2.Name = "lblTimeout2"
        Me.lblTimeout2.xInitial = 0
        Me.lblTimeout2.yInitial = 0
        '
        'tboTimeout2
        '
        resources.ApplyResources(Me.tboTimeout2, "tboTimeout2")
        Me.tboTimeout2.Name = "tboTimeout2"
        Me.tboTimeout2.xInitial = 0
        Me.tboTimeout2.yInitial = 0
        '
        'lblDelay3
        '
        resources.ApplyResources(Me.lblDelay3, "lblDelay3")
        Me.lblDelay3.LinkedControl = Nothing
        Me.lblDelay3.Name = "lblDelay3"
        Me.lblDelay3.xInitial = 0
        Me.lblDelay3.yInitial = 0
        '
        'tboDelay3
        '
        resources.ApplyResources(Me.tboDelay3, "tboDelay3")
        Me.tboDelay3.Name = "tboDelay3"
        Me.tboDelay3.xInitial = 0
        Me.tboDelay3.yInitial = 0
        '
        'lblTimeout3
        '
        resources.ApplyResources(Me.lblTimeout3, "lblTimeout3")
        Me.lblTimeout3.LinkedControl = Nothing
        Me.lblTimeout3.Name = "lblTimeout3"
        Me.lblTimeout3.xInitial = 0
        Me.lblTimeout3.yInitial = 0
        '
        'tboTimeout3
        '
        resources.ApplyResources(Me.tboTimeout3, "tboTimeout3")
        Me.tboTimeout3.Name = "tboTimeout3"
        Me.tboTimeout3.xInitial = 0
        Me.tboTimeout3.yInitial = 0
        '
        'lblDelay4
        '
        resources.ApplyResources(Me.lblDelay4, "lblDelay4")
        Me.lblDelay4.LinkedControl = Nothing
        Me.lblDelay4.Name = "lblDelay4"
        Me.lblDelay4.xInitial = 0
        Me.lblDelay4.yInitial = 0
        '
        'tboDelay4
        '
        resources.ApplyResources(Me.tboDelay4, "tboDelay4")
        Me.tboDelay4.Name = "tboDelay4"
        Me.tboDelay4.xInitial = 0
        Me.tboDelay4.yInitial = 0
        '
        'lblTimeout4
        '
        resources.ApplyResources(Me.lblTimeout4, "lblTimeout4")
        Me.lblTimeout4.LinkedControl = Nothing
        Me.lblTimeout4.Name = "lblTimeout4"
        Me.lblTimeout4.xInitial = 0
        Me.lblTimeout4.yInitial = 0
        '
        'tboTimeout4
        '
        resources.ApplyResources(Me.tboTimeout4, "tboTimeout4")
        Me.tboTimeout4.Name = "tboTimeout4"
        Me.tboTimeout4.xInitial = 0
        Me.tboTimeout4.yInitial = 0
        '
        'lblDelay5
        '
        resources.ApplyResources(Me.lblDelay5, "lblDelay5")
        Me.lblDelay5.LinkedControl = Nothing
        Me.lblDelay5.Name = "lblDelay5"
        Me.lblDelay5.xInitial = 0
        Me.lblDelay5.yInitial = 0
        '
        'tboDelay5
        '
        resources.ApplyResources(Me.tboDelay5, "tboDelay5")
        Me.tboDelay5.Name = "tboDelay5"
        Me.tboDelay5.xInitial = 0
        Me.tboDelay5.yInitial = 0
        '
        'lblTimeout5
        '
        resources.ApplyResources(Me.lblTimeout5, "lblTimeout5")
        Me.lblTimeout5.LinkedControl = Nothing
        Me.lblTimeout5.Name = "lblTimeout5"
        Me.lblTimeout5.xInitial = 0
        Me.lblTimeout5.yInitial = 0
        '
        'tboTimeout5
        '
        resources.ApplyResources(Me.tboTimeout5, "tboTimeout5")
        Me.tboTimeout5.Name = "tboTimeout5"
        Me.tboTimeout5.xInitial = 0
        Me.tboTimeout5.yInitial = 0
        '
        'lblDelay6
        '
        resources.ApplyResources(Me.lblDelay6, "lblDelay6")
        Me.lblDelay6.LinkedControl = Nothing
        Me.lblDelay6.Name = "lblDelay6"
        Me.lblDelay6.xInitial = 0
        Me.lblDelay6.yInitial = 0
        '
        'tboDelay6
        '
        resources.ApplyResources(Me.tboDelay6, "tboDelay6")
        Me.tboDelay6.Name = "tboDelay6"
        Me.tboDelay6.xInitial = 0
        Me.tboDelay6.yInitial = 0
        '
        'lblTimeout6
        '
        resources.ApplyResources(Me.lblTimeout6, "lblTimeout6")
        Me.lblTimeout6.LinkedControl = Nothing
        Me.lblTimeout6.Name = "lblTimeout6"
        Me.lblTimeout6.xInitial = 0
        Me.lblTimeout6.yInitial = 0
        '
        'tboTimeout6
        '
        resources.ApplyResources(Me.tboTimeout6, "tboTimeout6")
        Me.tboTimeout6.Name = "tboTimeout6"
        Me.tboTimeout6.xInitial = 0
        Me.tboTimeout6.yInitial = 0
        '
        'lblDelay7
        '
        resources.ApplyResources(Me.lblDelay7, "lblDelay7")
        Me.lblDelay7.LinkedControl = Nothing
        Me.lblDelay7.Name = "lblDelay7"
        Me.lblDelay7.xInitial = 0
        Me.lblDelay7.yInitial = 0
        '
        'tboDelay7
        '
        resources.ApplyResources(Me.tboDelay7, "tboDelay7")
        Me.tboDelay7.Name = "tboDelay7"
        Me.tboDelay7.xInitial = 0
        Me.tboDelay7.yInitial = 0
        '
        'lblTimeout7
        '
        resources.ApplyResources(Me.lblTimeout7, "lblTimeout7")
        Me.lblTimeout7.LinkedControl = Nothing
        Me.lblTimeout7.Name = "lblTimeout7"
        Me.lblTimeout7.xInitial = 0
        Me.lblTimeout7.yInitial = 0
        '
        'tboTimeout7
        '
        resources.ApplyResources(Me.tboTimeout7, "tboTimeout7")
        Me.tboTimeout7.Name = "tboTimeout7"
        Me.tboTimeout7.xInitial = 0
        Me.tboTimeout7.yInitial = 0
        '
        'lblDelay8
        '
        resources.ApplyResources(Me.lblDelay8, "lblDelay8")
        Me.lblDelay8.LinkedControl = Nothing
        Me.lblDelay8.Name = "lblDelay8"
        Me.lblDelay8.xInitial = 0
        Me.lblDelay8.yInitial = 0
        '
        'tboDelay8
        '
        resources.ApplyResources(Me.tboDelay8, "tboDelay8")
        Me.tboDelay8.Name = "tboDelay8"
        Me.tboDelay8.xInitial = 0
        Me.tboDelay8.yInitial = 0
        '
        'lblTimeout8
        '
        resources.ApplyResources(Me.lblTimeout8, "lblTimeout8")
        Me.lblTimeout8.LinkedControl = Nothing
        Me.lblTimeout8.Name = "lblTimeout8"
        Me.lblTimeout8.xInitial = 0
        Me.lblTimeout8.yInitial = 0
        '
        'tboTimeout8
        '
        resources.ApplyResources(Me.tboTimeout8, "tboTimeout8")
        Me.tboTimeout8.Name = "tboTimeout8"
        Me.tboTimeout8.xInitial = 0
        Me.tboTimeout8.yInitial = 0
        '
        'lblDelay9
        '
        resources.ApplyResources(Me.lblDelay9, "lblDelay9")
        Me.lblDelay9.LinkedControl = Nothing
        Me.lblDelay9.Name = "lblDelay9"
        Me.lblDelay9.xInitial = 0
        Me.lblDelay9.yInitial = 0
        '
        'tboDelay9
        '
        resources.ApplyResources(Me.tboDelay9, "tboDelay9")
        Me.tboDelay9.Name = "tboDelay9"
        Me.tboDelay9.xInitial = 0
        Me.tboDelay9.yInitial = 0
        '
        'lblTimeout9
        '
        resources.ApplyResources(Me.lblTimeout9, "lblTimeout9")
        Me.lblTimeout9.LinkedControl = Nothing
        Me.lblTimeout9.Name = "lblTimeout9"
        Me.lblTimeout9.xInitial = 0
        Me.lblTimeout9.yInitial = 0
        '
        'tboTimeout9
        '
        resources.ApplyResources(Me.tboTimeout9, "tboTimeout9")
        Me.tboTimeout9.Name = "tboTimeout9"
        Me.tboTimeout9.xInitial = 0
        Me.tboTimeout9.yInitial = 0
        '
        'lblDelay10
        '
        resources.ApplyResources(Me.lblDelay10, "lblDelay10")
        Me.lblDelay10.LinkedControl = Nothing
        Me.lblDelay10.Name = "lblDelay10"
        Me.lblDelay10.xInitial = 0
        Me.lblDelay10.yInitial = 0
        '
        'tboDelay10
        '
        resources.ApplyResources(Me.tboDelay10, "tboDelay10")
        Me.tboDelay10.Name = "tboDelay10"
        Me.tboDelay10.xInitial = 0
        Me.tboDelay10.yInitial = 0
        '
        'lblTimeout10
        '
        resources.ApplyResources(Me.lblTimeout10, "lblTimeout10")
        Me.lblTimeout10.LinkedControl = Nothing
        Me.lblTimeout10.Name = "lblTimeout10"
        Me.lblTimeout10.xInitial = 0
        Me.lblTimeout10.yInitial = 0
        '
        'tboTimeout10
        '
        resources.ApplyResources(Me.tboTimeout10, "tboTimeout10")
        Me.tboTimeout10.Name = "tboTimeout10"
        Me.tboTimeout10.xInitial = 0
        Me.tboTimeout10.yInitial = 0
        '
        'pnlInitStringsBottom
        '
        resources.ApplyResources(Me.pnlInitStringsBottom, "pnlInitStringsBottom")
        Me.pnlInitStringsBottom.Controls.Add(Me.tboTimeout6)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboRequest5)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblDelay5)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboResponse10)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblDelay10)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboResponse9)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboDelay5)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboRequest6)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboDelay10)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboResponse8)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblTimeout6)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboRequest7)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblTimeout10)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboResponse7)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblTimeout5)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboRequest8)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboTimeout10)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboResponse6)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboDelay6)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboRequest9)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblDelay9)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboResponse5)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboTimeout5)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboDelay9)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboRequest10)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblDelay6)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboTimeout8)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblTimeout9)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblTimeout8)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboTimeout7)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblDelay7)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboTimeout9)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboDelay8)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblTimeout7)
        Me.pnlInitStringsBottom.Controls.Add(Me.tboDelay7)
        Me.pnlInitStringsBottom.Controls.Add(Me.lblDelay8)
        Me.pnlInitStringsBottom.Name = "pnlInitStringsBottom"
        '
        'pnlInitStringsTop
        '
        Me.pnlInitStringsTop.Controls.Add(Me.lblTimeout)
        Me.pnlInitStringsTop.Controls.Add(Me.lblRequest)
        Me.pnlInitStringsTop.Controls.Add(Me.lblDelay4)
        Me.pnlInitStringsTop.Controls.Add(Me.tboResponse1)
        Me.pnlInitStringsTop.Controls.Add(Me.lblDelay)
        Me.pnlInitStringsTop.Controls.Add(Me.tboResponse4)
        Me.pnlInitStringsTop.Controls.Add(Me.tboDelay4)
        Me.pnlInitStringsTop.Controls.Add(Me.tboResponse3)
        Me.pnlInitStringsTop.Controls.Add(Me.lblTimeout4)
        Me.pnlInitStringsTop.Controls.Add(Me.tboRequest1)
        Me.pnlInitStringsTop.Controls.Add(Me.tboTimeout1)
        Me.pnlInitStringsTop.Controls.Add(Me.tboResponse2)
        Me.pnlInitStringsTop.Controls.Add(Me.tboTimeout4)
        Me.pnlInitStringsTop.Controls.Add(Me.lblDelay3)
        Me.pnlInitStringsTop.Controls.Add(Me.tboRequest2)
        Me.pnlInitStringsTop.Controls.Add(Me.lblTimeout1)
        Me.pnlInitStringsTop.Controls.Add(Me.lblResponse)
        Me.pnlInitStringsTop.Controls.Add(Me.tboDelay3)
        Me.pnlInitStringsTop.Controls.Add(Me.tboRequest3)
        Me.pnlInitStringsTop.Controls.Add(Me.lblTimeout3)
        Me.pnlInitStringsTop.Controls.Add(Me.tboRequest4)
        Me.pnlInitStringsTop.Controls.Add(Me.tboDelay1)
        Me.pnlInitStringsTop.Controls.Add(Me.tboTimeout2)
        Me.pnlInitStringsTop.Controls.Add(Me.tboTimeout3)
        Me.pnlInitStringsTop.Controls.Add(Me.lblTimeout2)
        Me.pnlInitStringsTop.Controls.Add(Me.lblDelay2)
        Me.pnlInitStringsTop.Controls.Add(Me.tboDelay2)
        Me.pnlInitStringsTop.Controls.Add(Me.lblDelay1)
        resources.ApplyResources(Me.pnlInitStringsTop, "pnlInitStringsTop")
        Me.pnlInitStringsTop.Name = "pnlInitStringsTop"
        '
        'InitializationControlEx
        '
        resources.ApplyResources(Me, "$this")
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "InitializationControlEx"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.pnlInitStringsBottom.ResumeLayout(False)
        Me.pnlInitStringsBottom.PerformLayout()
        Me.pnlInitStringsTop.ResumeLayout(False)
        Me.pnlInitStringsTop.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Protected WithEvents lblRequest As NORLANIA.dMAP110.Client.Forms.DynLabel
    Protected WithEvents tboRequest1 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboRequest10 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboRequest9 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboRequest8 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboRequest7 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboRequest6 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboRequest5 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboRequest4 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboRequest3 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboRequest2 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboResponse10 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboResponse9 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboResponse8 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboResponse7 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboResponse6 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboResponse5 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboResponse4 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboResponse3 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboResponse2 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents tboResponse1 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Protected WithEvents lblResponse As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblDelay2 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboDelay2 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblTimeout2 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTimeout2 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblDelay1 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboDelay1 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblTimeout1 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTimeout1 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblDelay As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblTimeout As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblDelay10 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboDelay10 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblTimeout10 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTimeout10 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblDelay9 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboDelay9 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblTimeout9 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTimeout9 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblDelay8 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboDelay8 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblTimeout8 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTimeout8 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblDelay7 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboDelay7 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblTimeout7 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTimeout7 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblDelay6 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboDelay6 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblTimeout6 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTimeout6 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblDelay5 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboDelay5 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblTimeout5 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTimeout5 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblDelay4 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboDelay4 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblTimeout4 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTimeout4 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblDelay3 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboDelay3 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblTimeout3 As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboTimeout3 As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents pnlInitStringsBottom As System.Windows.Forms.Panel
    Friend WithEvents pnlInitStringsTop As System.Windows.Forms.Panel
End Class
