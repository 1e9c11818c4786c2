' Base form for each step of a firmware update wizard, where every step dialog is shown modally
' and reports what the user chose instead of moving to the next step itself. The navigation
' buttons store a step result in DlgResult and raise DlgClick, so a subscriber can react while the
' dialog is still open, and ShowUpdateDialog returns that result once the dialog closes. The
' shared GuiCmd object supplies the transfer status text, the output string and the tracer.
' NextDialog and PreviousDialog let the steps be linked into a chain.
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server
Imports NORLANIA.MAP.Client.GUILayer.Windows

Public Class dlgFirmwareUpdateBase
    Inherits NORLANIA.MAP.Client.GUILayer.Windows.CommandExecutionDialogBase
    Implements IFirmwareUpdateDialogManager

    Public Event DlgClick(ByVal sender As Object, ByVal aEventType As IFirmwareUpdateDialogManager.EventTypes) Implements IFirmwareUpdateDialogManager.DlgClick

    Private m_Session As dMAPClientSession

#Region "Construction and Destruction"
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        ' Copies the designer's AutoScaleDimensions into the older AutoScaleBaseSize property, so
        ' both scaling settings use the same base size.
        Me.AutoScaleBaseSize = AutoScaleDimensions.ToSize
    End Sub

    ''' <summary>
    ''' aGuiCmd must be a GuiCmdFirmwareUpdateBaseClass, or Nothing, or the CType below throws
    ''' InvalidCastException.
    ''' </summary>
    Public Sub New(ByVal aFUPDialogType As FUPDialogTypes, ByVal aSession As dMAPClientSession, ByRef aGuiCmd As GuiCmdBase)

        'Aufruf des Basiskonstruktors
        MyBase.New(aSession)

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        Me.AutoScaleBaseSize = AutoScaleDimensions.ToSize

        DlgType = aFUPDialogType
        ' GuiCmd has to be set before the dialog is shown or closed, because ShowUpdateDialog and
        ' both closing handlers use it; the parameterless constructor leaves it Nothing.
        GuiCmd = CType(aGuiCmd, GuiCmdFirmwareUpdateBaseClass)
    End Sub

#End Region

    Protected Overridable Sub InitializeDialog()
        Me.Text = My.Resources.IDS_FUP_DIALOG_TITLE
        Me.prgWorkInProgress.Visible = False
        Me.lblWorkInProgress.Visible = False
    End Sub

