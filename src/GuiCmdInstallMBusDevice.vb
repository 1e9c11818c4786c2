' Runs the M-Bus device installation feature in a WPF dialog, created in InitFeature with the
' Normal M-Bus type and the command's model references and parameters.
Option Strict On
Option Explicit On

Imports NORLANIA.MAP.Common.DeviceDocTreeDataSet

Public Class GuiCmdInstallMBusDevice
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub


    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New WPF.InstallMBusDeviceFeature(aFeatureTitle, WpfDeviceInformation _
                                                   , MAP110Client _
                                                   , GetModelReferences(CmdHeader.ModelMapping,
                                                                       Nothing) _
                                                            , GetCommandParameters _
                                                   , WPF.IInstallMBusDeviceFeature.MBusTypes.Normal)

        Return True
    End Function

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()

        ' Unless KeepDialog is set, the dialog reference is cleared and child windows are closed
        ' after each write.
        If KeepDialog = False Then
            NewChildDialog = Nothing
            CloseChildren()
        End If

        ' The command log text replaces CommandMessage only when no GUI-layer error occurred and
        ' Feature actually is an InstallMBusDeviceFeature.
        If HasGuiLayerError = False AndAlso
            Not IsNothing(TryCast(Feature, WPF.InstallMBusDeviceFeature)) Then
            ' no error during installation - set CommandMessage to commandlog
            CommandMessage = CommandLogText
        End If
    End Sub

End Class ' GuiCmdInstallMBusDevice
