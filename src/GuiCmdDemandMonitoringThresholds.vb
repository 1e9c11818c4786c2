' Opens the demand monitoring thresholds in a WPF feature dialog. InitFeature builds a
' DemandMonitoringThresholdsFeature from the device information, client, model references and
' command parameters, and always reports success. The constructor turns ThrowGUIException off. All
' other dialog and post-execute handling is inherited from GuiCmdWpfFeatureDialogBaseClass.
Imports NORLANIA.dMAP110.WPF

''' <summary>
''' Class GuiCmdDemandMonitoringThresholds
''' </summary>

Public Class GuiCmdDemandMonitoringThresholds : Inherits GuiCmdWpfFeatureDialogBaseClass

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        Me.ThrowGUIException = False
    End Sub

    Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean

        Feature = New DemandMonitoringThresholdsFeature(aFeatureTitle,
                                                        WpfDeviceInformation,
                                                        DeviceInfos,
                                                        MAP110Client,
                                                        GetModelReferences(CmdHeader.ModelMapping, Nothing),
                                                        GetCommandParameters())
        Return True
    End Function

End Class
