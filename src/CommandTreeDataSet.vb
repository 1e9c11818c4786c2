' Seeds a typed command-tree data set with fixed rows as its tables initialize: a user-group
' hierarchy, one root tree item, and the names of the tree item types. The user-group initializer
' stores the top group row in a shared field. The tree-item initializer attaches the root item to
' that row, so the user-group table must initialize first. The tree-item table also keeps a
' next-ID counter that every row change updates.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing
Imports NORLANIA.dMAP110.Client.Forms.CommandTreeDataSet

Partial Class CommandTreeDataSet

#Region " Public Constants "

  Public Const TREEITEMNAME_BSITEST As String = "NORLANIATest"

#End Region

#Region " Private Fields "

  ''' <summary>
  ''' This field is shared across all instances, so each user-group initialization overwrites the
  ''' row that the next tree-item initialization will reference.
  ''' </summary>
  Private Shared s_RootUserGroupsRow As UserGroupsRow = Nothing

#End Region

  Partial Public Class UserGroupsDataTable

#Region " Private Methods "

    Private Sub UserGroupsDataTable_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
      Dim RootUserGroupsRow As UserGroupsRow = Nothing
      ' A new row that is never added to the table serves as the parent of the top group.
      RootUserGroupsRow = NewUserGroupsRow()
      RootUserGroupsRow = Me.AddUserGroupsRow(LicenseClass.UserGroups.NORLANIA.ToString, RootUserGroupsRow, 0, LicenseClass.UserGroupToStringFull(LicenseClass.UserGroups.NORLANIA))
      s_RootUserGroupsRow = RootUserGroupsRow
      ' Each assignment moves the parent down one level. Administrator hangs under NORLANIA and
      ' Sales_Support under Administrator, and the groups from Certification onward all become
      ' children of Sales_Support. The third argument numbers the groups 0 to 9 in the order they
      ' are added.
      RootUserGroupsRow = Me.AddUserGroupsRow(LicenseClass.UserGroups.Administrator.ToString, RootUserGroupsRow, 1, LicenseClass.UserGroupToStringFull(LicenseClass.UserGroups.Administrator))
      RootUserGroupsRow = Me.AddUserGroupsRow(LicenseClass.UserGroups.Sales_Support.ToString, RootUserGroupsRow, 2, LicenseClass.UserGroupToStringFull(LicenseClass.UserGroups.Sales_Support))
      Me.AddUserGroupsRow(LicenseClass.UserGroups.Certification.ToString, RootUserGroupsRow, 3, LicenseClass.UserGroupToStringFull(LicenseClass.UserGroups.Certification))
      Me.AddUserGroupsRow(LicenseClass.UserGroups.Engineering.ToString, RootUserGroupsRow, 4, LicenseClass.UserGroupToStringFull(LicenseClass.UserGroups.Engineering))
      Me.AddUserGroupsRow(LicenseClass.UserGroups.Installation.ToString, RootUserGroupsRow, 5, LicenseClass.UserGroupToStringFull(LicenseClass.UserGroups.Installation))
      Me.AddUserGroupsRow(LicenseClass.UserGroups.Reader.ToString, RootUserGroupsRow, 6, LicenseClass.UserGroupToStringFull(LicenseClass.UserGroups.Reader))
      Me.AddUserGroupsRow(LicenseClass.UserGroups.Field_Inspection.ToString, RootUserGroupsRow, 7, LicenseClass.UserGroupToStringFull(LicenseClass.UserGroups.Field_Inspection))
      Me.AddUserGroupsRow(LicenseClass.UserGroups.Consumer.ToString, RootUserGroupsRow, 8, LicenseClass.UserGroupToStringFull(LicenseClass.UserGroups.Consumer))
      Me.AddUserGroupsRow(LicenseClass.UserGroups.DemoBase.ToString, RootUserGroupsRow, 9, LicenseClass.UserGroupToStringFull(LicenseClass.UserGroups.DemoBase))
    End Sub

#End Region

  End Class

  Partial Public Class TreeItemsDataTable

#Region " Private Fields "

    ''' <summary>
    ''' Holds one more than the highest ID seen in the first column of any changed row. It starts at
    ''' 0, so the root item receives ID 0.
    ''' </summary>
    Private m_NewTreeItemID As Integer = 0

#End Region

#Region " Public Read Only Properties "

    ReadOnly Property NewTreeItemID As String
      Get
        Return Me.m_NewTreeItemID.ToString
      End Get
    End Property

#End Region

#Region " Private Methods "

    Private Sub TreeItemsDataTable_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
      Dim RootTreeItemsRow As TreeItemsRow = Nothing
      RootTreeItemsRow = NewTreeItemsRow()
      ' Uses the counter's current value, which is 0 on a fresh table, and links the item to the
      ' shared top group row. That row is Nothing if the user-group table has not initialized yet.
      Me.AddTreeItemsRow(NewTreeItemID, RootTreeItemsRow, 0, s_RootUserGroupsRow, "Root", GuiCmdBase.CommandTypes.Folder.ToString, "+++Development Root Folder", 0, "Dummy Root Tree Item for Navigation and Constraint Consistency")
    End Sub

    ''' <summary>
    ''' Fires on both adds and edits, and the counter only ever rises. For example, after rows with
    ''' IDs 0 and 5 the counter is 6, and a later row with ID 3 leaves it at 6.
    ''' </summary>
    Private Sub TreeItemsDataTable_RowChanged(sender As Object, e As DataRowChangeEventArgs) Handles Me.RowChanged
      Dim TreeItemIDInt As Integer = 0
      If Not (TypeOf (e.Row.Item(0)) Is DBNull) Then
        TreeItemIDInt = CInt(e.Row.Item(0))
        If TreeItemIDInt >= Me.m_NewTreeItemID Then
          Me.m_NewTreeItemID = TreeItemIDInt + 1
        End If
      End If
    End Sub

#End Region

  End Class

  Partial Public Class TreeItemTypesDataTable

#Region " Private Methods "

    Private Sub TreeItemTypesDataTable_Initialized(sender As Object, e As EventArgs) Handles Me.Initialized
      ' Add all enumerated TreeItemsType (GuiCmdBase.CommandTypes) at this location
      Me.AddTreeItemTypesRow(GuiCmdBase.CommandTypes.Folder.ToString)
      Me.AddTreeItemTypesRow(GuiCmdBase.CommandTypes.ExecutableFolder.ToString)
      Me.AddTreeItemTypesRow(GuiCmdBase.CommandTypes.ReadCmd.ToString)
      Me.AddTreeItemTypesRow(GuiCmdBase.CommandTypes.WriteCmd.ToString)
      Me.AddTreeItemTypesRow(GuiCmdBase.CommandTypes.TraceableWriteCmd.ToString)
      Me.AddTreeItemTypesRow(GuiCmdBase.CommandTypes.ExecuteCmd.ToString)
    End Sub

#End Region

  End Class

  Partial Public Class UserGroupsRow

  End Class

  Partial Public Class TreeItemsRow

  End Class

  Partial Public Class TreeItemTypesRow

  End Class

End Class
