' Base for read and write commands that show a WPF feature control inside a Windows Forms host
' window. ExecuteCommand closes child windows when the command's KeepDialog attribute is "1",
' builds both windows, and reads device data. If no error message results, it builds device info,
' lets the subclass create the feature, loads its control, and branches on command type. Read
' commands embed the control in the host right away. Write commands first show it in a modal WPF
' window and, on confirmation, write the data and move the control into the host.
Option Explicit On 
Option Strict On

Public MustInherit Class GuiCmdWpfBaseReadWriteClass
	Inherits GuiCmdToWpfBaseClass

	''' <summary>
	''' The host window that ends up holding the feature control as the new child dialog.
	''' </summary>
	Protected m_Dlg As NORLANIA.dMAP110.Client.Forms.WPFHost = Nothing
	''' <summary>
	''' The modal window used only by write commands to collect input before writing.
	''' </summary>
	Protected m_WpfDlg As NORLANIA.dMAP.Client.WPF.WriteCmdWindow = Nothing

	''' <summary>
	''' Gets the host title from before UpdateTitle runs; returning False makes ExecuteCommand throw
	''' the IDS_NoDevice exception.
	''' </summary>
	Protected MustOverride Function InitFeature(ByVal AFeatureTitle As String) As Boolean

	'===================================================================================================
	Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
		MyBase.New(aMainFrame, aCommandName, aCommandType)

	End Sub

	'===================================================================================================
	Protected Overridable Sub InitDialog()

		' Both windows are rebuilt on each call, so the fields always refer to the current
		' execution.
		m_Dlg = New NORLANIA.dMAP110.Client.Forms.WPFHost()
		m_Dlg.Text = GetCommandTitle(True)
		m_Dlg.ShowInTaskbar = False

		m_WpfDlg = New NORLANIA.dMAP.Client.WPF.WriteCmdWindow()
		m_WpfDlg.Title = m_Dlg.Text
		m_WpfDlg.ShowInTaskbar = False
		' Making the main client window the owner of the WPF window keeps the modal dialog tied to
		' the application window.
		Dim ElementHost As New System.Windows.Interop.WindowInteropHelper(m_WpfDlg)
		ElementHost.Owner = MAP110Client.Handle

	End Sub

	'===================================================================================================
	Protected Overrides Sub ExecuteCommand()

		Dim sUncloseableDialog As String = ""
		Dim dlgResult As System.Windows.Forms.DialogResult = System.Windows.Forms.DialogResult.None
		Dim strFeatureTitle As String = String.Empty

		sUncloseableDialog = CommandManager.GetCommandAttribut(CommandName, "KeepDialog", "")
		If "1" = sUncloseableDialog Then
			Me.CloseChildren()
		End If

		InitDialog()

		' The title is captured before UpdateTitle runs, and it is this value that InitFeature
		' receives.
		strFeatureTitle = m_Dlg.Text
		NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(m_Dlg, "")

		DoExecute_Read()

		' A non-empty error message from the read stops the command here, with no feature and no
		' dialog.
		If 0 = Me.CommandErrorMessage.Length Then
			'set firmware device setting and firmware description here
			Me.WpfDeviceInformation = New NORLANIA.dMAP110.Common.WpfDeviceInfo(DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts, CType(CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet))

			If Me.InitFeature(strFeatureTitle) Then
				Me.Feature.LoadFeatureControl()
				DoPostExecute()
			Else
				' The feature could not be set up, so the command fails with the IDS_NoDevice
				' message id.
				Throw New NORLANIA.dMAP110.Common.MAPException("IDS_NoDevice", NORLANIA.dMAP110.Common.MAPException.ExceptionInfoTypes.MessageId)
			End If
		End If

	End Sub

	'===================================================================================================
	Protected Overridable Sub DoExecute_Read()

		Select Case CommandType
			Case GuiCmdBase.CommandTypes.ReadCmd, GuiCmdBase.CommandTypes.WriteCmd, GuiCmdBase.CommandTypes.TraceableWriteCmd
				Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, NORLANIA.dMAP110.Common.CmdDataSet.CmdTypes.Read)

			' Other command types skip the read and only record a message naming the command and
			' its type.
			Case Else
				CommandMessage = String.Format("There is no implementation for the command {0} of type {1}!", Me.CommandName, Me.CommandType.ToString())
				Exit Sub
		End Select

	End Sub

	'===================================================================================================
	Protected Overridable Sub DoExecute_Write()
		Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, NORLANIA.dMAP110.Common.CmdDataSet.CmdTypes.Write)
	End Sub

	'===================================================================================================
	Protected Overridable Sub DoPostExecute()

		Select Case CommandType
			Case GuiCmdBase.CommandTypes.ReadCmd
				Me.DoPostExecute_ReadCommand()
			Case GuiCmdBase.CommandTypes.WriteCmd, GuiCmdBase.CommandTypes.TraceableWriteCmd
				Me.DoPostExecute_WriteCommand()
               Case Else
                   Exit Sub
           End Select

	End Sub

	'===================================================================================================
	Protected Overridable Sub DoPostExecute_ReadCommand()

		' The feature control is embedded directly, and hiding the button panel leaves a
		' display-only window.
		Me.m_Dlg.WPFElementHost.Child = Me.Feature.FeatureControl

		Me.m_Dlg.PanelButtons.Visible = False

		Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.AlwaysVisible

		Me.NewChildDialog = Me.m_Dlg

	End Sub

	'===================================================================================================
	Protected Overridable Function ShowDialog() As Boolean

		Dim iIndex As Integer
		Dim bExecute As Boolean = True

		m_WpfDlg.AddItem(Me.Feature.FeatureControl, True)

		' Only an explicit False result counts as a cancel here.
		If m_WpfDlg.ShowDialog = False Then

			bExecute = False
			Me.HasGuiLayerError = True
			' Any text from the first tab onward is dropped before the cancel line is added. For
			' example, "Write X<tab>detail" becomes "Write X", a line break, then the
			' IDS_CANCELLED text.
			iIndex = Me.CommandMessage.IndexOf(vbTab)
			If -1 = iIndex Then
				Me.CommandMessage = Me.CommandMessage & Chr(13) & Chr(10) & Common.MessageCenter.GetMessage("IDS_CANCELLED")
			Else
				Me.CommandMessage = Me.CommandMessage.Substring(0, iIndex) & Chr(13) & Chr(10) & Common.MessageCenter.GetMessage("IDS_CANCELLED")
			End If

		End If

		Return bExecute

	End Function

	'===================================================================================================
	Protected Overridable Sub DoPostExecute_WriteCommand()

		If Me.ShowDialog() = True Then

			' This clears any GUI error flag left from before, so the write result alone decides
			' the output.
			Me.HasGuiLayerError = False

			Me.DoExecute_Write()

			' The control is removed from the WPF window before it is placed in the host, because
			' a WPF element can belong to only one parent at a time.
			m_WpfDlg.RemoveItem(Me.Feature.FeatureControl)
			Me.m_Dlg.WPFElementHost.Child = Me.Feature.FeatureControl

			Me.m_Dlg.PanelButtons.Visible = False

			Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.AlwaysVisible

			Me.NewChildDialog = Me.m_Dlg
		End If

	End Sub

	'===================================================================================================
	Protected Overridable Function GetCommandTitle(ByVal aRemoveCommandLabel As Boolean) As String

		Dim strLabel As String = ""
		Dim strText As String = Me.CommandText

		' if we are requested to remove the "command label" (e.g., "Service: ", "Read: " or "Continuous Monitoring: "), 
		' then we find and remove the corresponding string
		If aRemoveCommandLabel Then

			strLabel = GuiCmdBase.GetCommandTypeLabel(CommandType)

			If False = String.IsNullOrEmpty(strLabel) Then
				If strText.StartsWith(strLabel) Then
					' The removal skips one extra character after the label. With the label
					' "Read:" and the text "Read: Clock", it starts at index 6 and leaves "Clock".
					strText = strText.Substring(strLabel.Length + 1, strText.Length - (strLabel.Length + 1))
				End If

			End If

		End If  ' aRemoveCommandLabel

		Return strText

	End Function

	'===================================================================================================
	Private Delegate Sub ButtonOkIsEnabledDelegate(ByVal aState As Boolean)

End Class
