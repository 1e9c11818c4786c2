' Token transfer command that reads from the device, then builds and checks the token feature.
' After a write, it raises the feature's token entry error as a warning. ExecuteCommand runs the
' read, InitFeature, control loading and the rule check in that order. DoPostExecute_WriteCommand
' closes the dialog unless KeepDialog is set.
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdTransferTokenFeature
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
  End Sub

#End Region

#Region "Methods"

#Region "Protected"

  ''' <summary>
  ''' The feature is created from the TransferTokenFeature type name through InitFeatureBase, and
  ''' read commands make it visible.
  ''' </summary>
  Protected Overrides Function InitFeature(AFeatureTitle As String) As Boolean
    Dim lParameters = GetParameters(CmdHeader.Parameters)

    Dim lFeature = InitFeatureBase(AFeatureTitle, GetType(NORLANIA.dMAP110.WPF.TransferTokenFeature).Name)

    If Not IsNothing(lFeature) AndAlso GuiCmdBase.CommandTypes.ReadCmd = CommandType Then
      lFeature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Visible
    End If

    Feature = lFeature

    Return True
  End Function

  Protected Overrides Sub ExecuteCommand()
    ' With KeepDialog set, child dialogs left from an earlier run are closed before a new dialog
    ' is built.
    If KeepDialog Then
      CloseChildren()
    End If

    InitDialog()

    'Read 
    DoExecuteRead()

    ' Device information is built only after a read without error, because it needs the read
    ' command data; if the read failed, nothing more happens here.
    If (CommandErrorMessage.Length = 0) Then
      WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceInfos.DlmsDeviceId,
                                                                      DeviceInfos.ModelId,
                                                                      DeviceInfos.Firmware,
                                                                      DeviceInfos.ConfigId,
                                                                      DeviceInfos.SoftwareConfigId,
                                                                      DeviceInfos.TransmittingContacts,
                                                                      CmdData)
      If InitFeature(m_WpfHostDlg.Text) Then
        Feature.LoadFeatureControl()
        Feature.CheckModelRules()
        DoPostExecute()
      Else
        'Nur wenn MAESTRO.MCONF geladen
        Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Error)
      End If
    End If
  End Sub

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()

    ' The cast assumes InitFeature produced a TransferTokenFeature; any other feature type throws
    ' InvalidCastException.
    Dim tokenFeature = CType(Feature, NORLANIA.dMAP110.WPF.TransferTokenFeature)

    ' Throwing here skips the dialog closing and the command message below.
    If tokenFeature.HasTokenEnterError Then
      Throw New MAPException(tokenFeature.TokenEnterError, MAPException.ExceptionInfoTypes.Warning)
    End If

    If Not KeepDialog Then
      NewChildDialog = Nothing
      CloseChildren()
    End If

    ' Log text becomes the command message only when the GUI layer reported no error.
    If Not HasGuiLayerError Then
      CommandMessage = CommandLogText
    End If
  End Sub

#End Region 'Protected

#End Region 'Methods

End Class
