' Runs the main window's lifecycle and license events. On load it starts audit logging and user
' management, restores the splitter positions, loads the translation, command and icon files, and
' settles the user's license, asking for a login when licensed functionality is not usable. It
' then connects the business-layer controller and the command tree manager, fills the
' device-series selector and builds the command tree. Load also records in the m_Last* fields the
' state the tree was built with; license, user-group and option changes go through
' UpdateCommandTree, which compares against that record. Closing releases the child dialog,
' feature, controller, document and log and saves the splitter positions, but is refused while
' m_oGuiCmd is held.
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server
Imports NORLANIA.MAP.Licensing
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.UserManagement

Partial Public Class dMAP110
    Inherits dMAPClient

#Region "Declarations"

#End Region

#Region "Form Settings"
#End Region

#Region "ToolStrip objects"
#End Region

    ''' <summary>
    ''' Every step after the user-management setup depends on AllowDefaultConstruction being False.
    ''' If it is True, the settings, data files, controller, tree and m_Last* record are all left
    ''' untouched.
    ''' </summary>
    Protected Overrides Sub HandleFormLoad()
        Tracer.Trace("HandleFormLoad", TracingDataSet.VerboseLevels.Function)

        Dim objDMUserManagement As NORLANIA.MAP.Client.GUILayer.Windows.dMAPUserManagement

        ' This service instance only starts audit logging. The login itself goes through
        ' objDMUserManagement.
        Dim objDMService As New NORLANIA.dMAP.UserManagement.UserManagementService
        objDMService.InitAuditLogging()

        'User Management 
        objDMUserManagement = New NORLANIA.MAP.Client.GUILayer.Windows.dMAPUserManagement()
        ' Must be done before ShowUserLogin further down, which is called on this same instance.
        objDMUserManagement.Initialise(Me)

        If Not ApplicationConfiguration.AllowDefaultConstruction Then

            ' The tree pane is kept at least as wide as the device-series combo plus 30. For
            ' example, a combo width of 120 gives a minimum of 150, so a saved 100 becomes 150
            ' while a saved 300 stays 300. The raised value is also written back to the setting.
            Dim minTreeSplitterDistance As Integer = cboDeviceSerieSelection.Width + 30
            Try
                My.Settings.TreeSplitterDistance = Math.Max(minTreeSplitterDistance, My.Settings.TreeSplitterDistance)
                ' DMTS-3043: SplitterDistance can only be set if it is within the provided size range
                spcMain.SplitterDistance = Math.Min(My.Settings.TreeSplitterDistance, Me.ClientSize.Width)
            Catch ex As Exception
                ' The format arguments are swapped relative to their order, so the message shows
                ' the saved distance first and the minimum second. The splitter keeps its previous
                ' distance.
                Tracer.Trace(String.Format("Invalid value for spcMain.SplitterDistance ({1}). Set to minValue ({0})", minTreeSplitterDistance, My.Settings.TreeSplitterDistance), TracingDataSet.VerboseLevels.Fail)
            Finally
                ClearOutMessageQueue()
            End Try

            Try         'DMTS-4819: SplitterDistance can only be set if it is within the provided size range; add Try ... Catch ... End Try
                ' The saved detail-view distance is not clamped. An out-of-range value throws, and
                ' the catch only traces it.
                spcCmdResult.SplitterDistance = My.Settings.DetailViewSplitterDistance
            Catch ex As Exception
                Tracer.Trace(String.Format("Invalid value for spcCmdResult.SplitterDistance ({0})", My.Settings.DetailViewSplitterDistance), TracingDataSet.VerboseLevels.Fail)
            Finally     'The finally block always gets run
                ClearOutMessageQueue()
            End Try

            ' HandleOptionsChanged repeats these same option assignments when the options change
            ' later.
            ColorDisabledCommands = Options.ColorDisabledCommands
            ClearOutMessageQueue()

            ' Highlighting of available commands is switched on at every load, whatever was saved.
            ' The value is applied by HighlightActiveCommands after the tree is built.
            My.Settings.Tool_HighlightAvailableCommands = True
            ' The tab stops, in pixels, line up the columns of the command log.
            rtbCommandLog.SelectionTabs = {20, 40, 150, 400}

            ' Create AppEventLog Object
            Log = New clsAppEventLog("", Me)

            ' Translations, the device mapping, commands and icons must all be loaded before
            ' BuildTree runs below.
            objTranslation.LoadXMLFiles(GetFullApplicationResourceFileName(LOCAL_FILENAME_TRANSLATION), IO.Path.Combine(AppDataPath.LocalToProgramFiles, LOCAL_FILENAME_DEVICE_MAPPING))
            objCommands.LoadXMLFile(IO.Path.Combine(AppDataPath.LocalToProgramFiles, LOCAL_FILENAME_COMMANDS))
            CmdTreeViewControl.LoadTreeIconsFromFiles()

            ' Check UserSettings
            If Not UseLicensedFunctionalityAllowed Then

                ' The splash screen stays behind while the login is handled. It is brought back to
                ' the front once the license and session have been updated.
                GetMyApplication.dMAPApplication.SendSplashScreenToBack()

                ' This failure-audit entry is written before the login is attempted, whatever its
                ' outcome.
                Log.WriteEntry(EventLogEntryType.FailureAudit, clsAppEventLog.EventLogCategories.AccessGranted, "Access to user denied.")

                ' The shared license type is set before ShowUserLogin is called.
                NORLANIA.dMAP.UserManagement.UserManagementService.CURRENT_APPLICATION = NORLANIA.dMAP.UserManagement.UserManagementService.LicenseTypeEnum.MAP110

                'Is the user logged in
                If objDMUserManagement.ShowUserLogin() = Not True Then
                    ' If the login does not succeed, the user is told and loading continues with
                    ' the current license. A successful login applies the logged-in user's group
                    ' as the license through SetNewLicenseForUser.
                    MAPInteraction.MsgBox(My.Resources.Resources.IDS_LIC_NOT_REGISTERED, MsgBoxStyle.Exclamation, Nothing)
                Else
                    SetNewLicenseForUser()
                End If

                ' Update User License Data
                License.UpdateLicensedApplicationConfiguration(Me)
                ' The session data is refreshed from the license just applied.
                Session.UpdateSessionData(False)

                GetMyApplication.dMAPApplication.BringSplashScreenToFront()
            End If

            ' Update User License Data
            License.UpdateLicensedApplicationConfiguration(Me)

            ' With system-event-log tracing allowed, the license menu is shown only to users who
            ' may change the role group's license, and only when licensing is enabled. Without it,
            ' the menu follows LicensingEnabled alone. Each branch writes one success-audit entry.
            If TraceToSystemEventLogAllowed Then
                Tracer.Trace("HandleFormLoading: License.IsMAP110WindowsRole", TracingDataSet.VerboseLevels.Function)
                If ChangeLicenseOfWindowsRoleUserGroupAllowed Then
                    Tracer.Trace("HandleFormLoading: License.IsMAP110WindowsRolesAdministrator", TracingDataSet.VerboseLevels.Function)

                    ' "Registrierung ändern ..."
                    LicenseToolStripMenuItem.Visible = LicensingEnabled
                Else
                    LicenseToolStripMenuItem.Visible = False
                End If
                ' "Benutzergruppe lokaler Gruppen MAP110_xxx ausgegeben von UserManagement (UserGroup change is disabled)"
                Log.WriteEntry(EventLogEntryType.SuccessAudit, clsAppEventLog.EventLogCategories.AccessGranted, "is member of Local User Group 'MAP110_" & License.UserGroup.ToString & "' (User Management enabled)")

            Else
                ' Tool Version  
                ' "Registrierung ändern ..."
                LicenseToolStripMenuItem.Visible = LicensingEnabled
                Log.WriteEntry(EventLogEntryType.SuccessAudit, clsAppEventLog.EventLogCategories.AccessGranted, "Registration as '" & License.UserGroupName & "' (User Management disabled)")

            End If

            ' There is no Else branch, so at load developer mode is only ever switched on.
            ' UpdateCommandTree assigns it in both directions.
            If UseExpertConfigurationAllowed Then
                Tracer.Trace("HandleFormLoading: License.IsNORLANIADevelopmentGroup")
                CmdTreeViewControl.DeveloperMode = True
            End If

            'Enable Form Generator Option depend license User Group.
            FormGeneratorToolStripMenuItem.Enabled = True

            ' Generate Command Trees
            CmdTreeViewControl.DeviceSpecificTreesEnabled = DeviceSpecificTreesAllowed
            ' These flags are derived from the license and are assigned again in
            ' UpdateCommandTree.
            CmdTreeViewControl.GenericTreesEnabled = GenericTreesAllowed
            CmdTreeViewControl.ContinuousCommandExecutionEnabled = ContinuousCommandExecutionAllowed
            ' Disable all Toolbar Buttons
            cmdExecuteSelection.Enabled = False
            ' Both execute buttons start disabled.
            cmdContinuousExecuteSelection.Enabled = False

            '------------------------------------------------------------------------------------------
            '                   GUI Border Layer - Block Layer Adapter Connection
            '------------------------------------------------------------------------------------------
            m_BlCommandManager = New BlController(ActiveDocument.DeviceDescription, Session.LocalConnection, Session.LocalConnectionWatcher)
            ' The controller is built from the current device description and the session's local
            ' connection, and takes over the session's selected connection.
            m_BlCommandManager.SelectedConnection = Session.DeviceConnectionSettings.SelectedConnection

            '------------------------------------------------------------------------------------------
            '                   GUI Border Layer - Communication Adapter Address
            '------------------------------------------------------------------------------------------
            If Session.DeviceConnectionSettings.IsTcpPortType Then
                ' Only TCP and modem connections preselect an address, each in its own combo. Any
                ' other port type leaves both combos as they are.
                ServerToolStripComboBox.SelectedValue = Session.DeviceConnectionSettings.SelectedConnection.ActivePhysicalRemoteAddress
            ElseIf Session.DeviceConnectionSettings.IsModemPortType Then
                PhoneToolStripComboBox.SelectedValue = Session.DeviceConnectionSettings.SelectedConnection.ActivePhysicalRemoteAddress
            End If

            m_BlCommandManager.CommandsTracingEnabled = Options.GuiBlCommandsTracingEnabled

            ' Initialize Command Tree Management
            m_CommandTreeManager = New CommandTreeManagement(AppDataPath.LocalToProgramFiles, m_BlCommandManager)

            ' Load Data and exit on failure
            If Not m_CommandTreeManager.Load() Then
                ' If the tree data cannot be loaded, the form closes. Everything below is then
                ' skipped, including the m_Last* record.
                MAPInteraction.MsgBox("Load command tree data failed.", MsgBoxStyle.Critical, Nothing)
                Me.Close()
                Exit Sub
            End If

            '------------------------------------------------------------------------------------------
            '                       Display Layer - Setup ToolBar
            '------------------------------------------------------------------------------------------
            ' Fill List with Devices Series
            m_srcDeviceSeries.DataMember = m_CommandTreeManager.CommandTree.DeviceSeries.TableName
            ' DataMember names the device-series table inside the CommandTree data source.
            m_srcDeviceSeries.DataSource = m_CommandTreeManager.CommandTree

            cboDeviceSerieSelection.DataSource = Nothing 'necessary, cmbDeviseSerieSelection won't update otherwise
            ' ValueMember and DisplayMember are set while the combo has no data source, and only
            ' then is the binding source attached. As a result, values are series names and the
            ' displayed text comes from the text column.
            cboDeviceSerieSelection.ValueMember = m_CommandTreeManager.CommandTree.DeviceSeries.NameColumn.ColumnName
            ' If we want to translate the serie name, we need to add new column to the device translation table in the XML file. 
            cboDeviceSerieSelection.DisplayMember = m_CommandTreeManager.CommandTree.DeviceSeries.TextColumn.ColumnName
            cboDeviceSerieSelection.DataSource = m_srcDeviceSeries

            'DMTS-2262: 
            'cboDeviceSerieSelection.SelectedValue triggers event cboDeviceSerieSelection.SelectedValueChanged, also in case the SelectedValue is the same as before.
            'Replace comparison of new value with value of cboDeviceSerieSelection.SelectedValue by comparing with My.Settings.Tool_ActiveDeviceSerie.

            cboDeviceSerieSelection.SelectedValue = My.Settings.Tool_ActiveDeviceSerie

            ' The saved series is applied directly from the setting, so it does not depend on what
            ' the combo's SelectedValue ended up as.
            UpdateSelectedDeviceSerie(My.Settings.Tool_ActiveDeviceSerie)

            '------------------------------------------------------------------------------------------
            '                       Display Layer - Setup Command Tree
            '------------------------------------------------------------------------------------------

            BuildTree()
            ' Mark Traceable Write Commands
            CmdTreeViewControl.MarkTraceableWriteCommands(Options.WriteCmdTracingEnabled)
            ' The display options are applied after BuildTree, so they act on the freshly built
            ' tree.
            CmdTreeViewControl.HighlightActiveCommands(My.Settings.Tool_HighlightAvailableCommands)

            'Initialise Controls.
            m_LastLicensedUserGroup = License.UserGroup
            ' This record of what the tree was built with is compared by UpdateCommandTree to
            ' decide whether a rebuild is needed.
            m_LastDeveloperMode = CmdTreeViewControl.DeveloperMode
            m_LastContinuousCommandExecutionEnabled = CmdTreeViewControl.ContinuousCommandExecutionEnabled
            m_LastDeviceSpecificTreesEnabled = CmdTreeViewControl.DeviceSpecificTreesEnabled
            m_LastGenericTreesEnabled = CmdTreeViewControl.GenericTreesEnabled
            m_LastActiveUserGroup = ActiveUserGroup
            m_LastActiveDeviceSerie = My.Settings.Tool_ActiveDeviceSerie
            ' The firmware label is based on the same saved series as the selection above.
            UpdateFirmwareVersionLabelText(picassoList, My.Settings.Tool_ActiveDeviceSerie)
        End If

    End Sub

    ''' <summary>
    ''' Set the new license for user depending on username and usergroup
    ''' : username or usergroup may be null when there are no accounts
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Function SetNewLicenseForUser() As Boolean
        ' Success stays False on the fallback path below, where no complete user is available,
        ' even though a license may be set there.
        Dim Success As Boolean = False
        ' This is the shared logged-in user kept by the user management service, and it is read
        ' only here.
        Dim objUser As NORLANIA.dMAP.UserManagement.UserInformation = NORLANIA.dMAP.UserManagement.UserManagementService.s_CurrentLoggedInUser


        'Checking objUser is null
        If objUser IsNot Nothing AndAlso objUser.UserName IsNot Nothing _
            AndAlso objUser.UserGroup IsNot Nothing Then

            Try
                Dim strUserGroup = objUser.UserGroup
                ' ProfileGroup starts at 0. A group name that matches no Case exactly keeps 0, and
                ' that value is what gets licensed and passed to UpdateActiveUserGroup.
                Dim ProfileGroup As NORLANIA.MAP.Licensing.LicenseClass.UserGroups = 0

                Select Case strUserGroup
                    Case "Reader"

                        ProfileGroup = NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Reader
                    ' Both "Sales Support" and "Professional" map to the Professional group.
                    Case "Sales Support"

                        ProfileGroup = NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Professional
                    Case "Engineering"

                        ProfileGroup = NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Engineering
                    Case "Standard"

                        ProfileGroup = NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Standard
                    Case "E470 User"

                        ProfileGroup = NORLANIA.MAP.Licensing.LicenseClass.UserGroups.E470User
                    Case "Professional"

                        ProfileGroup = NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Professional
                    Case "Head Quarter"

                        ProfileGroup = NORLANIA.MAP.Licensing.LicenseClass.UserGroups.HeadQuarter
                End Select

                ' If the current license is Admin, the new license is set with an empty string and
                ' then both license items are removed. Otherwise Nothing is passed and only the SO
                ' license is removed.
                If License.UserGroup = NORLANIA.MAP.Licensing.LicenseClass.UserGroups.Admin Then
                    Success = m_License.SetNewLicenseForUser(objUser.UserName, ProfileGroup, "")

                    'Remove license items
                    m_License.RemoveLicense()
                    m_License.RemoveSOLicense()

                Else
                    Success = m_License.SetNewLicenseForUser(objUser.UserName, ProfileGroup, Nothing)
                    m_License.RemoveSOLicense()

                End If


                ' Update User License Data
                License.UpdateLicensedApplicationConfiguration(Me)
                ' The license configuration is refreshed before the active group is updated, so
                ' the update sees the new license.
                UpdateActiveUserGroup(ProfileGroup)
                ' The shared login status is set only if every step above completed. An exception
                ' skips it and goes to the trace.
                NORLANIA.MAP.Common.UserLoginStaus.IsUserLoggedIn = True
                NORLANIA.MAP.Common.UserLoginStaus.UserID = objUser.UserID

                If ProfileGroup = LicenseClass.UserGroups.HeadQuarter Then
                    ' A HeadQuarter profile also switches verification on.
                    cmdVerification.Checked = True '-- ST03.22
                End If
            Catch ex As Exception
                ' Exceptions are only traced. Success keeps the value returned by
                ' SetNewLicenseForUser if that call was reached.
                Tracer.Trace(ex.Message)
            End Try

        Else
            'Checking the password already set previously
            Dim objLicModel As New NORLANIA.dMAP.UserManagement.LicenseModel

            ' Without a complete user, either the not-registered message is shown or, when a
            ' master password exists, the stored user name is licensed as TroubleShooter. The
            ' result of that call is not returned.
            If Not NORLANIA.MAP.Client.GUILayer.Windows.dMAPUserManagement.IsMasterPassworsSet(objLicModel) Then
                MAPInteraction.MsgBox(My.Resources.Resources.IDS_LIC_NOT_REGISTERED, MsgBoxStyle.Exclamation, Nothing)
            Else
                'In user management user details remove case these is allowed to logged in and work only reader mode.
                m_License.SetNewLicenseForUser(objLicModel.UserName, NORLANIA.MAP.Licensing.LicenseClass.UserGroups.TroubleShooter, "")
            End If
        End If

        ' True only when SetNewLicenseForUser on the logged-in-user path returned True.
        Return Success

    End Function

    ''' <summary>
    ''' Each resource is released in its own Try, so one failing disposal does not stop the later
    ''' ones or the saving of the settings.
    ''' </summary>
    Protected Overrides Sub HandleFormClosing(ByVal e As FormClosingEventArgs)

        ' While a GUI command is held, nothing is released and the close is cancelled.
        If m_oGuiCmd Is Nothing Then

            ' A close already cancelled elsewhere releases nothing, so the form stays usable.
            If Not e.Cancel Then

                Try
                    ' The dialog is disposed only if it is not already disposed, and the reference
                    ' is cleared either way.
                    If Not IsNothing(m_NewChildDialog) Then
                        If Not m_NewChildDialog.IsDisposed Then
                            m_NewChildDialog.Dispose()
                        End If
                        m_NewChildDialog = Nothing
                    End If
                Catch ex As Exception
                    Tracer.Trace(String.Format("HandleFormClosing, Last GUI Command Child Dialog Disposing ERROR: {0}", ex.Message), TracingDataSet.VerboseLevels.Fail)
                End Try

                Try
                    If Not IsNothing(m_LastFeature) Then
                        m_LastFeature.Dispose()
                        m_LastFeature = Nothing
                    End If
                Catch ex As Exception
                    Tracer.Trace(String.Format("HandleFormClosing, Last WPF Command Disposing ERROR: {0}", ex.Message), TracingDataSet.VerboseLevels.Fail)
                End Try

                Try
                    ' If the controller was never created, the call fails and the catch traces it.
                    DirectCast(m_BlCommandManager, IDisposable).Dispose()
                Catch ex As Exception
                    Tracer.Trace(String.Format("HandleFormClosing, BL Command Manager Disposing ERROR: {0}", ex.Message), TracingDataSet.VerboseLevels.Fail)
                End Try

                Try
                    If Not IsNothing(Document) Then
                        Document.Dispose()
                        Document = Nothing
                    End If
                Catch ex As Exception
                    Tracer.Trace(String.Format("HandleFormClosing, Document Disposing ERROR: {0}", ex.Message), TracingDataSet.VerboseLevels.Fail)
                End Try

                Try
                    ' The splitter positions are saved here and clamped again on the next load.
                    My.Settings.DetailViewSplitterDistance = spcCmdResult.SplitterDistance
                    My.Settings.TreeSplitterDistance = spcMain.SplitterDistance
                Catch ex As Exception
                    Tracer.Trace(String.Format("HandleFormClosing, Window Settings Saving ERROR: {0}", ex.Message), TracingDataSet.VerboseLevels.Fail)
                End Try

                If Log IsNot Nothing Then
                    Try
                        Log.Dispose()
                    Catch ex As Exception
                        Tracer.Trace(String.Format("FormClosing, System Log Handler Disposing ERROR: {0}", ex.Message), TracingDataSet.VerboseLevels.Fail)
                    End Try
                End If

                ' Cleared only on the path where the close went ahead.
                m_TestInfoLastGuiCmd = Nothing

            End If

        Else

            ' Cancelling keeps the window open while m_oGuiCmd is set.
            e.Cancel = True

        End If
    End Sub

    Protected Overrides Sub HandleOpenDocumentClick()
        OpenFile()
    End Sub

    Protected Overrides Sub HandleOpenTOUDocumentClick()
        OpenFromFile("", True)
    End Sub

    Protected Overrides Sub HandleMRUFileListItemClick(ByVal e As MRUItemEventArgs)
        ' An MRU entry whose file fails to load is marked invalid.
        e.IsInvalid = Not LoadFile(e.Text)
    End Sub

    Protected Overrides Sub HandleSaveDocumentClick(Optional ByVal ForceSaveAs As Boolean = False)
        ' Saving is handled by the first control in the result panel. A frmChildBase is saved
        ' through SaveAs(Nothing), and a TouDlg through its own save button. Any other control, or
        ' an empty panel, saves nothing.
        If pnlCmdResult.HasChildren Then
            If TypeOf pnlCmdResult.Controls(0) Is frmChildBase Then
                DirectCast(pnlCmdResult.Controls(0), frmChildBase).SaveAs(Nothing)
            ElseIf TypeOf pnlCmdResult.Controls(0) Is TouDlg Then
                DirectCast(pnlCmdResult.Controls(0), TouDlg).cmdSave.PerformClick()
            End If
        End If
    End Sub


    Protected Overrides Sub HandleLicenseChanged()
        Tracer.Trace("HandleLicenseChanged", TracingDataSet.VerboseLevels.Function)

        ' The audit entry records the new profile before anything is refreshed.
        Log.WriteEntry(EventLogEntryType.SuccessAudit, clsAppEventLog.EventLogCategories.AccessGranted, "Registration modified. New Profile: '" & License.UserGroupName & "' (User Management disabled)")

        If IsLoaded Then
            ' Before load finishes, the tree is left alone. HandleFormLoad builds it itself.
            UpdateCommandTree()
        End If

        Session.UpdateSessionData(False)

        ' The controller gets the session's connection and watcher after UpdateSessionData has
        ' refreshed them.
        BlCommandManager.UpdateSessionData(Session.LocalConnection, Session.LocalConnectionWatcher)

        Session.UpdateGuiState(Nothing)


    End Sub

    Protected Overrides Sub HandleActiveUserGroupChanged()
        ' The base handling runs first, so the tree check sees the new active group.
        MyBase.HandleActiveUserGroupChanged()
        If IsLoaded Then
            UpdateCommandTree()
        End If
    End Sub

    Public Overrides Sub HandleOptionsChanged()
        MyBase.HandleOptionsChanged()
        ' The Using block restores the cursor when it ends, including when an exception is thrown.
        Using New ActiveFormWaitCursor(Nothing)
            ColorDisabledCommands = Options.ColorDisabledCommands
            BlCommandManager.CommandsTracingEnabled = Options.GuiBlCommandsTracingEnabled
            CmdTreeViewControl.MarkTraceableWriteCommands(Options.WriteCmdTracingEnabled)
            CmdTreeViewControl.HighlightActiveCommands(My.Settings.Tool_HighlightAvailableCommands)
        End Using
    End Sub

    Protected Overrides Sub HandleMnuItemImageFileGeneratorClick()
        ' The dialog is modal and is disposed when the Using block ends.
        Using dlg As New ImageTransferFileGeneratorDialog(Me)
            dlg.ShowDialog()
        End Using
    End Sub

    ''' <summary>
    ''' The tree flags are reapplied from the license first, so the comparison below checks the new
    ''' values against the m_Last* record. For example, if only the active device series changed
    ''' from one saved name to another, the String.Equals test fails, the tree is rebuilt and the
    ''' record is updated. If nothing changed, nothing is rebuilt.
    ''' </summary>
    Private Sub UpdateCommandTree()
        CmdTreeViewControl.DeveloperMode = UseExpertConfigurationAllowed
        CmdTreeViewControl.ContinuousCommandExecutionEnabled = ContinuousCommandExecutionAllowed
        CmdTreeViewControl.DeviceSpecificTreesEnabled = DeviceSpecificTreesAllowed
        CmdTreeViewControl.GenericTreesEnabled = GenericTreesAllowed
        If Not IsLoaded OrElse
           License.UserGroup <> m_LastLicensedUserGroup OrElse
           CmdTreeViewControl.DeveloperMode <> m_LastDeveloperMode OrElse
           CmdTreeViewControl.ContinuousCommandExecutionEnabled <> m_LastContinuousCommandExecutionEnabled OrElse
           CmdTreeViewControl.DeviceSpecificTreesEnabled <> m_LastDeviceSpecificTreesEnabled OrElse
           CmdTreeViewControl.GenericTreesEnabled <> m_LastGenericTreesEnabled OrElse
           ActiveUserGroup <> m_LastActiveUserGroup OrElse
           Not String.Equals(My.Settings.Tool_ActiveDeviceSerie, m_LastActiveDeviceSerie) Then ' DMTS-2262

            ' Update Command Tree
            BuildTree()
            ' Highlighting is reapplied after every rebuild, because BuildTree produces new nodes.
            CmdTreeViewControl.HighlightActiveCommands(My.Settings.Tool_HighlightAvailableCommands)
            'Update Controls.
            m_LastLicensedUserGroup = License.UserGroup
            m_LastDeveloperMode = CmdTreeViewControl.DeveloperMode
            m_LastContinuousCommandExecutionEnabled = CmdTreeViewControl.ContinuousCommandExecutionEnabled
            m_LastDeviceSpecificTreesEnabled = CmdTreeViewControl.DeviceSpecificTreesEnabled
            m_LastGenericTreesEnabled = CmdTreeViewControl.GenericTreesEnabled
            m_LastActiveUserGroup = ActiveUserGroup
            m_LastActiveDeviceSerie = My.Settings.Tool_ActiveDeviceSerie
        End If
    End Sub


End Class
