' Hosts a device feature in a modal continuous-read dialog and refreshes it each time the
' feature's messenger sends "EXECUTE_COMMAND_READ". The base ExecuteCommand reads the device and
' builds the feature. It then calls DoAdditionalInitilaisation, which registers the refresh
' handler, and the read post-step shows the dialog here instead of a child window. A local
' connection watcher stops the continuous read when the device disconnects. After the dialog
' closes, the session is closed and the feature is disposed. LoadChildDialogData builds the same
' feature from a command data file rather than from a live read.
#Region " Imports"

Imports System.Windows
Imports System.Windows.Interop
Imports System.Windows.Threading
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP.Client.WPF

#End Region


''' <summary>
''' Base class for a continuous read button.
''' </summary>
Public MustInherit Class GuiCmdWpfContinuousReadFeatureDialogBaseClass
    Inherits GuiCmdWpfFeatureDialogBaseClass


#Region " Attributes"
    'Continuous Read Dlg
    <CLSCompliant(False)>
    Protected m_ContinuousReadFeatureDialog As dMAP110ContinuousReadFeatureDialog = Nothing
#End Region
    ''' <summary>
    ''' Declared WithEvents so the two handlers below are bound to the watcher taken from the client
    ''' session in the constructor.
    ''' </summary>
    Private WithEvents m_LocalConnectionWatcher As ILocalDeviceConnectionWatching = Nothing

#Region " Constructor / Destructor"
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_ClientSession = MAP110Client.Session
        ' The cast assumes the session object is a dMAPClientSession; any other session type makes
        ' CType throw here.
        m_LocalConnectionWatcher = CType(MAP110Client.Session, dMAPClientSession).LocalConnectionWatcher

        ' Replaces the 3000 ms field default, because the constructor body runs after field
        ' initializers.
        m_RepetitionInterval = aMainFrame.Options.CockpitRepeatingDelayInMillisec

    End Sub

    ''' <summary>
    ''' Runs after InitFeature and before LoadFeatureControl, so Feature and its Messenger already
    ''' exist when the registration is made.
    ''' </summary>
    Protected Overrides Sub DoAdditionalInitilaisation()
        Me.m_Messenger = Feature.Messenger

        If Me.m_Messenger IsNot Nothing Then


            ' Each message with this key runs ExecuteCommandRead, which is how the dialog's
            ' repeated reads reach the business layer.
            Me.m_Messenger.Register(Of dMAP110MessengerInfo)("EXECUTE_COMMAND_READ", AddressOf ExecuteCommandRead)
        End If
    End Sub
#End Region

#Region " Properties"
    Protected m_ClientSession As dMAP110ClientSession = Nothing

    ''' <summary>
    ''' Defines if a ResetOnBattery Command is Enabled and can be Executed. (Read/Write)
    ''' </summary>
    Protected m_ButtonStartIsEnabled As Boolean = False

    ''' <summary>
    ''' Defines if a ResetOnBattery cancel Command is Enabled and can be Executed. (Read/Write)
    ''' </summary>
    Protected m_ButtonStopIsEnabled As Boolean = True
    ''' <summary>
    ''' Returns Nothing when there is no feature, no view model, or a view model of another type;
    ''' callers must check for Nothing.
    ''' </summary>
    Private ReadOnly Property ContinuousReadFeatureControlViewModel As dMAP110ContinuousReadFeatureControlViewModel
        Get
            If Feature IsNot Nothing AndAlso Feature.FeatureControlViewModel IsNot Nothing Then
                Return TryCast(Feature.FeatureControlViewModel, dMAP110ContinuousReadFeatureControlViewModel)
            End If
            Return Nothing
        End Get
    End Property


    Protected m_Messenger As MvvmFoundation.Wpf.Messenger = Nothing
    Protected MustOverride ReadOnly Property CommandDataSetSubset As DeviceDescriptionDataSet.Subsets

    ''' <summary>
    ''' Milliseconds; the constructor always overwrites it with the configured repeating delay.
    ''' </summary>
    Protected m_RepetitionInterval As Integer = 3000

#End Region

