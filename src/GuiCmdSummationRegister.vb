' Runs the summation register feature with its own read and setup sequence in place of the base
' flow. ExecuteCommand reads the device, requires a device description and builds the WPF device
' information and the feature. It then fills two per-function maps on that information: hardware
' values parsed from the configuration id string, and the BASIC_CONFIG field pairs from the model
' references. For E660 and E860 model ids, the matching view model refreshes its source lists and
' rules before the feature control is loaded.
Imports System.Windows
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP110.Common

#Region " GuiCmdSummationRegister "
Public Class GuiCmdSummationRegister
  Inherits GuiCmdWpfFeatureDialogBaseClass

  ''' <summary>
  ''' Maps a function id to its configured value, parsed from DeviceInfos.ConfigId; it is rebuilt on
  ''' each execution.
  ''' </summary>
  Private m_HardwareConfiguration As New Dictionary(Of Integer, Integer)
  ''' <summary>
  ''' Maps a function id to the two child fields of that function's BASIC_CONFIG entry; it is
  ''' rebuilt on each execution.
  ''' </summary>
  Private m_FunctionalConfiguration As New Dictionary(Of Integer, FieldsRowReference())

#Region " Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Me.m_CommandType = aCommandType
    Me.UseScrollView = False
  End Sub

#End Region ' Constructor

