' Opens the QoS frequency monitoring settings as a WPF feature dialog, picking one of two feature
' definitions by device model. InitFeature hands the chosen feature to the base class through
' Feature. For read commands, it also forces the feature to be visible.
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Client.WPF

Public Class GuiCmdQoSFrequencyMonitoringThresholds
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As NORLANIA.dMAP110.Client.Forms.dMAP110, _
              ByVal aCommandName As String, _
              ByVal aCommandType As GuiCmdBase.CommandTypes)

        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        ThrowGUIException = False
        UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        GetParameters(CmdHeader.Parameters)

        Dim aDeviceDocFeature As DeviceDocFeature
        Dim aModelId As String = DeviceModelID
        ' Only these eight model IDs get the V2 feature definition. The comparison is exact, so
        ' any other ID, including one that differs only in case, uses the original definition.
        If aModelId.Equals("E660A05") OrElse aModelId.Equals("E660A06") OrElse aModelId.Equals("E660A55") OrElse aModelId.Equals("E660A56") OrElse _
           aModelId.Equals("E860B05") OrElse aModelId.Equals("E860B06") OrElse aModelId.Equals("E860B55") OrElse aModelId.Equals("E860B56") Then
            aDeviceDocFeature = Me.InitFeatureBase(aFeatureTitle, "QoSFrequencyMonitoringFeatureV2")
        Else
            aDeviceDocFeature = Me.InitFeatureBase(aFeatureTitle, "QoSFrequencyMonitoringFeature")
        End If

        ' If InitFeatureBase yields nothing, Feature is set to Nothing, but the method still
        ' returns True.
        If Not IsNothing(aDeviceDocFeature) Then
            If CommandTypes.ReadCmd = CommandType Then
                aDeviceDocFeature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
            End If
        End If

        Feature = aDeviceDocFeature

        Return True
    End Function

End Class
