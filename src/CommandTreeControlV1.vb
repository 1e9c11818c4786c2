' A Windows Forms user control that shows the command tree of a CommandTreeDataSetV1 in a
' TreeView, filtered by the licensed user group and a device series, and lets the user run, repeat
' or load the selected commands. SetData stores the data set and checks the device series through
' ValidateCurrentTreeDeviceSerie, which caches its last answer. If the series passes, SetChildData
' builds the CommandTreeNodeV1 nodes recursively. HighlightActiveCommands and
' MarkTraceableWriteCommands later restyle the leaves of the built tree. The execute handlers set
' the shared dMAP110.ProgressBarStatus to Started and then call ExecuteCommand, which hands each
' leaf to the host form, so MainForm must be assigned before any tree is built or run.
Imports System.ComponentModel
Imports System.IO
Imports NORLANIA.MAP.Common.Client
Imports NORLANIA.MAP.Common.General
Imports NORLANIA.dMAP110.Common.Client
Imports NORLANIA.dMAP110.Common.General
Imports NORLANIA.MAP.Client.GUILayer
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Licensing
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.dMAP.Common.General.Interface

Partial Public Class CommandTreeControlV1

    Private Const USE_TREE_ICON_FILES As Boolean = True

#Region " Public Properties "
    ''' <summary>
    ''' Host form used to build nodes, check command availability, run commands and update its
    ''' buttons; each of those paths dereferences it, so while it is Nothing they throw
    ''' NullReferenceException.
    ''' </summary>
    Private m_MainForm As dMAP110 = Nothing
    Public Property MainForm() As dMAP110
        Private Get
            Return m_MainForm
        End Get
        Set(ByVal value As dMAP110)
            m_MainForm = value
        End Set
    End Property

    Dim m_DeveloperMode As Boolean = False
#End Region

#Region " Internals "

    ''' <summary>
    ''' Assigned only by SetData, as its first step, so it points to the newest data set even when
    ''' building the tree then fails; the tree editor dialog receives this same instance.
    ''' </summary>
    Private m_DataSource As CommandTreeDataSetV1 = Nothing
    Public ReadOnly Property DataSource() As CommandTreeDataSetV1
        Get
            Return Me.m_DataSource
        End Get
    End Property
    ''' <summary>
    ''' Both enable flags are read by ValidateCurrentTreeDeviceSerie and are part of its cache key;
    ''' changing one does not rebuild the tree, so the effect shows only on the next SetData.
    ''' </summary>
    Private m_DeviceSpecificTreesEnabled As Boolean = True
    Private m_GenericTreesEnabled As Boolean = True
    Public Property CommandTreeModified() As Boolean
        Get
            Dim modified As Boolean = False

            Return modified
        End Get
        Set(ByVal value As Boolean)
        End Set
    End Property
    ''' <summary>
    ''' Besides storing the flag, the setter shows or hides the menu item that opens the tree
    ''' editor, so that item follows the flag only once the property has been set.
    ''' </summary>
    Public Property DeveloperMode() As Boolean
        Get
            Return m_DeveloperMode
        End Get
        Set(ByVal value As Boolean)
            m_DeveloperMode = value
            Me.UserCmdTreesToolStripMenuItem.Visible = m_DeveloperMode
        End Set
    End Property
    Public Property DeviceSpecificTreesEnabled() As Boolean
        Get
            Return Me.m_DeviceSpecificTreesEnabled
        End Get
        Set(ByVal value As Boolean)
            Me.m_DeviceSpecificTreesEnabled = value
        End Set
    End Property
    Public Property GenericTreesEnabled() As Boolean
        Get
            Return Me.m_GenericTreesEnabled
        End Get
        Set(ByVal value As Boolean)
            Me.m_GenericTreesEnabled = value
        End Set
    End Property

    ''' <summary>
    ''' Read only when the context menu opens, to decide whether the continuous-execute item may be
    ''' enabled.
    ''' </summary>
    Private m_ContinuousCommandExecutionEnabled As Boolean = False
    Public Property ContinuousCommandExecutionEnabled() As Boolean
        Get
            Return Me.m_ContinuousCommandExecutionEnabled
        End Get
        Set(ByVal value As Boolean)
            Me.m_ContinuousCommandExecutionEnabled = value
        End Set
    End Property

#Region " Tracing Provider "
    ''' <summary>
    ''' Created in the constructor; every error path in this class logs through it.
    ''' </summary>
    Private m_Tracer As TracingClass = Nothing
    Private ReadOnly Property Tracer() As TracingClass
        Get
            Return Me.m_Tracer
        End Get
    End Property
#End Region

#End Region

