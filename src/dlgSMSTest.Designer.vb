<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgSMSTest
    Inherits NORLANIA.MAP.Client.GUILayer.Windows.CommandExecutionDialogBase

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
        Me.components = New System.ComponentModel.Container
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgSMSTest))
        Me.btnCtrlZ = New System.Windows.Forms.Button
        Me.btnCR = New System.Windows.Forms.Button
        Me.cbLockCallingAtMsgString = New System.Windows.Forms.CheckBox
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.txtPhoneNumber = New System.Windows.Forms.TextBox
        Me.lbMsgText = New System.Windows.Forms.Label
        Me.lbPhoneNumber = New System.Windows.Forms.Label
        Me.txtMsgText = New System.Windows.Forms.TextBox
        Me.lbCallingAtMsgString = New System.Windows.Forms.Label
        Me.gbStatus = New System.Windows.Forms.GroupBox
        Me.lbStatusImage = New System.Windows.Forms.Label
        Me.ImageListStatus = New System.Windows.Forms.ImageList(Me.components)
        Me.lbStatus = New System.Windows.Forms.Label
        Me.btnSend = New System.Windows.Forms.Button
        Me.btnStatus = New System.Windows.Forms.Button
        Me.btnClose = New System.Windows.Forms.Button
        Me.lbCallingAtMsgStringInfo = New System.Windows.Forms.Label
        Me.txtCallingAtMsgString = New NORLANIA.dMAP110.Client.Forms.AscTextbox
        Me.gbStatus.SuspendLayout()
        Me.SuspendLayout()
        '
        'btnCtrlZ
        '
        resources.ApplyResources(Me.btnCtrlZ, "btnCtrlZ")
        Me.btnCtrlZ.Name = "btnCtrlZ"
        Me.btnCtrlZ.Tag = "DisabledByReadCommand"
        '
        'btnCR
        '
        resources.ApplyResources(Me.btnCR, "btnCR")
        Me.btnCR.Name = "btnCR"
        Me.btnCR.Tag = "DisabledByReadCommand"
        '
        'cbLockCallingAtMsgString
        '
        resources.ApplyResources(Me.cbLockCallingAtMsgString, "cbLockCallingAtMsgString")
        Me.cbLockCallingAtMsgString.ImageList = Me.ImageList1
        Me.cbLockCallingAtMsgString.Name = "cbLockCallingAtMsgString"
        Me.cbLockCallingAtMsgString.Tag = "DisabledByReadCommand"
        '
        'ImageList1
        '
        Me.ImageList1.ImageStream = CType(resources.GetObject("ImageList1.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Red
        Me.ImageList1.Images.SetKeyName(0, "")
        Me.ImageList1.Images.SetKeyName(1, "")
        '
        'txtPhoneNumber
        '
        resources.ApplyResources(Me.txtPhoneNumber, "txtPhoneNumber")
        Me.txtPhoneNumber.Name = "txtPhoneNumber"
        '
        'lbMsgText
        '
        resources.ApplyResources(Me.lbMsgText, "lbMsgText")
        Me.lbMsgText.Name = "lbMsgText"
        '
        'lbPhoneNumber
        '
        resources.ApplyResources(Me.lbPhoneNumber, "lbPhoneNumber")
        Me.lbPhoneNumber.Name = "lbPhoneNumber"
        '
        'txtMsgText
        '
        resources.ApplyResources(Me.txtMsgText, "txtMsgText")
        Me.txtMsgText.Name = "txtMsgText"
        '
        'lbCallingAtMsgString
        '
        resources.ApplyResources(Me.lbCallingAtMsgString, "lbCallingAtMsgString")
        Me.lbCallingAtMsgString.Name = "lbCallingAtMsgString"
        '
        'gbStatus
        '
        Me.gbStatus.Controls.Add(Me.lbStatusImage)
        Me.gbStatus.Controls.Add(Me.lbStatus)
        resources.ApplyResources(Me.gbStatus, "gbStatus")
        Me.gbStatus.Name = "gbStatus"
        Me.gbStatus.TabStop = False
        '
        'lbStatusImage
        '
        resources.ApplyResources(Me.lbStatusImage, "lbStatusImage")
        Me.lbStatusImage.ImageList = Me.ImageListStatus
        Me.lbStatusImage.Name = "lbStatusImage"
        '
        'ImageListStatus
        '
        Me.ImageListStatus.ImageStream = CType(resources.GetObject("ImageListStatus.ImageStream"), System.Windows.Forms.ImageListStreamer)
        Me.ImageListStatus.TransparentColor = System.Drawing.Color.Transparent
        Me.ImageListStatus.Images.SetKeyName(0, "")
        Me.ImageListStatus.Images.SetKeyName(1, "")
        Me.ImageListStatus.Images.SetKeyName(2, "refresh.png")
        '
        'lbStatus
        '
        resources.ApplyResources(Me.lbStatus, "lbStatus")
        Me.lbStatus.Name = "lbStatus"
        '
        'btnSend
        '
        resources.ApplyResources(Me.btnSend, "btnSend")
        Me.btnSend.Name = "btnSend"
        '
        'btnStatus
        '
        resources.ApplyResources(Me.btnStatus, "btnStatus")
        Me.btnStatus.Name = "btnStatus"
        '
        'btnClose
        '
        Me.btnClose.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.btnClose, "btnClose")
        Me.btnClose.Name = "btnClose"
        '
        'lbCallingAtMsgStringInfo
        '
        resources.ApplyResources(Me.lbCallingAtMsgStringInfo, "lbCallingAtMsgStringInfo")
        Me.lbCallingAtMsgStringInfo.Name = "lbCallingAtMsgStringInfo"
        '
        'txtCallingAtMsgString
        '
        Me.txtCallingAtMsgString.binaryText = ""
        Me.txtCallingAtMsgString.BinMaxLength = 32767
        resources.ApplyResources(Me.txtCallingAtMsgString, "txtCallingAtMsgString")
        Me.txtCallingAtMsgString.Name = "txtCallingAtMsgString"
        '
        'dlgSMSTest
        '
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.btnClose
        Me.ControlBox = True
        Me.Controls.Add(Me.lbCallingAtMsgStringInfo)
        Me.Controls.Add(Me.btnClose)
        Me.Controls.Add(Me.gbStatus)
        Me.Controls.Add(Me.btnSend)
        Me.Controls.Add(Me.btnStatus)
        Me.Controls.Add(Me.btnCtrlZ)
        Me.Controls.Add(Me.btnCR)
        Me.Controls.Add(Me.cbLockCallingAtMsgString)
        Me.Controls.Add(Me.txtPhoneNumber)
        Me.Controls.Add(Me.lbMsgText)
        Me.Controls.Add(Me.lbPhoneNumber)
        Me.Controls.Add(Me.txtMsgText)
        Me.Controls.Add(Me.lbCallingAtMsgString)
        Me.Controls.Add(Me.txtCallingAtMsgString)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.Name = "dlgSMSTest"
        Me.ShowIcon = False
        Me.SizeGripStyle = System.Windows.Forms.SizeGripStyle.Hide
        Me.gbStatus.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents btnCtrlZ As System.Windows.Forms.Button
    Friend WithEvents btnCR As System.Windows.Forms.Button
    Friend WithEvents cbLockCallingAtMsgString As System.Windows.Forms.CheckBox
    Friend WithEvents txtPhoneNumber As System.Windows.Forms.TextBox
    Friend WithEvents lbMsgText As System.Windows.Forms.Label
    Friend WithEvents lbPhoneNumber As System.Windows.Forms.Label
    Friend WithEvents txtMsgText As System.Windows.Forms.TextBox
    Friend WithEvents lbCallingAtMsgString As System.Windows.Forms.Label
    Friend WithEvents txtCallingAtMsgString As NORLANIA.dMAP110.Client.Forms.AscTextbox
    Friend WithEvents gbStatus As System.Windows.Forms.GroupBox
    Friend WithEvents lbStatusImage As System.Windows.Forms.Label
    Friend WithEvents lbStatus As System.Windows.Forms.Label
    Friend WithEvents btnSend As System.Windows.Forms.Button
    Friend WithEvents btnStatus As System.Windows.Forms.Button
    Friend WithEvents btnClose As System.Windows.Forms.Button
    Friend WithEvents lbCallingAtMsgStringInfo As System.Windows.Forms.Label
    Friend WithEvents ImageListStatus As System.Windows.Forms.ImageList
    Friend WithEvents ImageList1 As System.Windows.Forms.ImageList
End Class
