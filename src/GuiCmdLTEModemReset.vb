' Opens the LTE modem reset as a device-document feature dialog found by the type name of
' LTEModemResetFeature. Read commands show it read-only. Feature takes whatever the lookup
' returned, Nothing included, and the method still reports success.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdLTEModemReset : Inherits GuiCmdWpfFeatureDialogBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
  End Sub

  Protected Overrides Function InitFeature(AFeatureTitle As String) As Boolean
    Dim lParams = GetParameters(CmdHeader.Parameters)

    Dim lFeature As DeviceDocFeature = InitFeatureBase(AFeatureTitle, GetType(LTEModemResetFeature).Name)
    If Not IsNothing(lFeature) Then
      If CommandTypes.ReadCmd = CommandType Then
        lFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.ReadOnly
      End If
    End If
    Feature = lFeature
    Return True
  End Function

End Class
