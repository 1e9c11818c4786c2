<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgProfileBufferSelector1
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgProfileBufferSelector1))
        Me.tlpOkCancel = New System.Windows.Forms.TableLayoutPanel()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.grpTimeBaseMode = New System.Windows.Forms.GroupBox()
        Me.rbLocalTime = New System.Windows.Forms.RadioButton()
        Me.rbNormalTime = New System.Windows.Forms.RadioButton()
        Me.pnlCommand = New System.Windows.Forms.Panel()
        Me.pnlTimeBaseMode = New System.Windows.Forms.Panel()
        Me.pnlBufferSelector = New System.Windows.Forms.Panel()
        Me.ctrlProfileBufferSelector1 = New NORLANIA.dMAP110.Client.Forms.dMAP110ProfileBufferSelector1Control()
        Me.tlpOkCancel.SuspendLayout()
        Me.grpTimeBaseMode.SuspendLayout()
        Me.pnlCommand.SuspendLayout()
        Me.pnlTimeBaseMode.SuspendLayout()
        Me.pnlBufferSelector.SuspendLayout()
        Me.SuspendLayout()
        '
        'tlpOkCancel
        '
        resources.ApplyResources(Me.tlpOkCancel, "tlpOkCancel")
        Me.tlpOkCancel.Controls.Add(Me.cmdOk, 0, 0)
        Me.tlpOkCancel.Controls.Add(Me.cmdCancel, 1, 0)
        Me.tlpOkCancel.Name = "tlpOkCancel"
        '
        'cmdOk
        '
        resources.ApplyResources(Me.cmdOk, "cmdOk")
        Me.cmdOk.Name = "cmdOk"
        '
        'cmdCancel
        '
        resources.ApplyResources(Me.cmdCancel, "cmdCancel")
        Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.cmdCancel.Name = "cmdCancel"
        '
        'grpTimeBaseMode
        '
        Me.grpTimeBaseMode.Controls.Add(Me.rbLocalTime)
        Me.grpTimeBaseMode.Controls.Add(Me.rbNormalTime)
        resources.ApplyResources(Me.grpTimeBaseMode, "grpTimeBaseMode")
        Me.grpTimeBaseMode.Name = "grpTimeBaseMode"
        Me.grpTimeBaseMode.TabStop = False
        '
        'rbLocalTime
        '
        resources.ApplyResources(Me.rbLocalTime, "rbLocalTime")
        Me.rbLocalTime.Name = "rbLocalTime"
        Me.rbLocalTime.TabStop = True
        Me.rbLocalTime.UseVisualStyleBackColor = True
        '
        'rbNormalTime
        '
        resources.ApplyResources(Me.rbNormalTime, "rbNormalTime")
        Me.rbNormalTime.Name = "rbNormalTime"
        Me.rbNormalTime.TabStop = True
        Me.rbNormalTime.UseVisualStyleBackColor = True
        '
        'pnlCommand
        '
        Me.pnlCommand.Controls.Add(Me.tlpOkCancel)
        resources.ApplyResources(Me.pnlCommand, "pnlCommand")
        Me.pnlCommand.Name = "pnlCommand"
        '
        'pnlTimeBaseMode
        '
        Me.pnlTimeBaseMode.Controls.Add(Me.grpTimeBaseMode)
        resources.ApplyResources(Me.pnlTimeBaseMode, "pnlTimeBaseMode")
        Me.pnlTimeBaseMode.Name = "pnlTimeBaseMode"
        '
        'pnlBufferSelector
        '
        Me.pnlBufferSelector.Controls.Add(Me.ctrlProfileBufferSelector1)
        resources.ApplyResources(Me.pnlBufferSelector, "pnlBufferSelector")
        Me.pnlBufferSelector.Name = "pnlBufferSelector"
        '
        'ctrlProfileBufferSelector1
        '
        Me.ctrlProfileBufferSelector1.ClockStatus = CType(-1, NORLANIA.MAP.Common.DlmsTypes.ClockStatusBits)
        resources.ApplyResources(Me.ctrlProfileBufferSelector1, "ctrlProfileBufferSelector1")
        Me.ctrlProfileBufferSelector1.FromToValidationError = Nothing
        Me.ctrlProfileBufferSelector1.Name = "ctrlProfileBufferSelector1"
        Me.ctrlProfileBufferSelector1.Selector1ParameterField = Nothing
        Me.ctrlProfileBufferSelector1.Selector1RestrictingObjectVisible = False
        '
        'dlgProfileBufferSelector1
        '
        Me.AcceptButton = Me.cmdOk
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.cmdCancel
        Me.Controls.Add(Me.pnlTimeBaseMode)
        Me.Controls.Add(Me.pnlBufferSelector)
        Me.Controls.Add(Me.pnlCommand)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgProfileBufferSelector1"
        Me.ShowInTaskbar = False
        Me.tlpOkCancel.ResumeLayout(False)
        Me.grpTimeBaseMode.ResumeLayout(False)
        Me.grpTimeBaseMode.PerformLayout()
        Me.pnlCommand.ResumeLayout(False)
        Me.pnlTimeBaseMode.ResumeLayout(False)
        Me.pnlBufferSelector.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents tlpOkCancel As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As Button
    Friend WithEvents ctrlProfileBufferSelector1 As dMAP110ProfileBufferSelector1Control
    Friend WithEvents grpTimeBaseMode As GroupBox
    Friend WithEvents rbLocalTime As RadioButton
    Friend WithEvents rbNormalTime As RadioButton
    Friend WithEvents pnlCommand As Panel
    Friend WithEvents pnlTimeBaseMode As Panel
    Friend WithEvents pnlBufferSelector As Panel
End Class
