Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF

''' <summary>
''' Dialog for the emergency power supervision mode. It is shown only when the model enables
''' power supervision setup.
''' </summary>
Public Class GuiCmdPowerSupervisionEmergencyMode

	Inherits GuiCmdWpfFeatureDialogBaseClass

	''' <summary>
	''' Constructor for GuiCmdPowerSupervisionEmergencyMode
	''' </summary>
	''' <param name="aMainFrame"></param>
	''' <param name="aCommandName"></param>
	''' <param name="aCommandType"></param>
	''' <remarks></remarks>
	Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
		MyBase.New(aMainFrame, aCommandName, aCommandType)
		m_CommandType = aCommandType
		UseScrollView = False
	End Sub

	''' <summary>
	''' Init Power Supervision Emergency Mode
	''' </summary>
	''' <param name="aFeatureTitle"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
		Dim featureControl As DeviceDocFeature = Nothing

		' Init feature
		featureControl = InitFeatureBase(aFeatureTitle, GetType(PowerSupervisionEmergencyModeFeature).Name)
		' Clean up the text 
		If (Not IsNothing(featureControl) AndAlso GuiCmdBase.CommandTypes.ReadCmd = CommandType) Then
			' Read commands only; writes keep the visibility from InitFeatureBase.
			featureControl.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
		End If
		' Nothing when no feature matched; False is then returned.
		Feature = featureControl
		Return Not IsNothing(featureControl)
	End Function

	''' <summary>
	''' Executes for power supervision emergency mode
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub ExecuteCommand()

		' Close the child window of this dialog
		If (KeepDialog) Then CloseChildren()

		' read the device information
		DoExecuteRead()

		' Is the read successful?
		If CommandErrorMessage.Length = 0 Then
			' If CmdData is valid 
               Dim ds As NORLANIA.MAP.Common.DeviceDescriptionDataSet = TryCast(CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
               ' Reached only when the read reported no error; a failed read ends the method
               ' without an exception.
               If ds IsNot Nothing Then
                   ' Create device infromation instance for WPF control

                   WpfDeviceInformation = NORLANIA.dMAP110.Common.WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts, ds)

                   ' If the model mapping has no POWER_SUPERVISION_SETUP_ENABLED entry, nothing
                   ' is shown and nothing is thrown.
                   Dim aParameters As Dictionary(Of String, DataRow) = GetModelReferences(CmdHeader.ModelMapping)

                   'If feature is available as per model
                   If aParameters.ContainsKey("POWER_SUPERVISION_SETUP_ENABLED") Then
                       ' Only the exact string "True" enables the feature. Any other value throws
                       ' Power_Supervision_Setup_Enabled.
                       If New FieldsRowReference(aParameters("POWER_SUPERVISION_SETUP_ENABLED")).FieldValue = "True" Then

                           ' Init the feature, load feature the control with device descripton
                           If InitFeature(GetCommandTitle()) Then
                               ' Do something before feature execute
                               DoAdditionalInitilaisation()

                               ' Load feature control
                               Feature.LoadFeatureControl()

                               ' Comply model rule of the feature
                               Feature.CheckModelRules()

                               ' Do something after execute
                               DoPostExecute()
                           Else
                               Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Error)
                           End If
                       Else
                           Throw New MAPException("Power_Supervision_Setup_Enabled", MAPException.ExceptionInfoTypes.Error)
                       End If
                   End If
               Else
                   ' No device description is read from device
                   Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Error)
               End If
           End If
	End Sub

	''' <summary>
	''' Ensures window is not resizable and shown according to the content
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub InitFeatureDialog()
		MyBase.InitFeatureDialog()
		' Applied after the base setup, so these settings win over any it made.
		m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
		m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize
	End Sub

End Class
