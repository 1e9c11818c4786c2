<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class GPRSControl
  Inherits NORLANIA.dMAP110.Client.Forms.ComSettingsTypeControl

  'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    If disposing AndAlso components IsNot Nothing Then
      components.Dispose()
    End If
    MyBase.Dispose(disposing)
  End Sub

  'Wird vom Windows Form-Designer benötigt.
  Private components As System.ComponentModel.IContainer

  'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
  'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
  'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.components = New System.ComponentModel.Container()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(GPRSControl))
    Me.lblDialInNr = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.lblModemConfig = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.chbUserName = New NORLANIA.dMAP110.Client.Forms.DynCheckBox(Me.components)
    Me.chbPassword = New NORLANIA.dMAP110.Client.Forms.DynCheckBox(Me.components)
    Me.lblLoginRepetitionDelay = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.lblLoginRepetition = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.tboLoginRepetitionDelay = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
    Me.cboLoginRepetition = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
    Me.tboUserName = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
    Me.tboPassword = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
    Me.tboDialInNr = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
    Me.tboModemConfig = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
    Me.lblStartupState = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.cboStartupState = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
    Me.lblGPRSClass = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.cboGPRSClass = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
    Me.chbRandomisation = New NORLANIA.dMAP110.Client.Forms.DynCheckBox(Me.components)
    Me.tbRandomisation = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
    Me.lblWakeUpDuration = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.tbWakeUpDuration = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
    Me.pnlTop = New System.Windows.Forms.Panel()
    Me.Panel2 = New System.Windows.Forms.Panel()
    Me.Panel1 = New System.Windows.Forms.Panel()
    Me.pnlAPN = New System.Windows.Forms.Panel()
    Me.Panel4 = New System.Windows.Forms.Panel()
    Me.tboAPNResponse = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
    Me.tboAPNTimeout = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
    Me.lblAPNDelayUnit = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.lblAPNTimeoutUnit = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.tboAPNDelay = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
    Me.Panel3 = New System.Windows.Forms.Panel()
    Me.lblAPNTimeout = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.lblAPNReponse = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.lblAPNDelay = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
    Me.pnlBottom = New System.Windows.Forms.Panel()
    Me.Panel6 = New System.Windows.Forms.Panel()
    Me.Panel5 = New System.Windows.Forms.Panel()
    Me.grpCommSettings.SuspendLayout
    Me.pnlTop.SuspendLayout
    Me.Panel2.SuspendLayout
    Me.Panel1.SuspendLayout
    Me.pnlAPN.SuspendLayout
    Me.Panel4.SuspendLayout
    Me.Panel3.SuspendLayout
    Me.pnlBottom.SuspendLayout
    Me.Panel6.SuspendLayout
    Me.Panel5.SuspendLayout
    Me.SuspendLayout
    '
    'grpCommSettings
    '
    Me.grpCommSettings.Controls.Add(Me.pnlBottom)
    Me.grpCommSettings.Controls.Add(Me.pnlAPN)
    Me.grpCommSettings.Controls.Add(Me.pnlTop)
    resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
    Me.grpCommSettings.Controls.SetChildIndex(Me.pnlTop, 0)
    Me.grpCommSettings.Controls.SetChildIndex(Me.pnlAPN, 0)
    Me.grpCommSettings.Controls.SetChildIndex(Me.pnlBottom, 0)
    '
    'lblDialInNr
    '
    resources.ApplyResources(Me.lblDialInNr, "lblDialInNr")
    Me.lblDialInNr.LinkedControl = Nothing
    Me.lblDialInNr.Name = "lblDialInNr"
    Me.lblDialInNr.xInitial = 0
    Me.lblDialInNr.yInitial = 0
    '
    'lblModemConfig
    '
    resources.ApplyResources(Me.lblModemConfig, "lblModemConfig")
    Me.lblModemConfig.LinkedControl = Nothing
    Me.lblModemConfig.Name = "lblModemConfig"
    Me.lblModemConfig.xInitial = 0
    Me.lblModemConfig.yInitial = 0
    '
    'chbUserName
    '
    resources.ApplyResources(Me.chbUserName, "chbUserName")
    Me.chbUserName.LinkedControl = Nothing
    Me.chbUserName.Name = "chbUserName"
    Me.chbUserName.UseVisualStyleBackColor = true
    Me.chbUserName.xInitial = 0
    Me.chbUserName.yInitial = 0
    '
    'chbPassword
    '
    resources.ApplyResources(Me.chbPassword, "chbPassword")
    Me.chbPassword.LinkedControl = Nothing
    Me.chbPassword.Name = "chbPassword"
    Me.chbPassword.UseVisualStyleBackColor = true
    Me.chbPassword.xInitial = 0
    Me.chbPassword.yInitial = 0
    '
    'lblLoginRepetitionDelay
    '
    resources.ApplyResources(Me.lblLoginRepetitionDelay, "lblLoginRepetitionDelay")
    Me.lblLoginRepetitionDelay.LinkedControl = Nothing
    Me.lblLoginRepetitionDelay.Name = "lblLoginRepetitionDelay"
    Me.lblLoginRepetitionDelay.xInitial = 0
    Me.lblLoginRepetitionDelay.yInitial = 0
    '
    'lblLoginRepetition
    '
    resources.ApplyResources(Me.lblLoginRepetition, "lblLoginRepetition")
    Me.lblLoginRepetition.LinkedControl = Nothing
    Me.lblLoginRepetition.Name = "lblLoginRepetition"
    Me.lblLoginRepetition.xInitial = 0
    Me.lblLoginRepetition.yInitial = 0
    '
    'tboLoginRepetitionDelay
    '
    resources.ApplyResources(Me.tboLoginRepetitionDelay, "tboLoginRepetitionDelay")
    Me.tboLoginRepetitionDelay.Name = "tboLoginRepetitionDelay"
    Me.tboLoginRepetitionDelay.xInitial = 0
    Me.tboLoginRepetitionDelay.yInitial = 0
    '
    'cboLoginRepetition
    '
    Me.cboLoginRepetition.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboLoginRepetition.FormattingEnabled = true
    resources.ApplyResources(Me.cboLoginRepetition, "cboLoginRepetition")
    Me.cboLoginRepetition.Name = "cboLoginRepetition"
    Me.cboLoginRepetition.xInitial = 0
    Me.cboLoginRepetition.yInitial = 0
    '
    'tboUserName
    '
    resources.ApplyResources(Me.tboUserName, "tboUserName")
    Me.tboUserName.Name = "tboUserName"
    Me.tboUserName.xInitial = 0
    Me.tboUserName.yInitial = 0
    '
    'tboPassword
    '
    resources.ApplyResources(Me.tboPassword, "tboPassword")
    Me.tboPassword.Name = "tboPassword"
    Me.tboPassword.xInitial = 0
    Me.tboPassword.yInitial = 0
    '
    'tboDialInNr
    '
    resources.ApplyResources(Me.tboDialInNr, "tboDialInNr")
    Me.tboDialInNr.Name = "tboDialInNr"
    Me.tboDialInNr.xInitial = 0
    Me.tboDialInNr.yInitial = 0
    '
    'tboModemConfig
    '
    resources.ApplyResources(Me.tboModemConfig, "tboModemConfig")
    Me.tboModemConfig.Name = "tboModemConfig"
    Me.tboModemConfig.xInitial = 0
    Me.tboModemConfig.yInitial = 0
    '
    'lblStartupState
    '
    resources.ApplyResources(Me.lblStartupState, "lblStartupState")
    Me.lblStartupState.LinkedControl = Nothing
    Me.lblStartupState.Name = "lblStartupState"
    Me.lblStartupState.xInitial = 0
    Me.lblStartupState.yInitial = 0
    '
    'cboStartupState
    '
    Me.cboStartupState.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboStartupState.FormattingEnabled = true
    resources.ApplyResources(Me.cboStartupState, "cboStartupState")
    Me.cboStartupState.Name = "cboStartupState"
    Me.cboStartupState.xInitial = 0
    Me.cboStartupState.yInitial = 0
    '
    'lblGPRSClass
    '
    resources.ApplyResources(Me.lblGPRSClass, "lblGPRSClass")
    Me.lblGPRSClass.LinkedControl = Nothing
    Me.lblGPRSClass.Name = "lblGPRSClass"
    Me.lblGPRSClass.xInitial = 0
    Me.lblGPRSClass.yInitial = 0
    '
    'cboGPRSClass
    '
    Me.cboGPRSClass.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
    Me.cboGPRSClass.FormattingEnabled = true
    resources.ApplyResources(Me.cboGPRSClass, "cboGPRSClass")
    Me.cboGPRSClass.Name = "cboGPRSClass"
    Me.cboGPRSClass.xInitial = 0
    Me.cboGPRSClass.yInitial = 0
    '
    'chbRandomisation
    '
    resources.ApplyResources(Me.chbRandomisation, "chbRandomisation")
    Me.chbRandomisation.LinkedControl = Nothing
    Me.chbRandomisation.Name = "chbRandomisation"
    Me.chbRandomisation.UseVisualStyleBackColor = true
    Me.chbRandomisation.xInitial = 0
    Me.chbRandomisation.yInitial = 0
    '
    'tbRandomisation
    '
    resources.ApplyResources(Me.tbRandomisation, "tbRandomisation")
    Me.tbRandomisation.Name = "tbRandomisation"
    Me.tbRandomisation.xInitial = 0
    Me.tbRandomisation.yInitial = 0
    '
    'lblWakeUpDuration
    '
    resources.ApplyResources(Me.lblWakeUpDuration, "lblWakeUpDuration")
    Me.lblWakeUpDuration.LinkedControl = Nothing
    Me.lblWakeUpDuration.Name = "lblWakeUpDuration"
    Me.lblWakeUpDuration.xInitial = 0
    Me.lblWakeUpDuration.yInitial = 0
    '
    'tbWakeUpDuration
    '
    resources.ApplyResources(Me.tbWakeUpDuration, "tbWakeUpDuration")
    Me.tbWakeUpDuration.Name = "tbWakeUpDuration"
    Me.tbWakeUpDuration.xInitial = 0
    Me.tbWakeUpDuration.yInitial = 0
    '
    'pnlTop
    '
    resources.ApplyResources(Me.pnlTop, "pnlTop")
    Me.pnlTop.Controls.Add(Me.Panel2)
    Me.pnlTop.Controls.Add(Me.Panel1)
    Me.pnlTop.Name = "pnlTop"
    '
    'Panel2
    '
    resources.ApplyResources(Me.Panel2, "Panel2")
    Me.Panel2.Controls.Add(Me.tboDialInNr)
    Me.Panel2.Controls.Add(Me.tboModemConfig)
    Me.Panel2.Name = "Panel2"
    '
    'Panel1
    '
    resources.ApplyResources(Me.Panel1, "Panel1")
    Me.Panel1.Controls.Add(Me.lblModemConfig)
    Me.Panel1.Controls.Add(Me.lblDialInNr)
    Me.Panel1.Name = "Panel1"
    '
    'pnlAPN
    '
    resources.ApplyResources(Me.pnlAPN, "pnlAPN")
    Me.pnlAPN.Controls.Add(Me.Panel4)
    Me.pnlAPN.Controls.Add(Me.Panel3)
    Me.pnlAPN.Name = "pnlAPN"
    '
    'Panel4
    '
    resources.ApplyResources(Me.Panel4, "Panel4")
    Me.Panel4.Controls.Add(Me.tboAPNResponse)
    Me.Panel4.Controls.Add(Me.tboAPNTimeout)
    Me.Panel4.Controls.Add(Me.lblAPNDelayUnit)
    Me.Panel4.Controls.Add(Me.lblAPNTimeoutUnit)
    Me.Panel4.Controls.Add(Me.tboAPNDelay)
    Me.Panel4.Name = "Panel4"
    '
    'tboAPNResponse
    '
    resources.ApplyResources(Me.tboAPNResponse, "tboAPNResponse")
    Me.tboAPNResponse.Name = "tboAPNResponse"
    Me.tboAPNResponse.xInitial = 0
    Me.tboAPNResponse.yInitial = 0
    '
    'tboAPNTimeout
    '
    resources.ApplyResources(Me.tboAPNTimeout, "tboAPNTimeout")
    Me.tboAPNTimeout.Name = "tboAPNTimeout"
    Me.tboAPNTimeout.xInitial = 0
    Me.tboAPNTimeout.yInitial = 0
    '
    'lblAPNDelayUnit
    '
    resources.ApplyResources(Me.lblAPNDelayUnit, "lblAPNDelayUnit")
    Me.lblAPNDelayUnit.LinkedControl = Nothing
    Me.lblAPNDelayUnit.Name = "lblAPNDelayUnit"
    Me.lblAPNDelayUnit.xInitial = 0
    Me.lblAPNDelayUnit.yInitial = 0
    '
    'lblAPNTimeoutUnit
    '
    resources.ApplyResources(Me.lblAPNTimeoutUnit, "lblAPNTimeoutUnit")
    Me.lblAPNTimeoutUnit.LinkedControl = Nothing
    Me.lblAPNTimeoutUnit.Name = "lblAPNTimeoutUnit"
    Me.lblAPNTimeoutUnit.xInitial = 0
    Me.lblAPNTimeoutUnit.yInitial = 0
    '
    'tboAPNDelay
    '
    resources.ApplyResources(Me.tboAPNDelay, "tboAPNDelay")
    Me.tboAPNDelay.Name = "tboAPNDelay"
    Me.tboAPNDelay.xInitial = 0
    Me.tboAPNDelay.yInitial = 0
    '
    'Panel3
    '
    resources.ApplyResources(Me.Panel3, "Panel3")
    Me.Panel3.Controls.Add(Me.lblAPNTimeout)
    Me.Panel3.Controls.Add(Me.lblAPNReponse)
    Me.Panel3.Controls.Add(Me.lblAPNDelay)
    Me.Panel3.Name = "Panel3"
    '
    'lblAPNTimeout
    '
    resources.ApplyResources(Me.lblAPNTimeout, "lblAPNTimeout")
    Me.lblAPNTimeout.LinkedControl = Nothing
    Me.lblAPNTimeout.Name = "lblAPNTimeout"
    Me.lblAPNTimeout.xInitial = 0
    Me.lblAPNTimeout.yInitial = 0
    '
    'lblAPNReponse
    '
    resources.ApplyResources(Me.lblAPNReponse, "lblAPNReponse")
    Me.lblAPNReponse.LinkedControl = Nothing
    Me.lblAPNReponse.Name = "lblAPNReponse"
    Me.lblAPNReponse.xInitial = 0
    Me.lblAPNReponse.yInitial = 0
    '
    'lblAPNDelay
    '
    resources.ApplyResources(Me.lblAPNDelay, "lblAPNDelay")
    Me.lblAPNDelay.LinkedControl = Nothing
    Me.lblAPNDelay.Name = "lblAPNDelay"
    Me.lblAPNDelay.xInitial = 0
    Me.lblAPNDelay.yInitial = 0
    '
    'pnlBottom
    '
    Me.pnlBottom.Controls.Add(Me.Panel6)
    Me.pnlBottom.Controls.Add(Me.Panel5)
    resources.ApplyResources(Me.pnlBottom, "pnlBottom")
    Me.pnlBottom.Name = "pnlBottom"
    '
    'Panel6
    '
    resources.ApplyResources(Me.Panel6, "Panel6")
    Me.Panel6.Controls.Add(Me.tbWakeUpDuration)
    Me.Panel6.Controls.Add(Me.cboStartupState)
    Me.Panel6.Controls.Add(Me.tboPassword)
    Me.Panel6.Controls.Add(Me.tboLoginRepetitionDelay)
    Me.Panel6.Controls.Add(Me.cboGPRSClass)
    Me.Panel6.Controls.Add(Me.tbRandomisation)
    Me.Panel6.Controls.Add(Me.tboUserName)
    Me.Panel6.Controls.Add(Me.cboLoginRepetition)
    Me.Panel6.Name = "Panel6"
    '
    'Panel5
    '
    resources.ApplyResources(Me.Panel5, "Panel5")
    Me.Panel5.Controls.Add(Me.lblLoginRepetitionDelay)
    Me.Panel5.Controls.Add(Me.chbPassword)
    Me.Panel5.Controls.Add(Me.lblStartupState)
    Me.Panel5.Controls.Add(Me.chbUserName)
    Me.Panel5.Controls.Add(Me.lblGPRSClass)
    Me.Panel5.Controls.Add(Me.chbRandomisation)
    Me.Panel5.Controls.Add(Me.lblWakeUpDuration)
    Me.Panel5.Controls.Add(Me.lblLoginRepetition)
    Me.Panel5.Name = "Panel5"
    '
    'GPRSControl
    '
    resources.ApplyResources(Me, "$this")
    Me.HasEnbleDisableCheckBox = true
    Me.Name = "GPRSControl"
    Me.grpCommSettings.ResumeLayout(false)
    Me.grpCommSettings.PerformLayout
    Me.pnlTop.ResumeLayout(false)
    Me.pnlTop.PerformLayout
    Me.Panel2.ResumeLayout(false)
    Me.Panel2.PerformLayout
    Me.Panel1.ResumeLayout(false)
    Me.Panel1.PerformLayout
    Me.pnlAPN.ResumeLayout(false)
    Me.pnlAPN.PerformLayout
    Me.Panel4.ResumeLayout(false)
    Me.Panel4.PerformLayout
    Me.Panel3.ResumeLayout(false)
    Me.Panel3.PerformLayout
    Me.pnlBottom.ResumeLayout(false)
    Me.pnlBottom.PerformLayout
    Me.Panel6.ResumeLayout(false)
    Me.Panel6.PerformLayout
    Me.Panel5.ResumeLayout(false)
    Me.Panel5.PerformLayout
    Me.ResumeLayout(false)

