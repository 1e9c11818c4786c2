' Opens the modem information feature, looked up by its type's name, in a WPF dialog. For a read
' command a created feature is switched to read-only, and InitFeature returns True even when no
' feature was made.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.E.Client.WPF

Public Class GuiCmdModemInformation
  Inherits GuiCmdWpfFeatureDialogBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
  End Sub

  Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
    Dim aParamList As Dictionary(Of String, String) = GetParameters(CmdHeader.Parameters)
    Dim tmp As DeviceDocFeature = InitFeatureBase(AFeatureTitle, GetType(ModemInformationFeature).Name)

    If False = IsNothing(tmp) AndAlso CommandTypes.ReadCmd = CommandType Then
      tmp.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.ReadOnly
    End If

    Feature = tmp
    Return True
  End Function
End Class
