' Integration-period command built on the WPF feature dialog base, choosing one of two feature
' implementations by firmware. For Vader firmware it uses the _V feature, refuses write commands
' with an exception while the feature is built, and turns KeepDialog off after the read. After a
' read or write without GUI-layer error, the command message becomes CommandLogText.
Imports NORLANIA.dMAP110
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common

Public Class GuiCmdIntegrationPeriodWPF
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' Kept so InitFeature can refuse writes on Vader firmware.
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub

    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        If (Me.DeviceInfos.isVaderFirmware()) Then
            ' Thrown before any feature exists, so a write on Vader firmware stops with the
            ' IDS_NoDevice message.
            If (CommandTypes.WriteCmd = m_CommandType) Then Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.MAP_ERROR)
            Feature = New WPF.IntegrationPeriodFeature_V(aFeatureTitle, WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client,
                                                       Me.GetModelReferences(Me.CmdHeader.ModelMapping),
                                                       GetCommandParameters(),
                                                       CmdHeader)
        Else
            Feature = New WPF.IntegrationPeriodFeature(aFeatureTitle, WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client,
                                               Me.GetModelReferences(Me.CmdHeader.ModelMapping),
                                               GetCommandParameters(),
                                               CmdHeader)
        End If
        Return True
    End Function

    Protected Overrides Sub DoExecuteRead()
        MyBase.DoExecuteRead()

        If (Me.DeviceInfos.isVaderFirmware()) Then
            ' The base read runs first; only afterwards is KeepDialog cleared for Vader firmware.
            KeepDialog = False
        End If
    End Sub

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If
    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' The feature is set back to Enabled after every write, with or without an error.
        Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Enabled
        If Not HasGuiLayerError Then
            CommandMessage = CommandLogText
        End If
    End Sub
End Class
