' Sets up the threshold-driven energy register feature through the WPF feature-dialog base with no
' scroll view, and hides the feature in the device document tree for read commands.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.UserManagement
Imports NORLANIA.E.Client.WPF
Imports NORLANIA.dMAP110.Client.Forms.My.Resources

#Region " GuiCmdThresholdDrivenEnergyRegister "
Public Class GuiCmdThresholdDrivenEnergyRegister
  Inherits GuiCmdWpfFeatureDialogBaseClass

  Dim m_ThresholdDrivenRatedEnergyRegFeatureName As String = String.Empty

#Region " Constructor "

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)

    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    Me.UseScrollView = False

  End Sub

#End Region ' Constructor

#Region " Overrides GuiCmdWpfFeatureDialogBase "

  Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
    ' Only the header's parameters are stored, and no CommandType entry is added before
    ' InitFeatureBase reads them.
    Me.m_CommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
    Dim newFeature As DeviceDocFeature = InitFeatureBase(AFeatureTitle, GetType(ThresholdEnergyRegisterFeature).Name)
    If Not IsNothing(newFeature) AndAlso (GuiCmdBase.CommandTypes.ReadCmd = Me.CommandType) Then
      newFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible
    End If
    Feature = newFeature
    ' Returns True even when InitFeatureBase created no feature.
    Return True
  End Function

#End Region ' Overrides GuiCmdWpfFeatureDialogBase
End Class

#End Region ' GuiCmdThresholdDrivenEnergyRegister
