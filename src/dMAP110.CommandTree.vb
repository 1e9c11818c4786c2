' Builds the command tree and runs the command picked from it, for the main client window.
' BuildTree filters the device-series binding source down to series that are valid for the licence
' and the active user group, then loads the tree for the active series. ExecuteCommand checks the
' session security setting, creates a GuiCmd class by reflection and runs it, then embeds its
' result form in pnlCmdResult. The embedding goes through SetChildProperties,
' DisableForChildDialog, HandleToolstripDetailView and TryToSetFocusOnChildControl. m_oGuiCmd is
' set only while a command runs and blocks a second command from starting. m_NewChildDialog holds
' the result form on show, and the toolbar state is derived from it.
Imports System.Windows.Threading

Imports System.Data.SqlClient
Imports NORLANIA.dMAP110.Client.GuiCmd
Imports NORLANIA.dMAP.Client
Imports NORLANIA.dMAP.Server
Imports NORLANIA.MAP.Client.GUILayer
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Licensing
Imports NORLANIA.dMAP.UserManagement
Imports NORLANIA.General.WPF
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows.TimeOfUse

Partial Public Class dMAP110
    Inherits dMAPClient

#Region "Variables"

#End Region

#Region "Controls"

#End Region

#Region "Functions"

    Private Sub BuildTree()

        ' Static local, so it keeps its value between calls. While it is True, any re-entrant call
        ' (for example from a binding-source event raised by the Filter or Position changes below)
        ' does nothing. The Finally block re-runs BuildTree once the flag is cleared again.
        Static bBuildTreeInProcess As Boolean = False
        If Not bBuildTreeInProcess Then

            Dim ds As CommandTreeDataSetV1.DeviceSeriesRow = Nothing
            Dim sActiveDeviceSerie As String = Nothing
            Dim sFirstDeviceSerieWithCommands As String = Nothing
            Dim sTmp As String = Nothing
            Dim sFilterString As String = Nothing
            Dim EnumDeviceSeries As Collections.Generic.IEnumerator(Of CommandTreeDataSetV1.DeviceSeriesRow) = Nothing
            ' Set when the Filter or Position of srcDeviceSeries is changed in this pass. The tree
            ' is then not built now; the Finally block calls BuildTree again, and that second pass
            ' takes the build branch.
            Dim bReadDeviceSerieBeforeBuildingTree As Boolean = False

            Try
                bBuildTreeInProcess = True

                ' Get first DeviceSerie with commands
                'Searching the first and remember it and build a filter
                Try
                    ' One pass over all device series does two jobs: it remembers the first series
                    ' that validates, and it builds a filter that excludes every series that does
                    ' not. Example: A valid, B and C invalid gives first = "A" and filter
                    ' "Name<>'B' AND Name<>'C'". If every series validates, the filter stays
                    ' Nothing.
                    EnumDeviceSeries = m_CommandTreeManager.CommandTree.DeviceSeries.GetEnumerator()
                    Do While EnumDeviceSeries.MoveNext()

                        ds = EnumDeviceSeries.Current

                        If CmdTreeViewControl.ValidateCurrentTreeDeviceSerie(
                            License.UserGroup, CommandTreeControlV1.GetCompatibleTreeUserGroup(ActiveUserGroup), ds, Nothing) Then

                            If IsNothing(sFirstDeviceSerieWithCommands) Then
                                sFirstDeviceSerieWithCommands = ds.Name
                            End If
                        Else
                            ' The series name is put between single quotes in a DataView row
                            ' filter expression.
                            sTmp = String.Format("Name<>'{0}'", ds.Name)
                            If IsNothing(sFilterString) Then
                                sFilterString = sTmp
                            Else
                                sFilterString = sFilterString & " AND " & sTmp
                            End If
                        End If

                    Loop
                Finally
                    If Not IsNothing(EnumDeviceSeries) Then
                        EnumDeviceSeries.Dispose()
                    End If
                End Try

                ' A changed filter is applied and the build is deferred to the recursive call. On
                ' that call the filter is equal, so the else branch runs.
                If Not String.Equals(sFilterString, srcDeviceSeries.Filter) Then
                    srcDeviceSeries.Filter = sFilterString
                    ' Before building the tree, first set the current row. Otherwise it wil be set
                    'twice during build, because of the event.
                    bReadDeviceSerieBeforeBuildingTree = True
                Else

                    ' The active series comes from the saved user setting. If that name no longer
                    ' exists, or is not valid for the current licence and user group, the first
                    ' valid series is used instead. That may be Nothing when no series validates.
                    sActiveDeviceSerie = My.Settings.Tool_ActiveDeviceSerie

                    ds = m_CommandTreeManager.CommandTree.DeviceSeries.FindByName(sActiveDeviceSerie)
                    If IsNothing(ds) Then
                        Tracer.Trace(
                            String.Format("BuildTree, ERROR: device series '{0}' not found!",
                                          sActiveDeviceSerie), TracingDataSet.VerboseLevels.Error)
                        ' Can't find active device serie, then use first
                        sActiveDeviceSerie = sFirstDeviceSerieWithCommands
                    Else
                        ' Check if the current setting is compatible and only if the current setting is
                        ' not compatible select the first compatible setting
                        If Not CmdTreeViewControl.ValidateCurrentTreeDeviceSerie(
                            License.UserGroup, CommandTreeControlV1.GetCompatibleTreeUserGroup(ActiveUserGroup),
                            ds, Nothing) Then
                            sActiveDeviceSerie = sFirstDeviceSerieWithCommands
                        End If
                    End If

                    ' Only moves the binding source when its current row is a different series.
                    ' The Position change is picked up by the deferred rebuild rather than
                    ' building here, so the tree is loaded once for the final row.
                    If Not IsNothing(sActiveDeviceSerie) AndAlso Not IsNothing(srcDeviceSeries.Current) AndAlso Not _
                           String.Equals(sActiveDeviceSerie, CType(CType(srcDeviceSeries.Current, System.Data.DataRowView).Row,
                                                           CommandTreeDataSetV1.DeviceSeriesRow).Name) Then
                        ' Set datarow to sActiveDeviceSerie
                        srcDeviceSeries.Position =
                            srcDeviceSeries.Find(m_CommandTreeManager.CommandTree.DeviceSeries.NameColumn.ColumnName,
                                                 sActiveDeviceSerie)
                        ' Is done by event. Prevent double execution.
                        bReadDeviceSerieBeforeBuildingTree = True
                    Else

                        Dim CurrentTreeNode As TreeNode = Nothing

                        ' Persists the chosen series only when it differs from the stored value,
                        ' so an unchanged selection causes no settings save.
                        If Not String.Equals(sActiveDeviceSerie, My.Settings.Tool_ActiveDeviceSerie) Then
                            My.Settings.Tool_ActiveDeviceSerie = sActiveDeviceSerie
                            ApplicationSettings.Save()
                        End If

                        ' The selection is captured before SetData reloads the tree, so that the
                        ' same node can be expanded again afterwards.
                        CurrentTreeNode = CmdTreeViewControl.CommandTreeView.SelectedNode

                        CmdTreeViewControl.SetData(m_CommandTreeManager.CommandTree, License.UserGroup,
                                                      CommandTreeControlV1.GetCompatibleTreeUserGroup(ActiveUserGroup),
                                                      My.Settings.Tool_ActiveDeviceSerie)

                        ' Reloading the tree drops any command selection, so both execute buttons
                        ' start disabled until a node is chosen again.
                        cmdExecuteSelection.Enabled = False
                        cmdContinuousExecuteSelection.Enabled = False

                        ' If the previous node cannot be expanded, the tree falls back to its top
                        ' node. From there it walks down while a node has exactly one child.
                        ' Example: root with 1 child, which has 1 child, which has 3 children: the
                        ' node with 3 children is expanded.
                        If Not CmdTreeViewControl.ExpandTreeNode(CurrentTreeNode) Then
                            If Not IsNothing(CmdTreeViewControl.CommandTreeView.TopNode) Then
                                CurrentTreeNode = CmdTreeViewControl.CommandTreeView.TopNode
                                ' Expand root and if only one subnode also expand this node ...
                                While CurrentTreeNode.Nodes.Count = 1
                                    CurrentTreeNode = CurrentTreeNode.Nodes.Item(0)
                                End While
                                CmdTreeViewControl.ExpandTreeNode(CurrentTreeNode)
                            End If
                        End If

                        CmdTreeViewControl.Select()


                    End If

                End If


            Catch ex As Exception
                ' The exception is rethrown unchanged; the Finally block still clears the guard
                ' and may run the deferred rebuild before it propagates.
                Throw
            Finally
                bBuildTreeInProcess = False
                ' Runs after the guard is reset, so this call is not blocked by it.
                If bReadDeviceSerieBeforeBuildingTree Then
                    BuildTree()
                End If
            End Try
        End If

    End Sub

    ''' <summary>
    ''' Makes a result dialog view-only. It is called for each control through
    ''' GuiUtil.IterateControls in ExecuteCommand, and it calls itself for the children of
    ''' containers. Each control type gets its own treatment: it is hidden, disabled, or made
    ''' read-only. Some types are left as they are on purpose, and any unknown type is only traced
    ''' as a warning.
    ''' </summary>
    Private Sub DisableForChildDialog(ByVal c As Control)
        Dim DisposeEnumerator As IDisposable
        Dim EnumControls As IEnumerator
        If TypeOf c Is IInvisibleControl Then
            c.Hide()
        ElseIf TypeOf c Is Button Then
            ' Buttons that close the dialog with a DialogResult are hidden. Other buttons are
            ' disabled only when they carry a non-empty string Tag; buttons without a Tag stay
            ' active.
            If CType(c, Button).DialogResult <> System.Windows.Forms.DialogResult.None Then
                c.Visible = False
            ElseIf Not c.Tag Is Nothing Then
                If 0 < CType(c.Tag, String).Length Then
                    c.Enabled = False
                End If
            End If
        ElseIf TypeOf c Is TextBox Then
            ' TextBoxes become read-only rather than disabled, so their text can still be selected
            ' and copied.
            CType(c, TextBox).ReadOnly = True
        ElseIf TypeOf c Is WPFHost Then
            CType(c, WPFHost).Enabled = False
        ElseIf TypeOf c Is ToolBar Then
            ' Do not disable TOU control
            If TypeOf c.Parent Is NORLANIA.MAP.Client.GUILayer.Windows.TimeOfUse.TOUControl OrElse
                TypeOf c.Parent Is NORLANIA.MAP.Client.GUILayer.Windows.TimeOfUse.TOUControlDST OrElse
                TypeOf c.Parent Is NORLANIA.MAP.Client.GUILayer.Windows.TimeOfUse.TOUControlDSTV23Test OrElse
                TypeOf c.Parent Is dlgTariffTableDS Then
            Else
                CType(c, ToolBar).Enabled = False
            End If
        ElseIf TypeOf c Is CheckBox Then
            ' Do not disable checkboxes in VectorControl
            If TypeOf c.Parent Is NORLANIA.dMAP110.Chart.VectorControl Then
            Else
                CType(c, CheckBox).Enabled = False
            End If
        ElseIf TypeOf c Is GlobalizedDateControl OrElse TypeOf c Is GlobalizedDateControlV2 OrElse TypeOf c Is GlobalizedDateControlV3 OrElse
            TypeOf c Is CheckedListBox OrElse TypeOf c Is ComboBox OrElse TypeOf c Is DomainUpDown OrElse
            TypeOf c Is ListBox OrElse TypeOf c Is MonthCalendar OrElse TypeOf c Is NumericUpDown OrElse
            TypeOf c Is RadioButton OrElse TypeOf c Is RichTextBox OrElse TypeOf c Is EmergencySettingsCtrl OrElse TypeOf c Is TrackBar OrElse
            TypeOf c Is ElementHostSingleElement Then
            c.Enabled = False
        ElseIf TypeOf c Is DateTimePicker Then
            c.Enabled = False
            CType(c, DateTimePicker).Enabled = False

        ElseIf TypeOf c Is DataGrid Then
            ' A DataGrid is made read-only, and its embedded editing text boxes are disabled one
            ' by one. Its scroll bars are left alone so the grid can still be scrolled.
            CType(c, DataGrid).ReadOnly = True
            Dim ctrl As Control

            EnumControls = c.Controls.GetEnumerator()
            Try
                Do While EnumControls.MoveNext()
                    ctrl = CType(EnumControls.Current, Control)
                    If TypeOf ctrl Is DataGridTextBox Then
                        CType(ctrl, DataGridTextBox).Enabled = False
                    ElseIf TypeOf ctrl Is HScrollBar OrElse TypeOf ctrl Is VScrollBar Then
                    Else
                        Tracer.Trace(String.Format("DisableForChildDialog: {0} has an undefined disabled visualisation in DataGrid.", ctrl.GetType().Name), TracingDataSet.VerboseLevels.Warning)
                    End If
                Loop
            Finally
                ' A non-generic IEnumerator is not always IDisposable, so it is disposed only when
                ' it implements the interface.
                If TypeOf EnumControls Is IDisposable Then
                    DisposeEnumerator = TryCast(EnumControls, IDisposable)
                    DisposeEnumerator.Dispose()
                End If
            End Try


        ElseIf TypeOf c Is TabControl OrElse TypeOf c Is TabPage OrElse TypeOf c Is Panel OrElse
            TypeOf c Is GroupBox OrElse TypeOf c Is ElementHostMultiElementControl Then

            ' Container controls are not disabled themselves. Instead each child is visited, so
            ' the exemptions above still apply inside panels, tabs and group boxes.
            EnumControls = c.Controls.GetEnumerator()
            Try
                Do While EnumControls.MoveNext()
                    Dim ctrl As Control = CType(EnumControls.Current, Control)
                    DisableForChildDialog(ctrl)
                Loop
            Finally
                If TypeOf EnumControls Is IDisposable Then
                    DisposeEnumerator = TryCast(EnumControls, IDisposable)
                    DisposeEnumerator.Dispose()
                End If
            End Try

        ElseIf TypeOf c Is TOUDataGridView OrElse TypeOf c Is TOUDataGridViewV23Test Then
            ' The TOU grid views are locked through the DataGridView properties (read-only, no
            ' adding or deleting rows) instead of being disabled.
            Dim DataGridView As DataGridView = CType(c, DataGridView)

            DataGridView.ReadOnly = True
            DataGridView.AllowUserToAddRows = False
            DataGridView.AllowUserToDeleteRows = False

        ElseIf TypeOf c Is HScrollBar OrElse TypeOf c Is Label OrElse
               TypeOf c Is DayTablesCtrl OrElse TypeOf c Is SeasonTableCtrl OrElse
               TypeOf c Is SpecialDayTableCtrl OrElse TypeOf c Is VScrollBar Then
        Else
            ' Any type not listed above keeps its normal state, and only a warning naming its type
            ' is traced.
            Tracer.Trace(String.Format("DisableForChildDialog: {0} has an undefined disabled visualisation in DataGrid.", c.GetType().Name), TracingDataSet.VerboseLevels.Warning)
        End If

    End Sub

    ''' <summary>
    ''' Runs one GUI command and shows its result. aSessionProtocol is checked against the selected
    ''' connection's security settings, and an unsupported combination is traced and stops the call.
    ''' If the command has an alternative, the loop below can run up to two attempts. Only one
    ''' command can be in progress, tracked by m_oGuiCmd.
    ''' </summary>
    Public Sub ExecuteCommand(ByVal aCmdName As String, ByVal aSessionProtocol As DeviceCommunicationDataSet.SessionProtocolNames, Optional ByVal aCmdType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.InternalCmd)
        'First dispose result feature if one exists
        If Not IsNothing(m_LastFeature) Then
            'Dispose->unsubscribe, give it further to gc, not use it any longer
            m_LastFeature.Dispose()
            ' The previous WPF feature is released before anything else, even when the security
            ' check or the busy check below ends the call.
            m_LastFeature = Nothing
        End If


        Dim dsDeviceCommunicationChannelRelationsRow As DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow
        dsDeviceCommunicationChannelRelationsRow = Session.DeviceConnectionSettings.SelectedConnection

        If Not IsNothing(dsDeviceCommunicationChannelRelationsRow) AndAlso
           Not IsNothing(dsDeviceCommunicationChannelRelationsRow.CommunicationChannelsRow) Then
            Select Case aSessionProtocol
                ' For an Aarq session under the ClientSecurity rule, only the predefined HLS2 to
                ' HLS6 client SAPs are accepted. Any other client is reported as an unsupported
                ' access level.
                Case DeviceCommunicationDataSet.SessionProtocolNames.Aarq
                    If dsDeviceCommunicationChannelRelationsRow.CommunicationChannelsRow.ActiveClientSecuritySettingRule = DeviceCommunicationDataSet.SessionSecurityClientRules.ClientSecurity Then
                        Select Case dsDeviceCommunicationChannelRelationsRow.DevicesRow.ActiveClientSecuritySettingRow.ClientsRow.PredefinedClientSAP
                            Case DeviceCommunicationDataSet.PredefinedSecurityClientIDs.HLS2
                            Case DeviceCommunicationDataSet.PredefinedSecurityClientIDs.HLS3
                            Case DeviceCommunicationDataSet.PredefinedSecurityClientIDs.HLS4
                            Case DeviceCommunicationDataSet.PredefinedSecurityClientIDs.HLS5
                            Case DeviceCommunicationDataSet.PredefinedSecurityClientIDs.HLS6
                                'Supported
                            Case Else
                                Dim oMapEx As Exception = New MAPException("IDS_SESSION_ACCESS_LEVEL_NOT_SUPPORTED", MAPException.ExceptionInfoTypes.MessageOnly)
                                TraceCommandException(oMapEx, aCmdName, aCmdType)
                                Exit Sub
                        End Select
                    End If
                Case DeviceCommunicationDataSet.SessionProtocolNames.None
                    ' With no session protocol, the LOW authentication mechanism is rejected in
                    ' the same way.
                    If CType(DeviceCommunicationDataSet.DataAccessAuthenticationMechanismNames.LOW, DeviceCommunicationDataSet.DataAccessAuthenticationMechanismNames) = dsDeviceCommunicationChannelRelationsRow.DevicesRow.ActiveClientSecuritySettingRow.AuthenticationMechanismValue Then
                        Dim oMapEx As Exception = New MAPException("IDS_SESSION_ACCESS_LEVEL_NOT_SUPPORTED", MAPException.ExceptionInfoTypes.MessageOnly)
                        TraceCommandException(oMapEx, aCmdName, aCmdType)
                        Exit Sub
                    End If
                Case Else

            End Select
        End If

        ' m_oGuiCmd is non-Nothing only while another command is running, between its creation and
        ' the Finally block below. A second request during that time is ignored without any
        ' message.
        If Not m_oGuiCmd Is Nothing Then
            Exit Sub
        End If

        Dim sAlternativeCommandName As String = Nothing
        Dim iRepeat As Integer = 1

        '******************************************************************
        ' Check if a alternative command or sub command exists and get the names
        '******************************************************************
        Tracer.Trace("ExecuteCommand")

        UpdateDetailViewTitle("")
        sAlternativeCommandName = objCommands.GetAlternativeCommandName(aCmdName)
        If Not (String.IsNullOrEmpty(sAlternativeCommandName)) Then
            ' Having an alternative command name allows a second pass of the loop, which is taken
            ' only under the condition checked at the end of the loop.
            iRepeat = 2
        End If

        '******************************************************************
        ' Loop at least 1 only one gui command execute or
        ' if exists and device have not the required hardware push a alternative
        ' commend on the command stack
        '******************************************************************
        Dim sCurrentCmdName As String = Nothing
        Dim bTryAlternativeCommand As Boolean = False
        Dim bIsAlternativeCommand As Boolean = False
        Dim bCommandExecuted As Boolean = False
        Dim bNoDevice As Boolean = False
        ' Pass 1 runs the requested command and records whether an alternative may follow. Pass 2
        ' runs the alternative, which never has a further fallback.
        For i As Integer = 1 To iRepeat

            ' Get the name of the gui command
            Select Case i
                Case 1
                    sCurrentCmdName = aCmdName
                    bTryAlternativeCommand = (2 = iRepeat)
                    bIsAlternativeCommand = False
                Case 2
                    sCurrentCmdName = sAlternativeCommandName
                    bTryAlternativeCommand = False
                    bIsAlternativeCommand = True
            End Select

            bCommandExecuted = False
            bNoDevice = False
            Dim sGuiCmdToBeExecuted As String = objCommands.GetCommandClass(sCurrentCmdName, aCmdType)
            ' The class is looked up in this form's namespace as "GuiCmd" plus the name returned
            ' by GetCommandClass. Example: a class name "Xyz" resolves to "<namespace>.GuiCmdXyz".
            ' The constructor receives this form, the command name and the command type.
            sGuiCmdToBeExecuted = "GuiCmd" & sGuiCmdToBeExecuted
            Dim objCmd As New Object
            Dim args() As Object = {Me, sCurrentCmdName, aCmdType}
            TestInfoLastExecuteCommandExceptionMessage = Nothing

            Try
                Dim oGUIEx As Exception

                Try
                    Tracer.Trace("ExecuteCommand create: " & sGuiCmdToBeExecuted)
                    ' If the type is not found or cannot be constructed, the exception is caught
                    ' by the outer handler. That handler reports the generic IDS_GuiInstance
                    ' message.
                    objCmd = Activator.CreateInstance(Type.GetType(Me.GetType().Namespace & "." & sGuiCmdToBeExecuted), args)
                    m_oGuiCmd = CType(objCmd, GuiCmdBase)
                    m_oGuiCmd.CommandProtocol = aSessionProtocol.ToString()
                    m_oGuiCmd.HasAlternativeCommand = bTryAlternativeCommand
                    m_oGuiCmd.IsAlternativeCommand = bIsAlternativeCommand

                    Try
                        ' Set focus to the command log to make the current component inactive
                        rtbCommandLog.Focus()

                        Me.SuspendLayout()

                        ' Remove the possible existing child again
                        If aCmdType <> GuiCmdBase.CommandTypes.Script AndAlso pnlCmdResult.HasChildren Then
                            While pnlCmdResult.HasChildren
                                CType(pnlCmdResult.Controls(0), Form).Close()
                            End While
                            m_NewChildDialog = Nothing

                            HandleToolstripDetailView()
                        End If

                        Try
                            ' Exceptions raised on the command's worker part are stored by its
                            ' execution manager, and are rethrown here so the handlers below treat
                            ' them like synchronous failures.
                            m_oGuiCmd.Execute()

                            If Not (m_oGuiCmd.ThreadedCommandPartExecutionManager.LastException Is Nothing) Then
                                Throw m_oGuiCmd.ThreadedCommandPartExecutionManager.LastException
                            End If
                        Catch exGuiCmdCancelled As GuiCmdCancelledException
                            Throw
                        Catch exGuiEx As GUIException
                            'Suppress the no device message by SimulateCom
                            bNoDevice = String.Equals(MAPMessages.IDS_NoDevice, exGuiEx.sErrorMsg)
                            If bTryAlternativeCommand AndAlso bNoDevice Then
                                'Do not close
                            Else
                                Try
                                    m_oGuiCmd.CloseSession()
                                Catch ex As Exception
                                    'nothing
                                End Try
                            End If
                            Throw
                        Catch ex As Exception
                            Try
                                m_oGuiCmd.CloseSession()
                            Catch exg As Exception
                                'nothing
                            End Try
                            Throw
                        End Try

                        ' NewChild is a result form. It is embedded in pnlCmdResult, titled
                        ' "<window name> - <DLMS id> - <model label>", given the device info, and
                        ' then shown on the thread that owns it.
                        If Not IsNothing(m_oGuiCmd.NewChild) Then

                            Try
                                m_oGuiCmd.NewChild.SuspendLayout()
                                m_oGuiCmd.NewChild.SetWindowName(GetWindowName(sCurrentCmdName, aCmdType))
                                m_oGuiCmd.NewChild.Text = GetWindowName(sCurrentCmdName, aCmdType) & " - " & m_oGuiCmd.DeviceInfos.DlmsDeviceId & " - " & m_oGuiCmd.DeviceInfos.ModelLabel
                                m_oGuiCmd.NewChild.CommandName = m_oGuiCmd.CommandName
                                m_oGuiCmd.NewChild.CommandType = m_oGuiCmd.CommandType
                                SetChildProperties(m_oGuiCmd.NewChild)
                                m_oGuiCmd.NewChild.SetDeviceInfo(m_oGuiCmd.DeviceInfos)

                                ' Note: If guiCmd not threaded, the invoke calls the same method but runs in the same thread. This is the proper
                                ' solution because the ui initialisation in the guicmd is done in the main thread or in the guicmd thread.
                                If m_oGuiCmd.NewChild.InvokeRequired Then
                                    Dim d As New SimpleInvokedSub(AddressOf InvChild)
                                    m_oGuiCmd.NewChild.Invoke(d)
                                Else
                                    InvChild()
                                End If

                                m_NewChildDialog = m_oGuiCmd.NewChild
                                UpdateDetailViewTitle(GetWindowName(sCurrentCmdName, aCmdType))

                            Catch ex As Exception
                                Throw
                            Finally
                                ' Layout is resumed, the toolbar updated and focus moved even when
                                ' preparing the child fails. These steps run while m_oGuiCmd is
                                ' still set, which HandleToolstripDetailView needs.
                                m_oGuiCmd.NewChild.ResumeLayout()
                                HandleToolstripDetailView()
                                TryToSetFocusOnChildControl(m_NewChildDialog)
                            End Try

                        End If

                        ' NewChildDialog is an interactive dialog. It is embedded the same way,
                        ' but its controls are made view-only through DisableForChildDialog before
                        ' it is shown.
                        If Not IsNothing(m_oGuiCmd.NewChildDialog) Then

                            Try
                                m_oGuiCmd.NewChildDialog.SuspendLayout()
                                m_oGuiCmd.NewChildDialog.Text = GetWindowName(sCurrentCmdName, aCmdType) & " - " & m_oGuiCmd.DeviceInfos.DlmsDeviceId & " - " & m_oGuiCmd.DeviceInfos.ModelLabel
                                UpdateDetailViewTitle(GetWindowName(sCurrentCmdName, aCmdType))
                                SetChildProperties(m_oGuiCmd.NewChildDialog)
                                GuiUtil.IterateControls(m_oGuiCmd.NewChildDialog, AddressOf DisableForChildDialog)
                                m_oGuiCmd.NewChildDialog.Show()
                                m_NewChildDialog = m_oGuiCmd.NewChildDialog

                            Catch ex As Exception
                                Throw
                            Finally
                                m_oGuiCmd.NewChildDialog.ResumeLayout()
                                HandleToolstripDetailView()
                                TryToSetFocusOnChildControl(m_NewChildDialog)
                            End Try
                        End If


                        ' Trace unspecific information from the cmd class until an command answer is reached
                        If Not IsNothing(m_oGuiCmd) Then
                            Try
                                TraceCommandAnswer(m_oGuiCmd)
                                bCommandExecuted = True
                            Catch ex As Exception
                                TraceLineToRichTextBox("Could not execute command '" & sCurrentCmdName & "' of type '" & aCmdType & "'!", 60, Color.Red)
                            End Try
                        End If

                    Catch ex As Exception

                        ' With a debugger attached, the Info trace level is switched on just long
                        ' enough to log the stack trace, then restored to its earlier value.
                        If Debugger.IsAttached Then

                            Dim bTmpVerbose As Boolean = Tracer.Enabled(TracingDataSet.VerboseLevels.Info)

                            Tracer.Enabled(TracingDataSet.VerboseLevels.Info) = True
                            Tracer.Trace("Exception while executing: " & sCurrentCmdName & " Exception is " & ex.Message & vbNewLine & ex.StackTrace)
                            Tracer.Enabled(TracingDataSet.VerboseLevels.Info) = bTmpVerbose
                        Else
                            Tracer.Trace("Exception while executing: " & sCurrentCmdName & " Exception is " & ex.Message)
                        End If

                        'Trace only if we do not execute an alternative command
                        If Not (bTryAlternativeCommand AndAlso bNoDevice) Then
                            TraceCommandException(ex, sCurrentCmdName, aCmdType)
                        End If
                        SetTestInfoLastExecuteCommandExceptionMessage(ex)
                        Cursor = Cursors.Default
                    End Try
                Catch ex As Exception
                    oGUIEx = New MAPException("IDS_GuiInstance", MAPException.ExceptionInfoTypes.MessageOnly)
                    TraceCommandException(oGUIEx, sCurrentCmdName, aCmdType)
                    SetTestInfoLastExecuteCommandExceptionMessage(ex)
                End Try
            Catch ex As Exception
            Finally
                ' The Finally block runs on every path. It keeps the WPF feature for disposal at
                ' the next call and stores the command for test inspection. Clearing m_oGuiCmd
                ' releases the busy check above, and the layout is resumed.
                Dim oGuiCmdToFeature As GuiCmdToWpfBaseClass = TryCast(m_oGuiCmd, GuiCmdToWpfBaseClass)
                If Not IsNothing(oGuiCmdToFeature) Then
                    'Normally oGuiCmdToFeature.Feature is Nothing.
                    'An exeption is only when a GuiCmd: IsWpfstyle and it is NOT cancelled.
                    m_LastFeature = oGuiCmdToFeature.Feature
                End If


                TestInfoLastGuiCmd = m_oGuiCmd

                m_oGuiCmd = Nothing

                Me.ResumeLayout()
            End Try

            ' The loop goes on to the alternative only when all three hold: the first attempt did
            ' not finish, an alternative exists, and the failure was "no device". Any other
            ' outcome ends after one pass.
            If bCommandExecuted OrElse Not bTryAlternativeCommand OrElse Not bNoDevice Then
                Exit For
            End If
        Next

    End Sub

    ''' <summary>
    ''' Sets the detail-view toolbar from the shown result and the running command. The toolbar is
    ''' hidden when a WPF feature dialog brings its own toolbar. Otherwise each result button is
    ''' enabled only if the shown result supports that action through ICommandResultTool.
    ''' </summary>
    Private Sub HandleToolstripDetailView()
        'Check if active window as own toolbar
        tlsDetailView.SuspendLayout()

        Try
            ' This test needs m_oGuiCmd to still be set, so the toolbar is hidden only while the
            ' owning command is being finished in ExecuteCommand.
            If Not IsNothing(m_NewChildDialog) AndAlso TypeOf m_oGuiCmd Is GuiCmdWpfFeatureDialogBaseClass AndAlso
                CType(m_oGuiCmd, GuiCmdWpfFeatureDialogBaseClass).HasOwnToolbar Then

                'It will be hidden
                tlsDetailView.Visible = False
            Else
                tlsDetailView.Visible = True

                ' Opening a result depends only on OpenDocumentAllowed, not on what is currently
                ' shown.
                cmdOpenResult.Enabled = OpenDocumentAllowed

                If IsNothing(m_NewChildDialog) OrElse
                   Not TypeOf m_NewChildDialog Is ICommandResultTool Then
                    'Nothing available
                    cmdSaveResultAs.Enabled = False
                    cmdOpenResultWithExcel.Enabled = False
                    cmdPrintResult.Enabled = False
                    cmdCopyClipboard.Enabled = False
                Else
                    Dim oResultTool As ICommandResultTool = CType(Me.m_NewChildDialog, ICommandResultTool)

                    ' Save-as needs both the result's own support and SaveDocumentAllowed; the
                    ' other buttons depend only on the result.
                    cmdSaveResultAs.Enabled = oResultTool.SaveAsCommandSupported AndAlso SaveDocumentAllowed
                    cmdOpenResultWithExcel.Enabled = oResultTool.OpenWithExcelCommandSupported
                    cmdPrintResult.Enabled = oResultTool.PrintCommandSupported
                    cmdCopyClipboard.Enabled = oResultTool.CopyToClipboardCommandSupported
                End If
            End If
        Catch ex As Exception
            'Do Nothing
        Finally
            tlsDetailView.ResumeLayout()
        End Try

    End Sub

    Private Sub SetChildProperties(ByVal aChild As Form)
        ' TopLevel must be False before Parent is assigned, because WinForms refuses to add a
        ' top-level form to another control. The remaining settings strip the window frame so the
        ' form fills the panel.
        aChild.TopLevel = False
        aChild.Parent = pnlCmdResult
        aChild.Dock = DockStyle.Fill
        aChild.StartPosition = FormStartPosition.CenterParent
        aChild.Location = New Point(0, 0)
        aChild.ControlBox = False
        aChild.MaximizeBox = False
        aChild.MinimizeBox = False
        aChild.FormBorderStyle = FormBorderStyle.None
        aChild.AutoScroll = True
        aChild.AutoSize = False
        aChild.WindowState = FormWindowState.Normal
        ' Only forms that are not frmChild reset the panel's minimum scroll size to zero.
        If IsNothing(TryCast(aChild, frmChild)) Then
            'Outbound without other requirements child
            pnlCmdResult.AutoScrollMinSize = New Size(0, 0)
        End If
    End Sub

    ''' <summary>
    ''' Tries to put focus on the first focusable control, going in tab order and descending into
    ''' containers. Returns True once a control that reports CanFocus has been given focus.
    ''' </summary>
    Private Function TryToSetFocusOnChildControl(ByVal aControl As Control) As Boolean
        Dim bRet As Boolean = False

        Dim EnumControls As IEnumerator
        Dim DisposeEnumerator As IDisposable

        If Not IsNothing(aControl) Then

            Dim OneControl As Control = Nothing
            Dim TabIndexList As New SortedDictionary(Of Integer, Control)

            EnumControls = aControl.Controls.GetEnumerator()
            Try
                Do While EnumControls.MoveNext()
                    OneControl = CType(EnumControls.Current, Control)

                    ' Only the first control found for each TabIndex is kept. Other controls
                    ' sharing that index are never tried.
                    If Not TabIndexList.ContainsKey(OneControl.TabIndex) Then
                        TabIndexList.Add(OneControl.TabIndex, OneControl)
                    End If
                Loop

            Finally
                If TypeOf EnumControls Is IDisposable Then
                    DisposeEnumerator = TryCast(EnumControls, IDisposable)
                    DisposeEnumerator.Dispose()
                End If
            End Try

            ' SortedDictionary gives ascending TabIndex order. Example: a label at 0 that cannot
            ' take focus and has no children, then a panel at 2 holding a TextBox: the label's
            ' recursion returns False, then the panel's recursion focuses the TextBox.
            For Each oControl As Control In TabIndexList.Values
                If oControl.CanFocus Then
                    oControl.Focus()
                    bRet = True
                Else
                    bRet = TryToSetFocusOnChildControl(oControl)
                End If

                If bRet Then
                    Exit For
                End If
            Next

        End If

        Return bRet
    End Function

    ''' <summary>
    ''' Called directly or through Invoke from ExecuteCommand, so Show runs on the thread that owns
    ''' NewChild.
    ''' </summary>
    Private Sub InvChild()
        m_oGuiCmd.NewChild.Show()
    End Sub

    Public Sub TraceLineToRichTextBox(ByVal aText As String, ByVal aIndentValue As Integer, ByVal aTextColor As System.Drawing.Color)
        ' Nothing is logged unless command-log tracing is switched on.
        If Not MAP.Common.CommandExecutionDialogInfo.Instance.IsCommandLogTrace Then
            Exit Sub
        End If

        ' Calls from other threads are marshalled to the UI thread. Invoke waits until the text
        ' has been appended.
        If InvokeRequired Then
            Dim d As New TraceLineToRichTextBoxInvoke(AddressOf TraceLineToRichTextBox)
            Invoke(d, New Object() {aText, aIndentValue, aTextColor})
        Else
            If Not rtbCommandLog Is Nothing AndAlso rtbCommandLog.Visible Then
                ' Moving the caret to the end makes the indent and colour apply to the appended
                ' line. The indent is reset to 0 afterwards so it does not carry over to later
                ' text.
                rtbCommandLog.SelectionStart = rtbCommandLog.Text.Length
                rtbCommandLog.SelectionIndent = aIndentValue
                rtbCommandLog.SelectionColor = aTextColor
                rtbCommandLog.AppendText(aText & vbLf)
                rtbCommandLog.SelectionIndent = 0
            End If
        End If
    End Sub

#End Region

End Class
