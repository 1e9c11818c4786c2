Partial Class dlgClockSynchronisation
    Inherits System.Windows.Forms.Form

    Friend WithEvents lblSeconds As System.Windows.Forms.Label
    Friend WithEvents lblSynchronisationWindow As System.Windows.Forms.Label
    Friend WithEvents lblSynchronisationLimit As System.Windows.Forms.Label
    Friend WithEvents chkSynchronisationLockout As System.Windows.Forms.CheckBox
    Friend WithEvents lblSynchronisationLockout As System.Windows.Forms.Label
    Friend WithEvents nudSynchronisationLimit As System.Windows.Forms.NumericUpDown
    Friend WithEvents cboSynchronisationWindow As System.Windows.Forms.ComboBox
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents erpClockSynchronisation As System.Windows.Forms.ErrorProvider

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer
#Region "Windows Form Designer generated code "
    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgClockSynchronisation))
        Me.lblSynchronisationWindow = New System.Windows.Forms.Label()
        Me.lblSeconds = New System.Windows.Forms.Label()
        Me.lblSynchronisationLimit = New System.Windows.Forms.Label()
        Me.lblSynchronisationLockout = New System.Windows.Forms.Label()
        Me.chkSynchronisationLockout = New System.Windows.Forms.CheckBox()
        Me.nudSynchronisationLimit = New System.Windows.Forms.NumericUpDown()
        Me.cboSynchronisationWindow = New System.Windows.Forms.ComboBox()
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.erpClockSynchronisation = New System.Windows.Forms.ErrorProvider(Me.components)
        CType(Me.nudSynchronisationLimit, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TableLayoutPanel1.SuspendLayout()
        CType(Me.erpClockSynchronisation, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'lblSynchronisationWindow
        '
        resources.ApplyResources(Me.lblSynchronisationWindow, "lblSynchronisationWindow")
        Me.lblSynchronisationWindow.Name = "lblSynchronisationWindow"
        '
        'lblSeconds
        '
        resources.ApplyResources(Me.lblSeconds, "lblSeconds")
        Me.lblSeconds.Name = "lblSeconds"
        '
        'lblSynchronisationLimit
        '
        resources.ApplyResources(Me.lblSynchronisationLimit, "lblSynchronisationLimit")
        Me.lblSynchronisationLimit.Name = "lblSynchronisationLimit"
        '
        'lblSynchronisationLockout
        '
        resources.ApplyResources(Me.lblSynchronisationLockout, "lblSynchronisationLockout")
        Me.lblSynchronisationLockout.Name = "lblSynchronisationLockout"
        '
        'chkSynchronisationLockout
        '
        resources.ApplyResources(Me.chkSynchronisationLockout, "chkSynchronisationLockout")
        Me.chkSynchronisationLockout.Name = "chkSynchronisationLockout"
        Me.chkSynchronisationLockout.UseVisualStyleBackColor = True
        '
        'nudSynchronisationLimit
        '
        resources.ApplyResources(Me.nudSynchronisationLimit, "nudSynchronisationLimit")
        Me.nudSynchronisationLimit.Name = "nudSynchronisationLimit"
        '
        'cboSynchronisationWindow
        '
        Me.cboSynchronisationWindow.FormattingEnabled = True
        resources.ApplyResources(Me.cboSynchronisationWindow, "cboSynchronisationWindow")
        Me.cboSynchronisationWindow.Name = "cboSynchronisationWindow"
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.OK_Button.Name = "OK_Button"
        '
        'erpClockSynchronisation
        '
        Me.erpClockSynchronisation.ContainerControl = Me
        '
        'dlgClockSynchronisation
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.lblSynchronisationLimit)
        Me.Controls.Add(Me.nudSynchronisationLimit)
        Me.Controls.Add(Me.lblSeconds)
        Me.Controls.Add(Me.lblSynchronisationWindow)
        Me.Controls.Add(Me.cboSynchronisationWindow)
        Me.Controls.Add(Me.lblSynchronisationLockout)
        Me.Controls.Add(Me.chkSynchronisationLockout)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgClockSynchronisation"
        Me.ShowInTaskbar = False
        CType(Me.nudSynchronisationLimit, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TableLayoutPanel1.ResumeLayout(False)
        CType(Me.erpClockSynchronisation, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region

End Class
