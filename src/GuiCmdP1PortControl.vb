' Runs P1 port control as a feature dialog with its button panel shown. Before a write, the
' command action parameter is copied into the command header and the feature's changes are
' accepted. After a read or write without error, the command message becomes the command text
' followed by the feature's output.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Imports System.Windows

Public Class GuiCmdP1PortControl : Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"
  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    m_CommandParameters = GetParameters(CmdHeader.Parameters)

    UseScrollView = False
  End Sub
#End Region

  Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
    m_CommandParameters = GetParameters(CmdHeader.Parameters)

    Feature = New P1PortControlFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), m_CommandParameters)
    Return True
  End Function

  Protected Overrides Sub InitFeatureDialog()
    MyBase.InitFeatureDialog()
    If Not m_FeatureDlg Is Nothing Then
      m_FeatureDlg.ButtonPanelVisibility = Visibility.Visible
    End If
  End Sub

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    If Not HasGuiLayerError Then
      CommandMessage = GetOutputText()
    End If
  End Sub

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    ' After a write the feature switches to read-only whether or not an error occurred.
    Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.ReadOnly
    If Not HasGuiLayerError Then
      CommandMessage = GetOutputText()
    End If
  End Sub

  Protected Overrides Sub PrepareWrite()
    UpdateParameters()
    CType(Feature, P1PortControlFeature).AcceptAllChanges()
  End Sub

  Private Sub UpdateParameters()
    Dim lParams As Dictionary(Of String, String) = Me.m_CommandParameters
    ' This runs only when the parameters hold exactly one entry. That entry must be keyed
    ' CommandAction, otherwise the lookup throws KeyNotFoundException.
    If lParams.Count = 1 Then
      CmdHeader.Parameters.AddParametersRow(CmdHeader.Command, "CommandAction", lParams("CommandAction"))
    End If
  End Sub

  Private Function GetOutputText() As String
    ' The command text is padded to 20 characters and followed by a space and a tab. OutputString
    ' is told whether the business-layer command is a read.
    Return String.Format("{0} {1}{2}", CommandText.PadRight(20), ControlChars.Tab, CType(Feature, P1PortControlFeature).OutputString(BlCommandType = CmdDataSet.CmdTypes.ReadCmd))
  End Function

End Class
