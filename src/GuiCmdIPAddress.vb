' Shows the IP address feature in a WPF dialog. InitFeature builds it from both the WPF and the
' regular device information, the main client, the model references and the command parameters.
Option Strict On
Option Explicit On


Public Class GuiCmdIPAddress
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        m_CommandType = aCommandType
        UseScrollView = False
    End Sub 'New


    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New WPF.IPAddressFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos _
                                          , MAP110Client _
                                          , GetModelReferences(CmdHeader.ModelMapping,
                                                               Nothing) _
                                          , GetCommandParameters)
        Return True
    End Function

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        ' After a read with no GUI-layer error, the command log text becomes the reported command
        ' message.
        If HasGuiLayerError = False Then
            ' NO error - set CommandMessage to commandlog
            CommandMessage = CommandLogText
        End If
    End Sub

End Class ' GuiCmdIPAddress
