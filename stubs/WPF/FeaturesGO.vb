' Stand-in for the WPF features of NORLANIA.dMAP110.WPF, NORLANIA.dMAP.Client.WPF and the device libraries (NORLANIA.<model>.Client.WPF) that the feature commands G-O create or look up by name (WPF is not available under Mono; see README).
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports System.IO
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.WPF

#Region " Features with the standard arguments (title, device info[, device infos], main form, model references, parameters) "

  Public Class IECPulseOutputFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class InstantPulseOutputFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class IptStatusFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class LoadControlStateFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class MBusDisconnectorStateFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class MessageSecurityPolicyFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class OverrideRelayFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class G3PLCInactivityTimeoutFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class GasMeterDisplayFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class GridNetworkTypeFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class LTEModemResetFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class ModemSettingsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class OpticalRS485BridgeFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class IPAddressFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class InHomeUnitFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class MACAddressFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class OpticalCommunicationInterfaceFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class ListOfWirelessDevicesFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>
  ''' Output of a virtual relay; its log line names the state read or the state written.
  ''' </summary>
  Public Class OutputVirtualRelayFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
    ''' <summary>The values, prefixed "Write: " after a write.</summary>
    Public Overloads Function OutputString(ByVal aIsWrite As Boolean) As String
      Return If(aIsWrite, "Write: ", String.Empty) & CommandLogText.Replace(vbTab, ", ")
    End Function
  End Class

  ''' <summary>
  ''' Integration (demand) period; the Vader variant (_V) is read only.
  ''' </summary>
  Public Class IntegrationPeriodFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
      CmdHeader = aCmdHeader
    End Sub
    Public ReadOnly Property CmdHeader As NORLANIA.dMAP110.Common.CmdDataSet
  End Class

  Public Class IntegrationPeriodFeature_V
    Inherits IntegrationPeriodFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters, aCmdHeader)
    End Sub
  End Class

  Public Interface IInstallMBusDeviceFeature
    Enum MBusTypes
      Normal
      WirelessMBus
    End Enum
  End Interface

  ''' <summary>
  ''' Installs a wired or wireless M-Bus device.
  ''' </summary>
  Public Class InstallMBusDeviceFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aMBusType As IInstallMBusDeviceFeature.MBusTypes)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
      MBusType = aMBusType
    End Sub
    Public ReadOnly Property MBusType As IInstallMBusDeviceFeature.MBusTypes
  End Class

  ''' <summary>
  ''' The M-Bus device IDs of the channels; the command name tells which part is shown.
  ''' </summary>
  Public Class MBusIDsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As NORLANIA.dMAP.Common.DeviceInfo, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aCommandName As String)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
      CommandName = aCommandName
    End Sub
    Public ReadOnly Property CommandName As String
  End Class

  ''' <summary>
  ''' A feature that exists only where the meter maps all the references its parameters name
  ''' ("REFERENCES": logical IDs separated by commas); without that parameter, where at least
  ''' one reference is mapped.
  ''' </summary>
  Public Class dMAP110AvailabilityFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
    Public ReadOnly Property IsAvailable As Boolean
      Get
        Dim lNames As String = Nothing
        If m_CommandParameters.TryGetValue("REFERENCES", lNames) AndAlso Not String.IsNullOrEmpty(lNames) Then
          Return lNames.Split(","c).Select(Function(n) n.Trim()).Where(Function(n) n.Length > 0).All(Function(n) m_ModelReferences.ContainsKey(n) AndAlso m_ModelReferences(n) IsNot Nothing)
        End If
        Return m_ModelReferences.Values.Any(Function(r) r IsNot Nothing)
      End Get
    End Property
  End Class

  Public Class IECCommSettingsFeature
    Inherits dMAP110AvailabilityFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>
  ''' Register resolution of IEC meters; each logical ID has the mask its value is shown with.
  ''' </summary>
  Public Class IECRegisterResolutionFeature
    Inherits dMAP110AvailabilityFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aMasks As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
      Masks = If(aMasks, New Dictionary(Of String, String))
    End Sub
    Public ReadOnly Property Masks As Dictionary(Of String, String)
  End Class

  ''' <summary>
  ''' Billing period reset settings of IEC meters: the objects the meter offers, from which the
  ''' user picks those stored at a reset.
  ''' </summary>
  Public Class IECBillingPeriodResetSettingFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aAllObjects As ObservableCollection(Of NORLANIA.dMAP110.Common.IECMeterObjectReference), ByVal aIsReadOnly As Boolean)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
      AllObjects = If(aAllObjects, New ObservableCollection(Of NORLANIA.dMAP110.Common.IECMeterObjectReference))
      IsReadOnly = aIsReadOnly
    End Sub
    Public ReadOnly Property AllObjects As ObservableCollection(Of NORLANIA.dMAP110.Common.IECMeterObjectReference)
    Public ReadOnly Property IsReadOnly As Boolean
  End Class

#End Region

#Region " IEC value collection features "

  Public Class IECEDL21DisplayFeature
    Inherits dMAP110ValuesCollectionFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm)
    End Sub
  End Class

  Public Class IECPulseOutputGenericFeature
    Inherits dMAP110ValuesCollectionFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm)
    End Sub
  End Class

  ''' <summary>
  ''' Time and date of IEC meters; with season, also the daylight saving settings.
  ''' </summary>
  Public Class IECTimeDateFeature
    Inherits dMAP110ValuesCollectionFeature
    Public Sub New(ByVal aTitle As String, ByVal aOwnerForm As Object, ByVal aCalendar As Calendar, ByVal aWithSeason As Boolean)
      MyBase.New(aTitle, Nothing, aOwnerForm)
      Calendar = If(aCalendar, New GregorianCalendar())
      WithSeason = aWithSeason
    End Sub
    Public ReadOnly Property Calendar As Calendar
    Public ReadOnly Property WithSeason As Boolean
  End Class

  ''' <summary>
  ''' Emergency readout of IEC meters: what to read (readout only, or billing data and load
  ''' profile between two dates), how the meter is identified and where the file goes.
  ''' </summary>
  Public Class IECEmergencyReadoutFeature
    Inherits dMAP110ValuesCollectionFeature
    Public Sub New(ByVal aTitle As String, ByVal aFeatureDialog As Object, ByVal aOwnerForm As Object, ByVal aCalendar As Calendar, ByVal aWorkingFolder As String)
      MyBase.New(aTitle, Nothing, aOwnerForm)
      CurrentCalendar = If(aCalendar, New GregorianCalendar())
      WorkingFolder = aWorkingFolder
      ToDate = Date.Now
      FromDate = ToDate.AddDays(-1)
    End Sub
    Public ReadOnly Property CurrentCalendar As Calendar
    Public Property WorkingFolder As String
    Public Property IsBillingDataAndLoadProfile As Boolean
    Public Property FromDate As Date
    Public Property ToDate As Date
    Public Property IsMeterIdentificationAutomatically As Boolean = True
    Public Property IsMeterIdentificationAutomaticallyStandard As Boolean = True
    Public Property UserDefinedOBIS As String = String.Empty
    Public Property ManuallyOBIS As String = String.Empty
    ''' <summary>The from date as the meter takes it (IEC: yyMMddHHmm).</summary>
    Public ReadOnly Property FromDateString As String
      Get
        Return FromDate.ToString("yyMMddHHmm", CultureInfo.InvariantCulture)
      End Get
    End Property
    Public ReadOnly Property ToDateString As String
      Get
        Return ToDate.ToString("yyMMddHHmm", CultureInfo.InvariantCulture)
      End Get
    End Property
  End Class

#End Region

#Region " Continuous read V2 "

  ''' <summary>
  ''' The continuous read dialog of the V2 commands (same behaviour as the first).
  ''' </summary>
  Public Class dMAP110ContinuousReadFeatureDialogV2
    Inherits dMAP110ContinuousReadFeatureDialog
    Public Sub New(ByVal aLabel As String, ByVal aFeature As DeviceDocFeature, ByVal aUseScrollView As Boolean)
      MyBase.New(aLabel, aFeature, aUseScrollView)
    End Sub
  End Class

  Public MustInherit Class dMAP110ContinuousReadFeatureControlViewModelV2
    Inherits dMAP110ContinuousReadFeatureControlViewModel
    Protected Sub New(ByVal aFeature As DeviceDocFeature)
      MyBase.New(aFeature)
    End Sub
  End Class

#End Region

#Region " Meter data "

  ''' <summary>
  ''' One profile the user can pick for a meter data export: its object and logical ID.
  ''' </summary>
  Public Class ProfileSelection
    Public Sub New(ByVal aLogicalID As String, ByVal aObjectRow As DeviceDescriptionDataSet.ObjectsRow)
      LogicalID = aLogicalID
      ObjectRow = aObjectRow
    End Sub
    Public ReadOnly Property LogicalID As String
    Public ReadOnly Property ObjectRow As DeviceDescriptionDataSet.ObjectsRow
    Public Property ProfileSelected As Boolean
  End Class

  ''' <summary>
  ''' Meter data: the user's object file, the profiles to export and the date range.
  ''' </summary>
  Public Class MeterDataFeature
    Inherits dMAP110ModelValuesFeature

    Private ReadOnly m_MeterData As DataSet

    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aMeterData As DataSet, ByVal aWorkingFolder As String)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
      m_MeterData = aMeterData
      WorkingFolder = aWorkingFolder
      ToDate = Date.UtcNow
      FromDate = ToDate.AddDays(-1)
    End Sub

    Public Property WorkingFolder As String
    Public Property IsAll As Boolean = True
    Public Property FromDate As Date
    Public Property ToDate As Date
    Public ReadOnly Property ProfileSelections As New List(Of ProfileSelection)

    ''' <summary>The range as COSEM date-time octet strings (UTC).</summary>
    Public ReadOnly Property FromDateUTC As String
      Get
        Return CosemOctets(FromDate)
      End Get
    End Property
    Public ReadOnly Property ToDateUTC As String
      Get
        Return CosemOctets(ToDate)
      End Get
    End Property

    Private Shared Function CosemOctets(ByVal aDate As Date) As String
      Dim lDay As Integer = If(aDate.DayOfWeek = DayOfWeek.Sunday, 7, CInt(aDate.DayOfWeek))
      Return String.Format(CultureInfo.InvariantCulture, "{0:X4}{1:X2}{2:X2}{3:X2}{4:X2}{5:X2}{6:X2}FF000000", aDate.Year, aDate.Month, aDate.Day, lDay, aDate.Hour, aDate.Minute, aDate.Second)
    End Function

    ''' <summary>
    ''' Takes the selectable profiles of the meter data set (table SelectableModelData: logical
    ''' ID, selected) as the profile selections.
    ''' </summary>
    Public Sub UpdateMembers()
      ProfileSelections.Clear()
      If m_MeterData Is Nothing OrElse Not m_MeterData.Tables.Contains("SelectableModelData") Then Return
      For Each lRow As DataRow In m_MeterData.Tables("SelectableModelData").Rows
        Dim lSelection As New ProfileSelection(CStr(lRow(0)), Nothing)
        lSelection.ProfileSelected = lRow.Table.Columns.Count > 2 AndAlso Not lRow.IsNull(2) AndAlso CBool(lRow(2))
        ProfileSelections.Add(lSelection)
      Next
    End Sub

  End Class

  ''' <summary>
  ''' Billing values of a free object list (the lines of the user's object file, as parameters).
  ''' </summary>
  Public Class BillingValuesFeatureV3
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

