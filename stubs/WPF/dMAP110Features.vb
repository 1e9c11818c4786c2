' Stand-in for the WPF features of NORLANIA.dMAP110.WPF that the commands in the build create (WPF is not available under Mono; see README).
Imports System.Collections.ObjectModel
Imports System.IO

Namespace NORLANIA.dMAP110.WPF

#Region " Features with the standard arguments (title, device info, main form, model references, parameters) "

  Public Class BillingValuesFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class BillingValuesFeatureV2
    Inherits BillingValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class EnergyValuesFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class InstantaneousValuesFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class InstantaneousValuesFeatureE355
    Inherits InstantaneousValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class LoadControlStateFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class LoadControlCmdFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class LoadControlCmdFeatureV2
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class EnableWirelessInstallationFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class STSTokenIDLogFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class WaveformStateFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class DisconnectorStateFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class DisconnectorStateFeatureV1
    Inherits DisconnectorStateFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>
  ''' Time-of-use model of IEC meters; it remembers the folder of its file dialogs.
  ''' </summary>
  Public Class IECTOUModelFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
    Public Property FileDlgInitialDirectory As String
  End Class

  ''' <summary>
  ''' Display list of IEC meters: the objects that can be shown, edited in a grid.
  ''' </summary>
  Public Class IECDisplayListDataGridFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                   ByVal aAllObjects As IEnumerable, ByVal aSupportObjectDisplayDuration As Boolean)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
      AllObjects = aAllObjects
      SupportObjectDisplayDuration = aSupportObjectDisplayDuration
    End Sub
    Public ReadOnly Property AllObjects As IEnumerable
    Public ReadOnly Property SupportObjectDisplayDuration As Boolean
    Public Property FileDlgInitialDirectory As String
  End Class

#End Region

#Region " Features that also get the command's device information "

  Public Class GsmInstallationFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class GsmInstallationFeature2
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class ListOfWirelessDevicesFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class VoltageCurrentHarmonicsFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class VectorFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class VectorFeatureV2
    Inherits VectorFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class G3PLCSetupFeatureV5
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                   ByVal aReadOnly As Boolean)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
      IsReadOnly = aReadOnly
    End Sub
    Public ReadOnly Property IsReadOnly As Boolean
  End Class

#End Region

#Region " Prepare meter / reset meter data "

  ''' <summary>
  ''' Prepares a meter (set clock, reset energy, counters, errors, profiles, logs, alerts). The
  ''' default choices come from, and are written back to, the dictionary the command passes.
  ''' </summary>
  Public Class PrepareMeterFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                   ByVal aDefaultSettings As Dictionary(Of String, Boolean))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
      PrepareMeterFeatureViewModel = New PrepareMeterFeatureViewModel(Me, m_ModelReferences, aDefaultSettings)
    End Sub
    Public ReadOnly Property PrepareMeterFeatureViewModel As PrepareMeterFeatureViewModel
  End Class

  ''' <summary>
  ''' The choices of PrepareMeterFeature. What the meter offers is known from the model
  ''' references (their logical IDs, e.g. RESET_DED_EV_SAGS_L1).
  ''' </summary>
  Public Class PrepareMeterFeatureViewModel
    Inherits NORLANIA.General.WPF.ViewModelBase

    Public Enum PhaseTypes
      L1
      L2
      L3
      Extended
    End Enum

    ''' <summary>
    ''' Line-to-line voltages: under-voltage logs, and with "_" the over-voltage logs.
    ''' </summary>
    Public Enum VoltageTypes
      L1L2
      L2L3
      L3L1
      L1L2_
      L2L3_
      L3L1_
    End Enum

    Private Const DED_EV As String = "RESET_DED_EV_"
    Private ReadOnly m_Feature As PrepareMeterFeature
    Private ReadOnly m_ModelReferences As Dictionary(Of String, DataRow)
    Private ReadOnly m_Settings As Dictionary(Of String, Boolean)

    Public Sub New(ByVal aFeature As PrepareMeterFeature, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aDefaultSettings As Dictionary(Of String, Boolean))
      m_Feature = aFeature
      m_ModelReferences = If(aModelReferences, New Dictionary(Of String, DataRow))
      m_Settings = If(aDefaultSettings, New Dictionary(Of String, Boolean))
    End Sub

