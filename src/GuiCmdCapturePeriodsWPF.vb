' Runs the capture periods command as a WPF feature dialog without a scroll view, choosing between
' two feature classes by whether DeviceInfos.isVaderFirmware() is true, and refusing write
' commands on that path with IDS_NoDevice. After a read or a write the base post-processing runs
' first, and then the command log text becomes the command message unless the GUI layer reported
' an error.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdCapturePeriodsWPF
  Inherits GuiCmdWpfFeatureDialogBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = False
  End Sub

  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    If DeviceInfos.isVaderFirmware() Then
      If CommandTypes.WriteCmd = m_CommandType Then
        Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Message)
      End If
      Feature = New CapturePeriodsFeature_V(aFeatureTitle, WpfDeviceInformation, DeviceInfos, Me.MAP110Client, GetModelReferences(Me.CmdHeader.ModelMapping), GetCommandParameters(), CmdHeader)
    Else
      Feature = New CapturePeriodsFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, Me.MAP110Client, GetModelReferences(Me.CmdHeader.ModelMapping), GetCommandParameters(), CmdHeader)
    End If
    Return True
  End Function

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    If False = HasGuiLayerError Then
      CommandMessage = CommandLogText
    End If
  End Sub

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    ' Set only after the base write handling, so once a write has run the feature is left
    ' read-only.
    Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.ReadOnly
    If False = HasGuiLayerError Then
      CommandMessage = CommandLogText
    End If
  End Sub
End Class