#End Region

#Region " Image transfer wizards "

  Public Interface IImageTransferBulkPicassoFeature
    Enum ImageTypes
      HFZ
      PLC
      MBUS
      APPLICATION
    End Enum
  End Interface

  Public Interface IImageTransferPicassoE355Feature
    Enum ImageTypes
      None
      PLC
      MBus
    End Enum
  End Interface

  Public Interface IImageTransferVaderFeature
    Enum ImageTypes
      None
      PlcImage
      MbusImage
    End Enum
  End Interface

  Public Class ImageTransferBulkPicassoFeatureViewModel
    Public Enum FUPActionTypes
      None
      FupActionAbortOK
      FupActionAbortAndCloseOK
      FUP_MANUAL_ACTION_CONTINUE
      FUP_MANUAL_ACTION_ABORT
      Finished
    End Enum
  End Class

  Public Class ImageTransferPicassoE355FeatureViewModel
    Public Enum FUPActionTypes
      None
      WaitEwoGet
      ActivateFirmware
      Finished
    End Enum
  End Class

  Public Class ImageTransferVaderFeatureViewModel
    Public Enum FUPActionTypes
      None
      ErrorFUP
      CloseSession
      Finished
    End Enum
  End Class

  ''' <summary>
  ''' A firmware image transfer driven step by step by its wizard dialog over the local
  ''' connection; TAction are the steps (one of them named Finished), TImage the image kinds.
  ''' </summary>
  Public MustInherit Class dMAP110ImageTransferFeature(Of TImage As Structure, TAction As Structure)
    Inherits dMAP110DeviceDocFeature

    Private m_LocalConnection As Object
    Private m_LocalConnectionWatcher As Object

    Protected Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object,
                      ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                      ByVal aLocalConnection As Object, ByVal aLocalConnectionWatcher As Object, ByVal aImageType As TImage, ByVal aImageFileName As String)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
      m_LocalConnection = aLocalConnection
      m_LocalConnectionWatcher = aLocalConnectionWatcher
      ImageType = aImageType
      ImageFileName = aImageFileName
    End Sub

    Public ReadOnly Property ImageType As TImage
    Public ReadOnly Property ImageFileName As String
    Public ReadOnly Property CurrentFUPAction As TAction

    Public ReadOnly Property IsStateFinished As Boolean
      Get
        Return String.Equals(CurrentFUPAction.ToString(), "Finished", StringComparison.Ordinal)
      End Get
    End Property

    ''' <summary>Why the transfer cannot go on: no image file chosen that exists.</summary>
    Public ReadOnly Property ErrorInfoString As String
      Get
        If String.IsNullOrEmpty(ImageFileName) OrElse ImageFileName.Contains("*") Then Return "No image file selected."
        If Not File.Exists(ImageFileName) Then Return "Image file not found: " & ImageFileName
        Return String.Empty
      End Get
    End Property

    Public Sub DoFUPAction(ByVal aAction As TAction)
      _CurrentFUPAction = aAction
    End Sub

    ''' <summary>Takes the device and connection again after the session was reopened.</summary>
    Public Sub ReInit(ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aModelReferences As Dictionary(Of String, DataRow),
                      ByVal aParameters As Dictionary(Of String, String), ByVal aLocalConnection As Object, ByVal aLocalConnectionWatcher As Object)
      m_LocalConnection = aLocalConnection
      m_LocalConnectionWatcher = aLocalConnectionWatcher
      _CurrentFUPAction = Nothing
    End Sub

  End Class

  Public Class ImageTransferBulkPicassoFeature
    Inherits dMAP110ImageTransferFeature(Of IImageTransferBulkPicassoFeature.ImageTypes, ImageTransferBulkPicassoFeatureViewModel.FUPActionTypes)
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object,
                   ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                   ByVal aLocalConnection As Object, ByVal aLocalConnectionWatcher As Object,
                   ByVal aImageType As IImageTransferBulkPicassoFeature.ImageTypes, ByVal aImageFileName As String, ByVal aMeterTypeId As String)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters, aLocalConnection, aLocalConnectionWatcher, aImageType, aImageFileName)
      MeterTypeId = aMeterTypeId
    End Sub
    Public ReadOnly Property MeterTypeId As String
  End Class

  Public Class ImageTransferBulkPicassoFeatureV1
    Inherits ImageTransferBulkPicassoFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object,
                   ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                   ByVal aLocalConnection As Object, ByVal aLocalConnectionWatcher As Object,
                   ByVal aImageType As IImageTransferBulkPicassoFeature.ImageTypes, ByVal aImageFileName As String, ByVal aMeterTypeId As String)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters, aLocalConnection, aLocalConnectionWatcher, aImageType, aImageFileName, aMeterTypeId)
    End Sub
  End Class

  Public Class ImageTransferPicassoE355Feature
    Inherits dMAP110ImageTransferFeature(Of IImageTransferPicassoE355Feature.ImageTypes, ImageTransferPicassoE355FeatureViewModel.FUPActionTypes)
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object,
                   ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                   ByVal aLocalConnection As Object, ByVal aLocalConnectionWatcher As Object,
                   ByVal aImageType As IImageTransferPicassoE355Feature.ImageTypes, ByVal aImageFileName As String)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters, aLocalConnection, aLocalConnectionWatcher, aImageType, aImageFileName)
    End Sub
  End Class

  Public Class ImageTransferVaderFeature
    Inherits dMAP110ImageTransferFeature(Of IImageTransferVaderFeature.ImageTypes, ImageTransferVaderFeatureViewModel.FUPActionTypes)
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object,
                   ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String),
                   ByVal aLocalConnection As Object, ByVal aLocalConnectionWatcher As Object,
                   ByVal aImageType As IImageTransferVaderFeature.ImageTypes, ByVal aImageFileName As String)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters, aLocalConnection, aLocalConnectionWatcher, aImageType, aImageFileName)
    End Sub
  End Class

