Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdClockBase : Inherits GuiCmdWpfFeatureDialogBaseClass

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = False
  End Sub

  ''' <summary>
  ''' Feature instanziieren
  ''' </summary>
  Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean

    ' The write is refused with a user-level "IDS_NoDevice" error before any Feature is created.
    If DeviceInfos.checkModelId("B40+") AndAlso GuiCmdBase.CommandTypes.WriteCmd = m_CommandType Then
      ' Setzen der Uhr am B40 wird für per LDT nicht unterstützt, da der Wert sofort gesetzt werden muss
      Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.UserInfo)
    End If


    Feature = New Global.NORLANIA.dMAP110.WPF.ClockBaseFeature(aFeatureTitle, DirectCast(WpfDeviceInformation, DeviceInfo), Me.MAP110Client, Me.GetModelReferences(Me.CmdHeader.ModelMapping, Nothing), Me.GetCommandParameters)
    Return True
  End Function

  Protected Overrides Sub DoPostExecute_ReadCommand()
    MyBase.DoPostExecute_ReadCommand()
    ' On success the log text of the command replaces the output built by the base class. On
    ' error the base class message is kept.
    If Not HasGuiLayerError Then
      'Ausgabe des Logtextes
      CommandMessage = CommandLogText
    End If
  End Sub

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()

    'damit Feature bei Aufruf der Ini-Kommandos bei jedem Aufruf neu geupdated wird !!!

    Feature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Visible

    ' On success the log text replaces the output. On error the message set by the base class
    ' stays.
    If Not HasGuiLayerError Then
      'Ausgabe des Logtextes
      CommandMessage = CommandLogText
    End If

  End Sub

End Class