#Region " Methods"

    Private Delegate Sub LoadViewModelDataDelegate(ByVal aViewModel As FeatureControlViewModel)

    ''' <summary>
    ''' Executes the commands read.
    ''' </summary>
    ''' <param name="aMessengerInfo">The message information.</param>
    <CLSCompliant(False)>
    Protected Overridable Sub ExecuteCommandRead(ByVal aMessengerInfo As dMAP110MessengerInfo)
        ' Sends the read request first, so the view model reloads the data fetched by this call.
        GUI2BL(Nothing, CmdDataSet.CmdTypes.Read)

        Dim viewModel As dMAP110ContinuousReadFeatureControlViewModel
        viewModel = Me.ContinuousReadFeatureControlViewModel


        If viewModel IsNot Nothing AndAlso Me.m_ContinuousReadFeatureDialog IsNot Nothing Then


            ' While a memory-reset read is running, reloading the view model is skipped so the
            ' data that operation uses is not refreshed under it.
            If viewModel.ControlState <> dMAP110ContinuousReadFeatureControlViewModel.ControlStates.ExecuteMemoryResetReadRunning Then


                ' Messenger callbacks may arrive on a non-UI thread, so loading is marshalled
                ' synchronously to the dialog's dispatcher when needed.
                If Not m_ContinuousReadFeatureDialog.CheckAccess() Then
                    Dim d As New LoadViewModelDataDelegate(AddressOf Me.LoadViewModelData)
                    m_ContinuousReadFeatureDialog.Dispatcher.Invoke(d, New Object() {viewModel})
                Else
                    LoadViewModelData(viewModel)
                End If

            End If
        End If
    End Sub

    Private Sub LoadViewModelData(ByVal aViewModel As FeatureControlViewModel)
        ' Guards against a refresh that arrives while the feature is being torn down after the
        ' dialog closes.
        If aViewModel IsNot Nothing AndAlso aViewModel.FeatureBase IsNot Nothing AndAlso Not aViewModel.FeatureBase.IsDisposing AndAlso Not aViewModel.FeatureBase.IsDisposed Then
            aViewModel.LoadData()
        End If

    End Sub


    Private Sub m_LocalConnectionWatcher_IsLocalConnectionAbortAllowedChanged(ByVal sender As Object, ByVal e As BooleanValueEventArgs) Handles m_LocalConnectionWatcher.IsLocalConnectionAbortAllowedChanged
        'Do nothing

    End Sub

    Private Sub m_LocalConnectionWatcher_LocalConnectionStateChanged(ByVal sender As Object, ByVal e As LocalConnectionStateEventArgs) Handles m_LocalConnectionWatcher.LocalConnectionStateChanged
        Select Case e.Value
            ' Other connection states are ignored; only a disconnect stops the read loop, and the
            ' GUI is then notified so it can reflect the stopped state.
            Case ILocalDeviceConnectionWatching.LocalConnectionStates.Disconnected
                If Me.m_ContinuousReadFeatureDialog IsNot Nothing Then

                    Me.m_ContinuousReadFeatureDialog.StopContinuousRead()
                    Me.m_ContinuousReadFeatureDialog.NotifyGUI()
                End If
        End Select
    End Sub

    Protected Overrides Sub DoPostExecute_ReadCommand()

        ' The overridden InitFeatureDialog must leave m_ContinuousReadFeatureDialog assigned,
        ' because the casts below dereference it.
        InitFeatureDialog()

        Dim wndHelper As New WindowInteropHelper(CType(m_ContinuousReadFeatureDialog, Window))
        wndHelper.Owner = MAP110Client.Handle
        ' -- leave a little more space (see ctor of MAP110FeatureDialog)
        Const DELTA = 15.0
        ' Limits the window to the virtual screen height minus 15 units so it fits on screen with
        ' some margin.
        CType(m_ContinuousReadFeatureDialog, FrameworkElement).MaxHeight = SystemParameters.VirtualScreenHeight - DELTA

        ' ShowDialog blocks until the user closes the dialog; continuous reads happen through
        ' messenger callbacks while it is open.
        If CType(m_ContinuousReadFeatureDialog, Window).ShowDialog() Then

            HasGuiLayerError = False
        End If


        ' The GUI error flag ends up False whatever the dialog result is, so closing the dialog is
        ' never reported as a cancel.
        HasGuiLayerError = False

        ' Forces the final session step to close, even if the read left the session open.
        m_SessionAction = ExecutionManager.SessionActions.OpenAndClose
        CloseSession()

        ' Disposing here makes later LoadViewModelData calls skip the feature through its
        ' IsDisposing/IsDisposed check.
        DisposeFeature()

    End Sub

    Private ReadOnly Property ContinuousReadFeatureDialog As dMAP110ContinuousReadFeatureDialog
        Get
            Return m_ContinuousReadFeatureDialog
        End Get
    End Property

