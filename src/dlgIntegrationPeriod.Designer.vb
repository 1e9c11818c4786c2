<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgIntegrationPeriod
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        If disposing AndAlso components IsNot Nothing Then
            components.Dispose()
        End If
        MyBase.Dispose(disposing)
    End Sub

    Private components As System.ComponentModel.IContainer

    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgIntegrationPeriod))
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.SlidingCheck = New System.Windows.Forms.CheckBox()
        Me.PeriodLength = New System.Windows.Forms.ComboBox()
        Me.grpResetOptions = New System.Windows.Forms.GroupBox()
        Me.PowerFailCheck = New System.Windows.Forms.CheckBox()
        Me.CummulationCheck = New System.Windows.Forms.CheckBox()
        Me.RateSwitchingCheck = New System.Windows.Forms.CheckBox()
        Me.grpPeriodOutput = New System.Windows.Forms.GroupBox()
        Me.DetentTimeLabel1 = New System.Windows.Forms.Label()
        Me.cbLockDetentTime = New System.Windows.Forms.CheckBox()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.DetentTimeLabel = New System.Windows.Forms.Label()
        Me.PeriodOutputLabel = New System.Windows.Forms.Label()
        Me.DetentTime = New System.Windows.Forms.TextBox()
        Me.NumOfSubIntervals = New System.Windows.Forms.ComboBox()
        Me.SubIntervalLength = New System.Windows.Forms.TextBox()
        Me.PLLabel = New System.Windows.Forms.Label()
        Me.NOSLabel = New System.Windows.Forms.Label()
        Me.SILabel = New System.Windows.Forms.Label()
        Me.EpvIntegrationPeriod = New System.Windows.Forms.ErrorProvider(Me.components)
        Me.Panel_SubInterval = New System.Windows.Forms.Panel()
        Me.Panel_Periods = New System.Windows.Forms.Panel()
        Me.RollingBufferResetAtEOICheck = New System.Windows.Forms.CheckBox()
        Me.Panel_Restart = New System.Windows.Forms.Panel()
        Me.Panel_Output = New System.Windows.Forms.Panel()
        Me.Panel_Button = New System.Windows.Forms.Panel()
        Me.pnlFontIndependentMinDialogWidth = New System.Windows.Forms.Panel()
        Me.pnlFontIndependentMinDialogWidthNoDemand = New System.Windows.Forms.Panel()
        Me.PanelPeriodTrigger = New System.Windows.Forms.Panel()
        Me.grpPeriodTrigger = New System.Windows.Forms.GroupBox()
        Me.rbCaptureLP2 = New System.Windows.Forms.RadioButton()
        Me.rbCaptureLP1 = New System.Windows.Forms.RadioButton()
        Me.grpResetOptions.SuspendLayout()
        Me.grpPeriodOutput.SuspendLayout()
        CType(Me.EpvIntegrationPeriod, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel_SubInterval.SuspendLayout()
        Me.Panel_Periods.SuspendLayout()
        Me.Panel_Restart.SuspendLayout()
        Me.Panel_Output.SuspendLayout()
        Me.Panel_Button.SuspendLayout()
        Me.PanelPeriodTrigger.SuspendLayout()
        Me.grpPeriodTrigger.SuspendLayout()
        Me.SuspendLayout()
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.cmdOk.Name = "cmdOk"
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        resources.ApplyResources(Me.SlidingCheck, "SlidingCheck")
        Me.SlidingCheck.Name = "SlidingCheck"
        Me.PeriodLength.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.PeriodLength, "PeriodLength")
        Me.PeriodLength.Name = "PeriodLength"
        Me.grpResetOptions.Controls.Add(Me.PowerFailCheck)
        Me.grpResetOptions.Controls.Add(Me.CummulationCheck)
        Me.grpResetOptions.Controls.Add(Me.RateSwitchingCheck)
        resources.ApplyResources(Me.grpResetOptions, "grpResetOptions")
        Me.grpResetOptions.Name = "grpResetOptions"
        Me.grpResetOptions.TabStop = False
        resources.ApplyResources(Me.PowerFailCheck, "PowerFailCheck")
        Me.PowerFailCheck.Name = "PowerFailCheck"
        resources.ApplyResources(Me.CummulationCheck, "CummulationCheck")
        Me.CummulationCheck.Name = "CummulationCheck"
        resources.ApplyResources(Me.RateSwitchingCheck, "RateSwitchingCheck")
        Me.RateSwitchingCheck.Name = "RateSwitchingCheck"
        Me.grpPeriodOutput.Controls.Add(Me.DetentTimeLabel1)
        Me.grpPeriodOutput.Controls.Add(Me.cbLockDetentTime)
        Me.grpPeriodOutput.Controls.Add(Me.DetentTimeLabel)
        Me.grpPeriodOutput.Controls.Add(Me.PeriodOutputLabel)
        Me.grpPeriodOutput.Controls.Add(Me.DetentTime)
        resources.ApplyResources(Me.grpPeriodOutput, "grpPeriodOutput")
        Me.grpPeriodOutput.Name = "grpPeriodOutput"
        Me.grpPeriodOutput.TabStop = False
        resources.ApplyResources(Me.DetentTimeLabel1, "DetentTimeLabel1")
        Me.DetentTimeLabel1.Name = "DetentTimeLabel1"
        resources.ApplyResources(Me.cbLockDetentTime, "cbLockDetentTime")
        Me.cbLockDetentTime.ImageList = Me.ImageList1
        Me.cbLockDetentTime.Name = "cbLockDetentTime"
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Red
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        resources.ApplyResources(Me.DetentTimeLabel, "DetentTimeLabel")
        Me.DetentTimeLabel.Name = "DetentTimeLabel"
        resources.ApplyResources(Me.PeriodOutputLabel, "PeriodOutputLabel")
        Me.PeriodOutputLabel.Name = "PeriodOutputLabel"
        resources.ApplyResources(Me.DetentTime, "DetentTime")
        Me.DetentTime.Name = "DetentTime"
        Me.NumOfSubIntervals.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.NumOfSubIntervals, "NumOfSubIntervals")
        Me.NumOfSubIntervals.Name = "NumOfSubIntervals"
        resources.ApplyResources(Me.SubIntervalLength, "SubIntervalLength")
        Me.SubIntervalLength.Name = "SubIntervalLength"
        resources.ApplyResources(Me.PLLabel, "PLLabel")
        Me.PLLabel.Name = "PLLabel"
        resources.ApplyResources(Me.NOSLabel, "NOSLabel")
        Me.NOSLabel.Name = "NOSLabel"
        resources.ApplyResources(Me.SILabel, "SILabel")
        Me.SILabel.Name = "SILabel"
        Me.EpvIntegrationPeriod.ContainerControl = Me
        Me.Panel_SubInterval.Controls.Add(Me.SlidingCheck)
        resources.ApplyResources(Me.Panel_SubInterval, "Panel_SubInterval")
        Me.Panel_SubInterval.Name = "Panel_SubInterval"
        Me.Panel_Periods.Controls.Add(Me.RollingBufferResetAtEOICheck)
        Me.Panel_Periods.Controls.Add(Me.NumOfSubIntervals)
        Me.Panel_Periods.Controls.Add(Me.SILabel)
        Me.Panel_Periods.Controls.Add(Me.PLLabel)
        Me.Panel_Periods.Controls.Add(Me.NOSLabel)
        Me.Panel_Periods.Controls.Add(Me.SubIntervalLength)
        Me.Panel_Periods.Controls.Add(Me.PeriodLength)
        resources.ApplyResources(Me.Panel_Periods, "Panel_Periods")
        Me.Panel_Periods.Name = "Panel_Periods"
        resources.ApplyResources(Me.RollingBufferResetAtEOICheck, "RollingBufferResetAtEOICheck")
        Me.RollingBufferResetAtEOICheck.Name = "RollingBufferResetAtEOICheck"
        Me.RollingBufferResetAtEOICheck.UseVisualStyleBackColor = True
        Me.Panel_Restart.Controls.Add(Me.grpResetOptions)
        resources.ApplyResources(Me.Panel_Restart, "Panel_Restart")
        Me.Panel_Restart.Name = "Panel_Restart"
        Me.Panel_Output.Controls.Add(Me.grpPeriodOutput)
        resources.ApplyResources(Me.Panel_Output, "Panel_Output")
        Me.Panel_Output.Name = "Panel_Output"
        Me.Panel_Button.Controls.Add(Me.cmdCancel)
        Me.Panel_Button.Controls.Add(Me.cmdOk)
        resources.ApplyResources(Me.Panel_Button, "Panel_Button")
        Me.Panel_Button.Name = "Panel_Button"
        resources.ApplyResources(Me.pnlFontIndependentMinDialogWidth, "pnlFontIndependentMinDialogWidth")
        Me.pnlFontIndependentMinDialogWidth.Name = "pnlFontIndependentMinDialogWidth"
        resources.ApplyResources(Me.pnlFontIndependentMinDialogWidthNoDemand, "pnlFontIndependentMinDialogWidthNoDemand")
        Me.pnlFontIndependentMinDialogWidthNoDemand.Name = "pnlFontIndependentMinDialogWidthNoDemand"
        Me.PanelPeriodTrigger.Controls.Add(Me.grpPeriodTrigger)
        resources.ApplyResources(Me.PanelPeriodTrigger, "PanelPeriodTrigger")
        Me.PanelPeriodTrigger.Name = "PanelPeriodTrigger"
        Me.grpPeriodTrigger.Controls.Add(Me.rbCaptureLP2)
        Me.grpPeriodTrigger.Controls.Add(Me.rbCaptureLP1)
        resources.ApplyResources(Me.grpPeriodTrigger, "grpPeriodTrigger")
        Me.grpPeriodTrigger.Name = "grpPeriodTrigger"
        Me.grpPeriodTrigger.TabStop = False
        resources.ApplyResources(Me.rbCaptureLP2, "rbCaptureLP2")
        Me.rbCaptureLP2.Name = "rbCaptureLP2"
        Me.rbCaptureLP2.TabStop = True
        Me.rbCaptureLP2.UseVisualStyleBackColor = True
        resources.ApplyResources(Me.rbCaptureLP1, "rbCaptureLP1")
        Me.rbCaptureLP1.Name = "rbCaptureLP1"
        Me.rbCaptureLP1.TabStop = True
        Me.rbCaptureLP1.UseVisualStyleBackColor = True
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.Controls.Add(Me.Panel_Button)
        Me.Controls.Add(Me.PanelPeriodTrigger)
        Me.Controls.Add(Me.pnlFontIndependentMinDialogWidth)
        Me.Controls.Add(Me.Panel_Output)
        Me.Controls.Add(Me.Panel_Restart)
        Me.Controls.Add(Me.Panel_Periods)
        Me.Controls.Add(Me.Panel_SubInterval)
        Me.Controls.Add(Me.pnlFontIndependentMinDialogWidthNoDemand)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgIntegrationPeriod"
        Me.ShowInTaskbar = False
        Me.grpResetOptions.ResumeLayout(False)
        Me.grpPeriodOutput.ResumeLayout(False)
        Me.grpPeriodOutput.PerformLayout()
        CType(Me.EpvIntegrationPeriod, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel_SubInterval.ResumeLayout(False)
        Me.Panel_SubInterval.PerformLayout()
        Me.Panel_Periods.ResumeLayout(False)
        Me.Panel_Periods.PerformLayout()
        Me.Panel_Restart.ResumeLayout(False)
        Me.Panel_Output.ResumeLayout(False)
        Me.Panel_Button.ResumeLayout(False)
        Me.PanelPeriodTrigger.ResumeLayout(False)
        Me.grpPeriodTrigger.ResumeLayout(False)
        Me.grpPeriodTrigger.PerformLayout()
        Me.ResumeLayout(False)
    End Sub

    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents SlidingCheck As System.Windows.Forms.CheckBox
    Friend WithEvents PeriodLength As System.Windows.Forms.ComboBox
    Friend WithEvents grpResetOptions As System.Windows.Forms.GroupBox
    Friend WithEvents grpPeriodOutput As System.Windows.Forms.GroupBox
    Friend WithEvents PeriodOutputLabel As System.Windows.Forms.Label
    Friend WithEvents DetentTime As System.Windows.Forms.TextBox
    Friend WithEvents DetentTimeLabel As System.Windows.Forms.Label
    Friend WithEvents PowerFailCheck As System.Windows.Forms.CheckBox
    Friend WithEvents CummulationCheck As System.Windows.Forms.CheckBox
    Friend WithEvents RateSwitchingCheck As System.Windows.Forms.CheckBox
    Friend WithEvents PLLabel As System.Windows.Forms.Label
    Friend WithEvents NOSLabel As System.Windows.Forms.Label
    Friend WithEvents SILabel As System.Windows.Forms.Label
    Friend WithEvents NumOfSubIntervals As System.Windows.Forms.ComboBox
    Friend WithEvents SubIntervalLength As System.Windows.Forms.TextBox
    Friend WithEvents cbLockDetentTime As System.Windows.Forms.CheckBox
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
    Friend WithEvents DetentTimeLabel1 As System.Windows.Forms.Label
    Friend WithEvents EpvIntegrationPeriod As System.Windows.Forms.ErrorProvider
    Friend WithEvents Panel_SubInterval As System.Windows.Forms.Panel
    Friend WithEvents Panel_Periods As System.Windows.Forms.Panel
    Friend WithEvents Panel_Output As System.Windows.Forms.Panel
    Friend WithEvents Panel_Restart As System.Windows.Forms.Panel
    Friend WithEvents Panel_Button As System.Windows.Forms.Panel
    Friend WithEvents pnlFontIndependentMinDialogWidth As System.Windows.Forms.Panel
    Friend WithEvents pnlFontIndependentMinDialogWidthNoDemand As System.Windows.Forms.Panel
    Friend WithEvents PanelPeriodTrigger As System.Windows.Forms.Panel
    Friend WithEvents grpPeriodTrigger As System.Windows.Forms.GroupBox
    Friend WithEvents rbCaptureLP2 As System.Windows.Forms.RadioButton
    Friend WithEvents rbCaptureLP1 As System.Windows.Forms.RadioButton
    Friend WithEvents RollingBufferResetAtEOICheck As System.Windows.Forms.CheckBox
End Class
