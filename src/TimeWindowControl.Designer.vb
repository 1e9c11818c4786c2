<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class TimeWindowControl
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(TimeWindowControl))
        Me.lblCommWindowSetting = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboCommWindowSetting = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.lblOperatingMode = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboOperatingMode = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.gboReccurence = New System.Windows.Forms.GroupBox()
        Me.lblEveryMonth = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboMonthly = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboWeekly = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.rboMonthly = New NORLANIA.dMAP110.Client.Forms.DynRadioButton(Me.components)
        Me.rboWeekly = New NORLANIA.dMAP110.Client.Forms.DynRadioButton(Me.components)
        Me.rboDaily = New NORLANIA.dMAP110.Client.Forms.DynRadioButton(Me.components)
        Me.gboCommunicationTime = New System.Windows.Forms.GroupBox()
        Me.lblEndTime = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDuration = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblStartTime = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblDuration = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.dtpStartTime = New System.Windows.Forms.DateTimePicker()
        Me.dtpEndTime = New System.Windows.Forms.DateTimePicker()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.tboRingsOutsideTW = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboRingsWithinTW = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblRingsOutsideTW = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblRingsWithinTW = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.grpCommSettings.SuspendLayout()
        Me.gboReccurence.SuspendLayout()
        Me.gboCommunicationTime.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.Panel2)
        Me.grpCommSettings.Controls.Add(Me.gboReccurence)
        Me.grpCommSettings.Controls.Add(Me.gboCommunicationTime)
        Me.grpCommSettings.Controls.Add(Me.GroupBox4)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
        Me.grpCommSettings.Controls.SetChildIndex(Me.GroupBox4, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.gboCommunicationTime, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.gboReccurence, 0)
        Me.grpCommSettings.Controls.SetChildIndex(Me.Panel2, 0)
        '
        'lblCommWindowSetting
        '
        Me.lblCommWindowSetting.LinkedControl = Nothing
        resources.ApplyResources(Me.lblCommWindowSetting, "lblCommWindowSetting")
        Me.lblCommWindowSetting.Name = "lblCommWindowSetting"
        Me.lblCommWindowSetting.xInitial = 0
        Me.lblCommWindowSetting.yInitial = 0
        '
        'cboCommWindowSetting
        '
        Me.cboCommWindowSetting.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboCommWindowSetting.FormattingEnabled = True
        Me.cboCommWindowSetting.Items.AddRange(New Object() {resources.GetString("cboCommWindowSetting.Items"), resources.GetString("cboCommWindowSetting.Items1")})
        resources.ApplyResources(Me.cboCommWindowSetting, "cboCommWindowSetting")
        Me.cboCommWindowSetting.Name = "cboCommWindowSetting"
        Me.cboCommWindowSetting.xInitial = 0
        Me.cboCommWindowSetting.yInitial = 0
        '
        'lblOperatingMode
        '
        Me.lblOperatingMode.LinkedControl = Nothing
        resources.ApplyResources(Me.lblOperatingMode, "lblOperatingMode")
        Me.lblOperatingMode.Name = "lblOperatingMode"
        Me.lblOperatingMode.xInitial = 0
        Me.lblOperatingMode.yInitial = 0
        '
        'cboOperatingMode
        '
        Me.cboOperatingMode.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboOperatingMode.FormattingEnabled = True
        resources.ApplyResources(Me.cboOperatingMode, "cboOperatingMode")
        Me.cboOperatingMode.Name = "cboOperatingMode"
        Me.cboOperatingMode.xInitial = 0
        Me.cboOperatingMode.yInitial = 0
        '
        'gboReccurence
        '
        Me.gboReccurence.Controls.Add(Me.lblEveryMonth)
        Me.gboReccurence.Controls.Add(Me.cboMonthly)
        Me.gboReccurence.Controls.Add(Me.cboWeekly)
        Me.gboReccurence.Controls.Add(Me.rboMonthly)
        Me.gboReccurence.Controls.Add(Me.rboWeekly)
        Me.gboReccurence.Controls.Add(Me.rboDaily)
        resources.ApplyResources(Me.gboReccurence, "gboReccurence")
        Me.gboReccurence.Name = "gboReccurence"
        Me.gboReccurence.TabStop = False
        '
        'lblEveryMonth
        '
        Me.lblEveryMonth.LinkedControl = Nothing
        resources.ApplyResources(Me.lblEveryMonth, "lblEveryMonth")
        Me.lblEveryMonth.Name = "lblEveryMonth"
        Me.lblEveryMonth.xInitial = 0
        Me.lblEveryMonth.yInitial = 0
        '
        'cboMonthly
        '
        Me.cboMonthly.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboMonthly.FormattingEnabled = True
        resources.ApplyResources(Me.cboMonthly, "cboMonthly")
        Me.cboMonthly.Name = "cboMonthly"
        Me.cboMonthly.xInitial = 0
        Me.cboMonthly.yInitial = 0
        '
        'cboWeekly
        '
        Me.cboWeekly.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboWeekly.FormattingEnabled = True
        resources.ApplyResources(Me.cboWeekly, "cboWeekly")
        Me.cboWeekly.Name = "cboWeekly"
        Me.cboWeekly.xInitial = 0
        Me.cboWeekly.yInitial = 0
        '
        'rboMonthly
        '
        resources.ApplyResources(Me.rboMonthly, "rboMonthly")
        Me.rboMonthly.Name = "rboMonthly"
        Me.rboMonthly.TabStop = True
        Me.rboMonthly.UseVisualStyleBackColor = True
        Me.rboMonthly.xInitial = 0
        Me.rboMonthly.yInitial = 0
        '
        'rboWeekly
        '
        resources.ApplyResources(Me.rboWeekly, "rboWeekly")
        Me.rboWeekly.Name = "rboWeekly"
        Me.rboWeekly.TabStop = True
        Me.rboWeekly.UseVisualStyleBackColor = True
        Me.rboWeekly.xInitial = 0
        Me.rboWeekly.yInitial = 0
        '
        'rboDaily
        '
        resources.ApplyResources(Me.rboDaily, "rboDaily")
        Me.rboDaily.Name = "rboDaily"
        Me.rboDaily.TabStop = True
        Me.rboDaily.UseVisualStyleBackColor = True
        Me.rboDaily.xInitial = 0
        Me.rboDaily.yInitial = 0
        '
        'gboCommunicationTime
        '
        Me.gboCommunicationTime.Controls.Add(Me.lblEndTime)
        Me.gboCommunicationTime.Controls.Add(Me.tboDuration)
        Me.gboCommunicationTime.Controls.Add(Me.lblStartTime)
        Me.gboCommunicationTime.Controls.Add(Me.lblDuration)
        Me.gboCommunicationTime.Controls.Add(Me.dtpStartTime)
        Me.gboCommunicationTime.Controls.Add(Me.dtpEndTime)
        resources.ApplyResources(Me.gboCommunicationTime, "gboCommunicationTime")
        Me.gboCommunicationTime.Name = "gboCommunicationTime"
        Me.gboCommunicationTime.TabStop = False
        '
        'lblEndTime
        '
        resources.ApplyResources(Me.lblEndTime, "lblEndTime")
        Me.lblEndTime.LinkedControl = Nothing
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.xInitial = 0
        Me.lblEndTime.yInitial = 0
        '
        'tboDuration
        '
        resources.ApplyResources(Me.tboDuration, "tboDuration")
        Me.tboDuration.Name = "tboDuration"
        Me.tboDuration.ReadOnly = True
        Me.tboDuration.xInitial = 0
        Me.tboDuration.yInitial = 0
        '
        'lblStartTime
        '
        resources.ApplyResources(Me.lblStartTime, "lblStartTime")
        Me.lblStartTime.LinkedControl = Nothing
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.xInitial = 0
        Me.lblStartTime.yInitial = 0
        '
        'lblDuration
        '
        resources.ApplyResources(Me.lblDuration, "lblDuration")
        Me.lblDuration.LinkedControl = Nothing
        Me.lblDuration.Name = "lblDuration"
        Me.lblDuration.xInitial = 0
        Me.lblDuration.yInitial = 0
        '
        'dtpStartTime
        '
        resources.ApplyResources(Me.dtpStartTime, "dtpStartTime")
        Me.dtpStartTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpStartTime.Name = "dtpStartTime"
        Me.dtpStartTime.ShowUpDown = True
        '
        'dtpEndTime
        '
        resources.ApplyResources(Me.dtpEndTime, "dtpEndTime")
        Me.dtpEndTime.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.dtpEndTime.Name = "dtpEndTime"
        Me.dtpEndTime.ShowUpDown = True
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.cboCommWindowSetting)
        Me.GroupBox4.Controls.Add(Me.lblCommWindowSetting)
        Me.GroupBox4.Controls.Add(Me.cboOperatingMode)
        Me.GroupBox4.Controls.Add(Me.lblOperatingMode)
        resources.ApplyResources(Me.GroupBox4, "GroupBox4")
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.TabStop = False
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.tboRingsOutsideTW)
        Me.Panel2.Controls.Add(Me.tboRingsWithinTW)
        Me.Panel2.Controls.Add(Me.lblRingsOutsideTW)
        Me.Panel2.Controls.Add(Me.lblRingsWithinTW)
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Name = "Panel2"
        '
        'tboRingsOutsideTW
        '
        resources.ApplyResources(Me.tboRingsOutsideTW, "tboRingsOutsideTW")
        Me.tboRingsOutsideTW.Name = "tboRingsOutsideTW"
        Me.tboRingsOutsideTW.xInitial = 0
        Me.tboRingsOutsideTW.yInitial = 0
        '
        'tboRingsWithinTW
        '
        resources.ApplyResources(Me.tboRingsWithinTW, "tboRingsWithinTW")
        Me.tboRingsWithinTW.Name = "tboRingsWithinTW"
        Me.tboRingsWithinTW.xInitial = 0
        Me.tboRingsWithinTW.yInitial = 0
        '
        'lblRingsOutsideTW
        '
        resources.ApplyResources(Me.lblRingsOutsideTW, "lblRingsOutsideTW")
        Me.lblRingsOutsideTW.LinkedControl = Nothing
        Me.lblRingsOutsideTW.Name = "lblRingsOutsideTW"
        Me.lblRingsOutsideTW.xInitial = 0
        Me.lblRingsOutsideTW.yInitial = 0
        '
        'lblRingsWithinTW
        '
        resources.ApplyResources(Me.lblRingsWithinTW, "lblRingsWithinTW")
        Me.lblRingsWithinTW.LinkedControl = Nothing
        Me.lblRingsWithinTW.Name = "lblRingsWithinTW"
        Me.lblRingsWithinTW.xInitial = 0
        Me.lblRingsWithinTW.yInitial = 0
        '
        'TimeWindowControl
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Inherit
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "TimeWindowControl"
        resources.ApplyResources(Me, "$this")
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.gboReccurence.ResumeLayout(False)
        Me.gboReccurence.PerformLayout()
        Me.gboCommunicationTime.ResumeLayout(False)
        Me.gboCommunicationTime.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblCommWindowSetting As DynLabel
    Friend WithEvents cboCommWindowSetting As DynComboBox
    Friend WithEvents lblOperatingMode As DynLabel
    Friend WithEvents cboOperatingMode As DynComboBox
    Friend WithEvents gboReccurence As System.Windows.Forms.GroupBox
    Friend WithEvents lblEveryMonth As DynLabel
    Friend WithEvents cboMonthly As DynComboBox
    Friend WithEvents cboWeekly As DynComboBox
    Friend WithEvents rboMonthly As DynRadioButton
    Friend WithEvents rboWeekly As DynRadioButton
    Friend WithEvents rboDaily As DynRadioButton
    Friend WithEvents gboCommunicationTime As System.Windows.Forms.GroupBox
    Friend WithEvents lblDuration As DynLabel
    Friend WithEvents tboDuration As DynTextBox
    Friend WithEvents lblEndTime As DynLabel
    Friend WithEvents lblStartTime As DynLabel
    Friend WithEvents dtpEndTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents dtpStartTime As System.Windows.Forms.DateTimePicker
    Friend WithEvents GroupBox4 As System.Windows.Forms.GroupBox
    Friend WithEvents Panel2 As Panel
    Friend WithEvents tboRingsOutsideTW As DynTextBox
    Friend WithEvents tboRingsWithinTW As DynTextBox
    Friend WithEvents lblRingsOutsideTW As DynLabel
    Friend WithEvents lblRingsWithinTW As DynLabel
End Class