#Region " Choices "

    Public Property IsCheckedSetClockToPcTime As Boolean
      Get
        Return GetSetting("SetClock")
      End Get
      Set(ByVal value As Boolean)
        SetSetting("SetClock", value)
      End Set
    End Property

    Public Property IsCheckedResetEnergy As Boolean
      Get
        Return GetSetting("ResetEnergy")
      End Get
      Set(ByVal value As Boolean)
        SetSetting("ResetEnergy", value)
      End Set
    End Property

    Public Property IsCheckedResetCounters As Boolean
      Get
        Return GetSetting("ResetCounters")
      End Get
      Set(ByVal value As Boolean)
        SetSetting("ResetCounters", value)
      End Set
    End Property

    Public Property IsCheckedResetError As Boolean
      Get
        Return GetSetting("ResetError")
      End Get
      Set(ByVal value As Boolean)
        SetSetting("ResetError", value)
      End Set
    End Property

    Public Property IsCheckedResetStoredValues As Boolean
      Get
        Return GetSetting("ResetStoredValues")
      End Get
      Set(ByVal value As Boolean)
        SetSetting("ResetStoredValues", value)
      End Set
    End Property

    Public Property IsCheckedResetLoadProfile As Boolean
      Get
        Return GetSetting("ResetLoadProfile")
      End Get
      Set(ByVal value As Boolean)
        SetSetting("ResetLoadProfile", value)
      End Set
    End Property

    Public Property IsCheckedResetEventLog As Boolean
      Get
        Return GetSetting("ResetEventLog")
      End Get
      Set(ByVal value As Boolean)
        SetSetting("ResetEventLog", value)
      End Set
    End Property

    Public Property IsCheckedResetAlert As Boolean
      Get
        Return GetSetting("ResetAlert")
      End Get
      Set(ByVal value As Boolean)
        SetSetting("ResetAlert", value)
      End Set
    End Property

    Private Function GetSetting(ByVal aName As String) As Boolean
      Dim lValue As Boolean = False
      m_Settings.TryGetValue(aName, lValue)
      Return lValue
    End Function

    Private Sub SetSetting(ByVal aName As String, ByVal aValue As Boolean)
      m_Settings(aName) = aValue
      OnPropertyChanged(aName)
    End Sub

#End Region

#Region " What the meter offers "

    Private Function Has(ByVal aLogicalId As String) As Boolean
      Return m_ModelReferences.ContainsKey(aLogicalId)
    End Function

    Private Function HasPhased(ByVal aName As String, ByVal aExtendedName As String, ByVal aPhase As PhaseTypes) As Boolean
      If aPhase = PhaseTypes.Extended Then
        Return Has(DED_EV & aExtendedName) OrElse Has(DED_EV & aName & "_L1") OrElse Has(DED_EV & aName & "_L2") OrElse Has(DED_EV & aName & "_L3")
      End If
      Return Has(DED_EV & aName & "_" & aPhase.ToString)
    End Function

    Public Function HasSags(ByVal aPhase As PhaseTypes) As Boolean
      Return HasPhased("SAGS", "SAGS", aPhase)
    End Function

    Public Function HasSwells(ByVal aPhase As PhaseTypes) As Boolean
      Return HasPhased("SWELLS", "SWELLS", aPhase)
    End Function

    Public Function HasPhaseLosses(ByVal aPhase As PhaseTypes) As Boolean
      Return HasPhased("PHASE_FAIL", "PHASE_LOSSES", aPhase)
    End Function

    Public Function HasLineToLineVoltageMonitor(ByVal aVoltage As VoltageTypes) As Boolean
      Dim lName As String = aVoltage.ToString
      Dim lKind As String = If(lName.EndsWith("_"), "OVER", "UNDER")
      Return Has(DED_EV & lKind & "_VOLTAGE_LOG_" & lName.TrimEnd("_"c))
    End Function

    Public ReadOnly Property HasStrongDCFieldDetection As Boolean
      Get
        Return Has(DED_EV & "STRING_DC_FIELD")
      End Get
    End Property

    Public ReadOnly Property HasFrontCoverOpened As Boolean
      Get
        Return Has(DED_EV & "FRONT_COVER")
      End Get
    End Property

    Public ReadOnly Property HasTerminalCoverOpened As Boolean
      Get
        Return Has(DED_EV & "TERMINAL_COVER")
      End Get
    End Property

    Public ReadOnly Property HasPowerLosses As Boolean
      Get
        Return Has(DED_EV & "POWER_LOSSES")
      End Get
    End Property

    Public ReadOnly Property HasPhaseSequenceReversal As Boolean
      Get
        Return Has(DED_EV & "PHASE_SEQUENCE")
      End Get
    End Property

    Public ReadOnly Property HasOverCurrentInNeutral As Boolean
      Get
        Return Has(DED_EV & "OVER_CURRENT_NEUTRAL")
      End Get
    End Property

    Public ReadOnly Property HasDemandMonitoring1 As Boolean
      Get
        Return Has(DED_EV & "DEMAND_MONITOR_1")
      End Get
    End Property

    Public ReadOnly Property HasDemandMonitoring2 As Boolean
      Get
        Return Has(DED_EV & "DEMAND_MONITOR_2")
      End Get
    End Property

    Public ReadOnly Property HasDemandMonitoring3 As Boolean
      Get
        Return Has(DED_EV & "DEMAND_MONITOR_3")
      End Get
    End Property

    Public ReadOnly Property HasDemandMonitoring4 As Boolean
      Get
        Return Has(DED_EV & "DEMAND_MONITOR_4")
      End Get
    End Property

    Public ReadOnly Property Has10HighestMax As Boolean
      Get
        Return Has(DED_EV & "10_HIGHEST_MAX_DEMAND")
      End Get
    End Property

    Public ReadOnly Property HasNegativeActiveEnergy As Boolean
      Get
        Return Has(DED_EV & "NEGATIVE_ACTIVE_ENERGY")
      End Get
    End Property

    Public ReadOnly Property HasUnderVoltageWithCurrent As Boolean
      Get
        Return Has(DED_EV & "UNDER_VOLTAGE_WITH_CURRENT")
      End Get
    End Property

    Public ReadOnly Property HasOpenShortenedCT As Boolean
      Get
        Return Has(DED_EV & "OPEN_SHORTENED_CT")
      End Get
    End Property

    Public ReadOnly Property HasUnderCurrent As Boolean
      Get
        Return Has(DED_EV & "UNDER_CURRENT")
      End Get
    End Property

    Public ReadOnly Property HasOverCurrentInPhase As Boolean
      Get
        Return Has(DED_EV & "OVER_CURRENT_PHASE")
      End Get
    End Property

    Public ReadOnly Property HasVoltageQuality As Boolean
      Get
        Return Has(DED_EV & "VOLTAGE_QUALITY")
      End Get
    End Property

    Public ReadOnly Property HasLoggingOfParameterChange As Boolean
      Get
        Return Has(DED_EV & "PARAMETER_CHANGES")
      End Get
    End Property

