' Builds the load-management dialog feature for the connected device. InitFeatureNames reads the
' device model ID and picks the feature class names. When both an import and an export class name
' are set, separate import and export sub-features are created first and passed to the main
' feature's constructor. Model references and command parameters are split by the _EXPORT key
' suffix: the import side gets only unsuffixed entries, and the export side gets suffixed entries
' with the suffix removed plus any unsuffixed entries that have no suffixed twin. InitFeature
' calls InitFeatureNames before anything else, because the path it takes depends on the fields
' that method fills.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Common.Interface
Imports NORLANIA.dMAP.UserManagement

Public Class GuiCmdDemandSupervision
  Inherits GuiCmdWpfFeatureDialogBaseClass

  ''' <summary>
  ''' Class names chosen by InitFeatureNames. The import and export names stay empty unless the
  ''' model selects the combined dialog, and InitFeature tests exactly that emptiness to choose its
  ''' path.
  ''' </summary>
  Private m_LoadManagementFeatureName As String = String.Empty
  Private m_LoadManagementImportFeatureName As String = String.Empty
  Private m_LoadManagementExportFeatureName As String = String.Empty

  Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    UseScrollView = False
  End Sub

  ''' <summary>
  ''' Adds the command type only when the base has not already supplied that key, so a base value
  ''' wins and Add never meets a duplicate. Both the import and export splits below start from this
  ''' result.
  ''' </summary>
  Protected Overrides Function GetCommandParameters() As Dictionary(Of String, String)
    Dim lCommandParameters = MyBase.GetCommandParameters()
    If Not lCommandParameters.ContainsKey("CommandType") Then
      lCommandParameters.Add("CommandType", m_CommandType.ToString)
    End If
    Return lCommandParameters
  End Function

  Private Sub InitFeatureNames()
    Dim lMonitorId As String
    lMonitorId = DeviceModelID
    m_LoadManagementFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeature).Name

    ' An empty model ID, or one shorter than seven characters, keeps the default
    ' LoadManagementFeature name and empty import and export names. Otherwise the first three
    ' characters choose the branch. For example, V9112xx gives prefix V91 and extended prefix
    ' V9112, which selects DemandSupervisionFeature with V3 import and export features.
    If Not String.IsNullOrEmpty(lMonitorId) AndAlso lMonitorId.Length >= 7 Then
      Dim lModelPrefix As String = lMonitorId.Substring(0, 3)
      Select Case lModelPrefix
        Case "A91", "A93"
          m_LoadManagementFeatureName = "DemandSupervisionFeature"
          m_LoadManagementImportFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeatureV3).Name
          m_LoadManagementExportFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeatureV3).Name
        Case "V91", "V93", "V54"
          ' A five-character prefix not listed below, such as any V54 model other than V5411,
          ' leaves the default name and no import or export names.
          Dim lModelPrefixExtended = lMonitorId.Substring(0, 5)
          Select Case lModelPrefixExtended
            Case "V9105", "V9106", "V9305", "V9306"
              m_LoadManagementFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeatureV2).Name
            Case "V9110", "V9111", "V9310", "V9311"
              m_LoadManagementFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeatureV2).Name
            Case "V9112", "V9312", "V5411"
              m_LoadManagementFeatureName = "DemandSupervisionFeature"
              m_LoadManagementImportFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeatureV3).Name
              m_LoadManagementExportFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeatureV3).Name
          End Select
        Case "V92", "V94", "A92", "A94"
          m_LoadManagementFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeatureV4).Name
        Case "E36"
          ' Or evaluates both EndsWith calls, but the outcome is the same as with OrElse. IDs
          ' ending in L01 or K01 get the V5 feature, and all other E36 IDs get V3.
          If lMonitorId.EndsWith("L01") Or lMonitorId.EndsWith("K01") Then
            m_LoadManagementFeatureName = GetType(NORLANIA.E.Client.WPF.LoadManagementFeatureV5).Name
          Else
            m_LoadManagementFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeatureV3).Name
          End If
        Case "E66", "E86"
          m_LoadManagementFeatureName = GetType(NORLANIA.dMAP.Client.WPF.LoadManagementFeatureV4).Name
      End Select
    End If
  End Sub

  Protected Overrides Function InitFeature(AFeatureTitle As String) As Boolean
    InitFeatureNames()
    Dim lDeviceModelId As String = DeviceModelID
    ' Both the import and the export name must be set to build the combined feature. If either one
    ' is empty, a single feature is built instead.
    If String.IsNullOrEmpty(m_LoadManagementImportFeatureName) OrElse String.IsNullOrEmpty(m_LoadManagementExportFeatureName) Then
      If Not String.IsNullOrEmpty(lDeviceModelId) AndAlso lDeviceModelId.Length >= 7 Then
        ' These model families are built by InitDemandSupervisionPicasso, which passes the unsplit
        ' references and parameters. They return early so that InitFeatureBase is not also run.
        If lDeviceModelId.StartsWith("E36") OrElse lDeviceModelId.StartsWith("E66") OrElse lDeviceModelId.StartsWith("E86") Then
          ' For Picasso devices without ImportExport feature
          Feature = InitDemandSupervisionPicasso(AFeatureTitle, m_LoadManagementFeatureName)
          Return True
        End If
      End If
      Feature = InitFeatureBase(AFeatureTitle, m_LoadManagementFeatureName)
    Else
      Feature = InitDemandSupervision(AFeatureTitle, m_LoadManagementFeatureName, m_LoadManagementImportFeatureName, m_LoadManagementExportFeatureName)
    End If

    ' Reports success even when construction failed and Feature is Nothing.
    Return True
  End Function
  ''' <summary>
  ''' Clears the device-specific assembly list before the lookup, so each of the three calls from
  ''' InitDemandSupervision begins with that list empty.
  ''' </summary>
  Private Function GetFeatureType(aFeatureClassName As String) As Type
    m_DeviceInfo.SpecificDeviceAssemblyList.Clear()
    Return LookUpFeatureType(DeviceInfos.ModelId, aFeatureClassName)
  End Function

  Private Function GetModelReferencesImport() As Dictionary(Of String, DataRow)
    Dim lModelReference As New Dictionary(Of String, DataRow)
    ' all model references which not ends with _EXPORT
    Dim lRefs = GetModelReferences(CmdHeader.ModelMapping)
    For Each lKey In lRefs.Keys
      If Not lKey.EndsWith("_EXPORT") Then
        lModelReference.Add(lKey, lRefs(lKey))
      End If
    Next
    Return lModelReference
  End Function
  ''' <summary>
  ''' Keys come from the overridden GetCommandParameters, so CommandType is included on the import
  ''' side.
  ''' </summary>
  Private Function GetCommandParametersImport() As Dictionary(Of String, String)
    Dim lCommandParameters As New Dictionary(Of String, String)
    ' all command parameters which not ends with _EXPORT
    Dim lRefs = GetCommandParameters()
    For Each lKey In lRefs.Keys
      If Not lKey.EndsWith("_EXPORT") Then
        lCommandParameters.Add(lKey, lRefs(lKey))
      End If
    Next
    Return lCommandParameters
  End Function
  ''' <summary>
  ''' Example: with keys A, B and B_EXPORT, the result holds A from A and B from B_EXPORT. The plain
  ''' B is skipped because its _EXPORT twin exists, which also keeps Add from hitting a duplicate
  ''' key.
  ''' </summary>
  Private Function GetModelReferencesExport() As Dictionary(Of String, DataRow)
    Dim lModelReference As New Dictionary(Of String, DataRow)
    ' all model references which ends with _EXPORT (the remaining part will be the key for lModelReference)
    Dim lRefs = GetModelReferences(CmdHeader.ModelMapping)
    For Each lKey In lRefs.Keys
      If lKey.EndsWith("_EXPORT") Then
        lModelReference.Add(lKey.Replace("_EXPORT", ""), lRefs(lKey))
      ElseIf Not lRefs.ContainsKey(lKey & "_EXPORT") Then
        lModelReference.Add(lKey, lRefs(lKey))
      End If
    Next
    Return lModelReference
  End Function
  ''' <summary>
  ''' Same split as GetModelReferencesExport. With parameters P and P_EXPORT, the export feature
  ''' receives the P_EXPORT value under the key P.
  ''' </summary>
  Private Function GetCommandParametersExport() As Dictionary(Of String, String)
    Dim lCommandParameters As New Dictionary(Of String, String)
    ' all command parameters which ends with _EXPORT (the remaining part will be the key for lCommandParameters)
    Dim lRefs = GetCommandParameters()
    For Each lKey In lRefs.Keys
      If lKey.EndsWith("_EXPORT") Then
        lCommandParameters.Add(lKey.Replace("_EXPORT", ""), lRefs(lKey))
      ElseIf Not lRefs.ContainsKey(lKey & "_EXPORT") Then
        lCommandParameters.Add(lKey, lRefs(lKey))
      End If
    Next
    Return lCommandParameters
  End Function

  ''' <summary>
  ''' Builds one feature with the full, unsplit references and parameters and with
  ''' WpfDeviceInformation. It returns Nothing when the type is not found, when construction throws,
  ''' or when the object is not a DeviceDocFeature; a thrown error is only traced.
  ''' </summary>
  Private Function InitDemandSupervisionPicasso(ByVal aFeatureTitle As String, ByVal aFeatureClassName As String) As NORLANIA.dMAP.Client.WPF.DeviceDocFeature
    Dim lDeviceDocFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature = Nothing
    m_DeviceInfo.SpecificDeviceAssemblyList.Clear()
    Dim lFeatureType As Type = LookUpFeatureType(DeviceInfos.ModelId, aFeatureClassName)
    If Not IsNothing(lFeatureType) Then
      Try
        ' create instance of feature class
        lDeviceDocFeature = TryCast(System.Activator.CreateInstance(lFeatureType, aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters), NORLANIA.dMAP.Client.WPF.DeviceDocFeature)
      Catch ex As Exception
        Diagnostics.Trace.WriteLine(String.Format("Error on initiating Feature:  {0}  ({1})", lFeatureType.ToString, DeviceInfos.ModelId))
        Diagnostics.Trace.WriteLine("ExceptionInfo: " & ex.Message)
      End Try
    End If
    Return lDeviceDocFeature
  End Function

  ''' <summary>
  ''' Looks up all three types first. The import and export features are then built before the main
  ''' one, because the main constructor takes them as its last two arguments.
  ''' </summary>
  Private Function InitDemandSupervision(ByVal aFeatureTitle As String, ByVal aFeatureClassName As String, ByVal aImportFeatureClassName As String, ByVal aExportFeatureClassName As String) As NORLANIA.dMAP.Client.WPF.DeviceDocFeature
    Dim lDeviceDocFeature, lDeviceDocImpFeature, lDeviceDocExpFeature As NORLANIA.dMAP.Client.WPF.DeviceDocFeature
    Dim lFeatureType As Type = Nothing
    Dim lImportFeatureType As Type = Nothing
    Dim lExportFeatureType As Type = Nothing

    lDeviceDocFeature = Nothing
    lDeviceDocImpFeature = Nothing
    lDeviceDocExpFeature = Nothing

    lFeatureType = GetFeatureType(aFeatureClassName)
    lImportFeatureType = GetFeatureType(aImportFeatureClassName)
    lExportFeatureType = GetFeatureType(aExportFeatureClassName)

    CmdHeader.AcceptChanges()
    ' Only the main type is checked. If the import or export type is Nothing, CreateInstance
    ' throws, control lands in the Catch, and the method returns Nothing.
    If Not IsNothing(lFeatureType) Then
      Try
        ' TryCast gives Nothing rather than throwing when a created object is not a
        ' DeviceDocFeature. Nothing is then passed on to the main constructor.
        lDeviceDocImpFeature = TryCast(System.Activator.CreateInstance(lImportFeatureType, aFeatureTitle, GetDeviceInfoObject, MAP110Client, GetModelReferencesImport, GetCommandParametersImport), NORLANIA.dMAP.Client.WPF.DeviceDocFeature)
        lDeviceDocExpFeature = TryCast(System.Activator.CreateInstance(lExportFeatureType, aFeatureTitle, GetDeviceInfoObject, MAP110Client, GetModelReferencesExport, GetCommandParametersExport), NORLANIA.dMAP.Client.WPF.DeviceDocFeature)

        ' create instance of feature class
        lDeviceDocFeature = TryCast(System.Activator.CreateInstance(lFeatureType, aFeatureTitle, GetDeviceInfoObject, MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters, lDeviceDocImpFeature, lDeviceDocExpFeature), NORLANIA.dMAP.Client.WPF.DeviceDocFeature)
      Catch ex As Exception
        Diagnostics.Trace.WriteLine(String.Format("Error on initiating Feature:  {0}  ({1})", lFeatureType.ToString, DeviceInfos.ModelId))
        Diagnostics.Trace.WriteLine("ExceptionInfo: " & ex.Message)
      End Try
    End If
    Return lDeviceDocFeature
  End Function

End Class
