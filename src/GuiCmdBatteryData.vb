' Shows the battery data feature in a WPF feature dialog, then turns the feature's state into the
' command's log message after a read or write. InitFeature builds the feature from the device
' information, model references and command parameters held by the base class. CommandLogText
' later casts that same Feature back, so InitFeature must have run first.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client
Public Class GuiCmdBatteryData
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"
  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = True
  End Sub

#End Region

#Region "Methods"
  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
    Feature = New WPF.BatteryDataFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)
    Return True
  End Function

  Protected Overrides ReadOnly Property CommandLogText As String
    Get
      Dim BatteryFeature As WPF.BatteryDataFeature = CType(Feature, WPF.BatteryDataFeature)
      ' The feature formats its log text differently for writes, and only the eCmdWriteAndSailaway
      ' command type counts as a write here.
      Dim writeCmd As Boolean = (NORLANIA.dMAP110.Common.CmdDataSet.CmdTypes.eCmdWriteAndSailaway = BlCommandType)
      ' The command name is padded to 20 characters and followed by a tab, so the feature text
      ' lines up across log entries.
      Return String.Format("{0} {1}{2}", CommandText.PadRight(20), ControlChars.Tab, BatteryFeature.GetCommandLogText(writeCmd))
    End Get
  End Property

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    ' The feature is disabled once the command has run. The message is replaced only when the GUI
    ' layer reported no error, so an error message set by the base call stays in place.
    Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Disabled
    If Not HasGuiLayerError Then CommandMessage = CommandLogText
  End Sub

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Disabled
    If Not HasGuiLayerError Then CommandMessage = CommandLogText
  End Sub

  Protected Overrides Sub InitFeatureDialog()
    MyBase.InitFeatureDialog()
    ' The dialog fits its content and cannot be resized.
    m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
    m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize
  End Sub
#End Region

#Region "Properties"

#End Region

#Region "Fields"


#End Region
End Class
