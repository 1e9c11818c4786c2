' Opens the wired M-Bus interface setup feature. After a read or a write, it replaces the command
' message with the output string built by the feature's view model. Only the write path disables
' the feature afterwards, so a read leaves it editable.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client
Public Class GuiCmdWiredMBusSetup
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"
  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = False
  End Sub
#End Region

#Region "Methods"

  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    ' The InitFeatureBase result is stored directly. GetOutputText later casts it, so it must be a
    ' WiredMbusInterfaceSetupFeature.
    Feature = InitFeatureBase(aFeatureTitle, GetType(WPF.WiredMbusInterfaceSetupFeature).Name)
    Return True
  End Function

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    If Not HasGuiLayerError Then CommandMessage = GetOutputText()
  End Sub

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Disabled
    If Not HasGuiLayerError Then CommandMessage = GetOutputText()
  End Sub

  Private Function GetOutputText() As String
    ' Casts Feature to WiredMbusInterfaceSetupFeature, then casts its FeatureControlViewModel to
    ' the matching view model type; CType throws if either has another type. The command name is
    ' padded to 20 characters ahead of a tab.
    Return String.Format("{0} {1}{2}", CommandText.PadRight(20), ControlChars.Tab, CType(
                         CType(Feature, WPF.WiredMbusInterfaceSetupFeature).FeatureControlViewModel, WPF.
                         WiredMbusInterfaceSetupFeatureViewModel).GetOutputString())
  End Function

#End Region

End Class
