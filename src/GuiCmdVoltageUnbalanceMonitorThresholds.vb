' Opens the voltage unbalance monitoring feature for this command. The header parameters are
' loaded first, and the feature is made read-only when the command only reads. ThrowGUIException
' is switched off in the constructor.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client
Imports NORLANIA.dMAP110.Common.MapDateTime
Public Class GuiCmdVoltageUnbalanceMonitorThresholds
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
    Dim NewFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature
    NewFeature = InitFeatureBase(aFeatureTitle, "VoltageUnbalanceMonitoringFeature")

    ' A Nothing result from InitFeatureBase is tolerated: Feature becomes Nothing and True is
    ' still returned.
    If Not IsNothing(NewFeature) Then
      If CommandTypes.ReadCmd = CommandType Then
        NewFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Disabled
      End If
    End If

    Feature = NewFeature

    Return True
  End Function
#End Region

End Class
