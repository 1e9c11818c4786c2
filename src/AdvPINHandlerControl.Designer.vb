<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class AdvPINHandlerControl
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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(AdvPINHandlerControl))
        Me.lblPINonSIM = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.cboPINonSIM = New NORLANIA.dMAP110.Client.Forms.DynComboBox(Me.components)
        Me.lblPINStatusRequest = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboPINStatusRequest = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.lblAnswerProtectedPIN = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.lblAnswerNotProtectedPIN = New NORLANIA.dMAP110.Client.Forms.DynLabel(Me.components)
        Me.tboAnswerNotProtectedPIN = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.tboAnswerProtectedPIN = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.chbGSMPIN = New NORLANIA.dMAP110.Client.Forms.DynCheckBox(Me.components)
        Me.tboGSMPIN = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.chbAnswerSuccess = New NORLANIA.dMAP110.Client.Forms.DynCheckBox(Me.components)
        Me.tboAnswerSuccess = New NORLANIA.dMAP110.Client.Forms.DynTextBox(Me.components)
        Me.Panel1 = New System.Windows.Forms.Panel
        Me.Panel2 = New System.Windows.Forms.Panel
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
        'lblPINonSIM
        '
        resources.ApplyResources(Me.lblPINonSIM, "lblPINonSIM")
        Me.lblPINonSIM.LinkedControl = Nothing
        Me.lblPINonSIM.Name = "lblPINonSIM"
        Me.lblPINonSIM.xInitial = 0
        Me.lblPINonSIM.yInitial = 0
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
        'lblPINStatusRequest
        '
        resources.ApplyResources(Me.lblPINStatusRequest, "lblPINStatusRequest")
        Me.lblPINStatusRequest.LinkedControl = Nothing
        Me.lblPINStatusRequest.Name = "lblPINStatusRequest"
        Me.lblPINStatusRequest.xInitial = 0
        Me.lblPINStatusRequest.yInitial = 0
        '
        'tboPINStatusRequest
        '
        resources.ApplyResources(Me.tboPINStatusRequest, "tboPINStatusRequest")
        Me.tboPINStatusRequest.Name = "tboPINStatusRequest"
        Me.tboPINStatusRequest.xInitial = 0
        Me.tboPINStatusRequest.yInitial = 0
        '
        'lblAnswerProtectedPIN
        '
        resources.ApplyResources(Me.lblAnswerProtectedPIN, "lblAnswerProtectedPIN")
        Me.lblAnswerProtectedPIN.LinkedControl = Nothing
        Me.lblAnswerProtectedPIN.Name = "lblAnswerProtectedPIN"
        Me.lblAnswerProtectedPIN.xInitial = 0
        Me.lblAnswerProtectedPIN.yInitial = 0
        '
        'lblAnswerNotProtectedPIN
        '
        resources.ApplyResources(Me.lblAnswerNotProtectedPIN, "lblAnswerNotProtectedPIN")
        Me.lblAnswerNotProtectedPIN.LinkedControl = Nothing
        Me.lblAnswerNotProtectedPIN.Name = "lblAnswerNotProtectedPIN"
        Me.lblAnswerNotProtectedPIN.xInitial = 0
        Me.lblAnswerNotProtectedPIN.yInitial = 0
        '
        'tboAnswerNotProtectedPIN
        '
        resources.ApplyResources(Me.tboAnswerNotProtectedPIN, "tboAnswerNotProtectedPIN")
        Me.tboAnswerNotProtectedPIN.Name = "tboAnswerNotProtectedPIN"
        Me.tboAnswerNotProtectedPIN.xInitial = 0
        Me.tboAnswerNotProtectedPIN.yInitial = 0
        '
        'tboAnswerProtectedPIN
        '
        resources.ApplyResources(Me.tboAnswerProtectedPIN, "tboAnswerProtectedPIN")
        Me.tboAnswerProtectedPIN.Name = "tboAnswerProtectedPIN"
        Me.tboAnswerProtectedPIN.xInitial = 0
        Me.tboAnswerProtectedPIN.yInitial = 0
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
        'tboGSMPIN
        '
        resources.ApplyResources(Me.tboGSMPIN, "tboGSMPIN")
        Me.tboGSMPIN.Name = "tboGSMPIN"
        Me.tboGSMPIN.xInitial = 0
        Me.tboGSMPIN.yInitial = 0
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
        'tboAnswerSuccess
        '
        resources.ApplyResources(Me.tboAnswerSuccess, "tboAnswerSuccess")
        Me.tboAnswerSuccess.Name = "tboAnswerSuccess"
        Me.tboAnswerSuccess.xInitial = 0
        Me.tboAnswerSuccess.yInitial = 0
        '
        'Panel1
        '
        resources.ApplyResources(Me.Panel1, "Panel1")
        Me.Panel1.Controls.Add(Me.lblPINStatusRequest)
        Me.Panel1.Controls.Add(Me.lblPINonSIM)
        Me.Panel1.Controls.Add(Me.lblAnswerProtectedPIN)
        Me.Panel1.Controls.Add(Me.chbAnswerSuccess)
        Me.Panel1.Controls.Add(Me.lblAnswerNotProtectedPIN)
        Me.Panel1.Controls.Add(Me.chbGSMPIN)
        Me.Panel1.Name = "Panel1"
        '
        'Panel2
        '
        resources.ApplyResources(Me.Panel2, "Panel2")
        Me.Panel2.Controls.Add(Me.tboPINStatusRequest)
        Me.Panel2.Controls.Add(Me.cboPINonSIM)
        Me.Panel2.Controls.Add(Me.tboAnswerNotProtectedPIN)
        Me.Panel2.Controls.Add(Me.tboAnswerSuccess)
        Me.Panel2.Controls.Add(Me.tboAnswerProtectedPIN)
        Me.Panel2.Controls.Add(Me.tboGSMPIN)
        Me.Panel2.Name = "Panel2"
        '
        'AdvPINHandlerControl
        '
        resources.ApplyResources(Me, "$this")
        Me.HasEnbleDisableCheckBox = True
        Me.Name = "AdvPINHandlerControl"
        Me.grpCommSettings.ResumeLayout(False)
        Me.grpCommSettings.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents cboPINonSIM As NORLANIA.dMAP110.Client.Forms.DynComboBox
    Friend WithEvents lblPINonSIM As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboAnswerNotProtectedPIN As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblAnswerNotProtectedPIN As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents lblAnswerProtectedPIN As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboPINStatusRequest As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents lblPINStatusRequest As NORLANIA.dMAP110.Client.Forms.DynLabel
    Friend WithEvents tboAnswerProtectedPIN As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents tboAnswerSuccess As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents chbAnswerSuccess As NORLANIA.dMAP110.Client.Forms.DynCheckBox
    Friend WithEvents tboGSMPIN As NORLANIA.dMAP110.Client.Forms.DynTextBox
    Friend WithEvents chbGSMPIN As NORLANIA.dMAP110.Client.Forms.DynCheckBox
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents Panel1 As System.Windows.Forms.Panel

End Class
