<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgTimeDate
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.txtDate = New System.Windows.Forms.TextBox()
        Me.lblDateFormat = New System.Windows.Forms.Label()
        Me.lblTime = New System.Windows.Forms.Label()
        Me.txtTime = New System.Windows.Forms.TextBox()
        Me.lblTimeFormat = New System.Windows.Forms.Label()
        Me.cmdPCTime = New System.Windows.Forms.Button()
        Me.lblDeviation = New System.Windows.Forms.Label()
        Me.txtDeviation = New System.Windows.Forms.TextBox()
        Me.lblDeviationUnit = New System.Windows.Forms.Label()
        Me.chkWriteDeviation = New System.Windows.Forms.CheckBox()
        Me.lblClockStatus = New System.Windows.Forms.Label()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.erpTimeDate = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.erpTimeDate, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblDate
        '
        Me.lblDate.AutoSize = True
        Me.lblDate.Location = New System.Drawing.Point(12, 15)
        Me.lblDate.Name = "lblDate"
        Me.lblDate.Size = New System.Drawing.Size(33, 13)
        Me.lblDate.TabIndex = 0
        Me.lblDate.Text = "Date:"
        '
        'txtDate
        '
        Me.txtDate.Location = New System.Drawing.Point(120, 12)
        Me.txtDate.MaxLength = 10
        Me.txtDate.Name = "txtDate"
        Me.txtDate.Size = New System.Drawing.Size(90, 20)
        Me.txtDate.TabIndex = 1
        '
        'lblDateFormat
        '
        Me.lblDateFormat.AutoSize = True
        Me.lblDateFormat.Location = New System.Drawing.Point(230, 15)
        Me.lblDateFormat.Name = "lblDateFormat"
        Me.lblDateFormat.Size = New System.Drawing.Size(69, 13)
        Me.lblDateFormat.TabIndex = 2
        Me.lblDateFormat.Text = "(yyyy-MM-dd)"
        '
        'lblTime
        '
        Me.lblTime.AutoSize = True
        Me.lblTime.Location = New System.Drawing.Point(12, 41)
        Me.lblTime.Name = "lblTime"
        Me.lblTime.Size = New System.Drawing.Size(33, 13)
        Me.lblTime.TabIndex = 3
        Me.lblTime.Text = "Time:"
        '
        'txtTime
        '
        Me.txtTime.Location = New System.Drawing.Point(120, 38)
        Me.txtTime.MaxLength = 8
        Me.txtTime.Name = "txtTime"
        Me.txtTime.Size = New System.Drawing.Size(90, 20)
        Me.txtTime.TabIndex = 4
        '
        'lblTimeFormat
        '
        Me.lblTimeFormat.AutoSize = True
        Me.lblTimeFormat.Location = New System.Drawing.Point(230, 41)
        Me.lblTimeFormat.Name = "lblTimeFormat"
        Me.lblTimeFormat.Size = New System.Drawing.Size(60, 13)
        Me.lblTimeFormat.TabIndex = 5
        Me.lblTimeFormat.Text = "(HH:mm:ss)"
        '
        'cmdPCTime
        '
        Me.cmdPCTime.Location = New System.Drawing.Point(120, 64)
        Me.cmdPCTime.Name = "cmdPCTime"
        Me.cmdPCTime.Size = New System.Drawing.Size(90, 23)
        Me.cmdPCTime.TabIndex = 6
        Me.cmdPCTime.Text = "PC time"
        Me.cmdPCTime.UseVisualStyleBackColor = True
        '
        'lblDeviation
        '
        Me.lblDeviation.AutoSize = True
        Me.lblDeviation.Location = New System.Drawing.Point(12, 99)
        Me.lblDeviation.Name = "lblDeviation"
        Me.lblDeviation.Size = New System.Drawing.Size(102, 13)
        Me.lblDeviation.TabIndex = 7
        Me.lblDeviation.Text = "Deviation from UTC:"
        '
        'txtDeviation
        '
        Me.txtDeviation.Location = New System.Drawing.Point(120, 96)
        Me.txtDeviation.MaxLength = 5
        Me.txtDeviation.Name = "txtDeviation"
        Me.txtDeviation.Size = New System.Drawing.Size(90, 20)
        Me.txtDeviation.TabIndex = 8
        '
        'lblDeviationUnit
        '
        Me.lblDeviationUnit.AutoSize = True
        Me.lblDeviationUnit.Location = New System.Drawing.Point(230, 99)
        Me.lblDeviationUnit.Name = "lblDeviationUnit"
        Me.lblDeviationUnit.Size = New System.Drawing.Size(23, 13)
        Me.lblDeviationUnit.TabIndex = 9
        Me.lblDeviationUnit.Text = "min"
        '
        'chkWriteDeviation
        '
        Me.chkWriteDeviation.AutoSize = True
        Me.chkWriteDeviation.Location = New System.Drawing.Point(120, 122)
        Me.chkWriteDeviation.Name = "chkWriteDeviation"
        Me.chkWriteDeviation.Size = New System.Drawing.Size(134, 17)
        Me.chkWriteDeviation.TabIndex = 10
        Me.chkWriteDeviation.Text = "Write the deviation too"
        Me.chkWriteDeviation.UseVisualStyleBackColor = True
        '
        'lblClockStatus
        '
        Me.lblClockStatus.Location = New System.Drawing.Point(12, 148)
        Me.lblClockStatus.Name = "lblClockStatus"
        Me.lblClockStatus.Size = New System.Drawing.Size(300, 56)
        Me.lblClockStatus.TabIndex = 11
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(156, 212)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(75, 23)
        Me.cmdOk.TabIndex = 12
        Me.cmdOk.Text = "OK"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'cmdCancel
        '
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Location = New System.Drawing.Point(237, 212)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.Size = New System.Drawing.Size(75, 23)
        Me.cmdCancel.TabIndex = 13
        Me.cmdCancel.Text = "Cancel"
        Me.cmdCancel.UseVisualStyleBackColor = True
        '
        'erpTimeDate
        '
        Me.erpTimeDate.ContainerControl = Me
        '
        'dlgTimeDate
        '
        Me.AcceptButton = Me.cmdOk
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.ClientSize = New System.Drawing.Size(324, 247)
        Me.Controls.Add(Me.lblDate)
        Me.Controls.Add(Me.txtDate)
        Me.Controls.Add(Me.lblDateFormat)
        Me.Controls.Add(Me.lblTime)
        Me.Controls.Add(Me.txtTime)
        Me.Controls.Add(Me.lblTimeFormat)
        Me.Controls.Add(Me.cmdPCTime)
        Me.Controls.Add(Me.lblDeviation)
        Me.Controls.Add(Me.txtDeviation)
        Me.Controls.Add(Me.lblDeviationUnit)
        Me.Controls.Add(Me.chkWriteDeviation)
        Me.Controls.Add(Me.lblClockStatus)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.cmdCancel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgTimeDate"
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.Text = "Time and date"
        CType(Me.erpTimeDate, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblDate As System.Windows.Forms.Label
    Friend WithEvents txtDate As System.Windows.Forms.TextBox
    Friend WithEvents lblDateFormat As System.Windows.Forms.Label
    Friend WithEvents lblTime As System.Windows.Forms.Label
    Friend WithEvents txtTime As System.Windows.Forms.TextBox
    Friend WithEvents lblTimeFormat As System.Windows.Forms.Label
    Friend WithEvents cmdPCTime As System.Windows.Forms.Button
    Friend WithEvents lblDeviation As System.Windows.Forms.Label
    Friend WithEvents txtDeviation As System.Windows.Forms.TextBox
    Friend WithEvents lblDeviationUnit As System.Windows.Forms.Label
    Friend WithEvents chkWriteDeviation As System.Windows.Forms.CheckBox
    Friend WithEvents lblClockStatus As System.Windows.Forms.Label
    Friend WithEvents cmdOk As System.Windows.Forms.Button
    Friend WithEvents cmdCancel As System.Windows.Forms.Button
    Friend WithEvents erpTimeDate As System.Windows.Forms.ErrorProvider
End Class