#End Region

    ''' <summary>
    ''' The log line of the write: the results of the parts that were done, in the given order,
    ''' separated by ", ".
    ''' </summary>
    Public Function OutputString(ByVal ParamArray aResults() As String) As String
      Return String.Join(", ", aResults.Where(Function(r) Not String.IsNullOrEmpty(r)))
    End Function

  End Class

  ''' <summary>
  ''' Resets meter data of Picasso meters, part by part.
  ''' </summary>
  Public Class ResetMeterDataFeature
    Inherits dMAP110DeviceDocFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                   ByVal aDefaultSettings As Dictionary(Of String, Boolean))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
      ResetMeterDataFeatureViewModel = New ResetMeterDataFeatureViewModel(m_ModelReferences, aDefaultSettings)
    End Sub
    Public ReadOnly Property ResetMeterDataFeatureViewModel As ResetMeterDataFeatureViewModel
  End Class

  ''' <summary>
  ''' One part that can be reset: offered when the meter maps its logical ID.
  ''' </summary>
  Public Class ResetMeterDataItem
    Public Sub New(ByVal aLogicalId As String, ByVal aIsEnabled As Boolean, ByVal aIsChecked As Boolean)
      LogicalId = aLogicalId
      IsEnabled = aIsEnabled
      IsChecked = aIsEnabled AndAlso aIsChecked
    End Sub
    Public ReadOnly Property LogicalId As String
    Public ReadOnly Property IsEnabled As Boolean
    Public Property IsChecked As Boolean
  End Class

  Public Class ResetMeterDataFeatureViewModel
    Inherits NORLANIA.General.WPF.ViewModelBase

    Public Sub New(ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aDefaultSettings As Dictionary(Of String, Boolean))
      Dim lRefs = If(aModelReferences, New Dictionary(Of String, DataRow))
      Dim lSetClock As Boolean = False
      If aDefaultSettings IsNot Nothing Then aDefaultSettings.TryGetValue("SetClock", lSetClock)
      ResetClock = New ResetMeterDataItem("TIME_DATE", True, lSetClock)
      ResetComplete = Item(lRefs, "RESET_COMPLETE")
      ResetTotalRegisters = Item(lRefs, "RESET_ENERGY_TOTAL")
      ResetTariffRegisters = Item(lRefs, "RESET_ENERGY_TARIFF")
      ResetDemandRegisters = Item(lRefs, "RESET_DEMAND_REGISTERS")
      ResetOperationgTimeRegisters = Item(lRefs, "RESET_OPERATING_TIME")
      ResetPowerQualityCounterRegisters = Item(lRefs, "RESET_PQ_COUNTERS")
      ResetMbusRegisters = Item(lRefs, "RESET_MBUS_REGISTERS")
      ResetAlarmAndError = Item(lRefs, "RESET_ALARM_ERROR")
      ResetEventLogs = Item(lRefs, "RESET_EVENT_LOGS")
      ResetMbusEventLogs = Item(lRefs, "RESET_MBUS_EVENT_LOGS")
      ResetMeterProfiles = Item(lRefs, "RESET_METER_PROFILES")
      ResetMbusProfiles = Item(lRefs, "RESET_MBUS_PROFILES")
    End Sub

    Private Shared Function Item(ByVal aRefs As Dictionary(Of String, DataRow), ByVal aLogicalId As String) As ResetMeterDataItem
      Return New ResetMeterDataItem(aLogicalId, aRefs.ContainsKey(aLogicalId), False)
    End Function

    Public ReadOnly Property ResetClock As ResetMeterDataItem
    Public ReadOnly Property ResetComplete As ResetMeterDataItem
    Public ReadOnly Property ResetTotalRegisters As ResetMeterDataItem
    Public ReadOnly Property ResetTariffRegisters As ResetMeterDataItem
    Public ReadOnly Property ResetDemandRegisters As ResetMeterDataItem
    Public ReadOnly Property ResetOperationgTimeRegisters As ResetMeterDataItem
    Public ReadOnly Property ResetPowerQualityCounterRegisters As ResetMeterDataItem
    Public ReadOnly Property ResetMbusRegisters As ResetMeterDataItem
    Public ReadOnly Property ResetAlarmAndError As ResetMeterDataItem
    Public ReadOnly Property ResetEventLogs As ResetMeterDataItem
    Public ReadOnly Property ResetMbusEventLogs As ResetMeterDataItem
    Public ReadOnly Property ResetMeterProfiles As ResetMeterDataItem
    Public ReadOnly Property ResetMbusProfiles As ResetMeterDataItem

    ''' <summary>
    ''' True when the complete reset is chosen.
    ''' </summary>
    Public ReadOnly Property IsCheckedResetAll As Boolean
      Get
        Return ResetComplete.IsChecked
      End Get
    End Property

    Public Function OutputString(ByVal ParamArray aResults() As String) As String
      Return String.Join(", ", aResults.Where(Function(r) Not String.IsNullOrEmpty(r)))
    End Function

  End Class

#End Region

#Region " Image transfer "

  Public Interface IImageTransferPicassoFeature

    Enum ImageTypes
      Standard
      PLC
      MBUS
      LTEModem
      Editable
    End Enum

    ReadOnly Property ImageType As ImageTypes

  End Interface

  Public Class ImageTransferPicassoFeatureViewModel

    ''' <summary>
    ''' The steps of a firmware update (FUP).
    ''' </summary>
    Public Enum FUPActionTypes
      None
      Transfer
      Verification
      Activation
      Activation_Multicast
      Reset_Port1
      Finished
    End Enum

  End Class

  ''' <summary>
  ''' Transfers a firmware image to a Picasso meter, step by step, over the local connection.
  ''' </summary>
  Public Class ImageTransferPicassoFeature
    Inherits dMAP110DeviceDocFeature
    Implements IImageTransferPicassoFeature

    Private m_LocalConnection As Object
    Private m_LocalConnectionWatcher As Object

    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object,
                   ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                   ByVal aLocalConnection As Object, ByVal aLocalConnectionWatcher As Object,
                   ByVal aImageType As IImageTransferPicassoFeature.ImageTypes, ByVal aImageFileName As String)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
      m_LocalConnection = aLocalConnection
      m_LocalConnectionWatcher = aLocalConnectionWatcher
      ImageType = aImageType
      ImageFileName = aImageFileName
    End Sub

    Public ReadOnly Property ImageType As IImageTransferPicassoFeature.ImageTypes Implements IImageTransferPicassoFeature.ImageType
    Public ReadOnly Property ImageFileName As String
    Public ReadOnly Property CurrentFUPAction As ImageTransferPicassoFeatureViewModel.FUPActionTypes = ImageTransferPicassoFeatureViewModel.FUPActionTypes.None

    Public ReadOnly Property IsStateFinished As Boolean
      Get
        Return CurrentFUPAction = ImageTransferPicassoFeatureViewModel.FUPActionTypes.Finished
      End Get
    End Property

    ''' <summary>
    ''' Why the transfer cannot go on: no image file chosen that exists.
    ''' </summary>
    Public ReadOnly Property ErrorInfoString As String
      Get
        If String.IsNullOrEmpty(ImageFileName) OrElse ImageFileName.Contains("*") Then Return "No image file selected."
        If Not File.Exists(ImageFileName) Then Return "Image file not found: " & ImageFileName
        Return String.Empty
      End Get
    End Property

    Public Sub DoFUPAction(ByVal aAction As ImageTransferPicassoFeatureViewModel.FUPActionTypes)
      _CurrentFUPAction = aAction
    End Sub

    ''' <summary>
    ''' Takes the device and connection again after the session was reopened.
    ''' </summary>
    Public Sub ReInit(ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aModelReferences As Dictionary(Of String, DataRow),
                      ByVal aParameters As Dictionary(Of String, String), ByVal aLocalConnection As Object, ByVal aLocalConnectionWatcher As Object)
      m_LocalConnection = aLocalConnection
      m_LocalConnectionWatcher = aLocalConnectionWatcher
      _CurrentFUPAction = ImageTransferPicassoFeatureViewModel.FUPActionTypes.None
    End Sub

  End Class

  Public Class ImageTransferPicassoFeatureV2
    Inherits ImageTransferPicassoFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object,
                   ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                   ByVal aLocalConnection As Object, ByVal aLocalConnectionWatcher As Object,
                   ByVal aImageType As IImageTransferPicassoFeature.ImageTypes, ByVal aImageFileName As String)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters, aLocalConnection, aLocalConnectionWatcher, aImageType, aImageFileName)
    End Sub
  End Class

#End Region

#Region " IEC value collection features "

  Public Class IECCommunicationInputsFeature
    Inherits dMAP110ValuesCollectionFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aIsRateSwitching As Boolean)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm)
      IsRateSwitching = aIsRateSwitching
    End Sub
    Public ReadOnly Property IsRateSwitching As Boolean
  End Class

  Public Class IECElectricityDisconnectorFeature
    Inherits dMAP110ValuesCollectionFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm)
    End Sub
  End Class

  Public Class IECEnergyRegisterInDisplayFeature
    Inherits dMAP110ValuesCollectionFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm)
    End Sub
  End Class

  Public Class IECIdentificationNumberFeature
    Inherits dMAP110ValuesCollectionFeature
    Public Sub New(ByVal aTitle As String, ByVal aOwnerForm As Object)
      MyBase.New(aTitle, Nothing, aOwnerForm)
    End Sub
  End Class

  ''' <summary>
  ''' An IEC readout (lines "code(value)"), from the meter or from a saved XML file.
  ''' </summary>
  Public Class IECReadoutFeature
    Inherits dMAP110ValuesCollectionFeature

    Public Sub New(ByVal aTitle As String, ByVal aOwnerForm As Object, ByVal aDeviceInfos As Object, ByVal aCommandName As String,
                   ByVal aReadout As String, ByVal aXmlDoc As System.Xml.XmlDocument)
      MyBase.New(aTitle, Nothing, aOwnerForm)
      DeviceInfos = aDeviceInfos
      CommandName = aCommandName
      Dim lReadout As String = aReadout
      If aXmlDoc IsNot Nothing Then
        Dim lNode = aXmlDoc.SelectSingleNode("//MyValue")
        If lNode IsNot Nothing Then lReadout = lNode.InnerText
      End If
      Readout = If(lReadout, String.Empty)
      ParseReadout()
    End Sub

    Public Property DeviceInfos As Object
    Public ReadOnly Property CommandName As String
    Public ReadOnly Property Readout As String

    ''' <summary>
    ''' Set when there is nothing to show.
    ''' </summary>
    Public ReadOnly Property ErrorMessage As String
      Get
        If KeyValueCollectionData.Count = 0 Then Return "The IEC readout holds no values."
        Return String.Empty
      End Get
    End Property

    Private Sub ParseReadout()
      For Each lLine As String In Readout.Split(New String() {vbCrLf, vbLf, vbCr}, StringSplitOptions.RemoveEmptyEntries)
        Dim lOpen As Integer = lLine.IndexOf("("c)
        Dim lClose As Integer = lLine.LastIndexOf(")"c)
        If lOpen > 0 AndAlso lClose > lOpen Then
          KeyValueCollectionData(lLine.Substring(0, lOpen).Trim()) = lLine.Substring(lOpen + 1, lClose - lOpen - 1)
        End If
      Next
    End Sub

  End Class

#End Region

End Namespace
