' Builds an MBusIDsFeature from the device information, client connection and the command header's
' model mapping and parameters, then shows it without a scroll view. After a read completes, the
' command's log text becomes its message.
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdMBusID
  Inherits GuiCmdWpfFeatureBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    UseScrollView = False
  End Sub

  Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
    Feature = New MBusIDsFeature(AFeatureTitle, CType(WpfDeviceInformation, NORLANIA.dMAP.Common.DeviceInfo), Me.DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetParameters(CmdHeader.Parameters), CommandName)
    Return True
  End Function

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    ' The log text replaces the message only on success, so a GUI-layer error message stays
    ' visible.
    If HasGuiLayerError = False Then
      Me.CommandMessage = Me.CommandLogText
    End If
  End Sub

End Class
