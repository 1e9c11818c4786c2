Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

''' <summary>
''' Dialog showing transceiver state through the TransceiverStateFeature device-document
''' feature.
''' </summary>
Public Class GuiCmdTransceiverState
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Parameters come from the command header, and the command type is then added under the
        ' key "CommandType" so its string form travels with them.
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        m_CommandParameters.Add("CommandType", aCommandType.ToString)
    End Sub

#Region " Init feature"

    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        m_CommandParameters = GetParameters(CmdHeader.Parameters)
        ' The feature is looked up by the type name of TransceiverStateFeature; a Nothing result
        ' skips the visibility step below.
        Dim DevDocFeature As DeviceDocFeature = InitFeatureBase(AFeatureTitle, GetType(TransceiverStateFeature).Name)
        If (Not IsNothing(DevDocFeature)) Then
            ' For read commands the feature is kept always visible in the device tree.
            If (CommandTypes.ReadCmd = CommandType) Then
                DevDocFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.AlwaysVisible
            End If
        End If
        ' Feature is assigned even when the lookup returned Nothing, and the function reports True
        ' in both cases.
        Feature = DevDocFeature
        Return True
    End Function

#End Region

End Class
