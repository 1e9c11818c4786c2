' Vector display command for continuous reading: the session is opened and kept open while reads
' run, and the feature version depends on the model id. InitFeature fills DeviceInfos when it is
' missing, adds the repetition interval as a parameter and creates the feature. InitFeatureDialog
' then puts the feature into a fixed-size continuous-read dialog.
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdVector
  Inherits GuiCmdWpfContinuousReadFeatureDialogBaseClass


  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)

    ' The session opens without closing after the first read; InitFeatureDialog later switches the
    ' threaded manager to StayOpen.
    m_SessionAction = ExecutionManager.SessionActions.Open
    UseScrollView = True
  End Sub

  Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
    ' bei Reparaturen ist ggf. kein Whitelisten-Eintrag vorhanden
    ' -> kein Basiswert "DeviceModelID" für die Regelausführung
    If DeviceInfos Is Nothing Then
      ' Device id and the last field are empty strings here, while model id, firmware and
      ' configuration come from the WPF device information.
      DeviceInfos = New MAP.Common.DeviceInformation("", WpfDeviceInformation.ModelId, WpfDeviceInformation.FirmwareVersion, WpfDeviceInformation.ConfigurationString, "", "")
    End If
    ' Added before GetParameters runs below, so the feature receives REPETITION_INTERVAL along
    ' with the rest of the header parameters.
    CmdHeader.Parameters.AddParametersRow(CmdHeader.Command, "REPETITION_INTERVAL", m_RepetitionInterval.ToString)

    ' Model ids starting with E660, E860 or E360F01 get VectorFeatureV2 and all others
    ' VectorFeature; both receive the same arguments.
    If WpfDeviceInformation.ModelId.StartsWith("E660") OrElse WpfDeviceInformation.ModelId.StartsWith("E860") OrElse WpfDeviceInformation.ModelId.StartsWith("E360F01") Then
      Feature = New NORLANIA.dMAP110.WPF.VectorFeatureV2(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetParameters(CmdHeader.Parameters))
    Else
      Feature = New NORLANIA.dMAP110.WPF.VectorFeature(aFeatureTitle, WpfDeviceInformation, DeviceInfos, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetParameters(CmdHeader.Parameters))
    End If

    Return True
  End Function

  ''' <summary>
  ''' Nothing when there is no feature, no view model, or a view model of another type.
  ''' </summary>
  Private ReadOnly Property ContinuousReadFeatureControlViewModel() As NORLANIA.dMAP110.WPF.dMAP110ContinuousReadFeatureControlViewModel
    Get
      If Not Feature Is Nothing AndAlso Not Feature.FeatureControlViewModel Is Nothing Then
        Return TryCast(Feature.FeatureControlViewModel, NORLANIA.dMAP110.WPF.dMAP110ContinuousReadFeatureControlViewModel)
      End If

      Return Nothing
    End Get
  End Property

  Protected Overrides Sub InitFeatureDialog()
    ThreadedCommandPartExecutionManager.SessionAction = ExecutionManager.SessionActions.StayOpen ' es laufen beim Vector immer Readaccesses

    ' The dialog constructor takes a VectorFeature, so Feature is cast to it; a feature of an
    ' unrelated type throws InvalidCastException.
    Dim lFeatureDlg = New NORLANIA.dMAP110.WPF.dMAP110ContinuousReadFeatureDialog(Feature.Label, CType(Feature, NORLANIA.dMAP110.WPF.VectorFeature), UseScrollView)
    lFeatureDlg.Init()
    lFeatureDlg.ResizeMode = System.Windows.ResizeMode.NoResize

    m_ContinuousReadFeatureDialog = lFeatureDlg
    SetFeatureDialogOwner()
  End Sub

  ''' <summary>
  ''' Overridden empty, so rule violations from the vector feature are ignored.
  ''' </summary>
  Protected Overrides Sub HandleRuleViolation(sender As Object, e As MAP.Common.BooleanValueEventArgs)
  End Sub

  ''' <summary>
  ''' Reads use the vector subset of the device model.
  ''' </summary>
  Protected Overrides ReadOnly Property CommandDataSetSubset As MAP.Common.DeviceDescriptionDataSet.Subsets
    Get
      Return MAP.Common.DeviceDescriptionDataSet.Subsets.VECTOR_SUBSET
    End Get
  End Property
End Class
