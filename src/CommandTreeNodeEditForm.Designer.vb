<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class CommandTreeNodeEditForm
    Inherits System.Windows.Forms.Form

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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(CommandTreeNodeEditForm))
        Me.CommandNameLabel = New System.Windows.Forms.Label()
        Me.CommandNameTextBox = New System.Windows.Forms.TextBox()
        Me.CommandTypeLabel = New System.Windows.Forms.Label()
        Me.CommandTypeComboBox = New System.Windows.Forms.ComboBox()
        Me.UserGroupComboBox = New System.Windows.Forms.ComboBox()
        Me.UserGroupLabel = New System.Windows.Forms.Label()
        Me.TreeIconLabel = New System.Windows.Forms.Label()
        Me.TreeLabelTextBox = New System.Windows.Forms.TextBox()
        Me.TreeLabelLabel = New System.Windows.Forms.Label()
        Me.CommentTextBox = New System.Windows.Forms.TextBox()
        Me.CommentLabel = New System.Windows.Forms.Label()
        Me.OkButton = New System.Windows.Forms.Button()
        Me.CnclButton = New System.Windows.Forms.Button()
        Me.TreeIconComboBox = New System.Windows.Forms.ComboBox()
        Me.TreeIconPictureBox = New System.Windows.Forms.PictureBox()
        CType(Me.TreeIconPictureBox, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'CommandNameLabel
        '
        resources.ApplyResources(Me.CommandNameLabel, "CommandNameLabel")
        Me.CommandNameLabel.Name = "CommandNameLabel"
        '
        'CommandNameTextBox
        '
        resources.ApplyResources(Me.CommandNameTextBox, "CommandNameTextBox")
        Me.CommandNameTextBox.Name = "CommandNameTextBox"
        '
        'CommandTypeLabel
        '
        resources.ApplyResources(Me.CommandTypeLabel, "CommandTypeLabel")
        Me.CommandTypeLabel.Name = "CommandTypeLabel"
        '
        'CommandTypeComboBox
        '
        Me.CommandTypeComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.CommandTypeComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.CommandTypeComboBox, "CommandTypeComboBox")
        Me.CommandTypeComboBox.Name = "CommandTypeComboBox"
        '
        'UserGroupComboBox
        '
        Me.UserGroupComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        resources.ApplyResources(Me.UserGroupComboBox, "UserGroupComboBox")
        Me.UserGroupComboBox.FormattingEnabled = True
        Me.UserGroupComboBox.Name = "UserGroupComboBox"
        '
        'UserGroupLabel
        '
        resources.ApplyResources(Me.UserGroupLabel, "UserGroupLabel")
        Me.UserGroupLabel.Name = "UserGroupLabel"
        '
        'TreeIconLabel
        '
        resources.ApplyResources(Me.TreeIconLabel, "TreeIconLabel")
        Me.TreeIconLabel.Name = "TreeIconLabel"
        '
        'TreeLabelTextBox
        '
        resources.ApplyResources(Me.TreeLabelTextBox, "TreeLabelTextBox")
        Me.TreeLabelTextBox.Name = "TreeLabelTextBox"
        '
        'TreeLabelLabel
        '
        resources.ApplyResources(Me.TreeLabelLabel, "TreeLabelLabel")
        Me.TreeLabelLabel.Name = "TreeLabelLabel"
        '
        'CommentTextBox
        '
        Me.CommentTextBox.AcceptsReturn = True
        resources.ApplyResources(Me.CommentTextBox, "CommentTextBox")
        Me.CommentTextBox.Name = "CommentTextBox"
        '
        'CommentLabel
        '
        resources.ApplyResources(Me.CommentLabel, "CommentLabel")
        Me.CommentLabel.Name = "CommentLabel"
        '
        'OkButton
        '
        Me.OkButton.DialogResult = System.Windows.Forms.DialogResult.OK
        resources.ApplyResources(Me.OkButton, "OkButton")
        Me.OkButton.Name = "OkButton"
        '
        'CnclButton
        '
        Me.CnclButton.DialogResult = System.Windows.Forms.DialogResult.Cancel
        resources.ApplyResources(Me.CnclButton, "CnclButton")
        Me.CnclButton.Name = "CnclButton"
        '
        'TreeIconComboBox
        '
        Me.TreeIconComboBox.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.TreeIconComboBox.FormattingEnabled = True
        resources.ApplyResources(Me.TreeIconComboBox, "TreeIconComboBox")
        Me.TreeIconComboBox.Name = "TreeIconComboBox"
        '
        'TreeIconPictureBox
        '
        resources.ApplyResources(Me.TreeIconPictureBox, "TreeIconPictureBox")
        Me.TreeIconPictureBox.Name = "TreeIconPictureBox"
        Me.TreeIconPictureBox.TabStop = False
        '
        'CommandTreeNodeEditForm
        '
        Me.AcceptButton = Me.OkButton
        resources.ApplyResources(Me, "$this")
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.CancelButton = Me.CnclButton
        Me.Controls.Add(Me.TreeIconPictureBox)
        Me.Controls.Add(Me.TreeIconComboBox)
        Me.Controls.Add(Me.OkButton)
        Me.Controls.Add(Me.CnclButton)
        Me.Controls.Add(Me.CommentTextBox)
        Me.Controls.Add(Me.CommentLabel)
        Me.Controls.Add(Me.TreeLabelTextBox)
        Me.Controls.Add(Me.TreeLabelLabel)
        Me.Controls.Add(Me.TreeIconLabel)
        Me.Controls.Add(Me.UserGroupComboBox)
        Me.Controls.Add(Me.UserGroupLabel)
        Me.Controls.Add(Me.CommandTypeComboBox)
        Me.Controls.Add(Me.CommandTypeLabel)
        Me.Controls.Add(Me.CommandNameTextBox)
        Me.Controls.Add(Me.CommandNameLabel)
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "CommandTreeNodeEditForm"
        Me.ShowIcon = False
        Me.ShowInTaskbar = False
        CType(Me.TreeIconPictureBox, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CommandNameLabel As System.Windows.Forms.Label
    Friend WithEvents CommandNameTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommandTypeLabel As System.Windows.Forms.Label
    Friend WithEvents CommandTypeComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents UserGroupComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents UserGroupLabel As System.Windows.Forms.Label
    Friend WithEvents TreeIconLabel As System.Windows.Forms.Label
    Friend WithEvents TreeLabelTextBox As System.Windows.Forms.TextBox
    Friend WithEvents TreeLabelLabel As System.Windows.Forms.Label
    Friend WithEvents CommentTextBox As System.Windows.Forms.TextBox
    Friend WithEvents CommentLabel As System.Windows.Forms.Label
    Friend WithEvents OkButton As System.Windows.Forms.Button
    Friend WithEvents CnclButton As System.Windows.Forms.Button
    Friend WithEvents TreeIconComboBox As System.Windows.Forms.ComboBox
    Friend WithEvents TreeIconPictureBox As System.Windows.Forms.PictureBox
End Class
