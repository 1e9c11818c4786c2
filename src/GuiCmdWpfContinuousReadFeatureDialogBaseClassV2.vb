' Abstract base for WPF feature commands whose dialog keeps reading the device while it is open.
' The constructor captures the client session, its local connection watcher and the cockpit
' repetition interval. DoAdditionalInitilaisation subscribes to the feature's messenger, so that
' read, write and clear requests from the view call GUI2BL, and write and clear first add a
' WRITE_TYPE parameter. Both post-execute hooks call InitFeatureDialog and show
' m_ContinuousReadFeatureDialog modally over the main window, watching the local connection only
' while it is open, so that a disconnect stops the continuous read. LoadChildDialogData rebuilds
' the device information and the feature from asynchronously loaded data for a child dialog.
#Region " Imports "

Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Common.Interface
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Server
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports System.Windows.Forms.VisualStyles.VisualStyleElement.Button
Imports NORLANIA.dMAP110.WPF.Cockpit

Imports NORLANIA.E.Client.WPF

#End Region

#Region " GuiCmdWpfContinuousReadFeatureDialogBaseClassV2 "

Public MustInherit Class GuiCmdWpfContinuousReadFeatureDialogBaseClassV2
    Inherits GuiCmdWpfFeatureDialogBaseClass

#Region " Declarations "

    ''' <summary>
    ''' Modal dialog shown by both post-execute hooks; ExecuteCommandRead and the disconnect handler
    ''' act on it only when it is not Nothing.
    ''' </summary>
    <System.CLSCompliant(False)>
    Protected m_ContinuousReadFeatureDialog As dMAP110ContinuousReadFeatureDialogV2 = Nothing

    ''' <summary>
    ''' Assigned in the constructor and again just before each ShowDialog, then set to Nothing
    ''' afterwards, so the WithEvents handlers stop firing once a dialog has closed.
    ''' </summary>
    Private WithEvents m_LocalConnectionWatcher As ILocalDeviceConnectionWatching = Nothing
    Protected m_ClientSession As dMAP110ClientSession = Nothing
    Protected m_ButtonStartIsEnabled As Boolean = False
    Protected m_ButtonStopIsEnabled As Boolean = True

    Protected m_Messenger As MvvmFoundation.Wpf.Messenger = Nothing

    ''' <summary>
    ''' The 3000 ms default is replaced in the constructor by the main frame's cockpit repeating
    ''' delay.
    ''' </summary>
    Protected m_RepetitionInterval As Integer = 3000

    ''' <summary>
    ''' Lets LoadViewModelData be marshalled onto the dialog's dispatcher thread.
    ''' </summary>
    Private Delegate Sub LoadViewModelDataDelegate(ByVal aViewModel As FeatureControlViewModel)

    ''' <summary>
    ''' Parameter name and its two values, added to the command header before a group write so that
    ''' install and clear can be told apart.
    ''' </summary>
    Private Const WRITE_TYPE As String = "WRITE_TYPE"
    Private Const INSTALL As String = "INSTALL"
    Private Const CLEAR As String = "CLEAR"

    ''' <summary>
    ''' Subset each derived command expects; LoadChildDialogData rejects loaded data whose subset
    ''' does not match it.
    ''' </summary>
    Protected MustOverride ReadOnly Property CommandDataSetSubset() As NORLANIA.MAP.Common.DeviceDescriptionDataSet.Subsets
#End Region

    ' === Ctor

#Region " Ctor "

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As NORLANIA.dMAP110.Client.Forms.GuiCmdBase.CommandTypes)
        '1st step: call constructor of Base class
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_ClientSession = MAP110Client.Session()
        ' The session is cast to the Windows client session to reach its watcher; CType throws
        ' InvalidCastException if the session is of another type.
        m_LocalConnectionWatcher = CType(MAP110Client.Session(), NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession).LocalConnectionWatcher

        m_RepetitionInterval = aMainFrame.Options.CockpitRepeatingDelayInMillisec


    End Sub
#End Region

#Region " InitControls "

    Protected Overrides Sub DoAdditionalInitilaisation()

        m_Messenger = Feature.Messenger
        ' Without a messenger no handlers are registered, so the view's read, write and clear
        ' requests go unhandled.
        If Not m_Messenger Is Nothing Then
            ' The token strings must match the ones the view model sends.
            m_Messenger.Register(Of dMAP110MessengerInfo)("EXECUTE_COMMAND_READ", AddressOf ExecuteCommandRead)
            m_Messenger.Register(Of dMAP110MessengerInfo)("EXECUTE_COMMAND_WRITE", AddressOf ExecuteCommandWrite)
            m_Messenger.Register(Of dMAP110MessengerInfo)("EXECUTE_COMMAND_CLEAR", AddressOf ExecuteCommandClear)

        End If

    End Sub

    ''' <summary>
    ''' Returns Nothing when there is no feature, no view model, or a view model that is not the
    ''' continuous-read type.
    ''' </summary>
    Private ReadOnly Property ContinuousReadFeatureControlViewModel() As dMAP110ContinuousReadFeatureControlViewModel

        Get

            If Not Feature Is Nothing AndAlso Not Feature.FeatureControlViewModel Is Nothing Then
                Return TryCast(Feature.FeatureControlViewModel, dMAP110ContinuousReadFeatureControlViewModel)

            Else
                Return Nothing
            End If
        End Get
    End Property

    <System.CLSCompliant(False)>
    Protected Overridable Sub ExecuteCommandRead(aMessengerInfo As dMAP110MessengerInfo)

        ' GUI2BL runs in every case; the view model is reloaded afterwards only when a dialog
        ' exists and the model is not in its READ state.
        GUI2BL(Nothing, CmdDataSet.CmdTypes.Read)
        Dim Model As dMAP110ContinuousReadFeatureControlViewModel = ContinuousReadFeatureControlViewModel


        If Not Model Is Nothing Then

            If Not m_ContinuousReadFeatureDialog Is Nothing _
                AndAlso Model.ControlState <> dMAP110ContinuousReadFeatureControlViewModel.ControlStates.READ Then

                ' CheckAccess is False when the call is not on the dialog's UI thread;
                ' Dispatcher.Invoke then runs LoadViewModelData synchronously on that thread.
                If Not m_ContinuousReadFeatureDialog.CheckAccess Then

                    Dim LoadDataDelegate As New LoadViewModelDataDelegate(AddressOf LoadViewModelData)
                    m_ContinuousReadFeatureDialog.Dispatcher.Invoke(LoadDataDelegate, New Object() {Model})

                Else

                    LoadViewModelData(Model)

                End If

            End If

        End If

    End Sub

    <System.CLSCompliant(False)>
    Protected Overridable Sub ExecuteCommandWrite(aMessengerInfo As dMAP110MessengerInfo)

        ' INSTALL marks this group write as an install; ExecuteCommandClear sends CLEAR through
        ' the same GUI2BL path.
        CmdHeader.Parameters.AddParametersRow(CmdHeader.Command, WRITE_TYPE, INSTALL)

        GUI2BL(Nothing, CmdDataSet.CmdTypes.GrpWrite)

    End Sub

    <System.CLSCompliant(False)>
    Protected Overridable Sub ExecuteCommandClear(aMessengerInfo As dMAP110MessengerInfo)

        CmdHeader.Parameters.AddParametersRow(CmdHeader.Command, WRITE_TYPE, CLEAR)

        GUI2BL(Nothing, CmdDataSet.CmdTypes.GrpWrite)

    End Sub

    Private Sub LoadViewModelData(ByVal aViewModel As FeatureControlViewModel)

        ' Loading is skipped for a feature that is disposing or already disposed, since
        ' DisposeFeature runs once the read dialog closes.
        If Not aViewModel Is Nothing AndAlso
            Not aViewModel.FeatureBase Is Nothing AndAlso
            Not aViewModel.FeatureBase.IsDisposing AndAlso
            Not aViewModel.FeatureBase.IsDisposed Then

            aViewModel.LoadData()

        End If

    End Sub

    Private Sub m_LocalConnectionWatcher_IsLocalConnectionAbortAllowedChanged(sender As Object, e As BooleanValueEventArgs) Handles m_LocalConnectionWatcher.IsLocalConnectionAbortAllowedChanged

    End Sub

    Private Sub m_LocalConnectionWatcher_LocalConnectionStateChanged(sender As Object, e As LocalConnectionStateEventArgs) Handles m_LocalConnectionWatcher.LocalConnectionStateChanged

        ' Only Disconnected acts: the continuous read is stopped and the GUI is notified, and all
        ' other states are ignored.
        If e.Value = ILocalDeviceConnectionWatching.LocalConnectionStates.Disconnected Then

            If Not m_ContinuousReadFeatureDialog Is Nothing Then

                m_ContinuousReadFeatureDialog.StopContinuousRead()
                m_ContinuousReadFeatureDialog.NotifyGUI()

            End If

        End If


    End Sub
#End Region

#Region " Feature Handling "

    Protected Overrides Sub DoPostExecute_ReadCommand()

        Me.InitFeatureDialog()

        'make sure that the dialog is hosted by MAPS110
        Dim WinHelper As New System.Windows.Interop.WindowInteropHelper(m_ContinuousReadFeatureDialog)
        ' Giving the WPF window the main client's handle as owner keeps it above the Windows Forms
        ' main frame and minimizes it together with that frame.
        WinHelper.Owner = MAP110Client.Handle

        ' The watcher is attached only for the time the dialog is open; setting it to Nothing
        ' afterwards detaches both handlers.
        m_LocalConnectionWatcher = CType(MAP110Client.Session(), NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession).LocalConnectionWatcher
        Dim DlgResult As Boolean? = m_ContinuousReadFeatureDialog.ShowDialog
        m_LocalConnectionWatcher = Nothing

        If DlgResult = True Then


            Me.HasGuiLayerError = False
        End If

        ' The error flag is cleared whatever the dialog returned, so the read command ends without
        ' a GUI-layer error.
        Me.HasGuiLayerError = False

        ' if there are nested commands stop them and write them to the Outputlist
        MyBase.m_SessionAction = ExecutionManager.SessionActions.OpenAndClose

        ' With m_SessionAction set to OpenAndClose, CloseSession ends the session fully, and then
        ' the feature is disposed and removed from the tree.
        Me.CloseSession()

        ' dispose the feature created and remove it from the feature tree
        Me.DisposeFeature()

    End Sub

    ''' <summary>
    ''' Shadows the base ShowDialog; a dialog that closes with no result (Nothing) counts as False,
    ''' the same as cancel.
    ''' </summary>
    Protected Overridable Shadows Function ShowDialog() As Boolean

        Dim DlgResult As Boolean? = m_ContinuousReadFeatureDialog.ShowDialog

        If DlgResult.HasValue Then

            Return DlgResult.Value

        Else

            Return False

        End If


    End Function


    Protected Overrides Sub DoPostExecute_WriteCommand()

        InitFeatureDialog()

        'make sure that the dialog is hosted by MAPS110
        Dim WinHelper As New System.Windows.Interop.WindowInteropHelper(CType(m_ContinuousReadFeatureDialog, System.Windows.Window))
        WinHelper.Owner = MAP110Client.Handle

        m_LocalConnectionWatcher = CType(MAP110Client.Session(), NORLANIA.MAP.Client.GUILayer.Windows.dMAPClientSession).LocalConnectionWatcher
        Dim DlgResult As Boolean = ShowDialog()
        m_LocalConnectionWatcher = Nothing
        ' On OK, if the session is already open, only the close step runs with the group write;
        ' otherwise a full open-and-close write runs.
        If DlgResult Then

            Me.HasGuiLayerError = False
            ' the dialog has finished OK. So update the device description
            ' with the dialog data
            PrepareWrite()

            ' Write all data to the DB and perform other post processing 
            ' of the dialog's accept button R98i/R98i_Bug_38954_Schalter_Wechsel_ein_durchfuehren
            If m_SessionAction = ExecutionManager.SessionActions.Open Then
                ' execute session Command without Parameter-Command
                Me.DoExecute(ExecutionManager.SessionActions.Close, CmdDataSet.CmdTypes.GrpWrite)
            Else
                ' execute complete Command
                Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.GrpWrite)
            End If
            ' After the write, the feature is removed from the dialog and from the command window,
            ' which is created first if missing, and is then made visible and reloaded.
            Me.m_ContinuousReadFeatureDialog.RemoveFeature()
            ' remove the feature from the command dialog
            If m_CmdWindow Is Nothing Then
                InitDialog()
            End If
            m_CmdWindow.RemoveItem(Me.Feature.FeatureControl)

            ' set Feature's visibility to VISIBLE
            Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.VISIBLE

            ' remove this dialog from the parent's child windows
            SetNewChildDialog(False)
            If Not Feature.FeatureControlViewModel Is Nothing Then
                Feature.FeatureControlViewModel.LoadData()
            End If
        Else

            ' User pressed [CANCEL] ending the dialog
            Me.CommandCancelled = True

            ' On cancel, model changes are rolled back through RejectChanges when the command data
            ' is a DeviceDescriptionDataSet, then the session is closed and a GUI-layer error is
            ' flagged.
            Dim ModelDataSet As DeviceDescriptionDataSet = TryCast(Me.CmdData, DeviceDescriptionDataSet)

            If ModelDataSet IsNot Nothing Then
                ' undo any model data changes since [OK] release was not pressed

                ModelDataSet.RejectChanges()
            End If

            Me.CloseSession()
            Me.HasGuiLayerError = True

            ' remove any not completed printout (ConnectionFailure) before adding Cancelled Message
            Dim CommandNameIndex As Integer = CommandMessage.IndexOf("" & Chr(9) & "")
            ' Text from the first tab onward is dropped before the cancelled text is added:
            ' "Cmd<TAB>ConnectionFailure" becomes "Cmd", a CRLF and the cancelled message.
            If Not (-1 = CommandNameIndex) Then
                ' if a tab is found remove the text starting at the tab
                CommandMessage = CommandMessage.Substring(0, CommandNameIndex)
            End If
            CommandMessage += vbCrLf & NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_CANCELLED")
        End If

        ' Runs on both the OK and the cancel path, before any child dialogs are closed.
        UnregisterMessages()
        ' remove this dialog from the parent's child windows
        ' if this dialog is a child dialog only
        If Me.KeepDialog = False Then
            ' set newly open child Dialog to NULL (Nothing) 
            Me.NewChildDialog = Nothing

            Me.CloseChildren()
        End If

        ' Do not overwrite the CommandMessage created  when offline write command
        ' with the CommandLogText
        If Me.HasGuiLayerError = False AndAlso Not IsNothing(TryCast(Me.Feature, ListOfWirelessDevicesFeatureV2)) Then
            ' Only a ListOfWirelessDevicesFeatureV2 feature with no GUI-layer error gets the log
            ' text; other features keep the message built above.
            CommandMessage = CommandLogText
        End If

    End Sub

    Private ReadOnly Property ContinuousReadFeatureDialog() As dMAP110ContinuousReadFeatureDialogV2
        Get
            Return m_ContinuousReadFeatureDialog
        End Get
    End Property
#End Region

#Region " Read Model Data "

    ''' <summary>
    ''' show dialog for child command
    ''' </summary>
    ''' <param name="aCommandDataLoader">contains asynchronous loaded data</param>
    ''' <param name="aErrorPrompt">prompt for error message in case of load error</param>
    ''' <param name="aErrorTitle">title for error message in case of load error</param>
    Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean
        ' Result stays True unless the subset or XML check fails; a Nothing loader, a Nothing
        ' model data set or a failed file open loads nothing and still returns True.
        Dim Result As Boolean = True
        If Not aCommandDataLoader Is Nothing Then
            If Not aCommandDataLoader.ModelDataSet Is Nothing Then
                If String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
                    ' A subset mismatch and a read error both fill the ByRef prompt and title and
                    ' return False at once.
                    If Not aCommandDataLoader.CheckSubset(CommandDataSetSubset) Then
                        ' model data not loaded due to incorrect subset data
                        aErrorPrompt = My.Resources.Resources.IDS_ERROR_READ_COMMAND_DATA
                        aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
                        Result = False
                        Exit Function
                    End If
                Else
                    ' model data not loaded due to read XML error
                    aErrorPrompt = aCommandDataLoader.ErrorText
                    aErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
                    Result = False
                    Exit Function
                End If

                Dim DeviceDescriptionLoad As DeviceDescriptionDataSet = MAP110Client.ActiveDocument.DeviceDescription()


                ' The loaded file is opened into the active document's device description, and the
                ' WPF device information below is built from that description.
                If DeviceDescriptionDocument.Open(CType(aCommandDataLoader.FileName, String), DeviceDescriptionLoad, Tracer, 0, Nothing, Nothing) Then

                    Dim ModelDataSet As DeviceDescriptionDataSet = aCommandDataLoader.ModelDataSet

                    Dim ConfigID As String = CType(aCommandDataLoader.ConfigID, String)

                    Dim DeviceID As String = CType(aCommandDataLoader.DeviceID, String)

                    Dim DeviceModelID As String = CType(aCommandDataLoader.DeviceModelID, String)

                    ' Device information is rebuilt from the loader's IDs before the converters
                    ' and the feature are set up, so both use the loaded device.
                    DeviceInfos = New NORLANIA.MAP.Common.DeviceInformation(DeviceID, DeviceModelID, Nothing, ConfigID, Nothing, Nothing)
                    WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceID, DeviceModelID, Nothing, ConfigID, Nothing, Nothing, DeviceDescriptionLoad)

                    MAP110Client.BlCommandManager.LoadConverterToCmdHeader(CmdHeader, DeviceInfos, True)

                    ' WPF Host Windows.Form needs to be displayed
                    Dim WPFHost As New WPFHost(UseScrollView)
                    ' The feature is created, made visible, and has its control and data loaded
                    ' before the control is placed in the Windows Forms host.
                    InitFeature(GetCommandTitle)
                    Me.Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.VISIBLE
                    Me.Feature.LoadFeatureControl()

                    Me.Feature.FeatureControlViewModel.LoadData()
                    CType(WPFHost.WPFElementHost, System.Windows.Forms.Integration.ElementHost).Child = Feature.FeatureControl

                    Select Case CommandType

                        ' Only read commands hide the button panel and register the host as the
                        ' new child dialog; for other types the host is built but never assigned.
                        Case GuiCmdBase.CommandTypes.ReadCmd

                            WPFHost.PanelButtons.Visible = False

                            Me.NewChildDialog = WPFHost
                    End Select
                End If
            End If
        End If


        Return Result

    End Function

#End Region

End Class

#End Region
