' Unpairs a customer interface unit. ExecuteCommand runs a read in an open-and-close session and
' raises IDS_NoDevice on any error. SubProcedureToExecute runs the base procedure, then builds
' device information from the read model. It then creates and checks the unpair feature, refreshes
' its values and sends the write unpair command through GUI2BL.
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdUnpairP160CustomerInterfaceUnit
  Inherits GuiCmdWpfFeatureDialogBaseClass

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
  End Sub

#End Region

#Region "Methods"

#Region "Protected"

  ''' <summary>
  ''' Always builds the unpair feature directly and returns True.
  ''' </summary>
  Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
    Dim lParameters = GetParameters(CmdHeader.Parameters)

    Feature = New NORLANIA.dMAP110.WPF.UnpairP160CustomerInterfaceUnitFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)

    Return True
  End Function

  Public Overrides Sub SubProcedureToExecute()
    MyBase.SubProcedureToExecute()

    ' Nothing is done when the base procedure left an error message.
    If (Me.CommandErrorMessage.Length = 0) Then
      ' TryCast gives Nothing when the command data is not a device description model, which leads
      ' to the IDS_NoDevice error below.
      Dim cmdDevDescDs As MAP.Common.DeviceDescriptionDataSet = TryCast(Me.CmdData, MAP.Common.DeviceDescriptionDataSet)

      If cmdDevDescDs IsNot Nothing Then
        WpfDeviceInformation = WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceInfos.DlmsDeviceId,
                                                                      DeviceInfos.ModelId,
                                                                      DeviceInfos.Firmware,
                                                                      DeviceInfos.ConfigId,
                                                                      DeviceInfos.SoftwareConfigId,
                                                                      DeviceInfos.TransmittingContacts,
                                                                      cmdDevDescDs)

        'Read
        If Me.InitFeature(GetCommandTitle) Then
          Feature.LoadFeatureControl()
          Feature.CheckModelRules()

          ' Values are updated after loading and checking the control and before GUI2BL sends the
          ' write.
          CType(Me.Feature, NORLANIA.dMAP110.WPF.UnpairP160CustomerInterfaceUnitFeature).UpdateValues()

          Me.GUI2BL(Nothing, CmdDataSet.CmdTypes.WRITE_P160_CUI_UNPAIR_CMD)                  'Sende das Befehlstelegramm und danach das Datensatztelegramm
        Else
          Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Error) 'Nur wenn COSEM.MCONF geladen
        End If
      Else
        Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Error)
      End If
    End If
  End Sub

  Protected Overrides Sub ExecuteCommand()
    If KeepDialog Then
      CloseChildren()
    End If

    'Read 
    Me.DoExecute(ExecutionManager.SessionActions.OpenAndClose, ReadCommandType)

    ' Any error from the read is raised as IDS_NoDevice rather than with the read's own message.
    If (Me.CommandErrorMessage.Length <> 0) Then
      Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.Error) 'Nur wenn COSEM.MCONF geladen
    End If
  End Sub

#End Region 'Protected

#End Region 'Methods

End Class
