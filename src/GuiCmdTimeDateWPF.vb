' Shows a clock feature in a WPF feature dialog, picking ClockDayLightFeature or ClockFeature from
' the device model ID. After a read or write, it disables the feature and puts its log text into
' the command message. InitFeature and CommandLogText apply the same prefix test, so the cast in
' CommandLogText matches the type that was created, provided ModelId does not change between the
' two calls.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Client

Public Class GuiCmdTimeDateWPF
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
    ' Model IDs starting with E660, E360 or E860 get ClockDayLightFeature, and all others get
    ' ClockFeature. This is a prefix match, so "E660A05" qualifies.
    If WpfDeviceInformation.ModelId.StartsWith("E660") OrElse WpfDeviceInformation.ModelId.StartsWith(
       "E360") OrElse WpfDeviceInformation.ModelId.StartsWith("E860") Then
      Feature = New WPF.ClockDayLightFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)
    Else
      Feature = New WPF.ClockFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)
    End If

    Return True
  End Function

  Protected Overrides ReadOnly Property CommandLogText As String
    Get
      Dim logText As String
      ' This test must mirror the one in InitFeature. If the two drift apart, CType throws an
      ' InvalidCastException.
      If WpfDeviceInformation.ModelId.StartsWith("E660") OrElse WpfDeviceInformation.ModelId.StartsWith(
         "E360") OrElse WpfDeviceInformation.ModelId.StartsWith("E860") Then
        Dim ClockDayLightFeature As WPF.ClockDayLightFeature = CType(Feature, WPF.ClockDayLightFeature)
        ' Only eCmdWriteAndSailaway is treated as a write when the feature builds its log text.
        Dim writeCmd As Boolean = (NORLANIA.dMAP110.Common.CmdDataSet.CmdTypes.eCmdWriteAndSailaway = BlCommandType)
        ' Pads the command name to 20 characters and adds a tab so the feature text starts in a
        ' fixed column.
        logText = String.Format("{0} {1}{2}", CommandText.PadRight(20), ControlChars.Tab,
                                ClockDayLightFeature.GetCommandLogText(writeCmd))
      Else
        Dim ClockFeature As WPF.ClockFeature = CType(Feature, WPF.ClockFeature)
        Dim writeCmd As Boolean = (NORLANIA.dMAP110.Common.CmdDataSet.CmdTypes.eCmdWriteAndSailaway = BlCommandType)
        logText = String.Format("{0} {1}{2}", CommandText.PadRight(20), ControlChars.Tab,
                                ClockFeature.GetCommandLogText(writeCmd))
      End If

      Return logText
    End Get
  End Property

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Disabled
    ' The log text replaces the message only when the GUI layer reported no error.
    If Not HasGuiLayerError Then CommandMessage = CommandLogText
  End Sub

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Disabled
    If Not HasGuiLayerError Then CommandMessage = CommandLogText
  End Sub

  Protected Overrides Sub InitFeatureDialog()
    MyBase.InitFeatureDialog()
    ' The dialog takes its size from the clock feature's content and cannot be resized.
    m_FeatureDlg.SizeToContent = Windows.SizeToContent.WidthAndHeight
    m_FeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize
  End Sub
#End Region

#Region "Properties"

#End Region

#Region "Fields"


#End Region
End Class
