Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP.Client.WPF

''' <summary>
''' Unlike the other power supervision modes, this uses the non-dialog base. It adds no
''' POWER_SUPERVISION_SETUP_ENABLED check and no fixed window size.
''' </summary>
Public Class GuiCmdPowerSupervisionActiveMode

	Inherits GuiCmdWpfFeatureBaseClass


	''' <summary>
	''' Constructor for GuiCmdPowerSupervisionActiveMode
	''' </summary>
	''' <param name="aMainFrame"></param>
	''' <param name="aCommandName"></param>
	''' <param name="aCommandType"></param>
	''' <remarks></remarks>
	Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
		MyBase.New(aMainFrame, aCommandName, aCommandType)
           UseScrollView = False
       End Sub


	''' <summary>
	''' Init GuiCmdPowerSupervisionActiveMode
	''' </summary>
	''' <param name="aFeatureTitle"></param>
	''' <returns></returns>
	''' <remarks></remarks>
	Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
           Dim featureControl As DeviceDocFeature = Nothing

		' Init feature
		featureControl = InitFeatureBase(aFeatureTitle, GetType(PowerSupervisionActiveModeFeature).Name)
		' Clean up the text 
		If (Not IsNothing(featureControl) AndAlso GuiCmdBase.CommandTypes.ReadCmd = CommandType) Then
			' Read commands only; writes keep the visibility from InitFeatureBase.
			featureControl.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible
		End If
		' Nothing when no feature matched; False is then returned.
		Feature = featureControl
		Return Not IsNothing(featureControl)
	End Function

End Class
