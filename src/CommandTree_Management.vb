' Keeps a command tree in a typed dataset and stores it as an XML file in a working folder, and
' shows that tree as editable TreeView nodes. CommandTreeManagement is built with the folder, and
' Load then fills the dataset while Save writes it back; both report failure by message box and a
' False result. CommandTreeNode mirrors one TreeItemsRow: SetData copies a row into the node, and
' GetData writes the node's fields and sibling position back. Each change to a general property
' rebuilds the node text through the ShowDetails setter. The shared insert and delete helpers
' change the view and set its Tag to DATA_MODIFIED_LABEL, so callers can detect unsaved edits.
Imports NORLANIA.dMAP110.Common

Public Class CommandTreeManagement

#Region "Variables"
  ''' <summary>
  ''' Load and Save join this folder with the dataset's LOCAL_FILE_NAME to get the one file they
  ''' read and write.
  ''' </summary>
  Private m_WorkingFolder As String = Nothing

  Private m_CommandTree As CommandTreeDataSetV1 = Nothing
  Private m_BlCommandManager As Server.IBlController = Nothing

  Private m_Tracer As General.Common.TracingClass = Nothing
#End Region

#Region "Properties"

  Public ReadOnly Property WorkingFolder As String
    Get
      Return m_WorkingFolder
    End Get
  End Property

  Public ReadOnly Property CommandTree As CommandTreeDataSetV1
    Get
      Return m_CommandTree
    End Get
  End Property

  Private ReadOnly Property BlCommandManager As Server.IBlController
    Get
      Return m_BlCommandManager
    End Get
  End Property

  Private ReadOnly Property Tracer As General.Common.TracingClass
    Get
      Return m_Tracer
    End Get
  End Property

#End Region

#Region "Management"
  <CLSCompliant(False)>
  Public Sub New(ByVal aWorkingFolder As String, ByVal aBlCommandManager As Server.IBlController)
    m_Tracer = New General.Common.TracingClass(Me.GetType().Name, General.Common.TracingDataSet.Owners.Tools, True, True)
    m_Tracer.Trace("New", General.Common.TracingDataSet.VerboseLevels.Normal)

    m_WorkingFolder = aWorkingFolder
    m_BlCommandManager = aBlCommandManager
    ' The dataset starts empty and holds no rows until Load succeeds.
    m_CommandTree = New CommandTreeDataSetV1
  End Sub

  Public Function Load() As Boolean
    Dim Loaded As Boolean = False

    Try

      ' Ignoring inline schema means the typed dataset's own schema decides how the XML is read.
      CommandTree.ReadXml(System.IO.Path.Combine(WorkingFolder, CommandTree.LOCAL_FILE_NAME), System.Data.XmlReadMode.IgnoreSchema)
      ' Marks every loaded row as unchanged, so that later change tracking shows only edits made
      ' after the load.
      CommandTree.AcceptChanges()
      Loaded = True

    Catch ex As Exception
      ' Any exception, such as a missing file or bad XML, ends here; the file name replaces the
      ' %FILE token in the message and Load returns False.
      MsgBox(MessageCenter.GetMessage("IDS_XMLDATA_LOAD_ERROR").Replace("%FILE", CommandTree.LOCAL_FILE_NAME), MsgBoxStyle.Critical)
    End Try

    Return Loaded
  End Function

  Public Function Save() As Boolean
    Dim Saved As Boolean = False

    Try

      ' Writes without schema to match how Load reads, replacing the file's earlier contents.
      CommandTree.WriteXml(System.IO.Path.Combine(WorkingFolder, CommandTree.LOCAL_FILE_NAME), System.Data.XmlWriteMode.IgnoreSchema)
      Saved = True

    Catch ex As Exception
      MsgBox(MessageCenter.GetMessage("IDS_XMLDATA_SAVE_ERROR").Replace("%FILE", CommandTree.LOCAL_FILE_NAME), MsgBoxStyle.Critical)
    End Try

    Return Saved
  End Function

#End Region

End Class


Public Class CommandTreeNode
  Inherits TreeNode

#Region "Variables"
  ''' <summary>
  ''' Stored in the owning TreeView's Tag to mark that the tree differs from what was loaded.
  ''' </summary>
  Public Const DATA_MODIFIED_LABEL As String = "modified"

  Private m_UserGroup As String = ""
  Private m_TreeItemName As String = ""
  Private m_TreeItemType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.Folder
  Private m_TreeItemLabel As String = ""
  Private m_TreeItemIcon As Integer = 0
  Private m_TreeItemComment As String = ""

  Private m_DataTranslation As Translation = Nothing
  ''' <summary>
  ''' The text that is shown. It equals the raw label when no translation is set.
  ''' </summary>
  Private m_TreeItemTranslatedLabel As String = ""

  Private m_ShowDetails As Boolean = False
