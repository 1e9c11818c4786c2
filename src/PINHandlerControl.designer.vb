<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class PINHandlerControl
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
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(PINHandlerControl))
		Me.tboAnswerSuccess = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
		Me.chbAnswerSuccess = New NORLANIA.dMAP110.Client.Forms.DynCheckBox(Me.components)
		Me.tboGSMPIN = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
		Me.chbGSMPIN = New NORLANIA.dMAP110.Client.Forms.DynCheckBox(Me.components)
		Me.tboAnswerProtectedPIN = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
		Me.tboAnswerNotProtectedPIN = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
		Me.lblAnswerNotProtectedPIN = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
		Me.lblAnswerProtectedPIN = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
		Me.tboPINStatusRequest = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
		Me.lblPINStatusRequest = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
		Me.cboPINonSIM = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
		Me.lblPINonSIM = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
		Me.Panel2 = New System.Windows.Forms.Panel()
		Me.Panel3 = New System.Windows.Forms.Panel()
		Me.grpCommSettings.SuspendLayout()
		Me.Panel2.SuspendLayout()
		Me.Panel3.SuspendLayout()
		Me.SuspendLayout()
		'
		'grpCommSettings
		'
		resources.ApplyResources(Me.grpCommSettings, "grpCommSettings")
		Me.grpCommSettings.Controls.Add(Me.Panel3)
		Me.grpCommSettings.Controls.Add(Me.Panel2)
		Me.grpCommSettings.Controls.SetChildIndex(Me.Panel2, 0)
		Me.grpCommSettings.Controls.SetChildIndex(Me.Panel3, 0)
		'
		'tboAnswerSuccess
		'
		resources.ApplyResources(Me.tboAnswerSuccess, "tboAnswerSuccess")
		Me.tboAnswerSuccess.Name = "tboAnswerSuccess"
		Me.tboAnswerSuccess.xInitial = 0
		Me.tboAnswerSuccess.yInitial = 0
		'
		'chbAnswerSuccess
		'
		resources.ApplyResources(Me.chbAnswerSuccess, "chbAnswerSuccess")
		Me.chbAnswerSuccess.LinkedControl = Nothing
		Me.chbAnswerSuccess.Name = "chbAnswerSuccess"
		Me.chbAnswerSuccess.UseVisualStyleBackColor = True
		Me.chbAnswerSuccess.xInitial = 0
		Me.chbAnswerSuccess.yInitial = 0
		'
		'tboGSMPIN
		'
		resources.ApplyResources(Me.tboGSMPIN, "tboGSMPIN")
		Me.tboGSMPIN.Name = "tboGSMPIN"
		Me.tboGSMPIN.xInitial = 0
		Me.tboGSMPIN.yInitial = 0
		'
		'chbGSMPIN
		'
		resources.ApplyResources(Me.chbGSMPIN, "chbGSMPIN")
		Me.chbGSMPIN.LinkedControl = Nothing
		Me.chbGSMPIN.Name = "chbGSMPIN"
		Me.chbGSMPIN.UseVisualStyleBackColor = True
		Me.chbGSMPIN.xInitial = 0
		Me.chbGSMPIN.yInitial = 0
		'
		'tboAnswerProtectedPIN
		'
		resources.ApplyResources(Me.tboAnswerProtectedPIN, "tboAnswerProtectedPIN")
		Me.tboAnswerProtectedPIN.Name = "tboAnswerProtectedPIN"
		Me.tboAnswerProtectedPIN.xInitial = 0
		Me.tboAnswerProtectedPIN.yInitial = 0
		'
		'tboAnswerNotProtectedPIN
		'
		resources.ApplyResources(Me.tboAnswerNotProtectedPIN, "tboAnswerNotProtectedPIN")
		Me.tboAnswerNotProtectedPIN.Name = "tboAnswerNotProtectedPIN"
		Me.tboAnswerNotProtectedPIN.xInitial = 0
		Me.tboAnswerNotProtectedPIN.yInitial = 0
		'
		'lblAnswerNotProtectedPIN
		'
		resources.ApplyResources(Me.lblAnswerNotProtectedPIN, "lblAnswerNotProtectedPIN")
		Me.lblAnswerNotProtectedPIN.LinkedControl = Nothing
		Me.lblAnswerNotProtectedPIN.Name = "lblAnswerNotProtectedPIN"
		Me.lblAnswerNotProtectedPIN.xInitial = 0
		Me.lblAnswerNotProtectedPIN.yInitial = 0
		'
		'lblAnswerProtectedPIN
		'
		resources.ApplyResources(Me.lblAnswerProtectedPIN, "lblAnswerProtectedPIN")
		Me.lblAnswerProtectedPIN.LinkedControl = Nothing
		Me.lblAnswerProtectedPIN.Name = "lblAnswerProtectedPIN"
		Me.lblAnswerProtectedPIN.xInitial = 0
		Me.lblAnswerProtectedPIN.yInitial = 0
		'
		'tboPINStatusRequest
		'
		resources.ApplyResources(Me.tboPINStatusRequest, "tboPINStatusRequest")
		Me.tboPINStatusRequest.Name = "tboPINStatusRequest"
		Me.tboPINStatusRequest.xInitial = 0
		Me.tboPINStatusRequest.yInitial = 0
		'
		'lblPINStatusRequest
		'
		resources.ApplyResources(Me.lblPINStatusRequest, "lblPINStatusRequest")
		Me.lblPINStatusRequest.LinkedControl = Nothing
		Me.lblPINStatusRequest.Name = "lblPINStatusRequest"
		Me.lblPINStatusRequest.xInitial = 0
		Me.lblPINStatusRequest.yInitial = 0
		'
		'cboPINonSIM
		'
		Me.cboPINonSIM.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
		Me.cboPINonSIM.FormattingEnabled = True
		resources.ApplyResources(Me.cboPINonSIM, "cboPINonSIM")
		Me.cboPINonSIM.Name = "cboPINonSIM"
		Me.cboPINonSIM.xInitial = 0
		Me.cboPINonSIM.yInitial = 0
		'
		'lblPINonSIM
		'
		resources.ApplyResources(Me.lblPINonSIM, "lblPINonSIM")
		Me.lblPINonSIM.LinkedControl = Nothing
		Me.lblPINonSIM.Name = "lblPINonSIM"
		Me.lblPINonSIM.xInitial = 0
		Me.lblPINonSIM.yInitial = 0
		'
		'Panel2
		'
		resources.ApplyResources(Me.Panel2, "Panel2")
		Me.Panel2.Controls.Add(Me.chbGSMPIN)
		Me.Panel2.Controls.Add(Me.lblPINonSIM)
		Me.Panel2.Controls.Add(Me.chbAnswerSuccess)
		Me.Panel2.Controls.Add(Me.lblPINStatusRequest)
		Me.Panel2.Controls.Add(Me.lblAnswerProtectedPIN)
		Me.Panel2.Controls.Add(Me.lblAnswerNotProtectedPIN)
		Me.Panel2.Name = "Panel2"
		'
		'Panel3
		'
		resources.ApplyResources(Me.Panel3, "Panel3")
		Me.Panel3.Controls.Add(Me.tboAnswerSuccess)
		Me.Panel3.Controls.Add(Me.cboPINonSIM)
		Me.Panel3.Controls.Add(Me.tboPINStatusRequest)
		Me.Panel3.Controls.Add(Me.tboGSMPIN)
		Me.Panel3.Controls.Add(Me.tboAnswerNotProtectedPIN)
		Me.Panel3.Controls.Add(Me.tboAnswerProtectedPIN)
		Me.Panel3.Name = "Panel3"
		'
		'PINHandlerControl
		'
		resources.ApplyResources(Me, "$this")
		Me.HasEnbleDisableCheckBox = True
		Me.Name = "PINHandlerControl"
		Me.grpCommSettings.ResumeLayout(False)
		Me.grpCommSettings.PerformLayout()
		Me.Panel2.ResumeLayout(False)
		Me.Panel2.PerformLayout()
		Me.Panel3.ResumeLayout(False)
		Me.Panel3.PerformLayout()
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
	Friend WithEvents tboAnswerSuccess As DynTextBox
	Friend WithEvents chbAnswerSuccess As DynCheckBox
	Friend WithEvents tboGSMPIN As DynTextBox
	Friend WithEvents chbGSMPIN As DynCheckBox
	Friend WithEvents tboAnswerProtectedPIN As DynTextBox
	Friend WithEvents tboAnswerNotProtectedPIN As DynTextBox
	Friend WithEvents lblAnswerNotProtectedPIN As DynLabel
	Friend WithEvents lblAnswerProtectedPIN As DynLabel
	Friend WithEvents tboPINStatusRequest As DynTextBox
	Friend WithEvents lblPINStatusRequest As DynLabel
	Friend WithEvents cboPINonSIM As DynComboBox
	Friend WithEvents lblPINonSIM As DynLabel
	Friend WithEvents Panel3 As System.Windows.Forms.Panel
	Friend WithEvents Panel2 As System.Windows.Forms.Panel

End Class
