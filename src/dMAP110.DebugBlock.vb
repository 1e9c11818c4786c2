''' <summary>
''' Maximum demand supervision command shown in a WPF feature dialog with no scroll view, sized to
''' its content and not resizable. InitFeature builds the feature from device information, the
''' client, model references from the header mapping, and the command parameters. After a read or
''' write with no GUI-layer error, the message becomes the log text: the command text padded to 20
''' characters, a tab, then the feature's log text. A write also re-enables the feature.
''' </summary>
Public Class GuiCmdMaximumDemandSupervision
	Inherits GuiCmdWpfFeatureDialogBaseClass


	Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
		MyBase.New(aMainFrame, aCommandName, aCommandType)
		m_CommandType = aCommandType
		UseScrollView = False
	End Sub

	Protected Overrides Sub InitFeatureDialog()
		MyBase.InitFeatureDialog()
		m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
		m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize
	End Sub

	Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
		Feature = New NORLANIA.dMAP110.WPF.MaximumDemandSupervisionFeature(
			aFeatureTitle,
			WpfDeviceInformation,
			DeviceInfos,
			MAP110Client,
			GetModelReferences(CmdHeader.ModelMapping, Nothing),
			GetCommandParameters)

		Return True
	End Function

	Protected Overrides Sub DoPostExecute_ReadCommand()
		MyBase.DoPostExecute_ReadCommand()
		If True <> HasGuiLayerError Then
			CommandMessage = CommandLogText
		End If
	End Sub

	Protected Overrides Sub DoPostExecute_WriteCommand()
		MyBase.DoPostExecute_WriteCommand()
		Feature.Visibility = dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Enable
		If True <> HasGuiLayerError Then
			CommandMessage = CommandLogText
		End If
	End Sub

	Protected Overrides ReadOnly Property CommandLogText As String
		Get
			Dim MDSupervisionFeature As NORLANIA.dMAP110.WPF.MaximumDemandSupervisionFeature = Feature
			Return String.Format("{0} {1}{2}", CommandText.PadRight(20), vbTab, MDSupervisionFeature.GetCommandLogText())
		End Get
	End Property

End Class