#Region " Overrides GuiCmdWpfFeatureDialogBase"

  Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
    Dim newFeature As DeviceDocFeature = Nothing
    newFeature = MyBase.InitFeatureBase(aFeatureTitle, GetType(NORLANIA.E660.Client.WPF.SummationRegisterFeature).Name)
    If Not IsNothing(newFeature) AndAlso (GuiCmdBase.CommandTypes.ReadCmd = Me.CommandType) Then
      newFeature.Visibility = DeviceDocTreeDataSet.VisibilityStates.Invisible
    End If
    Feature = newFeature
    ' A False result makes ExecuteCommand throw IDS_NoDevice.
    Return newFeature IsNot Nothing
  End Function

  ''' <summary>
  ''' CommandDlg override.
  ''' Protocol communication.
  ''' Post processing for command
  ''' </summary>
  ''' <remarks></remarks>
  Protected Overrides Sub ExecuteCommand()
    If Me.KeepDialog Then Me.CloseChildren()
    DoExecuteRead()
    ' If the read left an error message, the method ends here with no setup and no
    ' post-processing.
    If (Me.CommandErrorMessage.Length = 0) Then
      Dim DevDescDS As NORLANIA.MAP.Common.DeviceDescriptionDataSet = TryCast(CmdData, NORLANIA.MAP.Common.DeviceDescriptionDataSet)
      If DevDescDS IsNot Nothing Then
        WpfDeviceInformation = Common.WpfDeviceInfoFactory.CreateWpfDeviceInfo(DeviceInfos.DlmsDeviceId, DeviceInfos.ModelId, DeviceInfos.Firmware, DeviceInfos.ConfigId, DeviceInfos.SoftwareConfigId, DeviceInfos.TransmittingContacts, DevDescDS)
        Dim cmdModels As Dictionary(Of String, DataRow) = GetModelReferences(CmdHeader.ModelMapping)
        If InitFeature(GetCommandTitle) Then
          DoAdditionalInitilaisation()
          SetHardwareConfigurationId(DeviceInfos.ConfigId)
          ' Both maps are set on the device information before the view-model refresh and
          ' LoadFeatureControl below run; the cast throws if the device information is not a
          ' DeviceInfoPicasso.
          CType(Me.m_Feature.DeviceInformation, NORLANIA.E.Client.WPF.DeviceInfoPicasso).HardwareConfiguration = m_HardwareConfiguration
          Dim functionalConfig As FieldsRowReference = Nothing
          If (cmdModels.ContainsKey("BASIC_CONFIG")) Then
            functionalConfig = New FieldsRowReference(cmdModels.Item("BASIC_CONFIG"))
          End If
          SetFunctionConfigurationId(DevDescDS, functionalConfig)
          CType(Me.m_Feature.DeviceInformation, NORLANIA.E.Client.WPF.DeviceInfoPicasso).FunctionalConfiguration = m_FunctionalConfiguration
          ' "E660" is checked first, and a model id that matches neither string skips the
          ' view-model refresh.
          If Me.DeviceInfos.ModelId.Contains("E660") Then
            Dim SummationVm As NORLANIA.E660.Client.WPF.SummationRegisterFeatureViewModel = TryCast(Feature.FeatureControlViewModel, NORLANIA.E660.Client.WPF.SummationRegisterFeatureViewModel)
            SummationVm.UpdateSummationSourceLists()
            Me.Feature.CheckModelRules()
            SummationVm.RaiseDependOnFieldValueChanged()
          ElseIf Me.DeviceInfos.ModelId.Contains("E860") Then
            Dim SummationVM As NORLANIA.E860.Client.WPF.SummationRegisterFeatureViewModel = TryCast(Feature.FeatureControlViewModel, NORLANIA.E860.Client.WPF.SummationRegisterFeatureViewModel)
            SummationVM.UpdateSummationSourceLists()
            Me.Feature.CheckModelRules()
            SummationVM.RaiseDependOnFieldValueChanged()
          End If
          Me.Feature.LoadFeatureControl()
          ' Rules are checked again after the control is loaded, and only then does post-execution
          ' run.
          Me.Feature.CheckModelRules()
          Me.DoPostExecute()
        Else
          Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.ErrorMessage)
        End If
      Else
        ' Raised when the read data is not a device description data set.
        Throw New MAPException("IDS_NoDevice", MAPException.ExceptionInfoTypes.ErrorMessage)
      End If
    End If
  End Sub

  Protected Overrides Sub InitFeatureDialog()
    MyBase.InitFeatureDialog()
    ' The dialog is sized to fit the feature control.
    m_FeatureDlg.SizeToContent = SizeToContent.WidthAndHeight
  End Sub

  ''' <summary>
  ''' Parses, for example, "[1.2]. [40.1]": "]." becomes "],", giving "[1.2]" and " [40.1]", and
  ''' each item is split at "." and stripped of brackets and spaces to give 1 mapped to 2 and 40
  ''' mapped to 1. A Nothing id leaves the map empty and negative ids are skipped. A non-numeric
  ''' part or a repeated id throws inside the loop, which ends parsing silently and keeps the
  ''' entries added so far.
  ''' </summary>
  Private Sub SetHardwareConfigurationId(ByVal aConfigId As String)
    Me.m_HardwareConfiguration.Clear()
    If aConfigId IsNot Nothing Then
      Dim FunctionId As Integer = -1
      Dim HardwareConfigId As Integer = 0
      Try
        Dim IsSupported() As String = aConfigId.Replace("].", "],").Split(New Char() {","c})
        For Each _Item As String In IsSupported
          'when a id has decimal commas in ConfigId separate to id and value configured. 
          FunctionId = CInt(_Item.Split(New Char() {"."c})(0).Replace("[", "").Trim)
          HardwareConfigId = CInt(_Item.Split(New Char() {"."c})(1).Replace("]", "").Trim)
          If FunctionId >= 0 Then
            Me.m_HardwareConfiguration.Add(FunctionId, HardwareConfigId)
          End If
        Next

      Catch ex As Exception
      End Try
    End If
  End Sub
  ''' <summary>
  ''' A Nothing config or one without child fields leaves the map empty. Only entries with exactly
  ''' two element fields are used, and the first field holds the function id. Negative ids are
  ''' skipped, while a repeated id (Dictionary.Add) or a non-numeric id (CInt) throws without being
  ''' caught here.
  ''' </summary>
  Private Sub SetFunctionConfigurationId(ByVal aDeviceDescription As NORLANIA.MAP.Common.DeviceDescriptionDataSet, ByVal aFunctionalConfig As FieldsRowReference)
    Me.m_FunctionalConfiguration.Clear()
    Dim FunctionFields() As FieldsRowReference = Nothing
    If (aFunctionalConfig IsNot Nothing) Then
      FunctionFields = aFunctionalConfig.ChildFields
    End If
    For indexFct As Integer = 0 To Linq.Enumerable.Count(Of FieldsRowReference)(If(FunctionFields, New FieldsRowReference() {})) - 1
      Dim ElementFields() As FieldsRowReference = FunctionFields(indexFct).ChildFields
      If 2 = Linq.Enumerable.Count(Of FieldsRowReference)(ElementFields) Then
        Dim FctId As Integer = CInt(ElementFields(0).FieldValue) 'Function Id
        If FctId >= 0 Then
          m_FunctionalConfiguration.Add(FctId, ElementFields)
        End If
      End If
    Next

  End Sub


#End Region ' Overrides GuiCmdWpfFeatureDialogBase


End Class

#End Region ' GuiCmdSummationRegister