#End Region

#Region "Properties general"

  Public Property UserGroup As String
    Get
      Return m_UserGroup
    End Get
    Set
      m_UserGroup = Value
      ' Assigning the current value again only rebuilds Text and BackColor from the new field
      ' values.
      ShowDetails = m_ShowDetails
    End Set
  End Property

  Public Property TreeItemName As String
    Get
      Return m_TreeItemName
    End Get
    Set
      m_TreeItemName = Value
      ShowDetails = m_ShowDetails
    End Set
  End Property

  Public Property TreeItemType As GuiCmdBase.CommandTypes
    Get
      Return m_TreeItemType
    End Get
    Set
      m_TreeItemType = Value
      ShowDetails = m_ShowDetails
    End Set
  End Property

  Public Property TreeItemLabel As String
    Get
      Return m_TreeItemLabel
    End Get
    Set
      m_TreeItemLabel = Value
      ' The lookup uses the current name and type, so those must be set before the label to get
      ' the right translation.
      If m_DataTranslation IsNot Nothing Then
        m_TreeItemTranslatedLabel = m_DataTranslation.TranslateTreeText(CommandType, m_TreeItemName, m_TreeItemLabel)
      Else
        m_TreeItemTranslatedLabel = m_TreeItemLabel
      End If
      ShowDetails = m_ShowDetails
    End Set
  End Property

  Public Property TreeItemIcon As Integer
    Get
      Return m_TreeItemIcon
    End Get
    Set
      ' Setting the same index for both states keeps the icon unchanged when the node is selected.
      m_TreeItemIcon = Value
      Me.ImageIndex = m_TreeItemIcon
      Me.SelectedImageIndex = m_TreeItemIcon
    End Set
  End Property

  Public Property TreeItemComment As String
    Get
      Return m_TreeItemComment
    End Get
    Set
      m_TreeItemComment = Value
      Me.ToolTipText = m_TreeItemComment
    End Set
  End Property

  Public ReadOnly Property CommandName As String
    Get
      Return m_TreeItemName
    End Get
  End Property

  Public ReadOnly Property CommandType As GuiCmdBase.CommandTypes
    Get
      Return m_TreeItemType
    End Get
  End Property

  ''' <summary>
  ''' True for every type except Folder, so an ExecutableFolder counts as executable.
  ''' </summary>
  Public ReadOnly Property CommandIsExecutable() As Boolean
    Get
      Return GuiCmdBase.CommandTypes.Folder <> m_TreeItemType
    End Get
  End Property

  Public ReadOnly Property CommandFolderIsExecutable() As Boolean
    Get
      Return GuiCmdBase.CommandTypes.ExecutableFolder = m_TreeItemType
    End Get
  End Property

  ''' <summary>
  ''' Assign this before SetData or TreeItemLabel. Setting it alone does not translate or redraw
  ''' anything.
  ''' </summary>
  Public WriteOnly Property DataTranslation As Translation
    Set
      m_DataTranslation = Value
    End Set
  End Property

  Public WriteOnly Property ShowDetails As Boolean
    Set
      m_ShowDetails = Value
      ' Reset on each call so that a yellow highlight from an earlier call does not stay.
      Me.BackColor = System.Drawing.Color.Transparent
      If m_ShowDetails Then
        ' Example: group "Admin", type Folder, name "Tools" and translated "Werkzeuge" give
        ' [Admin] Folder : Tools - "Werkzeuge".
        Me.Text = "[" + UserGroup + "] " & CommandType.ToString() & " : " + CommandName + " - """ + m_TreeItemTranslatedLabel + """"
        ' Yellow marks labels that the translation left unchanged, which includes every label when
        ' no translation is set.
        If m_TreeItemTranslatedLabel = m_TreeItemLabel Then
          Me.BackColor = System.Drawing.Color.Yellow
        Else
          ' The first two characters of the label are treated as a prefix. Example: for label
          ' "01Open" translated to "Öffnen", "Open" differs from "Öffnen", so the stored label
          ' becomes "01Öffnen" and the view is marked modified. The node must then belong to a
          ' TreeView.
          If m_TreeItemTranslatedLabel <> Mid(m_TreeItemLabel, 3) Then
            m_TreeItemLabel = Mid(m_TreeItemLabel, 1, 2) + m_TreeItemTranslatedLabel
            Me.TreeView.Tag = DATA_MODIFIED_LABEL
          End If
        End If

      Else
        Me.Text = m_TreeItemTranslatedLabel
      End If
    End Set
  End Property

  Public Sub SetData(ByRef ATreeItemsRow As CommandTreeDataSet.TreeItemsRow, ByVal DoShowdetails As Boolean)
    m_UserGroup = ATreeItemsRow.UserGroup
    m_TreeItemName = ATreeItemsRow.TreeItemName
    ' The row stores the type as text, and GetData writes it back with ToString.
    m_TreeItemType = GuiCmdBase.CCommandTypes(ATreeItemsRow.TreeItemType)
    m_TreeItemLabel = ATreeItemsRow.TreeItemLabel
    m_TreeItemIcon = ATreeItemsRow.TreeItemIcon
    m_TreeItemComment = ATreeItemsRow.Comment

    ' The fields are set directly, without the property setters, so the text is built only once,
    ' by ShowDetails below.
    If m_DataTranslation IsNot Nothing Then
      m_TreeItemTranslatedLabel = m_DataTranslation.TranslateTreeText(CommandType, m_TreeItemName, m_TreeItemLabel)
    Else
      m_TreeItemTranslatedLabel = m_TreeItemLabel
    End If

    ' This can rewrite m_TreeItemLabel with the translated text, which a later GetData then saves.
    ShowDetails = DoShowdetails

    Me.ImageIndex = m_TreeItemIcon
    Me.SelectedImageIndex = m_TreeItemIcon
    Me.ToolTipText = m_TreeItemComment
  End Sub

  Public Sub GetData(ByRef ATreeItemsRow As CommandTreeDataSet.TreeItemsRow)
    ' The node's index among its siblings becomes the stored position, so the order in the view is
    ' the order that is saved.
    ATreeItemsRow.TreeItemLocPos = Index
    ATreeItemsRow.UserGroup = m_UserGroup
    ATreeItemsRow.TreeItemName = m_TreeItemName
    ATreeItemsRow.TreeItemType = m_TreeItemType.ToString
    ATreeItemsRow.TreeItemLabel = m_TreeItemLabel
    ATreeItemsRow.TreeItemIcon = m_TreeItemIcon
    ATreeItemsRow.Comment = m_TreeItemComment
  End Sub

  Public Overrides Function Clone() As Object
    ' The base clone creates the derived type and clones the child nodes, so the cast holds; the
    ' custom fields must then be copied by hand.
    Dim CloneNode As CommandTreeNode = DirectCast(MyBase.Clone(), CommandTreeNode)
    CloneNode.m_DataTranslation = m_DataTranslation
    CloneNode.m_UserGroup = m_UserGroup
    CloneNode.m_TreeItemName = m_TreeItemName
    CloneNode.m_TreeItemType = m_TreeItemType
    CloneNode.m_TreeItemLabel = m_TreeItemLabel
    CloneNode.m_TreeItemTranslatedLabel = m_TreeItemTranslatedLabel
    CloneNode.m_TreeItemIcon = m_TreeItemIcon
    CloneNode.m_TreeItemComment = m_TreeItemComment
    Return CloneNode
  End Function

#End Region

#Region "Commands"
  Public Enum TreeNodeInsertModes
    MoveBefore = 0
    MoveAfter
    CopyBefore
    CopyAfter
  End Enum

  ''' <summary>
  ''' Copies or moves AnInsertCommandTreeNode next to the reference node, or inside it when the
  ''' reference is a folder, and returns the inserted clone. Callers must use the returned node,
  ''' because a move inserts a clone and not the original.
  ''' </summary>
  Public Shared Function s_InsertCommandTreeNode(ByRef ATreeView As TreeView, ByRef AReferenceCommandTreeNode As CommandTreeNode, ByRef AnInsertCommandTreeNode As CommandTreeNode, ByVal AnInsertMode As TreeNodeInsertModes) As CommandTreeNode
    Dim lTreeView As TreeView = Nothing
    Dim lCopyCommandTreeNode As CommandTreeNode = Nothing
    Dim lDeleteMeFromOriginal As Boolean = False

    If Not AnInsertCommandTreeNode Is Nothing Then

      lTreeView = ATreeView
      lTreeView.Tag = DATA_MODIFIED_LABEL
      ' The clone is taken before any removal, so the node that is inserted is always a new
      ' object.
      lCopyCommandTreeNode = AnInsertCommandTreeNode.Clone

      Select Case AnInsertMode

        Case TreeNodeInsertModes.CopyAfter, TreeNodeInsertModes.CopyBefore
        Case TreeNodeInsertModes.MoveBefore, TreeNodeInsertModes.MoveAfter
          ' remove original
          lDeleteMeFromOriginal = True

          ' do NOT remove original when destinatio is a folder of the same
          If Not (AReferenceCommandTreeNode Is Nothing) And
             ((AnInsertCommandTreeNode.TreeItemType = GuiCmdBase.CommandTypes.Folder) Or
             (AnInsertCommandTreeNode.TreeItemType = GuiCmdBase.CommandTypes.ExecutableFolder)) Then
            ' When a folder is moved to a place inside its own subtree, the original is kept, so
            ' the move acts as a copy.
            If s_SubNodeIsFound(AnInsertCommandTreeNode.Nodes, AReferenceCommandTreeNode) = True Then
              lDeleteMeFromOriginal = False
            End If
          End If

          If lDeleteMeFromOriginal = True Then

            ' Root nodes live in the view's collection, and the others live in their parent's
            ' collection.
            If AnInsertCommandTreeNode.Parent Is Nothing Then
              lTreeView.Nodes.Remove(AnInsertCommandTreeNode)
            Else
              AnInsertCommandTreeNode.Parent.Nodes.Remove(AnInsertCommandTreeNode)
            End If

          End If

      End Select

      ' add to new position
      If AReferenceCommandTreeNode Is Nothing Then
        ' insert at the end
        lTreeView.Nodes.Insert(lTreeView.Nodes.Count, lCopyCommandTreeNode)
      Else
        ' A folder as reference makes the node its last child, whatever the before or after mode,
        ' and the folder is then expanded.
        If (AReferenceCommandTreeNode.TreeItemType = GuiCmdBase.CommandTypes.Folder) Or
           (AReferenceCommandTreeNode.TreeItemType = GuiCmdBase.CommandTypes.ExecutableFolder) Then
          AReferenceCommandTreeNode.Nodes.Insert(AReferenceCommandTreeNode.Nodes.Count, lCopyCommandTreeNode)
          AReferenceCommandTreeNode.Expand()
        Else

          Select Case AnInsertMode

            Case TreeNodeInsertModes.CopyBefore, TreeNodeInsertModes.MoveBefore
              If AReferenceCommandTreeNode.Parent Is Nothing Then
                ' Index is read after any removal. Example: with siblings A, B, C, moving A after
                ' C removes A, C now has index 1, and the insert at 2 gives B, C, A.
                lTreeView.Nodes.Insert(AReferenceCommandTreeNode.Index, lCopyCommandTreeNode)
              Else
                AReferenceCommandTreeNode.Parent.Nodes.Insert(AReferenceCommandTreeNode.Index, lCopyCommandTreeNode)
              End If

            Case TreeNodeInsertModes.CopyAfter, TreeNodeInsertModes.MoveAfter
              If AReferenceCommandTreeNode.Parent Is Nothing Then
                lTreeView.Nodes.Insert(AReferenceCommandTreeNode.Index + 1, lCopyCommandTreeNode)
              Else
                AReferenceCommandTreeNode.Parent.Nodes.Insert(AReferenceCommandTreeNode.Index + 1, lCopyCommandTreeNode)
              End If
          End Select

        End If
      End If
      lTreeView.SelectedNode = lCopyCommandTreeNode

    End If

    ' Returns Nothing and leaves the view unchanged when AnInsertCommandTreeNode is Nothing.
    Return lCopyCommandTreeNode
  End Function

  Public Shared Sub s_DeleteCommandTreeNode(ByRef ADeleteCommandTreeNode As CommandTreeNode)
    ' The node must belong to a TreeView, because its TreeView is used both for the Tag and for
    ' the removal.
    ADeleteCommandTreeNode.TreeView.Tag = DATA_MODIFIED_LABEL
    ADeleteCommandTreeNode.TreeView.Nodes.Remove(ADeleteCommandTreeNode)
  End Sub

  ''' <summary>
  ''' A depth-first search by reference identity that stops at the first match. An empty collection
  ''' gives False.
  ''' </summary>
  Private Shared Function s_SubNodeIsFound(ByRef ANodeCollection As TreeNodeCollection, ByRef ASubNode As TreeNode) As Boolean
    Dim TreeNode As TreeNode = Nothing
    Dim IsFound As Boolean = False
    For Each TreeNode In ANodeCollection
      If TreeNode Is ASubNode Then
        IsFound = True
      Else
        If TreeNode.Nodes.Count > 0 Then
          ' The subtree result overwrites IsFound, and the check below ends the loop as soon as it
          ' is True.
          IsFound = s_SubNodeIsFound(TreeNode.Nodes, ASubNode)
        End If
      End If
      If IsFound Then
        Exit For
      End If
    Next
    Return IsFound
  End Function

#End Region

End Class
