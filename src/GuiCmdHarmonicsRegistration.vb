' Shows the harmonics registration feature in a fixed-size WPF dialog, choosing one of two feature
' classes from the device model ID. For read commands a created feature is made read-only.
Imports NORLANIA.dMAP.Client.WPF

Public Class GuiCmdHarmonicsRegistration
  Inherits GuiCmdWpfFeatureDialogBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = False
  End Sub

  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Dim tmp As DeviceDocFeature = Nothing
    ' Model IDs beginning with "A9321" take the feature from the A932121 namespace and every other
    ' model uses the general one; only the type name reaches InitFeatureBase.
    If DirectCast(WpfDeviceInformation, NORLANIA.dMAP.Common.DeviceInfo).ModelId.StartsWith("A9321") Then
      tmp = InitFeatureBase(aFeatureTitle, GetType(NORLANIA.A932121.Client.WPF.HarmonicsRegistrationFeature).Name)
    Else
      tmp = InitFeatureBase(aFeatureTitle, GetType(NORLANIA.dMAP.Client.WPF.HarmonicsRegistrationFeature).Name)
    End If

    If False = IsNothing(tmp) AndAlso CommandTypes.ReadCmd = CommandType Then
      tmp.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.ReadOnly
    End If

    Feature = tmp
    Return True
  End Function

  Protected Overrides Sub InitFeatureDialog()
    MyBase.InitFeatureDialog()
    ' Applied after the base setup, so the window fits its content in both directions and cannot
    ' be resized.
    m_FeatureDlg.SizeToContent = System.Windows.SizeToContent.WidthAndHeight
    m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize
  End Sub
End Class
