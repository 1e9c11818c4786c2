' Opens the instant pulse output feature in a feature dialog, passing it the device information,
' the client, the model references from the command header and the command parameters.
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdInstantPulseOutput
    Inherits GuiCmdWpfFeatureDialogBaseClass

    Public Sub New(ByRef aMainFrame As dMAP110,
                   ByVal aCommandName As String,
                   ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

#Region " Initialize feature"
    Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
        Feature = New InstantPulseOutputFeature(AFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)
        Return True
    End Function
#End Region

End Class
