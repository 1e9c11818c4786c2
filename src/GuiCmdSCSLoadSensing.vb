' Sets up the load-sensing feature through the shared WPF feature-dialog base. The feature
' receives the command header's parameters plus a CommandType entry that holds the command type's
' name. For read commands the created feature is hidden in the device document tree.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.E.Client.WPF

#Region " GuiCmdSCSLoadSensing "
Public Class GuiCmdSCSLoadSensing
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region " Constructor "

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)

    MyBase.New(aMainFrame, aCommandName, aCommandType)

    Me.m_CommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
    Me.m_CommandParameters.Add("CommandType", aCommandType.ToString())
  End Sub

#End Region ' Constructor

#Region " Overrides GuiCmdWpfFeatureDialogBase "

  ' InitFeatureBase hands these to the feature, with the command type InitFeature adds.
  Protected Overrides Function GetCommandParameters() As Dictionary(Of String, String)
    Return Me.m_CommandParameters
  End Function

  Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean
    ' The parameter dictionary is assigned again here before InitFeatureBase runs, so at feature
    ' creation it holds the header parameters and the CommandType entry added on the next line.
    Me.m_CommandParameters = Me.GetParameters(Me.CmdHeader.Parameters)
    Me.m_CommandParameters.Add("CommandType", Me.CommandType.ToString())
    Dim newFeature As DeviceDocFeature = InitFeatureBase(AFeatureTitle, GetType(LoadSensingFeature).Name)
    If Not IsNothing(newFeature) AndAlso (GuiCmdBase.CommandTypes.ReadCmd = Me.CommandType) Then
      newFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible
    End If
    Feature = newFeature
    ' Returns True even when InitFeatureBase created no feature.
    Return True
  End Function

#End Region ' Overrides GuiCmdWpfFeatureDialogBase
End Class

#End Region ' GuiCmdSCSLoadSensing
