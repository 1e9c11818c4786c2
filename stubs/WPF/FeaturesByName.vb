' Stand-in for the WPF features of NORLANIA.dMAP110.WPF and NORLANIA.dMAP.Client.WPF that the feature commands find only by their class name (InitFeatureBase / LookUpFeatureType: where no device library NORLANIA.<model prefix>.Client.WPF beside the program holds the class, the lookup reaches these two); WPF is not available under Mono, see README.

Namespace NORLANIA.dMAP110.WPF

  ''' <summary>Coordinates and offsets (astronomical events).</summary>
  Public Class AstronomicalEventFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Current unbalance thresholds.</summary>
  Public Class CurrentUnbalanceMonitoringFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Daily snapshot profile.</summary>
  Public Class DailySnapshotFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Client security settings (access roles).</summary>
  Public Class DefinitionAccessRoleFeatureV1
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Client security settings with client IDs and roles (Lanterel and OBTENEX devices).</summary>
  Public Class DefinitionAccessRoleFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Disable terminal cover opening.</summary>
  Public Class DisableTerminalCoverOpeningFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>General values profile.</summary>
  Public Class GeneralValuesProfileFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Hourly snapshot profile.</summary>
  Public Class HourlySnapshotFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Integration period of the models other than E360.</summary>
  Public Class IntegrationPeriodFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>IoT technology selection of E360 models.</summary>
  Public Class IoTTechnologySelectionSchedulerFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Modem settings of E360 models.</summary>
  Public Class ModemSettingsFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Monthly snapshot profile.</summary>
  Public Class MonthlySnapshotFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Primary data adaptation E360 (network, CT and VT ratios).</summary>
  Public Class NetworkCTVTFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Frequency monitoring thresholds.</summary>
  Public Class QoSFrequencyMonitoringFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Frequency monitoring thresholds of the E660 and E860 models named by the command.</summary>
  Public Class QoSFrequencyMonitoringFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Quality of supply values.</summary>
  Public Class QoSInstantaneousValuesFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Quality of supply values of the E660 and E860 models named by the command.</summary>
  Public Class QoSInstantaneousValuesFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Voltage monitoring thresholds.</summary>
  Public Class QoSVoltageMonitoringFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>STS token ID.</summary>
  Public Class STSTokenIDFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Billing data profile.</summary>
  Public Class StoredBillingValuesProfileFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Time-of-use model, header version 1.</summary>
  Public Class TOUModelFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Time-of-use model, header version 2.</summary>
  Public Class TOUModelScriptFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Time-of-use model, header version 2 with LOAD_TOU_VERSION_V1.</summary>
  Public Class TOUModelScriptFeatureV1
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Time-of-use model, header version 3.</summary>
  Public Class TouModelScriptFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Transceiver configuration.</summary>
  Public Class TransceiverConfigurationFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Voltage unbalance thresholds.</summary>
  Public Class VoltageUnbalanceMonitoringFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.dMAP.Client.WPF

  ''' <summary>Demand supervision built from an import and an export load management part.</summary>
  Public Class DemandSupervisionFeature
    Inherits LoadManagementFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aImportFeature As DeviceDocFeature, ByVal aExportFeature As DeviceDocFeature)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters, aImportFeature, aExportFeature)
    End Sub
  End Class

  ''' <summary>Fuse supervision of V92, V94, A92 and A94 models.</summary>
  Public Class FuseSupervisionFeatureV2
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Fuse supervision of the E36 models named by the command.</summary>
  Public Class FuseSupervisionFeatureV3
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>GPRS modem setup of E360 and E355 models.</summary>
  Public Class ModemSetupFeatureV2
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>RS485 interface of E360 models.</summary>
  Public Class RS485InterfaceFeatureV2
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>TCP/IP settings of V84 models.</summary>
  Public Class TcpUdpSetupFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>TCP/IP settings of E360 and E355 models.</summary>
  Public Class TcpUdpSetupFeatureV2
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace
