' Specializes the WPF client session for the dMAP110 window. It hooks the remote connection
' watcher so that connect and disconnect changes are written to the trace box and the application
' log. It keeps the window's controls in step with the session state and copies the device
' selection into the device series combo box. InitializeConnection attaches the watcher handlers
' after the base has set up the connection, and DeinitializeConnection detaches them before the
' base call. While IsContinuousExecution is set, UpdateGuiState treats the session as executing a
' command and locks the menu, the command tree and the tree tool strip.
Imports System.Drawing
Imports System.ComponentModel

Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Server
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.General.Server
Imports NORLANIA.dMAP.WPF

Imports NORLANIA.dMAP110.Common

Public Class dMAP110ClientSession
  Inherits dMAPClientSessionWpf

  ''' <summary>
  ''' Passes False to the base constructor and starts with continuous execution off, so the GUI is
  ''' not locked until a caller sets the flag.
  ''' </summary>
  Sub New(ByVal aOwner As dMAPClient)
    MyBase.New(aOwner, False)
    IsContinuousExecution = False
  End Sub

#Region " properties "
  Public Shadows ReadOnly Property Owner() As dMAP110
    Get
      Return DirectCast(MyBase.Owner, dMAP110)
    End Get
  End Property

  Private _IsContinuousExecution As Boolean
  ''' <summary>
  ''' In this class the flag is read only by UpdateGuiState, so setting it has no visible effect
  ''' until the next UpdateGuiState call.
  ''' </summary>
  Property IsContinuousExecution() As Boolean
    Get
      Return _IsContinuousExecution
    End Get
    Set(value As Boolean)
      _IsContinuousExecution = value
    End Set
  End Property


#End Region

  Protected Overrides Sub InitializeConnection(ByVal aUseThreadedLocalDeviceConnectionCommand As Boolean)
    MyBase.InitializeConnection(aUseThreadedLocalDeviceConnectionCommand)

    ' The flag is held False while the handlers are attached and set True afterwards; both watcher
    ' handlers check IsInitialized and ignore events until then.
    m_IsInitialized = False

    AddHandler m_RemoteConnectionWatcher.IsRemoteConnectionDisconnectedChanged, AddressOf DeviceConnectionWatcher_IsRemoteConnectionDisconnectedChanged
    AddHandler m_RemoteConnectionWatcher.IsRemoteConnectionConnectedChanged, AddressOf DeviceConnectionWatcher_IsRemoteConnectionConnectedChanged

    m_IsInitialized = True
  End Sub
  Protected Overrides Sub DeinitializeConnection()
    ' Guarded because the watcher can be Nothing here; the handlers are detached before the base
    ' call so the logging handlers are no longer wired when the base tears the connection down.
    If Not IsNothing(m_RemoteConnectionWatcher) Then
      RemoveHandler m_RemoteConnectionWatcher.IsRemoteConnectionConnectedChanged, AddressOf DeviceConnectionWatcher_IsRemoteConnectionConnectedChanged
      RemoveHandler m_RemoteConnectionWatcher.IsRemoteConnectionDisconnectedChanged, AddressOf DeviceConnectionWatcher_IsRemoteConnectionDisconnectedChanged
    End If

    MyBase.DeinitializeConnection()
  End Sub


  Protected Overrides Sub UpdateGuiState(aState As dMAPClientState)
    ' Continuous execution is reported as a running command so the base update and the checks
    ' below disable command-related controls; it is set again after the With block so the state
    ' object still says executing when this method returns.
    If IsContinuousExecution Then
      aState.IsCommandExecuting = True
    End If

    MyBase.UpdateGuiState(aState)

    With aState
      Owner.SaveAsToolStripMenuItem.Enabled = Owner.pnlCmdResult.HasChildren
      Owner.SaveToolStripButton.Enabled = Owner.pnlCmdResult.HasChildren
      ' The series can change only when no command runs, the remote side is connected or
      ' disconnected, and the local side is disconnected.
      Owner.cboDeviceSerieSelection.Enabled = Not .IsCommandExecuting AndAlso (.IsRemoteDisconnected OrElse .IsRemoteConnected) AndAlso .IsLocalDisconnected
      Owner.CmdTreeViewControl.CommandTreeView.Enabled = Not .IsCommandExecuting AndAlso Not IsContinuousExecution
      Owner.MDIParentMenuStrip.Enabled = Not IsContinuousExecution
      Owner.tlsTreeView.Enabled = Not IsContinuousExecution
    End With

    If IsContinuousExecution Then
      aState.IsCommandExecuting = True
    End If

    If Owner.IsLoaded Then
      Owner.BlCommandManager.SelectedConnection = Me.DeviceConnectionSettings.SelectedConnection
      ' A single series leaves nothing to choose: with one item the combo box is disabled even if
      ' the checks above allowed it, and with two or more it keeps that result.
      Owner.cboDeviceSerieSelection.Enabled = Owner.cboDeviceSerieSelection.Enabled AndAlso 1 < Owner.cboDeviceSerieSelection.Items.Count
    End If
  End Sub

  ''' <summary>
  ''' Last device row seen by the selection handler, compared by reference to detect a real change
  ''' of device.
  ''' </summary>
  Dim dr As DeviceCommunicationDataSet.DevicesRow

  Private Sub m_DeviceConnectionSettings_DeviceComboBoxSelectedIndexChanged() Handles m_DeviceConnectionSettings.DeviceComboBoxSelectedIndexChanged
    ' Seeded from the last selected device ID before the binding check, so the cache is filled
    ' even when the event is then ignored.
    If IsNothing(dr) Then
      dr = Me.DeviceConnectionSettings.Settings.Devices.FindByDeviceID(Me.DeviceConnectionSettings.LastSelectedDeviceID)
    End If
    If Me.DeviceConnectionSettings.IsBindingStateChanging Then Exit Sub
    Dim oSelItm As Object = Owner.DeviceToolStripComboBox.SelectedItem
    Dim drSel As DeviceCommunicationDataSet.DevicesRow = Nothing
    If Not IsNothing(oSelItm) Then
      ' The combo box holds device rows or relation rows depending on the binding state; relation
      ' rows are mapped to their parent device row, and any other binding state leaves drSel
      ' Nothing.
      Select Case m_DeviceConnectionSettings.BindingState
        Case CommunicationSettingsManagement.BindingStates.Devices
          drSel = CType(oSelItm, DeviceCommunicationDataSet.DevicesRow)
        Case CommunicationSettingsManagement.BindingStates.DeviceCommunicationChannelRelations
          drSel = CType(oSelItm, DeviceCommunicationDataSet.DeviceCommunicationChannelRelationsRow).DevicesRow
      End Select
    End If
    ' Only a change of row updates the series combo box; a row whose series is "Undefined" is
    ' stored but not pushed, and storing Nothing makes the next event reseed dr from
    ' LastSelectedDeviceID.
    If drSel IsNot dr Then
      '20130208 below happens if Searching changes SelectedIndex
      If Not IsNothing(drSel) AndAlso Not String.Equals("Undefined", drSel.DeviceSerie) Then
        Owner.cboDeviceSerieSelection.SelectedValue = drSel.DeviceSerie
      End If
      dr = drSel
    End If
  End Sub

  Private Sub DeviceConnectionCommand_WindowsMessagesPumpingRequired(ByVal sender As Object, ByVal e As System.EventArgs) Handles m_ThreadedRemoteConnection.WindowsMessagesPumpingRequired
    ' Processes pending window messages so the UI keeps responding while the threaded remote
    ' connection asks for message pumping.
    My.Application.DoEvents()
  End Sub

#Region " Log Modem State "
  Private Sub DeviceConnectionWatcher_IsRemoteConnectionDisconnectedChanged(ByVal sender As System.Object, ByVal e As NORLANIA.MAP.Common.BooleanValueEventArgs)
    ' Only the change to disconnected (Value True) is logged: any error text is traced first, then
    ' the disconnect line goes to the trace box and the application log, and the cached device
    ' info is cleared.
    If IsInitialized AndAlso Not Owner.IsDisposed Then
      Dim sMessage As String
      If e.Value Then
        If Not String.IsNullOrEmpty(RemoteConnectionWatcher.RemoteConnectionErrorMessage) Then
          ' MAP110: Milliseconds nicht anzeigen
          Owner.TraceCommandException(New NORLANIA.dMAP110.Common.MAPException(RemoteConnectionWatcher.RemoteConnectionErrorMessage, NORLANIA.dMAP110.Common.MAPException.ExceptionInfoTypes.None), "", GuiCmdBase.CommandTypes.InternalCmd)
        End If
        sMessage = GetModemStateConnectionInfoText(False)
        Owner.TraceLineToRichTextBox(sMessage, 0, Color.Blue)
        Owner.Log.WriteEntry(EventLogEntryType.Information, clsAppEventLog.EventLogCategories.LogModem, sMessage)

        If Not IsNothing(Owner.oLastDeviceInfo) Then
          Owner.oLastDeviceInfo = Nothing
        End If
      End If
    End If
  End Sub
  Private Sub DeviceConnectionWatcher_IsRemoteConnectionConnectedChanged(ByVal sender As System.Object, ByVal e As NORLANIA.MAP.Common.BooleanValueEventArgs)
    If IsInitialized AndAlso Not Owner.IsDisposed Then
      Dim sMessage As String
      If e.Value Then
        sMessage = GetModemStateConnectionInfoText(True)
        Owner.TraceLineToRichTextBox(sMessage, 0, Color.Blue)
        Owner.Log.WriteEntry(EventLogEntryType.Information, clsAppEventLog.EventLogCategories.LogModem, sMessage)
      End If
    End If
  End Sub

  Private Function GetModemStateConnectionInfoText(ByVal aIsConnected As Boolean) As String
    Dim s As String = String.Empty
    If aIsConnected Then
      s = MessageCenter.GetMessage("IDS_MODEM_CONNECTED")
    Else
      s = MessageCenter.GetMessage("IDS_MODEM_DISCONNECTED")
    End If
    ' Combines the looked-up message text, a space and the remote address text of the selected
    ' connection's active physical remote address row.
    Return String.Format("{0} {1}", s, DeviceConnectionSettings.SelectedConnection.ActivePhysicalRemoteAddressRow.RemoteAddressText)
  End Function
#End Region
End Class