#Region " Public Methods "

    ''' <summary>
    ''' InitializeComponent has to run first, because the image list and context menu it creates are
    ''' the ones that get scaled here.
    ''' </summary>
    Public Sub New()
        Me.InitializeComponent()
        Dim imageScaler As ImageScaler = ImageScaler.Instance(Me)
        imageScaler.ScaleImageList(Me.TreeImageList, -1, -1)
        imageScaler.ScaleContextMenuStrip(Me.TreeContextMenuStrip)

        Me.m_Tracer = New TracingClass(Me.GetType().Name, TracingDataSet.Owners.dMAPClientGui, True, True)
        Me.m_Tracer.Trace("New", TracingDataSet.VerboseLevels.Function)
    End Sub

    ''' <summary>
    ''' Rebuilds TreeImageList from the files matching TreeIco*.* in the program folder. The text
    ''' between the first two underscores after TreeIco is the icon index, and the two characters
    ''' after the second underscore pick the half: "g_" (any case) goes to the common array,
    ''' anything else to the general one. All general images are added before all common images, so
    ''' the common half starts right after the highest general index.
    ''' </summary>
    Public Sub LoadTreeIconsFromFiles()
        Dim sfCommonIconFiles As String()
        Dim sfGeneralIconFiles As String()
        Dim maxIndexCommon As Integer
        Dim maxIndexGeneral As Integer
        Dim FileName As String = ""

        Try
            ' Each array has slots 0 to 100; an index above 100, or one that CInt cannot convert,
            ' throws into the outer Catch, which ends the whole load at that point.
            ReDim sfCommonIconFiles(100)
            ReDim sfGeneralIconFiles(100)

            Me.CommandTreeView.SuspendLayout()

            Dim fileEntries As String() = Directory.GetFiles(AppDataPath.LocalToProgramFiles, "TreeIco*.*")

            Me.TreeImageList.Images.Clear()
            For Each FileName In fileEntries
                Dim pos1 As Integer = FileName.IndexOf("TreeIco")
                Dim pos2 As Integer = FileName.IndexOf("_", pos1)
                Dim pos3 As Integer = FileName.IndexOf("_", pos2 + 1)
                ' Files without two underscores after TreeIco are ignored rather than failing the
                ' load.
                If pos2 > -1 And pos3 > -1 Then
                    Dim iconIndex As Integer = CInt(FileName.Substring(pos2 + 1, pos3 - pos2 - 1))
                    ' Substring throws when fewer than two characters follow the second
                    ' underscore; the outer Catch then ends the load.
                    If FileName.Substring(pos3 + 1, 2).ToLower(Globalization.CultureInfo.InvariantCulture) = "g_" Then
                        sfCommonIconFiles(iconIndex) = FileName
                        If iconIndex > maxIndexCommon Then
                            maxIndexCommon = iconIndex
                        End If
                    Else
                        sfGeneralIconFiles(iconIndex) = FileName
                        If iconIndex > maxIndexGeneral Then
                            maxIndexGeneral = iconIndex
                        End If
                    End If
                End If
            Next FileName

            ' The maximum starts at 0, so this loop runs at least once; with no general files,
            ' slot 0 is Nothing, the load fails inside the inner Try and is only traced.
            For i As Integer = 0 To maxIndexGeneral
                Try
                    ' In VB, Nothing equals "", so unset slots count as gaps and are filled with
                    ' the slot 0 image. This keeps every image at the position of its number:
                    ' files 0 and 2 give three images, with slot 1 copied from 0.
                    If sfGeneralIconFiles(i) = "" Then
                        FileName = sfGeneralIconFiles(0)
                    Else
                        FileName = sfGeneralIconFiles(i)
                    End If
                    Dim cmdImage As Bitmap = CType(Bitmap.FromFile(FileName, True), Bitmap)
                    ' The key is the file name from TreeIco onward, so a gap filled from slot 0
                    ' adds that key a second time.
                    Me.TreeImageList.Images.Add(FileName.Substring(FileName.IndexOf("TreeIco")), cmdImage)
                    cmdImage.Dispose()
                Catch ex As Exception
                    Me.Tracer.Trace("LoadTreeIconsFromFiles, ERROR: " & ex.Message & vbCrLf & ex.StackTrace, TracingDataSet.VerboseLevels.ErrorLevel01)
                End Try
            Next

            For i As Integer = 0 To maxIndexCommon
                Try
                    If sfCommonIconFiles(i) = "" Then
                        FileName = sfCommonIconFiles(0)
                    Else
                        FileName = sfCommonIconFiles(i)
                    End If
                    Dim cmdImage As Bitmap = CType(Bitmap.FromFile(FileName, True), Bitmap)
                    Me.TreeImageList.Images.Add(FileName.Substring(FileName.IndexOf("TreeIco")), cmdImage)
                    cmdImage.Dispose()
                Catch ex As Exception
                    Me.Tracer.Trace("LoadTreeIconsFromFiles, ERROR: " & ex.Message & vbCrLf & ex.StackTrace, TracingDataSet.VerboseLevels.ErrorLevel01)
                End Try
            Next

        Catch ex As Exception
            Me.Tracer.Trace("LoadTreeIconsFromFiles, ERROR: " & ex.Message & vbCrLf & ex.StackTrace, TracingDataSet.VerboseLevels.ErrorLevel01)
        Finally
            ' ResumeLayout sits in Finally so that layout is resumed even when the scan fails.
            Me.CommandTreeView.ResumeLayout()
        End Try
    End Sub
    ''' <summary>
    ''' Rebuilds the whole tree for one device series. The old nodes are cleared first, so a series
    ''' that is missing or fails validation leaves an empty tree. Exceptions are rethrown to the
    ''' caller only after the Finally block has ended BeginUpdate and SuspendLayout.
    ''' </summary>
    Public Sub SetData(ByVal aCommandTree As CommandTreeDataSetV1, ByVal aLicensedUserGroup As LicenseClass.UserGroups, aActiveTreeUserGroup As LicenseClass.UserGroups, ByVal aTreeDeviceSerieName As String)
        Dim deviceSerieRow As CommandTreeDataSetV1.DeviceSeriesRow = Nothing
        Dim commandValidationUserGroup As LicenseClass.UserGroups = Nothing

        Try
            Me.m_DataSource = aCommandTree
            CommandTreeView.BeginUpdate()
            Me.CommandTreeView.SuspendLayout()
            Me.PasteToolStripMenuItem.Enabled = False

            ' Clear current tree.
            Me.CommandTreeView.Nodes.Clear()

            ' Get the device specific tree to represent.
            deviceSerieRow = m_DataSource.DeviceSeries.FindByName(aTreeDeviceSerieName)
            ' An unknown series name is only traced; clearing the name is what stops the build
            ' below.
            If IsNothing(deviceSerieRow) Then
                Me.Tracer.Trace(String.Format("SetData, ERROR: device series '{0}' not found!", aTreeDeviceSerieName), TracingDataSet.VerboseLevels.ErrorLevel01)
                aTreeDeviceSerieName = Nothing
            ElseIf Me.ValidateCurrentTreeDeviceSerie(aLicensedUserGroup, aActiveTreeUserGroup, deviceSerieRow, commandValidationUserGroup) = False Then
                aTreeDeviceSerieName = Nothing
            End If
            If Not IsNothing(aTreeDeviceSerieName) Then
                ' Add all branches and leafs of the current root branch.
                SetChildData(m_DataSource.TreeItems.RootTreeItem, Nothing, commandValidationUserGroup, deviceSerieRow, Me.ShowItemDetailsToolStripMenuItem.Checked)
            End If
        Catch ex As Exception
            Throw
        Finally
            Me.CommandTreeView.ResumeLayout()
            Me.CommandTreeView.EndUpdate()
        End Try
    End Sub
    ''' <summary>
    ''' Decides whether a device series may be shown. The ByRef parameter returns the user group
    ''' that commands must be checked against, and is Nothing when the series is rejected on the
    ''' computing path. Static locals in an instance method are kept per instance, and they hold the
    ''' last inputs and result.
    ''' </summary>
    Public Function ValidateCurrentTreeDeviceSerie(ByVal aLicensedUserGroup As LicenseClass.UserGroups, ByVal aActiveTreeUserGroup As LicenseClass.UserGroups, ByVal aDeviceSerieRow As CommandTreeDataSetV1.DeviceSeriesRow, Optional ByRef aCommandValidationUserGroup As LicenseClass.UserGroups = Nothing) As Boolean
        Static previousLicensedUserGroupName As String = Nothing
        Static previousActiveTreeUserGroupName As String = Nothing
        Static previousDeviceSerieName As String = Nothing
        Static previousIsDeviceSpecificTreesEnabled As Boolean = False
        Static previousIsGenericTreesEnabled As Boolean = False
        Static previousCommandValidationUserGroup As LicenseClass.UserGroups = Nothing
        Static previousValidateCurrentTreeDeviceSerieResult As Boolean = False

        Dim isValid As Boolean = False

        ' The cache key is the two group names, the series name and both enable flags; the data
        ' set is not part of it, so a series with the same name in another data set gets the
        ' cached answer. The first call always computes, because the stored names start as
        ' Nothing.
        If String.Equals(aLicensedUserGroup.ToString, previousLicensedUserGroupName) AndAlso String.Equals(aActiveTreeUserGroup.ToString, previousActiveTreeUserGroupName) AndAlso String.Equals(aDeviceSerieRow.Name, previousDeviceSerieName) AndAlso Me.DeviceSpecificTreesEnabled = previousIsDeviceSpecificTreesEnabled AndAlso Me.GenericTreesEnabled = previousIsGenericTreesEnabled Then
            ' This method is called a lot of times, but in case all parameters are the same this method result is always the same.
            aCommandValidationUserGroup = previousCommandValidationUserGroup
            isValid = previousValidateCurrentTreeDeviceSerieResult
        Else
            Dim objDataSet As CommandTreeDataSetV1 = Nothing
            Dim compatibleTreeUserGroup As LicenseClass.UserGroups = Nothing
            Dim commandValidationUserGroupRow As CommandTreeDataSetV1.UserGroupsRow = Nothing

            aCommandValidationUserGroup = Nothing

            ' The data set comes from the row's own table, not from m_DataSource, so the method
            ' works for a row of any CommandTreeDataSetV1.
            objDataSet = CType(aDeviceSerieRow.Table.DataSet, CommandTreeDataSetV1)

            compatibleTreeUserGroup = Me.GetCompatibleTreeUserGroup(aLicensedUserGroup)
            commandValidationUserGroupRow = objDataSet.UserGroups.FindByName(compatibleTreeUserGroup.ToString)

            ' All three conditions must hold: the series is owned by the mapped group, a
            ' UserGroups row with that group's name exists, and that row is owned by the series.
            ' Otherwise the result stays False.
            If aDeviceSerieRow.GetIsOwnedBy(compatibleTreeUserGroup) AndAlso Not IsNothing(commandValidationUserGroupRow) AndAlso commandValidationUserGroupRow.GetIsOwnedBy(aDeviceSerieRow) Then
                ' The three generic protocol types are governed by GenericTreesEnabled; every
                ' other type is governed by DeviceSpecificTreesEnabled.
                Select Case aDeviceSerieRow.ProtocolSupportTypeValue
                    Case CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.GenericGsm, _
                         CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.GenericGprs, _
                         CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.GenericDmb
                        isValid = Me.GenericTreesEnabled
                    Case Else
                        isValid = Me.DeviceSpecificTreesEnabled
                End Select

                If isValid Then
                    ' The active tree group wins when it owns the series. Otherwise any group
                    ' except NoUserGroup falls back to the mapped licensed group; for example, a
                    ' license of NORLANIASupportImportExcel is checked as NORLANIASupport. In both
                    ' cases the series stays valid only if the data set holds a command for that
                    ' group and series.
                    If aDeviceSerieRow.GetIsOwnedBy(aActiveTreeUserGroup) Then
                        aCommandValidationUserGroup = aActiveTreeUserGroup
                        isValid = objDataSet.ContainsCommandBy(aCommandValidationUserGroup, aDeviceSerieRow)
                    Else
                        If aActiveTreeUserGroup <> LicenseClass.UserGroups.NoUserGroup Then
                            aCommandValidationUserGroup = compatibleTreeUserGroup
                            isValid = objDataSet.ContainsCommandBy(aCommandValidationUserGroup, aDeviceSerieRow)
                        Else
                            isValid = False
                        End If
                    End If
                End If
            End If

            ' The cache is updated after every computed call, including rejected ones, so a
            ' repeated rejection is also answered from the cache.
            previousLicensedUserGroupName = aLicensedUserGroup.ToString
            previousActiveTreeUserGroupName = aActiveTreeUserGroup.ToString
            previousDeviceSerieName = aDeviceSerieRow.Name
            previousIsDeviceSpecificTreesEnabled = Me.DeviceSpecificTreesEnabled
            previousIsGenericTreesEnabled = Me.GenericTreesEnabled
            previousCommandValidationUserGroup = aCommandValidationUserGroup
            previousValidateCurrentTreeDeviceSerieResult = isValid
        End If

        Return isValid
    End Function

    ''' <summary>
    ''' Maps two licensed groups onto the group their trees are stored under; every other value is
    ''' returned unchanged.
    ''' </summary>
    Friend Shared Function GetCompatibleTreeUserGroup(ByVal aLicensedUserGroup As LicenseClass.UserGroups) As LicenseClass.UserGroups
        Dim compatibleTreeUserGroup As LicenseClass.UserGroups = Nothing

        Select Case aLicensedUserGroup
            Case LicenseClass.UserGroups.NORLANIASupportImportExcel
                compatibleTreeUserGroup = LicenseClass.UserGroups.NORLANIASupport
            Case LicenseClass.UserGroups.GSM2PabxAndMonitor
                compatibleTreeUserGroup = LicenseClass.UserGroups.NORLANIASupportGSM2PABX
            Case Else
                compatibleTreeUserGroup = aLicensedUserGroup
        End Select

        Return compatibleTreeUserGroup
    End Function

    ''' <summary>
    ''' Depth-first build. A row is shown when it has no command rows, which makes it a folder, or
    ''' when its first command row is owned by the group and series; later command rows are not
    ''' checked. After its children are built, a folder that ended up with no children is removed
    ''' again. The pruning runs bottom-up, so a folder holding only a folder with only an
    ''' unauthorized command disappears completely.
    ''' </summary>
    Private Sub SetChildData(ByVal aParentCommandTreeRow As CommandTreeDataSetV1.TreeItemsRow, ByVal aParentCommandTreeNode As CommandTreeNodeV1, ByVal aUserGroup As LicenseClass.UserGroups, ByVal aCurrentTreeDeviceSerie As CommandTreeDataSetV1.DeviceSeriesRow, ByVal aDoShowDetails As Boolean)
        Dim commandTreeRow As CommandTreeDataSetV1.TreeItemsRow = Nothing
        Dim commandTreeData As Boolean = False
        Dim commandTreeNode As CommandTreeNodeV1 = Nothing

        For Each commandTreeRow In aParentCommandTreeRow.GetTreeItemsRows
            commandTreeData = False

            ' If no commands/protocol-version specific commands (not only group specific)
            If commandTreeRow.GetCommandsRows.Length = 0 Then
                commandTreeData = True
            Else
                commandTreeData = commandTreeRow.GetCommandsRows()(0).GetIsOwnedBy(aUserGroup, aCurrentTreeDeviceSerie)
            End If

            ' Add nodes (and levels) if authorized.
            If commandTreeData Then
                ' The node is attached to its parent before it is filled and recursed into, so the
                ' recursion can add children to it and the pruning below can remove it.
                commandTreeNode = New CommandTreeNodeV1
                If aParentCommandTreeNode Is Nothing Then
                    Me.CommandTreeView.Nodes.Add(commandTreeNode)
                Else
                    aParentCommandTreeNode.Nodes.Add(commandTreeNode)
                End If
                commandTreeNode.CommandAndTreeTextManager = MainForm.CommandAndTreeTextManager
                commandTreeNode.SetData(commandTreeRow, aDoShowDetails, MainForm.objCommands)

                ' Create a next child level based on the current item (based on CommandTreeRow). 
                SetChildData(commandTreeRow, commandTreeNode, aUserGroup, aCurrentTreeDeviceSerie, aDoShowDetails)

                ' If neither commands nor subtree -> then delete current node/branch.
                If commandTreeRow.GetCommandsRows.Length = 0 AndAlso commandTreeNode.Nodes.Count = 0 Then
                    If aParentCommandTreeNode Is Nothing Then
                        Me.CommandTreeView.Nodes.Remove(commandTreeNode)
                    Else
                        aParentCommandTreeNode.Nodes.Remove(commandTreeNode)
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Restyles every leaf of the current tree inside one BeginUpdate and SuspendLayout pair. An
    ''' exception ends the walk where it happened, is not reported, and the Finally still ends the
    ''' update.
    ''' </summary>
    Public Sub HighlightActiveCommands(ByVal aMark As Boolean)
        Dim subNode As CommandTreeNodeV1

        Try
            CommandTreeView.BeginUpdate()
            Me.CommandTreeView.SuspendLayout()

            For Each subNode In Me.CommandTreeView.Nodes
                Me.HighlightActiveCommands(aMark, subNode)
            Next

        Catch ex As Exception

        Finally
            Me.CommandTreeView.ResumeLayout()
            CommandTreeView.EndUpdate()
        End Try
    End Sub

    ''' <summary>
    ''' Only nodes without children are restyled; folders just pass the flag down. The Boolean
    ''' return value is never assigned, so it stays False.
    ''' </summary>
    Private Function HighlightActiveCommands(ByVal aMark As Boolean, ByVal aCmdNode As CommandTreeNodeV1) As Boolean
        Dim subNode As CommandTreeNodeV1
        If aCmdNode.Nodes.Count > 0 Then
            ' Not a leaf, try again a level below.
            For Each subNode In aCmdNode.Nodes
                Me.HighlightActiveCommands(aMark, subNode)
            Next
        Else

            ' Update Gui elements of supported commands only!
            If aMark = True Then aMark = Not (MainForm.CheckCommandAvailability(aCmdNode.CommandName, aCmdNode.CommandType))

            If aMark = True Then
                aCmdNode.ForeColor = MainForm.ColorDisabledCommands
                ' The disabled icon is taken from the second half of the image list, which assumes
                ' both halves have the same size. With 20 images, icon 3 becomes index 13. With 21
                ' images, 3 + 10.5 rounds to 14, because CInt rounds halves to even.
                aCmdNode.ImageIndex = CInt(aCmdNode.TreeItemIcon + (Me.TreeImageList.Images.Count / 2))
            Else
                aCmdNode.ForeColor = Color.Black
                aCmdNode.ImageIndex = aCmdNode.TreeItemIcon
            End If
        End If
    End Function

    ''' <summary>
    ''' Same traversal as HighlightActiveCommands, but it only sets or clears the traceable-write
    ''' mark; leaves of any other command type are never touched.
    ''' </summary>
    Public Sub MarkTraceableWriteCommands(ByVal aMark As Boolean)
        Dim subNode As CommandTreeNodeV1

        Try
            CommandTreeView.BeginUpdate()
            Me.CommandTreeView.SuspendLayout()

            For Each subNode In Me.CommandTreeView.Nodes
                Me.MarkTraceableWriteCommands(aMark, subNode)
            Next

        Catch ex As Exception

        Finally
            Me.CommandTreeView.ResumeLayout()
            CommandTreeView.EndUpdate()
        End Try
    End Sub

    Private Function MarkTraceableWriteCommands(ByVal aMark As Boolean, ByVal aCmdNode As CommandTreeNodeV1) As Boolean
        Dim subNode As CommandTreeNodeV1
        If aCmdNode.Nodes.Count > 0 Then
            ' Not a leaf, try again a level below.
            For Each subNode In aCmdNode.Nodes
                Me.MarkTraceableWriteCommands(aMark, subNode)
            Next
        Else
            ' Only TraceableWriteCmd leaves change, so clearing the marks needs a second call with
            ' aMark False.
            If aCmdNode.CommandType = GuiCmdBase.CommandTypes.TraceableWriteCmd Then
                aCmdNode.MarkTraceableWrite = aMark
            End If
        End If
    End Function

