Imports NORLANIA.MAP.Common

''' <summary>
''' A node of the command tree (CommandTreeControlV1, command tree editor), built from one row of
''' CommandTreeDataSetV1.TreeItems: a folder, an executable folder or a command of the item's first
''' Commands row. The node's Name is the tree item ID, so TreeView.Nodes.Find finds it again after
''' the tree was rebuilt.
''' </summary>
Public Class CommandTreeNodeV1
    Inherits TreeNode

#Region " Types "

    ''' <summary>
    ''' The tree icons by index (TreeIco_&lt;index&gt;_&lt;name&gt;.ico); the greyed twins follow
    ''' at index + count / 2.
    ''' </summary>
    Public Enum TreeNodeImageTypes
        FolderOpen = 0
        Read = 1
        Write = 2
        Execute = 3
        Table = 4
        Clock = 5
        Excel = 6
        GSMInstall = 7
        Chart = 8
        Vector = 9
        BlockDiag = 10
        XMLExport = 11
        Device = 12
        WriteTrace = 13
    End Enum

#End Region

#Region " Fields "

    ''' <summary>
    ''' Command classes (suffix after GuiCmd) whose results the program can load again from a
    ''' saved file (dMAP110.OpenFromFile).
    ''' </summary>
    Private Shared ReadOnly s_LoadableCommandClasses As String() = { _
        "ReadProfileBuffer2", "ReadProfileBufferE355", "BillingValuesWpf", "BillingValuesWpfE355", _
        "InstantaneousWPF", "InstantaneousWPFE355", "EnergyValues", "STSTokenIDLog", "Vector", _
        "ReadVoltageCurrentHarmonics", "ListOfWirelessDevices", "GSMInstallation2", "TimeOfUseModel", _
        "IECTimeOfUse", "DisplayList", "IECReadoutWpf"}

    Private m_CommandAndTreeTextManager As dMAP110CommandAndTreeTextManager = Nothing
    Private m_TreeItemID As String = String.Empty
    Private m_TreeItemText As String = String.Empty
    Private m_CommandName As String = String.Empty
    Private m_CommandType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.Folder
    Private m_CommandProtocol As DeviceCommunicationDataSet.SessionProtocolNames = Nothing
    Private m_TreeItemIcon As Integer = 0
    Private m_CanLoadFromFile As Boolean = False
    Private m_MarkTraceableWrite As Boolean = False
    Private m_ShowDetails As Boolean = False

#End Region

