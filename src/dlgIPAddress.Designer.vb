<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class dlgIPAddress
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(dlgIPAddress))
        Me.TableLayoutPanel1 = New System.Windows.Forms.TableLayoutPanel()
        Me.OK_Button = New System.Windows.Forms.Button()
        Me.Cancel_Button = New System.Windows.Forms.Button()
        Me.IpTextBoxRemote = New NORLANIA.dMAP110.Client.Forms.IPTextBox()
        Me.GroupBoxFixedIP = New System.Windows.Forms.GroupBox()
        Me.lblRemote = New System.Windows.Forms.Label()
        Me.GroupBoxDynamicIP = New System.Windows.Forms.GroupBox()
        Me.lblGateway = New System.Windows.Forms.Label()
        Me.LblSubnetMask = New System.Windows.Forms.Label()
        Me.lblIPAddress = New System.Windows.Forms.Label()
        Me.IpTextBox3 = New NORLANIA.dMAP110.Client.Forms.IPTextBox()
        Me.IpTextBox2 = New NORLANIA.dMAP110.Client.Forms.IPTextBox()
        Me.IpTextBox1 = New NORLANIA.dMAP110.Client.Forms.IPTextBox()
        Me.TableLayoutPanel1.SuspendLayout()
        Me.GroupBoxFixedIP.SuspendLayout()
        Me.GroupBoxDynamicIP.SuspendLayout()
        Me.SuspendLayout()
        '
        'TableLayoutPanel1
        '
        resources.ApplyResources(Me.TableLayoutPanel1, "TableLayoutPanel1")
        Me.TableLayoutPanel1.Controls.Add(Me.OK_Button, 0, 0)
        Me.TableLayoutPanel1.Controls.Add(Me.Cancel_Button, 1, 0)
        Me.TableLayoutPanel1.Name = "TableLayoutPanel1"
        '
        'OK_Button
        '
        resources.ApplyResources(Me.OK_Button, "OK_Button")
        Me.OK_Button.Name = "OK_Button"
        '
        'Cancel_Button
        '
        resources.ApplyResources(Me.Cancel_Button, "Cancel_Button")
        Me.Cancel_Button.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Cancel_Button.Name = "Cancel_Button"
        '
        'IpTextBoxRemote
        '
        Me.IpTextBoxRemote.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.IpTextBoxRemote, "IpTextBoxRemote")
        Me.IpTextBoxRemote.Name = "IpTextBoxRemote"
        '
        'GroupBoxFixedIP
        '
        Me.GroupBoxFixedIP.Controls.Add(Me.lblRemote)
        Me.GroupBoxFixedIP.Controls.Add(Me.IpTextBoxRemote)
        resources.ApplyResources(Me.GroupBoxFixedIP, "GroupBoxFixedIP")
        Me.GroupBoxFixedIP.Name = "GroupBoxFixedIP"
        Me.GroupBoxFixedIP.TabStop = False
        '
        'lblRemote
        '
        resources.ApplyResources(Me.lblRemote, "lblRemote")
        Me.lblRemote.Name = "lblRemote"
        '
        'GroupBoxDynamicIP
        '
        Me.GroupBoxDynamicIP.Controls.Add(Me.lblGateway)
        Me.GroupBoxDynamicIP.Controls.Add(Me.LblSubnetMask)
        Me.GroupBoxDynamicIP.Controls.Add(Me.lblIPAddress)
        Me.GroupBoxDynamicIP.Controls.Add(Me.IpTextBox3)
        Me.GroupBoxDynamicIP.Controls.Add(Me.IpTextBox2)
        Me.GroupBoxDynamicIP.Controls.Add(Me.IpTextBox1)
        resources.ApplyResources(Me.GroupBoxDynamicIP, "GroupBoxDynamicIP")
        Me.GroupBoxDynamicIP.Name = "GroupBoxDynamicIP"
        Me.GroupBoxDynamicIP.TabStop = False
        '
        'lblGateway
        '
        resources.ApplyResources(Me.lblGateway, "lblGateway")
        Me.lblGateway.Name = "lblGateway"
        '
        'LblSubnetMask
        '
        resources.ApplyResources(Me.LblSubnetMask, "LblSubnetMask")
        Me.LblSubnetMask.Name = "LblSubnetMask"
        '
        'lblIPAddress
        '
        resources.ApplyResources(Me.lblIPAddress, "lblIPAddress")
        Me.lblIPAddress.Name = "lblIPAddress"
        '
        'IpTextBox3
        '
        Me.IpTextBox3.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.IpTextBox3, "IpTextBox3")
        Me.IpTextBox3.Name = "IpTextBox3"
        '
        'IpTextBox2
        '
        Me.IpTextBox2.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.IpTextBox2, "IpTextBox2")
        Me.IpTextBox2.Name = "IpTextBox2"
        '
        'IpTextBox1
        '
        Me.IpTextBox1.BackColor = System.Drawing.SystemColors.Window
        resources.ApplyResources(Me.IpTextBox1, "IpTextBox1")
        Me.IpTextBox1.Name = "IpTextBox1"
        '
        'dlgIPAddress
        '
        Me.AcceptButton = Me.OK_Button
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.Cancel_Button
        Me.Controls.Add(Me.GroupBoxDynamicIP)
        Me.Controls.Add(Me.GroupBoxFixedIP)
        Me.Controls.Add(Me.TableLayoutPanel1)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "dlgIPAddress"
        Me.ShowInTaskbar = False
        Me.TableLayoutPanel1.ResumeLayout(False)
        Me.GroupBoxFixedIP.ResumeLayout(False)
        Me.GroupBoxFixedIP.PerformLayout()
        Me.GroupBoxDynamicIP.ResumeLayout(False)
        Me.GroupBoxDynamicIP.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents TableLayoutPanel1 As System.Windows.Forms.TableLayoutPanel
    Friend WithEvents OK_Button As System.Windows.Forms.Button
    Friend WithEvents Cancel_Button As System.Windows.Forms.Button
    Friend WithEvents IpTextBoxRemote As IPTextBox
    Friend WithEvents GroupBoxFixedIP As System.Windows.Forms.GroupBox
    Friend WithEvents GroupBoxDynamicIP As System.Windows.Forms.GroupBox
    Friend WithEvents IpTextBox3 As IPTextBox
    Friend WithEvents IpTextBox2 As IPTextBox
    Friend WithEvents IpTextBox1 As IPTextBox
    Friend WithEvents lblRemote As Label
    Friend WithEvents lblIPAddress As Label
    Friend WithEvents lblGateway As Label
    Friend WithEvents LblSubnetMask As Label
End Class
