''' <summary>
''' Opens the feature named AstronomicalEventFeature in a WPF dialog without a scroll view. The
''' command type is added to the parameter list under "CommandType" unless the base list already has
''' it. For a read command, a created feature is switched to read-only. A Nothing result from
''' InitFeatureBase is still assigned, and InitFeature returns True either way.
''' </summary>
Public Class GuiCmdCoordinatedAndOffsets
  Inherits GuiCmdWpfFeatureDialogBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = False
  End Sub

  Protected Overrides Function GetCommandParameters() As Dictionary(Of String, String)
    Dim aParamList As Dictionary(Of String, String) = MyBase.GetCommandParameters()
    If False = aParamList.ContainsKey("CommandType") Then
      aParamList.Add("CommandType", m_CommandType.ToString())
    End If
    Return aParamList
  End Function

  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Dim tmp As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = InitFeatureBase(aFeatureTitle, "AstronomicalEventFeature")
    If False = IsNothing(tmp) AndAlso CommandTypes.ReadCmd = CommandType Then
      tmp.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.ReadOnly
    End If
    Feature = tmp
    Return True
  End Function
End Class