#Region " Properties "

    ''' <summary>
    ''' The texts of the node; without it the stored tree text (or the ID) is shown.
    ''' </summary>
    Public Property CommandAndTreeTextManager() As dMAP110CommandAndTreeTextManager
        Get
            Return m_CommandAndTreeTextManager
        End Get
        Set(ByVal value As dMAP110CommandAndTreeTextManager)
            m_CommandAndTreeTextManager = value
        End Set
    End Property

    Public ReadOnly Property TreeItemID() As String
        Get
            Return m_TreeItemID
        End Get
    End Property

    ''' <summary>
    ''' The command name; empty for a folder.
    ''' </summary>
    Public ReadOnly Property CommandName() As String
        Get
            Return m_CommandName
        End Get
    End Property

    ''' <summary>
    ''' The command type; Folder for an item without commands.
    ''' </summary>
    Public ReadOnly Property CommandType() As GuiCmdBase.CommandTypes
        Get
            Return m_CommandType
        End Get
    End Property

    ''' <summary>
    ''' The session protocol the command runs with.
    ''' </summary>
    Public ReadOnly Property CommandProtocol() As DeviceCommunicationDataSet.SessionProtocolNames
        Get
            Return m_CommandProtocol
        End Get
    End Property

    Public ReadOnly Property IsFolder() As Boolean
        Get
            Return m_CommandType = GuiCmdBase.CommandTypes.Folder
        End Get
    End Property

    ''' <summary>
    ''' A folder whose execution runs all commands below it.
    ''' </summary>
    Public ReadOnly Property IsExecutableFolder() As Boolean
        Get
            Return m_CommandType = GuiCmdBase.CommandTypes.ExecutableFolder
        End Get
    End Property

    ''' <summary>
    ''' True for commands and executable folders; plain folders and texts cannot be executed.
    ''' </summary>
    Public ReadOnly Property IsExecutable() As Boolean
        Get
            Select Case m_CommandType
                Case GuiCmdBase.CommandTypes.Folder, GuiCmdBase.CommandTypes.Text
                    Return False
                Case GuiCmdBase.CommandTypes.ExecutableFolder
                    Return True
                Case Else
                    Return Not String.IsNullOrEmpty(m_CommandName)
            End Select
        End Get
    End Property

    ''' <summary>
    ''' True for read commands whose results can be loaded from a saved file.
    ''' </summary>
    Public ReadOnly Property CanLoadFromFile() As Boolean
        Get
            Return m_CanLoadFromFile
        End Get
    End Property

    ''' <summary>
    ''' The index of the node's icon in the tree's image list (normal, not greyed).
    ''' </summary>
    Public Property TreeItemIcon() As Integer
        Get
            Return m_TreeItemIcon
        End Get
        Set(ByVal value As Integer)
            m_TreeItemIcon = value
            Me.ImageIndex = value
            Me.SelectedImageIndex = value
        End Set
    End Property

    ''' <summary>
    ''' Marks a traceable write command (bold text) while write tracing is on.
    ''' </summary>
    Public Property MarkTraceableWrite() As Boolean
        Get
            Return m_MarkTraceableWrite
        End Get
        Set(ByVal value As Boolean)
            m_MarkTraceableWrite = value
            If value AndAlso Not IsNothing(Me.TreeView) Then
                Me.NodeFont = New Font(Me.TreeView.Font, FontStyle.Bold)
            Else
                Me.NodeFont = Nothing
            End If
            ' A bold font needs a new text to resize the node's bounds.
            Me.Text = Me.Text
        End Set
    End Property

    ''' <summary>
    ''' Shows type, name and ID behind the text (tree editor and developer view).
    ''' </summary>
    Public Property ShowDetails() As Boolean
        Get
            Return m_ShowDetails
        End Get
        Set(ByVal value As Boolean)
            m_ShowDetails = value
            Me.UpdateText()
        End Set
    End Property

#End Region

