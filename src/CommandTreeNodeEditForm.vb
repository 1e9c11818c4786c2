Imports System.ComponentModel

Imports NORLANIA.MAP.Licensing

Public Class CommandTreeNodeEditForm

    Private m_TreeIconImageList As ImageList = Nothing

    '//************************************************************************
    '/// Summary:
    '///     Erstellt eine neue <c>CommandTreeNodeEditForm</c> Instanz.
    '///
    '/// Remarks:
    '///     Standard Konstruktor.
    '///
    '//************************************************************************
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        '//---------------------------------------------------------------------
        '// Add any initialization after the InitializeComponent() call.
        '//---------------------------------------------------------------------
        If ((Not IsNothing(NORLANIA.General.Common.AppDataPath.EntryAssembly)) AndAlso
            (Not NORLANIA.General.Common.ApplicationConfiguration.AllowDefaultConstruction)) Then
            'This Form Constructor is currently disabled.
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If

    End Sub

    '//************************************************************************
    '/// Summary:
    '///     Erstellt eine neue <c>CommandTreeNodeEditForm</c> Instanz.
    '///
    '/// Remarks:
    '///     Konstruktor dieser Klasse.
    '///
    '/// Parameters:
    '///     [in] ATreeIconImageList : Instanz des treeIconImageList-Array.
    Public Sub New(ByRef ATreeIconImageList As ImageList)
        Me.New()
        Dim i As Integer = 0

        '//---------------------------------------------------------------------
        '// Merke die Referenz zur Array-Instanz.
        m_TreeIconImageList = ATreeIconImageList
        TreeIconPictureBox.Image = m_TreeIconImageList.Images(0)

        '//---------------------------------------------------------------------
        '// FÖllen der Icon combobox.
        For i = 0 To (ATreeIconImageList.Images.Count \ 2) - 1
            TreeIconComboBox.Items.Add(ATreeIconImageList.Images.Keys(i))
        Next
        TreeIconComboBox.SelectedIndex = 0


        '//---------------------------------------------------------------------
        '// FÖllen der CommandType combobox.
        CommandTypeComboBox.Items.Add(GuiCmdBase.CommandTypes.Folder.ToString)
        CommandTypeComboBox.Items.Add(GuiCmdBase.CommandTypes.ExecutableFolder.ToString)
        CommandTypeComboBox.Items.Add(GuiCmdBase.CommandTypes.ReadCmd.ToString)
        CommandTypeComboBox.Items.Add(GuiCmdBase.CommandTypes.WriteCmd.ToString)
        CommandTypeComboBox.Items.Add(GuiCmdBase.CommandTypes.TraceableWriteCmd.ToString)
        CommandTypeComboBox.Items.Add(GuiCmdBase.CommandTypes.ExecuteCmd.ToString)
        ' This raises CommandTypeComboBox_SelectedIndexChanged. Folder is selected, so the icon is
        ' forced to index 0 and disabled. The icon list must already be filled at this point.
        CommandTypeComboBox.SelectedIndex = 0

        ' Fill the UserGroup combobox
        UserGroupComboBox.Items.Add(LicenseClass.UserGroups.OEM.ToString())
        UserGroupComboBox.Items.Add(LicenseClass.UserGroups.Superuser.ToString())
        UserGroupComboBox.Items.Add(LicenseClass.UserGroups.OEM_Service.ToString())
        UserGroupComboBox.Items.Add(LicenseClass.UserGroups.Service.ToString())
        UserGroupComboBox.Items.Add(LicenseClass.UserGroups.Trace.ToString())
        UserGroupComboBox.Items.Add(LicenseClass.UserGroups.Area_2.ToString())
        UserGroupComboBox.Items.Add(LicenseClass.UserGroups.Area_3.ToString())
        UserGroupComboBox.Items.Add(LicenseClass.UserGroups.Area_4.ToString())
        UserGroupComboBox.Items.Add(LicenseClass.UserGroups.Area_5.ToString())
        UserGroupComboBox.Items.Add(LicenseClass.UserGroups.Area_6.ToString())
        UserGroupComboBox.SelectedIndex = 0

    End Sub

    '//************************************************************************
    '/// Summary:
    '///     Setzte die Daten des Detnview Items im Dialog.
    '///
    '/// Remarks:
    '///
    '/// Parameters:
    '///     [in] ACommandTreeNode : Instance des Baumknotens.
    Public Sub SetDlgData(ByRef ACommandTreeNode As CommandTreeNode)
        ' The user group is matched by its string, which must equal one of the enum names listed
        ' in the constructor.
        UserGroupComboBox.SelectedItem = ACommandTreeNode.UserGroup
        CommandNameTextBox.Text = ACommandTreeNode.TreeItemName
        ' Setting the type first lets the handler adjust the icon, and the next line then restores
        ' the stored icon. TreeItemIcon must lie within the listed range, or the assignment
        ' throws.
        CommandTypeComboBox.SelectedItem = ACommandTreeNode.TreeItemType.ToString
        TreeIconComboBox.SelectedIndex = ACommandTreeNode.TreeItemIcon
        TreeLabelTextBox.Text = ACommandTreeNode.TreeItemLabel
        CommentTextBox.Text = ACommandTreeNode.TreeItemComment
    End Sub
    Public Sub GetDlgData(ByRef ACommandTreeNode As CommandTreeNode)
        ACommandTreeNode.UserGroup = CStr(UserGroupComboBox.SelectedItem)
        ACommandTreeNode.TreeItemName = CommandNameTextBox.Text
        ' The combo holds enum names, so the selected text converts back to the same command type.
        ACommandTreeNode.TreeItemType = GuiCmdBase.CCommandTypes(CStr(CommandTypeComboBox.SelectedItem))
        ACommandTreeNode.TreeItemIcon = TreeIconComboBox.SelectedIndex
        ACommandTreeNode.TreeItemLabel = TreeLabelTextBox.Text
        ACommandTreeNode.TreeItemComment = CommentTextBox.Text
    End Sub

    '//************************************************************************
    '/// Summary:
    '///     Setzte das Icon des Detnview Items im Dialog unter Berücksichtigung
    '///     des Icon Typs (Ordner, Funktionsaufruf, ...)
    '///
    '/// Remarks:
    '///
    '/// Parameters:
    '///     [in] sender : Ereignissender der aufgerufenen Funktion.
    '///     [in] e : Instance des Funktionsparameter.
    Private Sub CommandTypeComboBox_SelectedIndexChanged(sender As Object, e As EventArgs) _
            Handles CommandTypeComboBox.SelectedIndexChanged

        '//---------------------------------------------------------------------
        '// Prüfen ob Treeicon bei Folder-Typen immer sein default-Bild bekommt.
        Select Case CommandTypeComboBox.SelectedIndex
            ' Compares the list position with enum values, so the order of the Add calls below
            ' must keep matching the numeric values of GuiCmdBase.CommandTypes.
            Case GuiCmdBase.CommandTypes.Folder,
                 GuiCmdBase.CommandTypes.ExecutableFolder
                TreeIconComboBox.SelectedIndex = 0
                TreeIconComboBox.Enabled = False

            Case Else
                If (TreeIconComboBox.SelectedIndex = 0) Then
                    ' Moves off the default icon at index 0 and re-enables the icon choice. Index
                    ' 1 exists only if the image list holds at least four images.
                    TreeIconComboBox.SelectedIndex = 1
                    TreeIconComboBox.Enabled = True
                End If
        End Select

    End Sub

    '//************************************************************************
    '/// Summary:
    '///     Setzte das Icon des Detnview Items im Dialog nach Auswahl, in der
    '///     selected indexchanged Funktion.
    '///
    '/// Remarks:
    '///
    '/// Parameters:
    '///     [in] sender : Ereignissender der aufgerufenen Funktion.
    '///     [in] e : Instance des Funktionsparameter.
    Private Sub TreeIconComboBox_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) _
            Handles TreeIconComboBox.SelectedIndexChanged
        TreeIconPictureBox.Image = m_TreeIconImageList.Images(TreeIconComboBox.SelectedIndex)
    End Sub

    '//************************************************************************
    '/// Summary:
    '///     Validiert den Label und setzt den "++" in den Textstring.
    '///
    '/// Remarks:
    '///
    '/// Parameters:
    '///     [in] sender : Ereignissender der aufgerufenen Funktion.
    '///     [in] e : Instance des Funktionsparameter.
    Private Sub TreeLabelTextBox_Validating(ByVal sender As Object, ByVal e As System.ComponentModel.CancelEventArgs) _
            Handles TreeLabelTextBox.Validating
        ' The length check guards Substring. A label of zero or one character is replaced by "++"
        ' alone, so "x" becomes "++", while "Main" becomes "++Main". Validation never cancels
        ' focus.
        If (1 < TreeLabelTextBox.Text.Length) Then
            If ("++" <> TreeLabelTextBox.Text.Substring(0, 2)) Then
                TreeLabelTextBox.Text = "++" + TreeLabelTextBox.Text
            End If
        Else
            TreeLabelTextBox.Text = "++"
        End If
    End Sub

End Class
