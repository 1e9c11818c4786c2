' Part of the main client window that checks whether a command is available on the connected
' devices, forwards result-tool buttons to the current child dialog and runs the progress dialog
' lifecycle. It also stores the save and trace folders in user settings, keeps splitter bindings
' up to date, drives the tree-view progress bar and records test info. StartProgressDlg stores the
' created dialog in m_ProgressDlg before showing it modally. StopProgressDlg, which may run on
' another thread, closes that dialog, returns its DialogResult and clears the field, and
' IsProgressDlgCreated reads the same field.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Server

Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common

Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.CommandMap
Imports NORLANIA.dMAP110.ClientBase.WPF
Imports NORLANIA.dMAP.UserManagement.Common

Partial Public Class dMAP110
  Inherits NORLANIA.MAP.Client.GUILayer.Windows.dMAPClient

  'Required by the Windows Form Designer

#Region " Thema ActiveLanguageText "

  ''' <summary>
  ''' Check if command is available for a connected device
  ''' </summary>
  ''' <param name="aCommandName">The command to be checked</param>
  ''' <param name="aCommandType">Indicates if this is a Get or Put command</param>
  ''' <returns></returns>
  Public Function CheckCommandAvailability(ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes) As Boolean

    ' Holds the name being checked in the current pass: the given name in pass 1 and the
    ' alternative name in pass 2.
    Dim sCommandName As String = Nothing
    Dim bResult As Boolean = False

    ' Both device infos go into one array, and either may be Nothing.
    Dim aoDevices As NORLANIA.MAP.Common.IDeviceInformation() = {oDeviceInfoBasis, oDeviceInfoCu}

    ' Pass 1 tries the given name. Pass 2 tries the alternative name from objCommands and only
    ' runs when no device accepted the given name.
    For i = 1 To 2

      Select Case i
        Case 1 : sCommandName = aCommandName
        Case 2
          ' Check the alternative name
          Dim sAlternativeCommandName As String = objCommands.GetAlternativeCommandName(aCommandName)
          ' A null or empty alternative ends the search, so the result stays False from pass 1.
          If String.IsNullOrEmpty(sAlternativeCommandName) Then Exit For Else sCommandName = sAlternativeCommandName
      End Select

      For k = 0 To 2 - 1

        ' Missing devices are skipped and never produce a True result.
        If aoDevices(k) Is Nothing Then Continue For

        ' A device without a DlmsDeviceId is skipped in the same way.
        If String.IsNullOrEmpty(aoDevices(k).DlmsDeviceId) Then Continue For

        ' The GUI command type is converted with GuiCmdBase.CBlCommandTypes before the check.
        ' Example: if the basis device rejects the name but the Cu device accepts it, k=0 gives
        ' False, k=1 gives True, and both loops exit.
        bResult = BlCommandManager.CheckCommandAvailability(sCommandName, _
                                                            GuiCmdBase.CBlCommandTypes(aCommandType), _
                                                            aoDevices(k), False, Nothing)

        ' The first True ends the inner loop, and the matching check after it ends the outer loop,
        ' so later devices and the alternative name are not checked.
        If bResult Then Exit For
      Next
      ' Check result of the second loop
      If bResult Then Exit For
    Next

    ' Returns False when no device has a DlmsDeviceId or when neither name is available on any
    ' device.
    Return bResult
  End Function

  Private Sub cmdHighlightAvailableCommands_CheckedChanged(ByVal aSender As System.Object, ByVal aEventArgs As System.EventArgs) Handles cmdHighlightAvailableCommands.CheckedChanged

    ' The Static flag keeps its value between calls. A CheckedChanged raised while highlighting is
    ' still running returns at once instead of nesting.
    Static _critical As Boolean = False
    If _critical Then Exit Sub

    Try
      Dim oWaitCursor As ActiveFormWaitCursor = Nothing

      _critical = True
      ' The wait cursor object is disposed by the Using block, even when highlighting throws.
      oWaitCursor = New ActiveFormWaitCursor

      Using oWaitCursor

        CmdTreeViewControl.HighlightActiveCommands(cmdHighlightAvailableCommands.Checked)

      End Using

    Catch ex As Exception
      ' The exception is rethrown unchanged, and the Finally block still runs.
      Throw

    Finally
      ' The flag is reset in Finally, so a failure does not leave the handler permanently blocked.
      _critical = False
    End Try

  End Sub

#End Region

#Region "Printing"

  ''' <summary>
  ''' Each of the three result buttons acts only when m_NewChildDialog exists, has a window handle
  ''' and implements ICommandResultTool. Otherwise the click does nothing.
  ''' </summary>
  Private Sub cmdOpenResultWithExcel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenResultWithExcel.Click

    If Not IsNothing(m_NewChildDialog) AndAlso m_NewChildDialog.IsHandleCreated AndAlso TypeOf m_NewChildDialog Is ICommandResultTool Then
      CType(m_NewChildDialog, ICommandResultTool).OpenWithExcel(Nothing)
    End If

  End Sub

  ''' <summary>
  ''' Uses the same guard as the Excel button, then asks the child dialog to print.
  ''' </summary>
  Private Sub cmdPrintResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdPrintResult.Click

    If Not IsNothing(m_NewChildDialog) AndAlso m_NewChildDialog.IsHandleCreated AndAlso TypeOf m_NewChildDialog Is ICommandResultTool Then
      CType(m_NewChildDialog, ICommandResultTool).Print()
    End If

  End Sub

  ''' <summary>
  ''' Uses the same guard, then asks the child dialog to copy its result to the clipboard.
  ''' </summary>
  Private Sub cmdCopyClipboard_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCopyClipboard.Click

    If Not IsNothing(m_NewChildDialog) AndAlso m_NewChildDialog.IsHandleCreated AndAlso TypeOf m_NewChildDialog Is ICommandResultTool Then
      CType(m_NewChildDialog, ICommandResultTool).CopyToClipboard()
    End If

  End Sub

#End Region

#Region "Multiple instances of a single BSDGUI.. dialogs"

#End Region

#Region "Progress Handling"

  ''' <summary>
  ''' Starts the progress dialog manager according to the given mode
  ''' </summary>
  ''' <param name="aProgressDialogMode"></param>
  ''' <param name="aGuiCmdBase"></param>
  Public Sub StartProgressDlg(ByVal aProgressDialogMode As ProgressDialogModes, _
                                     ByVal aGuiCmdBase As GuiCmdBase)

    ' The mode decides whether a form is created at all.
    Select Case aProgressDialogMode
      Case ProgressDialogModes.DialogManager
        Tracer.Trace("startDlgManager Start")
        ' DialogManager mode shows no form: the command's LogicHandler runs instead and
        ' m_ProgressDlg is left unchanged. The CType throws if the command does not implement
        ' ICommandManager.
        CType(aGuiCmdBase, ICommandManager).LogicHandler()
        Tracer.Trace("startDlgManager End")
      Case ProgressDialogModes.RemoteDialog
        Tracer.Trace("startdlgProgressDialing Start")
        ' The field is set before ShowDialog, so StopProgressDlg can find and close the dialog
        ' while it is modal.
        m_ProgressDlg = New RemoteConnectionDialog(Me.Session)
        m_ProgressDlg.ShowDialog(Me)
        Tracer.Trace("startdlgProgressDialing End")
      ' The three form modes build the dialog in the inner Select and then share the single
      ' ShowDialog at the end.
      Case ProgressDialogModes.CockpitDialog, ProgressDialogModes.DefaultDialog, ProgressDialogModes.SpecificDialog
        Tracer.Trace("startdlgProgress Start")
        Select Case aProgressDialogMode
          Case ProgressDialogModes.DefaultDialog
            m_ProgressDlg = New CommandExecutionDialog(Me.Session, _
                                                            aGuiCmdBase.ProgressText)
          Case ProgressDialogModes.SpecificDialog

            Dim SpecificCommand As ICmdProgressInfo
            ' In SpecificDialog mode the command must implement ICmdProgressInfo, or this CType
            ' throws.
            SpecificCommand = CType(aGuiCmdBase, ICmdProgressInfo)
            Try
              ' Tries constructors from most to fewest arguments: (Session, objTranslation,
              ' m_oGuiCmd), then (Session, objTranslation), then (Session, m_oGuiCmd), then
              ' (Session), then the parameterless one. Each MissingMethodException falls through
              ' to the next. Example: a type that declares only New(session) fails three times and
              ' is created at the fourth try.
              m_ProgressDlg = CType(System.Activator.CreateInstance(SpecificCommand.GetProgressDialogType, _
                                                                     Me.Session, _
                                                                     objTranslation, _
                                                                     m_oGuiCmd), Form)
            Catch MissingMethoddException As MissingMethodException
              Try
                m_ProgressDlg = CType(System.Activator.CreateInstance(SpecificCommand.GetProgressDialogType, _
                                                                     Me.Session, _
                                                                     objTranslation), Form)
              Catch MissingMethoddException2 As MissingMethodException
                Try
                  m_ProgressDlg = CType(System.Activator.CreateInstance(SpecificCommand.GetProgressDialogType, _
                                                                     Me.Session, _
                                                                     m_oGuiCmd), Form)
                Catch MissingMethoddException3 As MissingMethodException
                  Try
                    m_ProgressDlg = CType(System.Activator.CreateInstance(SpecificCommand.GetProgressDialogType, _
                                                                     Me.Session), Form)
                  Catch MissingMethoddException4 As MissingMethodException
                    ' Use the default constructor
                    m_ProgressDlg = CType(System.Activator.CreateInstance(SpecificCommand.GetProgressDialogType), Form)
                  End Try
                End Try
              End Try

            End Try

            ' The new dialog is handed back to the command. The cast throws if the dialog type
            ' does not implement IDlgProgressInfo.
            SpecificCommand.SetProgressDialog(CType(m_ProgressDlg, IDlgProgressInfo))
          Case ProgressDialogModes.CockpitDialog

            Dim SpecificCommand As ICmdCockpitBase
            SpecificCommand = CType(aGuiCmdBase, ICmdCockpitBase)
            ' The cockpit dialog type must have a constructor taking the command as its only
            ' argument. There is no fallback, so a MissingMethodException propagates.
            Dim Parameters(0) As Object
            Parameters(0) = aGuiCmdBase
            m_ProgressDlg = CType(System.Activator.CreateInstance(SpecificCommand.GetDialogType, Parameters), Form)
            ' The created form must derive from dlgCockpitBase for this cast to succeed.
            SpecificCommand.SetDialog(CType(m_ProgressDlg, dlgCockpitBase))
        End Select

        ' Blocks until the dialog closes, for example through StopProgressDlg.
        m_ProgressDlg.ShowDialog(Me)
        Tracer.Trace("startdlgProgress End")
    End Select

  End Sub
  ''' <summary>
  ''' Delegate type for simple methods being called via (Me.)Invoke().
  ''' </summary>
  Public Delegate Sub SimpleInvokedSub()
  ''' <summary>
  ''' Close the progress dialog
  ''' </summary>
  ''' <returns>DialogResult of the closed progress dialog</returns>
  ''' <remarks></remarks>
  Public Function StopProgressDlg() As DialogResult
    ' Stays None when there was no progress dialog to close.
    Dim oRet As DialogResult = DialogResult.None

    Tracer.Trace("StopProgressDlg: Begin")

    ' Close the dialog or terminate the dialog manager
    If m_ProgressDlg IsNot Nothing Then
      Try
        ' a dialog that is cancelling is not closed here
        Dim mpd As CommandExecutionDialogBase = TryCast(m_ProgressDlg, CommandExecutionDialogBase)
        Dim wasCanceled As Boolean = False

        If mpd IsNot Nothing Then
          ' A dialog that is cancelling is not closed here, but its result is still read and the
          ' reference is still cleared below.
          wasCanceled = mpd.IsCancelling
        End If

        If Not wasCanceled Then
          ' True when called from a thread other than the one that created the dialog. Close is
          ' then marshalled through Invoke.
          If m_ProgressDlg.InvokeRequired Then

            Dim sic As SimpleInvokedSub = New SimpleInvokedSub(AddressOf m_ProgressDlg.Close)

            ' Invoking on a disposed control would throw, so a dialog that is already disposed is
            ' skipped.
            If Not m_ProgressDlg.IsDisposed Then
              ' invoke only if not invoked while disposing
              m_ProgressDlg.Invoke(sic)
            End If
          Else
            ' check the handle, may be destroyed when disposing is already in progress
            If m_ProgressDlg.IsHandleCreated Then
              ' Close runs only while a window handle exists.
              m_ProgressDlg.Close()
            End If
          End If
        End If

      Catch ex As Exception
        ' Close failures are only written to the trace, so the result is still read and the field
        ' still cleared.
        System.Diagnostics.Trace.WriteLine(ex.Message)
      End Try

      ' Obtain the result before setting the progress dialog reference to nothing
      oRet = m_ProgressDlg.DialogResult

      ' After this IsProgressDlgCreated returns False, and another StopProgressDlg call takes the
      ' Else branch.
      m_ProgressDlg = Nothing
    Else
      ' maybe a dialog manager is active and all other commands are terminated
      If TypeOf ActiveGuiCmd Is ICommandManager Then
        ' terminate an active command manager
        CType(ActiveGuiCmd, ICommandManager).TerminateWizard()
      End If
    End If

    ' activate the main window when no other dialog is open
    If Me.OwnedForms.Length < 2 Then
      ' The main window is activated only while fewer than two owned forms remain.
      ThreadSafeActivate()
    End If

    Tracer.Trace("StopProgressDlg: End")

    Return oRet
  End Function
  Private Sub ThreadSafeActivate()

    ' following code provides cross-thread-call form field activation
    If Me.InvokeRequired Then
      ' Re-enters this method on the UI thread through Invoke. There InvokeRequired is False and
      ' Activate runs.
      Dim sic As New SimpleInvokedSub(AddressOf ThreadSafeActivate)
      Me.Invoke(sic)
    Else
      Me.Activate()
    End If

  End Sub
  ''' <summary>
  ''' Returns true, when a progress dialog is shown, false when there is none
  ''' </summary>
  Public ReadOnly Property IsProgressDlgCreated() As Boolean
    Get
      ' True from the assignment in StartProgressDlg until StopProgressDlg clears the field.
      ' DialogManager mode never makes it True.
      Return Not IsNothing(m_ProgressDlg)
    End Get
  End Property

#End Region

#Region "MySaveAsDataPath"
  ''' <summary>
  ''' The getter repairs a null, empty or no-longer-existing path by replacing it with the versioned
  ''' user documents folder. It returns the repaired value but does not save it; only the setter
  ''' calls Save.
  ''' </summary>
  Public Property MySaveAsDataPath() As String
    Get
      Try
        If String.IsNullOrEmpty(My.Settings.SaveAsDataPath) OrElse (Not IO.Directory.Exists(My.Settings.SaveAsDataPath)) Then

          ' Default is the versioned user documents folder
          My.Settings.SaveAsDataPath = NORLANIA.General.Common.AppDataPath.VersionedUserDocuments
        End If

        Tracer.Trace("Get MySaveAsDataPath: '" & My.Settings.SaveAsDataPath & "'", TracingDataSet.VerboseLevels.Volume)
        Return My.Settings.SaveAsDataPath

      Catch ex As Exception
        Tracer.Trace("Get MySaveAsDataPath, ERROR: " & ex.Message, TracingDataSet.VerboseLevels.Exception)
        ' On any error the getter returns the process's current directory.
        Return IO.Directory.GetCurrentDirectory
      End Try

    End Get
    Set(ByVal aValue As String)
      ' This trace runs before the assignment, so it logs the previous value.
      Tracer.Trace("Set MySaveAsDataPath: '" & My.Settings.SaveAsDataPath & "'", TracingDataSet.VerboseLevels.Volume)
      Try
        My.Settings.SaveAsDataPath = aValue
        ' A Save failure is only traced, and the new value stays in My.Settings for this session.
        ApplicationSettings.Save()

      Catch ex As Exception
        Tracer.Trace("SET MySaveAsDataPath, ERROR while saving My.Settings: " & ex.Message, TracingDataSet.VerboseLevels.Exception)
      End Try

    End Set
  End Property
#End Region

#Region "MySaveTracePath"
  ''' <summary>
  ''' Uses the same repair, fallback and save rules as MySaveAsDataPath, applied to SaveTracePath.
  ''' </summary>
  Public Property MySaveTracePath() As String
    Get
      Try
        If String.IsNullOrEmpty(My.Settings.SaveTracePath) OrElse (Not IO.Directory.Exists(My.Settings.SaveTracePath)) Then

          ' Default is the versioned user documents folder
          My.Settings.SaveTracePath = NORLANIA.General.Common.AppDataPath.VersionedUserDocuments
        End If

        Tracer.Trace("Get MySaveTracePath: '" & My.Settings.SaveTracePath & "'", TracingDataSet.VerboseLevels.Volume)
        Return My.Settings.SaveTracePath

      Catch ex As Exception
        Tracer.Trace("Get MySaveTracePath, ERROR: " & ex.Message, TracingDataSet.VerboseLevels.Exception)
        Return IO.Directory.GetCurrentDirectory
      End Try

    End Get
    Set(ByVal aValue As String)
      Tracer.Trace("Set MySaveTracePath: '" & My.Settings.SaveTracePath & "'", TracingDataSet.VerboseLevels.Volume)
      Try
        My.Settings.SaveTracePath = aValue
        ApplicationSettings.Save()

      Catch ex As Exception
        Tracer.Trace("SET MySaveTracePath, ERROR while saving My.Settings: " & ex.Message, TracingDataSet.VerboseLevels.Exception)
      End Try
    End Set
  End Property
#End Region

  ''' <summary>
  ''' Ends the current edit on each binding of the split container, so bound values are pushed to
  ''' their data source as soon as the splitter moves.
  ''' </summary>
  Private Sub spcMain_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles spcMain.SplitterMoved
    For Each binding As System.Windows.Forms.Binding In spcMain.DataBindings
      If Not IsNothing(binding.BindingManagerBase) Then
        binding.BindingManagerBase.EndCurrentEdit()
      End If
    Next
  End Sub

  ''' <summary>
  ''' Uses the same commit-on-move handling for the result split container.
  ''' </summary>
  Private Sub spcCmdResult_SplitterMoved(ByVal sender As Object, ByVal e As System.Windows.Forms.SplitterEventArgs) Handles spcCmdResult.SplitterMoved
    For Each binding As System.Windows.Forms.Binding In spcCmdResult.DataBindings
      If Not IsNothing(binding.BindingManagerBase) Then
        binding.BindingManagerBase.EndCurrentEdit()
      End If
    Next
  End Sub

  Friend ReadOnly Property Settings() As My.MySettings
    Get
      Return My.Settings
    End Get
  End Property

  ''' <summary>
  ''' AllowDefaultConstruction is enabled only while the form browser is open. Finally resets it
  ''' even when the dialog fails.
  ''' </summary>
  Protected Overrides Sub HandleFormGeneratorClick()

    ' Launch the 'Form Browser' tool
    ApplicationConfiguration.AllowDefaultConstruction = True
    Try

      Using oFormBrowser As New dlgFormBrowser

        oFormBrowser.ShowDialog()

      End Using

    Catch ex As Exception
      ' TrimEnd removes all trailing periods from the menu text to make the message caption, so
      ' "Browse..." becomes "Browse".
      MessageDialog.Show(Me, FormGeneratorToolStripMenuItem.Text.TrimEnd("."c), ex, , FormStartPosition.CenterParent)

    Finally
      ApplicationConfiguration.AllowDefaultConstruction = False

    End Try

  End Sub

  ''' <summary>
  ''' Handles both the toolbar button and the trace context menu item.
  ''' </summary>
  Private Sub cmdOpenCommandLog_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenCommandLog.Click, mnuCtxTrace_Open.Click

    OpenLogFile()

  End Sub

  Private Sub UpdateDetailViewTitle(ByVal aAdditionalTitleInfo As String)

    ' A null, empty or whitespace-only title falls back to the IDS_RESULT_WINDOW resource text.
    If String.IsNullOrWhiteSpace(aAdditionalTitleInfo) Then
      aAdditionalTitleInfo = My.Resources.IDS_RESULT_WINDOW
    End If
    tllDetailViewTitle.Text = aAdditionalTitleInfo

  End Sub


  ''' <summary>
  ''' Only the first ToolStripProgressBar in tlsTreeViewBottom is updated. An aMaxValue of -1 leaves
  ''' the current range unchanged.
  ''' </summary>
  Public Sub SetContinuousExecutionProgress(ByVal aValue As Integer, Optional ByVal aMaxValue As Integer = -1)

    For Each oItem As Object In tlsTreeViewBottom.Items

      Dim oProgressBar As System.Windows.Forms.ToolStripProgressBar = TryCast(oItem, System.Windows.Forms.ToolStripProgressBar)

      If Not IsNothing(oProgressBar) Then

        If Not aMaxValue = -1 Then
          ' A maximum of 0 is stored as 1, so the bar keeps a non-empty range.
          If aMaxValue = 0 Then
            oProgressBar.Maximum = 1
          Else
            oProgressBar.Maximum = aMaxValue
          End If
          oProgressBar.Minimum = 0
        End If

        ' Values above the maximum are clamped: with Maximum 10, a value of 15 is shown as 10.
        ' Values below Minimum are not clamped.
        If aValue > oProgressBar.Maximum Then
          aValue = oProgressBar.Maximum
        End If
        oProgressBar.Value = aValue
        oProgressBar.Invalidate()

        Exit For

      End If
    Next
  End Sub

