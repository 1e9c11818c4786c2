' Opens the voltage variation indicator feature in a dialog that fits its content and cannot be
' resized. The feature is disabled when the command only reads, so it is shown for viewing rather
' than editing.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client

Public Class GuiCmdVoltageVariationIndicator
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"
  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = False
  End Sub

#End Region

#Region "Methods"
  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Dim NewFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature
    ' The feature name comes from the WPF type's own name, so the lookup key follows that class if
    ' it is renamed.
    NewFeature = InitFeatureBase(aFeatureTitle, GetType(WPF.VoltageVariationIndicatorFeature).Name)
    ' A Nothing feature skips the visibility change. It is still stored, and True is returned.
    If Not IsNothing(NewFeature) Then
      If CommandTypes.ReadCmd = CommandType Then
        NewFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Disabled
      End If
    End If

    Feature = NewFeature
    Return True
  End Function

  Protected Overrides Sub InitFeatureDialog()
    MyBase.InitFeatureDialog()
    m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
    m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize
  End Sub
#End Region

#Region "Properties"

#End Region

#Region "Fields"


#End Region

End Class