#Region " Methods "

    ''' <summary>
    ''' The icon of a command type.
    ''' </summary>
    Public Shared Function CTreeNodeImageTypes(ByVal aCommandType As GuiCmdBase.CommandTypes) As TreeNodeImageTypes
        Select Case aCommandType
            Case GuiCmdBase.CommandTypes.Folder, GuiCmdBase.CommandTypes.ExecutableFolder
                Return TreeNodeImageTypes.FolderOpen
            Case GuiCmdBase.CommandTypes.ReadCmd
                Return TreeNodeImageTypes.Read
            Case GuiCmdBase.CommandTypes.WriteCmd
                Return TreeNodeImageTypes.Write
            Case GuiCmdBase.CommandTypes.TraceableWriteCmd
                Return TreeNodeImageTypes.WriteTrace
            Case GuiCmdBase.CommandTypes.ExecuteCmd
                Return TreeNodeImageTypes.Execute
            Case Else
                Return TreeNodeImageTypes.Device
        End Select
    End Function

    ''' <summary>
    ''' Takes over a tree item: ID, icon, comment (tool tip) and, from its first command, name,
    ''' type and protocol. aCommands (Commands.xml) tells whether the command's results can be
    ''' loaded from a file; Nothing leaves that off.
    ''' </summary>
    Public Sub SetData(ByVal aTreeItemsRow As CommandTreeDataSetV1.TreeItemsRow, ByVal aDoShowDetails As Boolean, ByVal aCommands As Commands)
        Dim lCommands As CommandTreeDataSetV1.CommandsRow() = aTreeItemsRow.GetCommandsRows()

        m_TreeItemID = aTreeItemsRow.ID
        m_TreeItemText = aTreeItemsRow.Text
        Me.Name = aTreeItemsRow.ID

        If 0 < lCommands.Length Then
            m_CommandName = lCommands(0).Name
            m_CommandType = lCommands(0).TypeValue
            m_CommandProtocol = lCommands(0).ProtocolValue
        Else
            m_CommandName = String.Empty
            m_CommandType = GuiCmdBase.CommandTypes.Folder
            m_CommandProtocol = Nothing
        End If

        m_CanLoadFromFile = False
        If Not IsNothing(aCommands) AndAlso m_CommandType = GuiCmdBase.CommandTypes.ReadCmd AndAlso Not String.IsNullOrEmpty(m_CommandName) Then
            Try
                m_CanLoadFromFile = s_LoadableCommandClasses.Contains(aCommands.GetCommandClass(m_CommandName, m_CommandType))
            Catch ex As Exception
                ' A command name that is no valid element name cannot be looked up.
                m_CanLoadFromFile = False
            End Try
        End If

        Me.TreeItemIcon = aTreeItemsRow.IconID
        Me.ToolTipText = aTreeItemsRow.Comment
        m_ShowDetails = aDoShowDetails
        Me.UpdateText()
    End Sub

    ''' <summary>
    ''' The text the tree shows: a stored text "%Name" takes the tree text of command Name; a
    ''' command its stored text (as the tree editor saved it), else its tree text; a folder its
    ''' folder text (by ID), else the stored text, else the ID.
    ''' </summary>
    Public Function GetTreeText() As String
        Dim lText As String = Nothing

        If Not IsNothing(m_CommandAndTreeTextManager) Then
            If Not String.IsNullOrEmpty(m_TreeItemText) AndAlso m_TreeItemText.StartsWith("%") Then
                lText = m_CommandAndTreeTextManager.GetCommandText(m_TreeItemText.Substring(1), If(Me.IsFolder OrElse Me.IsExecutableFolder, GuiCmdBase.CommandTypes.ReadCmd, m_CommandType), dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
            ElseIf Me.IsFolder OrElse Me.IsExecutableFolder Then
                lText = m_CommandAndTreeTextManager.GetFolderText(m_TreeItemID, Nothing)
            ElseIf String.IsNullOrEmpty(m_TreeItemText) Then
                lText = m_CommandAndTreeTextManager.GetCommandText(m_CommandName, m_CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
            End If
        End If

        If String.IsNullOrEmpty(lText) Then
            lText = If(String.IsNullOrEmpty(m_TreeItemText) OrElse m_TreeItemText.StartsWith("%"), m_TreeItemID, m_TreeItemText)
        End If
        Return lText
    End Function

    Private Sub UpdateText()
        If m_ShowDetails Then
            Me.Text = String.Format("{0}  [{1}: {2}, {3}]", Me.GetTreeText(), m_CommandType.ToString(), If(String.IsNullOrEmpty(m_CommandName), "-", m_CommandName), m_TreeItemID)
        Else
            Me.Text = Me.GetTreeText()
        End If
    End Sub

    Public Overrides Function Clone() As Object
        Dim lClone As CommandTreeNodeV1 = DirectCast(MyBase.Clone(), CommandTreeNodeV1)
        lClone.m_CommandAndTreeTextManager = m_CommandAndTreeTextManager
        lClone.m_TreeItemID = m_TreeItemID
        lClone.m_TreeItemText = m_TreeItemText
        lClone.m_CommandName = m_CommandName
        lClone.m_CommandType = m_CommandType
        lClone.m_CommandProtocol = m_CommandProtocol
        lClone.m_TreeItemIcon = m_TreeItemIcon
        lClone.m_CanLoadFromFile = m_CanLoadFromFile
        lClone.m_ShowDetails = m_ShowDetails
        Return lClone
    End Function

#End Region

End Class
