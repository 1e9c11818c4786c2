Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client
Imports NORLANIA.dMAP110.Common.MapDateTime
Public Class GuiCmdQoSInstantaneousValues
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    ThrowGUIException = False
    UseScrollView = False
  End Sub

#End Region

#Region "Methods"

  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    GetParameters(CmdHeader.Parameters)
    ' Devices whose model ID is in the list below get the V2 feature. Every other model gets the
    ' original feature.
    Dim NewFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature
    Dim InputModel As String = Me.DeviceModelID

    ' Equals is an exact, case-sensitive match, so any other spelling or suffix falls through to
    ' the original feature.
    If InputModel.Equals("E660A05") OrElse InputModel.Equals("E660A06") OrElse InputModel.Equals("E660A55") OrElse InputModel.Equals(
      "E660A56") OrElse InputModel.Equals("E860B05") OrElse InputModel.Equals("E860B06") OrElse InputModel.Equals("E860B55") OrElse InputModel.Equals("E860B56") Then
      NewFeature = InitFeatureBase(aFeatureTitle, "QoSInstantaneousValuesFeatureV2")
    Else
      NewFeature = InitFeatureBase(aFeatureTitle, "QoSInstantaneousValuesFeature")
    End If

    ' If InitFeatureBase finds nothing, Feature is set to Nothing and the method still returns
    ' True.
    If Not IsNothing(NewFeature) Then
      ' Read commands get Disabled visibility. Write commands keep the visibility
      ' InitFeatureBase set.
      If CommandTypes.ReadCmd = CommandType Then
        NewFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Disabled
      End If
    End If

    Feature = NewFeature

    Return True
  End Function

#End Region

End Class