#End Region

End Namespace

Namespace NORLANIA.E.Client.WPF

  ''' <summary>
  ''' The configuration feature of a Picasso device library: the device's meter type.
  ''' </summary>
  Public Interface IConfigurationPicassoFeature
    ReadOnly Property DeviceInformation As IConfigurationPicassoDeviceInformation
  End Interface

  Public Interface IConfigurationPicassoDeviceInformation
    ReadOnly Property MeterTypeId As String
  End Interface

  ''' <summary>
  ''' Configuration feature of the Picasso models E360M01/N01/P01: the meter type is the model ID's
  ''' type part (letters and digits before the model letter).
  ''' </summary>
  Public MustInherit Class ConfigurationPicassoFeatureBase
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Implements IConfigurationPicassoFeature, IConfigurationPicassoDeviceInformation

    Protected Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub

    Public Shadows ReadOnly Property DeviceInformation As IConfigurationPicassoDeviceInformation Implements IConfigurationPicassoFeature.DeviceInformation
      Get
        Return Me
      End Get
    End Property

    Public ReadOnly Property MeterTypeId As String Implements IConfigurationPicassoDeviceInformation.MeterTypeId
      Get
        Dim lInfo = TryCast(MyBase.DeviceInformation, NORLANIA.dMAP110.Common.WpfDeviceInfo)
        Return If(lInfo Is Nothing, String.Empty, lInfo.GetMeterType())
      End Get
    End Property

  End Class

End Namespace

Namespace NORLANIA.E360M01.Client.WPF
  Public Class ConfigurationFeature
    Inherits NORLANIA.E.Client.WPF.ConfigurationPicassoFeatureBase
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class
End Namespace

Namespace NORLANIA.E360N01.Client.WPF
  Public Class ConfigurationFeature
    Inherits NORLANIA.E.Client.WPF.ConfigurationPicassoFeatureBase
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class
End Namespace

Namespace NORLANIA.E360P01.Client.WPF
  Public Class ConfigurationFeature
    Inherits NORLANIA.E.Client.WPF.ConfigurationPicassoFeatureBase
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class
End Namespace


Namespace NORLANIA.dMAP.Client.WPF

  Public Class ModemSetupFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class


  Public Class InHomeDisplayFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class


  Public Class IecInterfaceFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class


  Public Class ModemInformationFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class


  Public Class HarmonicsRegistrationFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class MBusDeviceExpandFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class MBusDeviceExpandFeatureV2
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.A932121.Client.WPF

  Public Class HarmonicsRegistrationFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.E.Client.WPF

  Public Class LTEBandConfigFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class MBusDeviceExpandFeatureV1
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class OutputFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>
  ''' View model of the output feature: OK is enabled while the chosen output mode is allowed.
  ''' </summary>
  Public Class OutputFeatureViewModel
    Inherits FeatureControlViewModel
    Public Sub New(ByVal aFeature As DeviceDocFeature)
      MyBase.New(aFeature)
    End Sub
    Public Property IsBtnOKEnabled As Boolean = True
    Public Overrides Sub LoadData()
    End Sub
  End Class

End Namespace

Namespace NORLANIA.E360K.Client.WPF

  Public Class MultiUtilityFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.E360.Client.WPF

  ''' <summary>Integration period of E360 meters (the integration period command finds it by name).</summary>
  Public Class IntegrationPeriodFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class MediumVoltageFeederBreakageMonitoringFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace
