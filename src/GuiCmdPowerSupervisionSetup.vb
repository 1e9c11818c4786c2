Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Client.WPF

''' <summary>
''' Command for power supervision
''' </summary>
''' <remarks></remarks>
Public Class GuiCmdPowerSupervisionSetup

	Inherits GuiCmdWpfFeatureDialogBaseClass

	''' <summary>
	''' Constructor for PowerSupervisionSetupFeature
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
	''' Init WPF feature , set title and the name of the feature.
	''' </summary>
	''' <param name="aFeatureTitle"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
		Dim featureControl As DeviceDocFeature = Nothing

		' This class has no ExecuteCommand override, so unlike the mode commands it adds no
		' POWER_SUPERVISION_SETUP_ENABLED check.
		featureControl = InitFeatureBase(aFeatureTitle, GetType(PowerSupervisionSetupFeature).Name)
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
	''' Ensures the window is not resizable and shown according to the content
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub InitFeatureDialog()
		MyBase.InitFeatureDialog()
		' Applied after the base setup, so these settings win over any it made.
		m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
		m_FeatureDlg.ResizeMode = Windows.ResizeMode.NoResize
	End Sub

End Class