#Region "Test info properties"

  ' Active or last GUI command
  Public Property TestInfoLastGuiCmd() As GuiCmdBase
    Get
      Return m_TestInfoLastGuiCmd
    End Get

    Private Set(ByVal value As GuiCmdBase)
      m_TestInfoLastGuiCmd = value
    End Set
  End Property

  ' Last Exception message
  Public Property TestInfoLastExecuteCommandExceptionMessage() As String
    Get
      Return m_TestInfoLastExecuteCommandExceptionMessage
    End Get

    Private Set(ByVal value As String)
      m_TestInfoLastExecuteCommandExceptionMessage = value
    End Set
  End Property

  ' Gets the exception message and stores it as the last exception message
  Private Sub SetTestInfoLastExecuteCommandExceptionMessage(ByVal aException As Exception)

    ' Picks the message in priority order: a pending local connection error first, even for a
    ' GUIException, then sErrorMsg, then MAPMessage, then Message.
    Dim sMessage As String = Nothing

    If Not aException Is Nothing Then

      ' Session must be a dMAPClientSession for this cast to succeed.
      If Not IsNothing(CType(Session, NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession).LocalConnectionWatcher.LocalConnectionErrorMessage) Then

        sMessage = CType(Session, NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession).LocalConnectionWatcher.LocalConnectionErrorMessage

      ElseIf TypeOf aException Is GUIException Then

        sMessage = CType(aException, GUIException).sErrorMsg

      ElseIf TypeOf aException Is NORLANIA.dMAP110.Common.MAPException Then

        sMessage = CType(aException, NORLANIA.dMAP110.Common.MAPException).MAPMessage

      Else

        sMessage = aException.Message

      End If

    End If

    ' Always overwrites the stored value, so a Nothing exception clears the previous message.
    TestInfoLastExecuteCommandExceptionMessage = sMessage

  End Sub

#End Region

#Region "ICmdTestInfo properties"

  ' List of all open dForms
  Public Function TestInfoGetApplicationOpenForms() As FormCollection

    ' Returns the application's collection of open forms.
    Return Application.OpenForms

  End Function

  Protected Overrides Sub DoEventAlayser()

    Dim oEventAnalyser As New NORLANIA.dMAP110.WPF.dMAPEventAndBitAnalyser

    ' Sets this form's handle as the owner of the WPF window, so the modal analyser is owned by
    ' the WinForms main window.
    Dim helper As New System.Windows.Interop.WindowInteropHelper(oEventAnalyser)
    helper.Owner = Me.Handle
    oEventAnalyser.ShowDialog()

  End Sub

#End Region

#Region "Commands and treeview text manager"

  ''' <summary>
  ''' Text manager for command names and tree node texts. Use this to get command names optimized for the actual device or selected tree node.
  ''' </summary>
  Public ReadOnly Property CommandAndTreeTextManager() As dMAP110CommandAndTreeTextManager
    Get
      Return m_CommandAndTreeTextManager
    End Get
  End Property

#End Region

#Region "Firmware update"

  ''' <summary>
  ''' apicassoList must not be Nothing. When it contains the active device series, the label and
  ''' tooltip switch to the interface-version text.
  ''' </summary>
  Private Sub UpdateFirmwareVersionLabelText(ByVal apicassoList As List(Of String), ByVal aTool_ActiveDeviceSerie As String)

    ' display "Interface version" at the firmware label instead of the "Firmware version"
    If apicassoList.Contains(aTool_ActiveDeviceSerie) Then
      stlFwv.Text = My.Resources.Interface_Version
      stlFwv.ToolTipText = My.Resources.Interface_Version
    Else
      stlFwv.Text = My.Resources.Firmware_Version
      stlFwv.ToolTipText = My.Resources.Firmware_Version
    End If
  End Sub

#End Region

  'Form overrides dispose to clean up the component list.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      ' The components container is disposed only on explicit disposal, while the base Dispose
      ' always runs in Finally.
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

End Class