End Sub
  Friend WithEvents lblDialInNr As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents lblLoginRepetitionDelay As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents chbPassword As NORLANIA.dMAP110.Client.Forms.DynCheckBox
  Friend WithEvents chbUserName As NORLANIA.dMAP110.Client.Forms.DynCheckBox
  Friend WithEvents lblModemConfig As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents lblLoginRepetition As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents tboLoginRepetitionDelay As NORLANIA.dMAP110.Client.Forms.DynTextBox
  Friend WithEvents lblStartupState As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents tboModemConfig As NORLANIA.dMAP110.Client.Forms.DynTextBox
  Friend WithEvents tboDialInNr As NORLANIA.dMAP110.Client.Forms.DynTextBox
  Friend WithEvents tboPassword As NORLANIA.dMAP110.Client.Forms.DynTextBox
  Friend WithEvents tboUserName As NORLANIA.dMAP110.Client.Forms.DynTextBox
  Friend WithEvents cboLoginRepetition As NORLANIA.dMAP110.Client.Forms.DynComboBox
  Friend WithEvents cboStartupState As NORLANIA.dMAP110.Client.Forms.DynComboBox
  Friend WithEvents cboGPRSClass As NORLANIA.dMAP110.Client.Forms.DynComboBox
  Friend WithEvents lblGPRSClass As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents tbWakeUpDuration As NORLANIA.dMAP110.Client.Forms.DynTextBox
  Friend WithEvents lblWakeUpDuration As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents tbRandomisation As NORLANIA.dMAP110.Client.Forms.DynTextBox
  Friend WithEvents chbRandomisation As NORLANIA.dMAP110.Client.Forms.DynCheckBox
  Friend WithEvents pnlBottom As System.Windows.Forms.Panel
  Friend WithEvents pnlAPN As System.Windows.Forms.Panel
  Friend WithEvents lblAPNDelayUnit As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents tboAPNDelay As NORLANIA.dMAP110.Client.Forms.DynTextBox
  Friend WithEvents lblAPNDelay As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents tboAPNResponse As NORLANIA.dMAP110.Client.Forms.DynTextBox
  Friend WithEvents lblAPNReponse As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents lblAPNTimeoutUnit As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents tboAPNTimeout As NORLANIA.dMAP110.Client.Forms.DynTextBox
  Friend WithEvents lblAPNTimeout As NORLANIA.dMAP110.Client.Forms.DynLabel
  Friend WithEvents pnlTop As System.Windows.Forms.Panel
  Friend WithEvents Panel6 As System.Windows.Forms.Panel
  Friend WithEvents Panel5 As System.Windows.Forms.Panel
  Friend WithEvents Panel4 As System.Windows.Forms.Panel
  Friend WithEvents Panel3 As System.Windows.Forms.Panel
  Friend WithEvents Panel2 As System.Windows.Forms.Panel
  Friend WithEvents Panel1 As System.Windows.Forms.Panel
End Class
