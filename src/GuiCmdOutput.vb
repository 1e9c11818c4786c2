' Shows the output feature of the connected device in a WPF feature dialog. ExecuteCommand sets
' the order of work: it reads the device data, builds the WPF device information from the device
' description that comes back, and stops on one model mapping value. Only then does InitFeature
' create the feature, and InitFeatureDialog enables or disables OK to match the view model. A read
' command opens the feature read-only.
#Region " Imports "

Imports System.Windows.Forms
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.WPF

#End Region

Public Class GuiCmdOutput
  Inherits GuiCmdWpfFeatureDialogBaseClass

  ''' <summary>
  ''' Compared as text with the field value of the SINGLE_ID model mapping row; a match makes
  ''' ExecuteCommand throw a user exception before any feature is created.
  ''' </summary>
  Private Const EMTYPE_CHANGEOVER_CONTACT_VALUE As String = "453836452D72342020"

#Region " Constructor "
  Public Sub New(ByRef aMainFrame As NORLANIA.dMAP110.Client.Forms.dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)


    m_CommandParameters = GetParameters(CmdHeader.Parameters)
    m_CommandParameters.Add("CommandType", aCommandType.ToString)

  End Sub
#End Region

#Region "Methods"
  ''' <summary>
  ''' Initialisation of the specific Feature instantiated to the ModelID of the present device
  ''' </summary>
  ''' <param name="AFeatureTitle"></param>
  ''' <returns></returns>
  Protected Overrides Function InitFeature(ByVal AFeatureTitle As String) As Boolean

    ' Re-reading replaces the map that the constructor filled, so the CommandType entry added
    ' there is not in the map after this line.
    m_CommandParameters = GetParameters(CmdHeader.Parameters)

    Dim mFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = InitFeatureBase(AFeatureTitle, GetType(NORLANIA.E.Client.WPF.OutputFeature).Name)

    If Not IsNothing(mFeature) Then
      If CommandTypes.ReadCmd = CommandType Then mFeature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.ReadOnly
    End If

    Me.Feature = mFeature
    ' Returns False when InitFeatureBase finds no feature, and ExecuteCommand turns that into the
    ' IDS_NoDevice exception.
    Return Not IsNothing(mFeature)
  End Function

  Protected Overrides Sub InitFeatureDialog()

    MyBase.InitFeatureDialog()

    Dim mFeatureVM As NORLANIA.E.Client.WPF.OutputFeatureViewModel = TryCast(Feature.FeatureControlViewModel, NORLANIA.E.Client.WPF.OutputFeatureViewModel)
    ' The cast yields Nothing unless the view model is an OutputFeatureViewModel, and then the OK
    ' button keeps whatever state the base call left.
    If Not m_FeatureDlg Is Nothing AndAlso Not mFeatureVM Is Nothing Then
      If mFeatureVM.IsBtnOKEnabled Then
        m_FeatureDlg.ButtonOkIsEnabled(True)
      Else
        m_FeatureDlg.ButtonOkIsEnabled(False)
      End If
    End If

  End Sub

  Protected Overrides Sub ExecuteCommand()

    If KeepDialog Then CloseChildren()

    DoExecuteRead()

    Dim mDDS As NORLANIA.MAP.Common.DeviceDescriptionDataSet = TryCast(CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
    ' If the read left no DeviceDescriptionDataSet in CmdData, the command ends here without
    ' creating a feature or running the post-execute steps.
    If Not mDDS Is Nothing Then
      Me.WpfDeviceInformation = NORLANIA.dMAP110.Common.WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts, mDDS)

      Dim mModelMapping As Dictionary(Of String, DataRow) = MyBase.GetModelReferences(CmdHeader.ModelMapping)
      Dim mCommandParameters As Dictionary(Of String, String) = GetCommandParameters()

      ''--impossible case: does not exist a Mechanical Changeover Contact for Electromechanical
      '-- unless modeling as Acive pulse output
      If mModelMapping.ContainsKey("SINGLE_ID") AndAlso New NORLANIA.dMAP.Common.FieldsRowReference(mModelMapping.Item("SINGLE_ID")).FieldValue = EMTYPE_CHANGEOVER_CONTACT_VALUE Then
        Throw New NORLANIA.dMAP110.Common.MAPException("Object Undefined", MAPException.ExceptionInfoTypes.UserInfo)
      End If


      ' The feature is created, initialised, loaded and checked against the model rules before
      ' DoPostExecute runs.
      If InitFeature(GetCommandTitle) Then
        DoAdditionalInitilaisation()
        Me.Feature.LoadFeatureControl()
        Me.Feature.CheckModelRules()

        DoPostExecute()
      Else
        Throw New NORLANIA.dMAP110.Common.MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.UserInfo)
      End If

    End If


  End Sub

#End Region


End Class