#Region "Declarations"
    Public Enum FUPDialogTypes
        FUPDlg_Undefined = 0
        FUPDlg_Start = 1
        FUPDlg_Step1FirmwareSelection = 2
        FUPDlg_Step2InitiateDownload = 3
        FUPDlg_Step3Download = 4
        FUPDlg_FinishSuccessful = 5
        FUPDlg_FinishCancellation = 6
        FUPDlg_FinishError = 7
    End Enum

    ''' <summary>
    ''' None is 0, and the later members take the values 1 to 6 in the order listed.
    ''' </summary>
    Public Enum UpdateDialogResult
        None = 0
        Back
        NextDialog
        Cancel
        Finish
        Repeat
        ConnectionErrorOccurred
    End Enum
#End Region

    ''' <summary>
    ''' The status label is filled from GuiCmd before the call to ShowDialog, which blocks until the
    ''' form closes, so the returned value is whatever a button or UpdateConnectionError stored
    ''' last.
    ''' </summary>
    Public Overridable Function ShowUpdateDialog(ByVal owner As System.Windows.Forms.IWin32Window) As UpdateDialogResult
        lblImageTransferStatus.Text = GuiCmd.ImageTransferStatusToString
        Me.ShowDialog(owner)
        Return Me.DlgResult
    End Function

    ''' <summary>
    ''' Derived steps override this to check their input; the base version accepts every step.
    ''' </summary>
    Protected Overridable Function ValidateStep() As Boolean
        Return True
    End Function

    Protected Overridable Sub cmdNext_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdNext.Click
        ' If validation fails, the result becomes Repeat and the form stays enabled, so the user
        ' can correct the input; no event is raised.
        If Not Me.ValidateStep Then
            Me.DlgResult = UpdateDialogResult.Repeat
            Exit Sub
        End If

        ' Next does not close the form, but it leaves it disabled with a wait cursor; the DlgClick
        ' subscriber must close it or re-enable it through SetEnabled.
        Me.UseWaitCursor = True
        Me.Enabled = False

        DlgResult = UpdateDialogResult.NextDialog
        RaiseEvent DlgClick(Me, IFirmwareUpdateDialogManager.EventTypes.NextDialog)
    End Sub

    Public Sub cmdCancel_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        DlgResult = UpdateDialogResult.Cancel
        ' The event is raised before the form closes, so handlers still see an open dialog whose
        ' result is already Cancel.
        RaiseEvent DlgClick(Me, IFirmwareUpdateDialogManager.EventTypes.Cancel)
        Me.IsCancelling = True
        Me.Close()
    End Sub
    Private Sub cmdBack_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdBack.Click
        Me.UseWaitCursor = True
        Me.Enabled = False

        DlgResult = UpdateDialogResult.Back
        RaiseEvent DlgClick(Me, IFirmwareUpdateDialogManager.EventTypes.Back)
    End Sub

    Public Sub cmdFinish_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdFinish.Click
        DlgResult = UpdateDialogResult.Finish
        RaiseEvent DlgClick(Me, IFirmwareUpdateDialogManager.EventTypes.Finish)
        ' The output string is built only after Finish handlers have run, and before the form
        ' closes.
        Me.GuiCmd.GenerateOutputString()
        Me.IsCancelling = True
        Me.Close()
    End Sub

    ''' <summary>
    ''' Lets derived steps raise DlgClick with any event type, since a VB event can only be raised
    ''' from within the class that declares it.
    ''' </summary>
    Protected Sub PassEvent(ByVal aEventType As IFirmwareUpdateDialogManager.EventTypes)
        RaiseEvent DlgClick(Me, aEventType)
    End Sub
#Region "Property Definitions"
    Private _GuiCmd As GuiCmdFirmwareUpdateBaseClass = Nothing
    Public Property GuiCmd() As GuiCmdFirmwareUpdateBaseClass
        Get
            Return _GuiCmd
        End Get
        Set(ByVal Value As GuiCmdFirmwareUpdateBaseClass)
            _GuiCmd = Value
        End Set
    End Property

    Private _DlgResult As UpdateDialogResult = UpdateDialogResult.None
    Public Property DlgResult() As UpdateDialogResult
        Get
            Return _DlgResult
        End Get
        Set(ByVal Value As UpdateDialogResult)
            _DlgResult = Value
        End Set
    End Property

    Private _DlgType As FUPDialogTypes = FUPDialogTypes.FUPDlg_Undefined
    Public Property DlgType() As FUPDialogTypes
        Get
            Return _DlgType
        End Get
        Set(ByVal Value As FUPDialogTypes)
            _DlgType = Value
        End Set
    End Property

    Private _NextDialog As dlgFirmwareUpdateBase = Nothing
    Public Property NextDialog() As dlgFirmwareUpdateBase
        Get
            Return _NextDialog
        End Get
        Set(ByVal Value As dlgFirmwareUpdateBase)
            _NextDialog = Value
        End Set
    End Property

    Private _PreviousDialog As dlgFirmwareUpdateBase = Nothing
    Public Property PreviousDialog() As dlgFirmwareUpdateBase
        Get
            Return _PreviousDialog
        End Get
        Set(ByVal Value As dlgFirmwareUpdateBase)
            _PreviousDialog = Value
        End Set
    End Property
#End Region

    ''' <summary>
    ''' Gives the base dialog the session's local connection and its watcher instead of opening a
    ''' new device connection.
    ''' </summary>
    Protected Overrides Sub GetNewDeviceConnection(ByRef aDeviceConnectionCommand As DeviceConnectionCommandBase, ByRef aDeviceConnectionWatcher As IDeviceConnectionWatchingBase)
        aDeviceConnectionCommand = MyBase.Session.LocalConnection
        aDeviceConnectionWatcher = MyBase.Session.LocalConnectionWatcher
    End Sub

    Private WithEvents m_DeviceConnectionCommand As LocalDeviceConnectionCommand = Nothing
    Private ReadOnly Property DeviceConnectionCommand() As LocalDeviceConnectionCommand
        Get
            Return m_DeviceConnectionCommand
        End Get
    End Property

    <CLSCompliant(False)>
    Private WithEvents m_DeviceConnectionWatcher As ILocalDeviceConnectionWatching = Nothing
    <CLSCompliant(False)>
    Private ReadOnly Property DeviceConnectionWatcher() As ILocalDeviceConnectionWatching
        Get
            Return m_DeviceConnectionWatcher
        End Get
    End Property

    Public Sub UpdateTransferStatus(ByVal aString As String) Implements IFirmwareUpdateDialogManager.UpdateTransferStatus
        Me.lblImageTransferStatus.Text = aString
    End Sub

    ''' <summary>
    ''' The label text is replaced even when hiding, and the default empty label clears any earlier
    ''' text.
    ''' </summary>
    Public Overridable Sub UpdateWorkInProgress(ByVal aVisible As Boolean, Optional ByVal aLabel As String = "") Implements IFirmwareUpdateDialogManager.UpdateWorkInProgress
        Me.lblWorkInProgress.Text = aLabel
        Me.lblWorkInProgress.Visible = aVisible
        Me.prgWorkInProgress.Visible = aVisible
    End Sub

    ''' <summary>
    ''' Records the connection error only; the dialog stays open, and ShowUpdateDialog reports
    ''' ConnectionErrorOccurred unless a button click overwrites the result before closing.
    ''' </summary>
    Public Sub UpdateConnectionError() Implements IFirmwareUpdateDialogManager.UpdateConnectionError
        Me.DlgResult = UpdateDialogResult.ConnectionErrorOccurred
    End Sub

    Public Sub SetEnabled(ByVal aState As Boolean) Implements IFirmwareUpdateDialogManager.SetEnabled
        Me.Enabled = aState
        ' The wait cursor is the opposite of the enabled state, which undoes the disabling done by
        ' Next and Back.
        Me.UseWaitCursor = Not (aState)
    End Sub

    Private Sub dlgFirmwareUpdateBase_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing
        ' Logs the form's standard DialogResult, not the wizard's DlgResult, so the two values can
        ' differ in the trace.
        Me.GuiCmd.Tracer.Trace("Closing: " + Me.GetType.ToString + "     " + Me.DialogResult.ToString, TracingDataSet.VerboseLevels.Detail)
    End Sub

    Private Sub dlgFirmwareUpdateBase_FormClosed(sender As Object, e As FormClosedEventArgs) Handles Me.FormClosed
        Me.GuiCmd.Tracer.Trace("Closed: " + Me.GetType.ToString, TracingDataSet.VerboseLevels.Detail)
    End Sub
End Class