#Region " LoadChildDiaLogData"


    ''' <summary>
    ''' A null loader or model data set, or a failed DeviceDescriptionDocument.Open, leaves the
    ''' result True without creating a child dialog; only loader error text or a missing subset
    ''' return False with a prompt.
    ''' </summary>
    Public Overrides Function LoadChildDialogData(ByVal aCommandDataLoader As dMAP110CommandDataLoader, ByRef aErrorPrompt As String, ByRef aErrorTitle As String) As Boolean


        Dim aSuccess As Boolean = True

        If aCommandDataLoader IsNot Nothing AndAlso aCommandDataLoader.ModelDataSet IsNot Nothing Then

            ' Loader error text takes priority over the subset check, so only one error prompt is
            ' returned.
            If Not String.IsNullOrEmpty(aCommandDataLoader.ErrorText) Then
                ' Unzulaessiger Inhalt
                aErrorPrompt = aCommandDataLoader.ErrorText
                aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
                aSuccess = False
            ElseIf Not aCommandDataLoader.CheckSubset(CommandDataSetSubset) Then

                ' ClientModelDataset enthaelt nicht die auszulesende Applikation
                aErrorPrompt = My.Resources.Resources.IDS_ERROR_READ_COMMAND_DATA
                aErrorTitle = MAPMessages.IDS_FILEOPEN_ERROR
                aSuccess = False

            Else
                ' neues Geraetemodell erzeugen
                Dim ModelDataSet = MAP110Client.ActiveDocument.DeviceDescription

                ' Loads the file into the active document's device description, which then feeds
                ' both device-information objects below.
                If (DeviceDescriptionDocument.Open(aCommandDataLoader.FileName, ModelDataSet, Tracer)) Then

                    Dim ConfigId As String = aCommandDataLoader.ConfigID
                    Dim DlmsDeviceId As String = aCommandDataLoader.DeviceID
                    Dim ModelId As String = aCommandDataLoader.DeviceModelID

                    ' The firmware, software config and contact fields are passed as Nothing
                    ' because the loader supplies only config, device and model IDs.
                    DeviceInfos = New DeviceInformation(DlmsDeviceId, ModelId, Nothing, ConfigId, Nothing, Nothing)
                    WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(
                        DlmsDeviceId, ModelId, Nothing, ConfigId, Nothing, Nothing, ModelDataSet)

                    MAP110Client.BlCommandManager.LoadConverterToCmdHeader(CmdHeader, DeviceInfos, True)

                    ' Wpf richten
                    Dim dummy As New WPFHost(UseScrollView)

                    ' Feature erzeugen
                    InitFeature(Me.GetCommandTitle)


                    ' Visibility und Modus setzen
                    Feature.Visibility() = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Editable

                    ' UserControl mit Daten laden => UserControl/ViewModel
                    Feature.LoadFeatureControl()
                    ' Data is loaded here directly, without the rule check that the live-read
                    ' ExecuteCommand performs.
                    Feature.FeatureControlViewModel.LoadData()

                    ' Kommandospezifisch anpassen
                    CType(dummy.WPFElementHost, System.Windows.Forms.Integration.ElementHost).Child = Feature.FeatureControl
                    ' Only ReadCmd hides the button panel and publishes the host as the new child
                    ' dialog; other command types leave NewChildDialog unset.
                    Select Case (Me.CommandType)
                        Case GuiCmdBase.CommandTypes.ReadCmd
                            dummy.PanelButtons.Visible = False
                            NewChildDialog = dummy

                    End Select

                End If
            End If
        End If

        Return aSuccess

    End Function
#End Region

#End Region

End Class