#End Region

#Region " Private Methods "

    ''' <summary>
    ''' Does nothing unless ProgressBarStatus is Started, which is why each caller sets Started
    ''' first. Because every recursive call checks the status again, a change of status during a
    ''' folder run skips the children not yet reached. Executable folders run their children in tree
    ''' order; every other node goes to the host form.
    ''' </summary>
    Private Sub ExecuteCommand(ByVal cmdNode As CommandTreeNodeV1)
        Dim subNode As CommandTreeNodeV1

        If dMAP110.ProgressBarStatus = NORLANIA.dMAP.Common.General.Enums.ProgressBarStatus.Started AndAlso Not (cmdNode Is Nothing) Then
            If cmdNode.IsExecutableFolder Then
                If cmdNode.Nodes.Count > 0 Then
                    For Each subNode In cmdNode.Nodes
                        ExecuteCommand(subNode)
                    Next
                End If
            Else
                MainForm.ExecuteCommand(cmdNode.CommandName, cmdNode.CommandProtocol, cmdNode.CommandType)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Recomputes the item states every time the menu opens, from the node selected on the right
    ''' mouse press. When the selection is not a CommandTreeNodeV1, the Edit item keeps its previous
    ''' state.
    ''' </summary>
    Private Sub TreeContextMenuStrip_Opening(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles TreeContextMenuStrip.Opening
        Dim cmdIsExecutable As Boolean = False
        Dim cmdCanLoadFromFile As Boolean = False
        Dim selCmdNode As CommandTreeNodeV1 = Nothing

        If Me.CommandTreeView.SelectedNode IsNot Nothing Then
            selCmdNode = TryCast(Me.CommandTreeView.SelectedNode, CommandTreeNodeV1)
            If Not IsNothing(selCmdNode) Then
                cmdIsExecutable = selCmdNode.IsExecutable
                cmdCanLoadFromFile = selCmdNode.CanLoadFromFile

                ' With all trees shown, a root node cannot be edited.
                If Me.ShowAllTreesToolStripMenuItem.Checked AndAlso Me.CommandTreeView.SelectedNode.Parent Is Nothing Then
                    Me.EditToolStripMenuItem.Enabled = False
                Else
                    Me.EditToolStripMenuItem.Enabled = True
                End If

            End If
        Else
            Me.EditToolStripMenuItem.Enabled = False
        End If

        Me.ExecuteToolStripMenuItem.Enabled = cmdIsExecutable
        ' Continuous execution needs both the control flag and an executable node; loading from
        ' file needs an executable node that can load from a file.
        Me.ContinuousExecuteToolStripMenuItem.Enabled = If(Not Me.ContinuousCommandExecutionEnabled, False, cmdIsExecutable)
        Me.LoadFromFileToolStripMenuItem.Enabled = If(Not cmdIsExecutable, False, cmdCanLoadFromFile)


    End Sub

    Private Sub ExecuteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExecuteToolStripMenuItem.Click
        ' Static guard: a click that arrives while a run is still pumping messages is ignored.
        ' Double-click and Enter also come through this handler and share the guard.
        Static IsExecuting As Boolean = False

        If IsExecuting = False Then
            IsExecuting = True
            Try
                dMAP110.ProgressBarStatus = NORLANIA.dMAP.Common.General.Enums.ProgressBarStatus.Started
                ExecuteCommand(CommandTreeView.SelectedNode)
            Catch ex As Exception
                Throw
            Finally
                IsExecuting = False
            End Try
        End If
    End Sub

    Private Sub ContinuousExecuteToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ContinuousExecuteToolStripMenuItem.Click
        ' This guard is separate from the one on single execution. Each pass runs the selection,
        ' then waits the configured delay in 100 ms slices while pumping messages, so that the
        ' cancel button can set ContinuousExecutionCancelled. With a 2000 ms delay, one pass waits
        ' about twenty slices.
        Static IsExecuting As Boolean = False

        If IsExecuting = False Then
            IsExecuting = True
            Try
                ' Enable cancellation button.
                MainForm.tlsTreeViewBottom.Visible = True
                MainForm.Session.IsContinuousExecution = True
                ' Set GUI Change(s).
                CType(Me.MainForm.Session, dMAPClientSession).ContinuousExecutionCancelled = False
                MainForm.SetContinuousExecutionProgress(0, MainForm.Options.CockpitRepeatingDelayInMillisec)
                ' Start loop.
                dMAP110.ProgressBarStatus = NORLANIA.dMAP.Common.General.Enums.ProgressBarStatus.Started
                ' The loop ends when the session is cancelled or when anything moves
                ' ProgressBarStatus away from Started.
                While dMAP110.ProgressBarStatus = NORLANIA.dMAP.Common.General.Enums.ProgressBarStatus.Started AndAlso CType(Me.MainForm.Session, dMAPClientSession).ContinuousExecutionCancelled = False
                    ExecuteCommand(CommandTreeView.SelectedNode)
                    Application.DoEvents()
                    Dim startTimeMs As Integer = System.Environment.TickCount
                    Dim endTimeMs As Integer = startTimeMs + CInt(MainForm.Options.CockpitRepeatingDelayInMillisec)
                    CType(Me.MainForm.Session, dMAPClientSession).UpdateGuiState(Nothing)
                    While CType(Me.MainForm.Session, dMAPClientSession).ContinuousExecutionCancelled = False AndAlso CInt(endTimeMs) > System.Environment.TickCount
                        MainForm.SetContinuousExecutionProgress(System.Environment.TickCount - startTimeMs + 500, -1)
                        System.Threading.Thread.Sleep(100)
                        Application.DoEvents()
                    End While
                    ' After each wait the progress is set to the full delay, whatever the last
                    ' elapsed value was.
                    MainForm.SetContinuousExecutionProgress(MainForm.Options.CockpitRepeatingDelayInMillisec, -1)
                End While
            Catch ex As Exception
                Throw
            Finally
                ' The Finally block restores the session flag, hides the cancel strip and
                ' refreshes the GUI state, also when an execution throws.
                MainForm.Session.IsContinuousExecution = False
                ' Disable cancellation button.
                MainForm.tlsTreeViewBottom.Visible = False
                ' Reset GUI Change(s).
                CType(Me.MainForm.Session, dMAPClientSession).UpdateGuiState(Nothing)
                IsExecuting = False
            End Try
        End If
    End Sub

    Private Sub LoadFromFileToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles LoadFromFileToolStripMenuItem.Click
        ' The menu item is enabled only for an executable, loadable CommandTreeNodeV1, which is
        ' what this cast relies on.
        Dim selCmdName As String = CType(CommandTreeView.SelectedNode, CommandTreeNodeV1).CommandName

        MainForm.OpenFromFile(selCmdName, False)
    End Sub

    Private Sub UserCmdTreesToolStripMenuItem_Click(ByVal sender As Object, ByVal e As EventArgs) Handles UserCmdTreesToolStripMenuItem.Click
        ' Opens the tree editor as a modal dialog over the host form on this control's data set;
        ' Using disposes the editor when it closes.
        Using objEditor As New dMAP110CommandTreeEditor(MainForm)
            objEditor.DataSource = Me.DataSource
            objEditor.ShowDialog(MainForm)
        End Using
    End Sub

    Private Sub ExpandAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ExpandAllToolStripMenuItem.Click
        Me.CommandTreeView.ExpandAll()
    End Sub

    Private Sub CollapseAllToolStripMenuItem_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles CollapseAllToolStripMenuItem.Click
        Me.CommandTreeView.CollapseAll()
    End Sub

    Private Sub CommandTreeView_NodeMouseDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeNodeMouseClickEventArgs) Handles CommandTreeView.NodeMouseDoubleClick
        Dim cmdNode As CommandTreeNodeV1 = TryCast(e.Node, CommandTreeNodeV1)

        ' A double-click runs a command only when the clicked node is already the selected node.
        If cmdNode.IsExecutable AndAlso Me.CommandTreeView.SelectedNode IsNot Nothing AndAlso cmdNode.Equals(Me.CommandTreeView.SelectedNode) Then
            ExecuteToolStripMenuItem_Click(Nothing, Nothing)
        End If
    End Sub

    Private Sub CommandTreeView_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles CommandTreeView.MouseDown
        If e.Button = MouseButtons.Right Then
            Dim cmdNode As CommandTreeNodeV1 = TryCast(Me.CommandTreeView.GetNodeAt(e.Location), CommandTreeNodeV1)
            If cmdNode IsNot Nothing Then
                ' A right click would not change the selection by itself, and the context menu opens
                ' before the click is reported. Selecting on the press makes the menu's Opening
                ' handler and actions use the clicked node.
                Me.CommandTreeView.SelectedNode = cmdNode
            End If
        End If
    End Sub

    Private Sub CommandTreeView_AfterSelect(ByVal sender As Object, ByVal e As System.Windows.Forms.TreeViewEventArgs) Handles CommandTreeView.AfterSelect
        Dim cmdNode As CommandTreeNodeV1 = TryCast(e.Node, CommandTreeNodeV1)

        If cmdNode IsNot Nothing Then
            ' Keeps the host form's execute buttons in line with the selection; continuous
            ' execution also needs the host form's permission.
            MainForm.cmdExecuteSelection.Enabled = cmdNode.IsExecutable

            MainForm.cmdContinuousExecuteSelection.Enabled = cmdNode.IsExecutable AndAlso MainForm.ContinuousCommandExecutionAllowed
        End If
    End Sub

    Private Sub CommandTreeView_GotFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CommandTreeView.GotFocus
        If Me.CommandTreeView.SelectedNode IsNot Nothing Then
            Dim cmdNode As CommandTreeNodeV1 = CType(CommandTreeView.SelectedNode, CommandTreeNodeV1)
            ' Here both buttons follow IsExecutable alone.
            MainForm.cmdExecuteSelection.Enabled = cmdNode.IsExecutable
            MainForm.cmdContinuousExecuteSelection.Enabled = cmdNode.IsExecutable
        End If
    End Sub

    Private Sub CommandTreeView_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles CommandTreeView.KeyPress
        If e.KeyChar = ChrW(Keys.Enter) Then
            If Me.CommandTreeView.SelectedNode IsNot Nothing Then
                ' A node without children is treated as a command and run; a node with children is
                ' expanded or collapsed instead.
                If Me.CommandTreeView.SelectedNode.Nodes.Count = 0 Then
                    ExecuteToolStripMenuItem_Click(Nothing, Nothing)
                Else
                    If Me.CommandTreeView.SelectedNode.IsExpanded Then
                        Me.CommandTreeView.SelectedNode.Collapse()
                    Else
                        Me.CommandTreeView.SelectedNode.Expand()
                    End If
                End If
            End If
        End If
    End Sub

    Private Sub CommandTreeView_LostFocus(ByVal sender As Object, ByVal e As EventArgs) Handles CommandTreeView.LostFocus
        ' The buttons are turned off only when nothing is selected, so a kept selection leaves
        ' them usable after focus moves away.
        If Me.CommandTreeView.SelectedNode Is Nothing Then
            MainForm.cmdExecuteSelection.Enabled = False
            MainForm.cmdContinuousExecuteSelection.Enabled = False
        End If
    End Sub

    ''' <summary>
    ''' Finds a node in this tree by the Name of the given node, searching all levels and taking the
    ''' first match. It expands the match and its ancestors, then selects it. It returns False for
    ''' Nothing or when no node has that name.
    ''' </summary>
    Public Function ExpandTreeNode(ByVal aTreeNode As TreeNode) As Boolean
        Dim TreeNodeFound As Boolean = False
        Dim LinkedTreeNodes As TreeNode() = Nothing
        Dim LinkedTreeNode As TreeNode = Nothing

        If aTreeNode IsNot Nothing Then
            ' Find this node by it's name property.
            LinkedTreeNodes = Me.CommandTreeView.Nodes.Find(aTreeNode.Name, True)

            If 0 < LinkedTreeNodes.Length Then
                LinkedTreeNode = LinkedTreeNodes.First()

                ' To get a valid treenode it must first expand its parent so the user can see it in the treeview.
                Me.RevealDescendants(LinkedTreeNode)

                ' Select the found treenode and internally set the control's focus.
                Me.CommandTreeView.SelectedNode = LinkedTreeNode

                ' This node has been found and returned.
                TreeNodeFound = True
            End If
        End If

        Return TreeNodeFound
    End Function

    ''' <summary>
    ''' Expands the given node and then each ancestor up to the root; the recursion stops at a
    ''' Nothing parent, so the return value is always Nothing.
    ''' </summary>
    Private Function RevealDescendants(ByVal aNode As TreeNode) As TreeNode
        If aNode Is Nothing Then Return Nothing
        aNode.Expand()
        Return RevealDescendants(aNode.Parent)
    End Function
#End Region

End Class
