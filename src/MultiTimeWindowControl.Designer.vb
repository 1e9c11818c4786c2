<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class MultiTimeWindowControl
    Inherits ComSettingsTypeControl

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

    'interface to Windows Form designer
    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(MultiTimeWindowControl))
        Me.gboReccurence = New System.Windows.Forms.GroupBox
        Me.lblEveryMonth = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboMonthly = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.cboWeekly = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.rboMonthly = New NORLANIA.dMAP110.Client.Forms.DynRadioButton(Me.components)
        Me.rboWeekly = New NORLANIA.dMAP110.Client.Forms.DynRadioButton(Me.components)
        Me.rboDaily = New NORLANIA.dMAP110.Client.Forms.DynRadioButton(Me.components)
        Me.gboCommunicationTime = New System.Windows.Forms.GroupBox
        Me.lblEndTime = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboDuration = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblStartTime = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblDuration = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.dtpStartTime = New System.Windows.Forms.DateTimePicker
        Me.dtpEndTime = New System.Windows.Forms.DateTimePicker
        Me.grpCommSettings.SuspendLayout()
        Me.gboReccurence.SuspendLayout()
        Me.gboCommunicationTime.SuspendLayout()
        Me.SuspendLayout()
        '
        'grpCommSettings
        '
        Me.grpCommSettings.Controls.Add(Me.gboReccurence)
        Me.grpCommSettings.Controls.Add(Me.gboCommunicationTime)
        resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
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
        Me.lblEndTime.LinkedControl = Nothing
        resources.ApplyResources(Me.lblEndTime, "lblEndTime")
        Me.lblEndTime.Name = "lblEndTime"
        Me.lblEndTime.xInitial = 0
        Me.lblEndTime.yInitial = 0
        '
        'tboDuration
        '
        resources.ApplyResources(Me.tboDuration, "tboDuration")
        Me.tboDuration.Name = "tboDuration"
        Me.tboDuration.xInitial = 0
        Me.tboDuration.yInitial = 0
        '
        'lblStartTime
        '
        Me.lblStartTime.LinkedControl = Nothing
        resources.ApplyResources(Me.lblStartTime, "lblStartTime")
        Me.lblStartTime.Name = "lblStartTime"
        Me.lblStartTime.xInitial = 0
        Me.lblStartTime.yInitial = 0
        '
        'lblDuration
        '
        Me.lblDuration.LinkedControl = Nothing
        resources.ApplyResources(Me.lblDuration, "lblDuration")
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
        'MultiTimeWindowControl
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.Name = "MultiTimeWindowControl"
        Me.grpCommSettings.ResumeLayout(False)
        Me.gboReccurence.ResumeLayout(False)
        Me.gboReccurence.PerformLayout()
        Me.gboCommunicationTime.ResumeLayout(False)
        Me.gboCommunicationTime.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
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

End Class
