' Stand-in for the WPF features of NORLANIA.dMAP110.WPF, NORLANIA.dMAP.Client.WPF and NORLANIA.E.Client.WPF that the feature commands A-F create or look up by name (WPF is not available under Mono; see README).
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP.Common
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.WPF

  ''' <summary>
  ''' A feature that shows the values of its model references (object, attribute or field rows
  ''' of the device description, keyed by logical ID). Its command log text lists them as
  ''' "logical ID: value"; AcceptAllChanges takes the edited values as the read ones.
  ''' </summary>
  Public Class dMAP110ModelValuesFeature
    Inherits dMAP110DeviceDocFeature

    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub

    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub

    ''' <summary>
    ''' The value of one model reference: a field's value, an attribute's first field, an
    ''' object's first attribute's first field; Nothing when the row holds none.
    ''' </summary>
    Public Function GetModelValue(ByVal aLogicalId As String) As String
      Dim lRow As DataRow = Nothing
      If aLogicalId Is Nothing OrElse Not m_ModelReferences.TryGetValue(aLogicalId, lRow) Then Return Nothing
      Return ValueOfRow(lRow)
    End Function

    Friend Shared Function ValueOfRow(ByVal aRow As DataRow) As String
      If aRow Is Nothing OrElse aRow.RowState = DataRowState.Detached OrElse aRow.RowState = DataRowState.Deleted Then Return Nothing
      Dim lObject As DeviceDescriptionDataSet.ObjectsRow = TryCast(aRow, DeviceDescriptionDataSet.ObjectsRow)
      If lObject IsNot Nothing Then
        Dim lAttributes As DeviceDescriptionDataSet.AttributesRow() = lObject.GetAttributesRows()
        If lAttributes.Length = 0 Then Return Nothing
        aRow = lAttributes(0)
      End If
      Dim lAttribute As DeviceDescriptionDataSet.AttributesRow = TryCast(aRow, DeviceDescriptionDataSet.AttributesRow)
      If lAttribute IsNot Nothing AndAlso lAttribute.ChildFields.Count = 0 Then Return Nothing
      If lAttribute Is Nothing AndAlso TypeOf aRow IsNot DeviceDescriptionDataSet.FieldsRow Then Return Nothing
      Return New FieldsRowReference(aRow).FieldValue
    End Function

    ''' <summary>
    ''' "logical ID: value" of every model reference that holds a value, tab separated, in the
    ''' order of the command's model mapping.
    ''' </summary>
    Public Overrides ReadOnly Property CommandLogText As String
      Get
        Dim lParts As New List(Of String)
        For Each lReference As KeyValuePair(Of String, DataRow) In m_ModelReferences
          Dim lValue As String = ValueOfRow(lReference.Value)
          If lValue IsNot Nothing Then lParts.Add(lReference.Key & ": " & lValue)
        Next
        Return String.Join(vbTab, lParts)
      End Get
    End Property

    ''' <summary>The values as one line, for output texts.</summary>
    Public ReadOnly Property OutputString As String
      Get
        Return CommandLogText.Replace(vbTab, ", ")
      End Get
    End Property

    Public Overloads Function GetCommandLogText() As String
      Return CommandLogText
    End Function

    ''' <summary>
    ''' Takes the current values of all referenced rows (and the rows below them) as read, so
    ''' that a following write sends no change.
    ''' </summary>
    Public Sub AcceptAllChanges()
      For Each lRow As DataRow In m_ModelReferences.Values
        AcceptRow(lRow)
      Next
    End Sub

    Private Shared Sub AcceptRow(ByVal aRow As DataRow)
      If aRow Is Nothing OrElse aRow.RowState = DataRowState.Detached Then Return
      Dim lObject As DeviceDescriptionDataSet.ObjectsRow = TryCast(aRow, DeviceDescriptionDataSet.ObjectsRow)
      If lObject IsNot Nothing Then
        For Each lAttribute As DeviceDescriptionDataSet.AttributesRow In lObject.GetAttributesRows()
          AcceptRow(lAttribute)
        Next
      End If
      Dim lAttributeRow As DeviceDescriptionDataSet.AttributesRow = TryCast(aRow, DeviceDescriptionDataSet.AttributesRow)
      If lAttributeRow IsNot Nothing Then
        For Each lField As DeviceDescriptionDataSet.FieldsRow In lAttributeRow.ChildFields
          lField.AcceptChanges()
        Next
      End If
      aRow.AcceptChanges()
    End Sub

    ''' <summary>The model reference of that logical ID as field reference, or Nothing.</summary>
    Protected Function GetReference(ByVal aLogicalId As String) As FieldsRowReference
      Dim lRow As DataRow = Nothing
      If Not m_ModelReferences.TryGetValue(aLogicalId, lRow) OrElse ValueOfRow(lRow) Is Nothing Then Return Nothing
      If TypeOf lRow Is DeviceDescriptionDataSet.ObjectsRow Then lRow = CType(lRow, DeviceDescriptionDataSet.ObjectsRow).GetAttributesRows()(0)
      Return New FieldsRowReference(lRow)
    End Function

  End Class

#Region " Features with the standard arguments (title, device info, main form, model references, parameters) "

  Public Class ActivateEmergencyModeFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class PowerSupervisionNormalModeFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class ActivatePassiveTariffFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class ClockBaseFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class ConsumerInformationStringFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class ComsumerMessageFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CSS0ToggleFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CTVTErrorCorrectionFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CUReceiveSignalStrengthPeriodFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CUSettingsAdapterADPFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CUGeneralCommunicationSettingsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CUSettingsInitStringsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CUModemSettingsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class DisableCIIUIFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class EnableCIIUIFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class EventListenerFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class FreeTextMessageFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>
  ''' Activation date of the passive account; looked up by name.
  ''' </summary>
  Public Class ActivationDateFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
    ''' <summary>The activation date(s) read, for the command's output text.</summary>
    Public Function GetOutputText() As String
      Return OutputString
    End Function
  End Class

  Public Class DisconnectorArbitratorFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class DisconnectorArbitratorFeatureV2
    Inherits DisconnectorArbitratorFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>
  ''' TCP/IP settings of the communication unit (IP address mode, DHCP, GPRS and IPT log-ins).
  ''' </summary>
  Public Class CUSettingsTcpIpFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
    Public ReadOnly Property Ref_IP_ADDRESS_MODE As FieldsRowReference
      Get
        Return GetReference("IP_ADDRESS_MODE")
      End Get
    End Property
    Public ReadOnly Property Ref_IP_USE_DHCP As FieldsRowReference
      Get
        Return GetReference("IP_USE_DHCP")
      End Get
    End Property
    Public ReadOnly Property Ref_GPRS_USER_NAME As FieldsRowReference
      Get
        Return GetReference("GPRS_USER_NAME")
      End Get
    End Property
    Public ReadOnly Property Ref_GPRS_PASSWORD As FieldsRowReference
      Get
        Return GetReference("GPRS_PASSWORD")
      End Get
    End Property
    Public ReadOnly Property Ref_IPT_PASSWORD As FieldsRowReference
      Get
        Return GetReference("IPT_PASSWORD")
      End Get
    End Property
    Public ReadOnly Property Ref_GPRS_RANDOMISATION_OFFSET As FieldsRowReference
      Get
        Return GetReference("GPRS_RANDOMISATION_OFFSET")
      End Get
    End Property
  End Class

#End Region

#Region " Features that also get the command's device information "

  Public Class BatteryDataFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CIIPushIntervalFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CommunicationInputsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CommunicationStatisticsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class ConnectionTypeFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CurrentSuperVisionFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class CUCommunicationStatisticsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class DemandMonitoringThresholdsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class ElectricalCommunicationInterfaceFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>
  ''' Billing period reset; in snapshot mode it takes an energy snapshot instead.
  ''' </summary>
  Public Class BillingPeriodResetFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aIsSnapshot As Boolean)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
      IsSnapshot = aIsSnapshot
    End Sub
    ''' <summary>True: energy snapshot mode (no billing period reset).</summary>
    Public ReadOnly Property IsSnapshot As Boolean
  End Class

  Public Class CapturePeriodsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
      CmdHeader = aCmdHeader
    End Sub
    Public ReadOnly Property CmdHeader As NORLANIA.dMAP110.Common.CmdDataSet
  End Class

  ''' <summary>
  ''' Capture periods of Vader firmware (read only).
  ''' </summary>
  Public Class CapturePeriodsFeature_V
    Inherits CapturePeriodsFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aCmdHeader As NORLANIA.dMAP110.Common.CmdDataSet)
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters, aCmdHeader)
    End Sub
  End Class

#End Region

  ''' <summary>
  ''' Extended test mode of IEC meters: a values-collection feature; its output is the mode chosen.
  ''' </summary>
  Public Class IECExtendedTestModeFeature
    Inherits dMAP110ValuesCollectionFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm)
    End Sub
  End Class

  ''' <summary>
  ''' View model of the TCP/IP settings: what the user chose in the configuration and GPRS parts.
  ''' </summary>
  Public Class CUSettingsTcpIpFeatureViewModel
    Inherits FeatureControlViewModel

    Public Sub New(ByVal aFeature As CUSettingsTcpIpFeature)
      MyBase.New(aFeature)
    End Sub

    Public ReadOnly Property CUSettingsTcpIpConfigurationViewModel As New CUSettingsTcpIpConfigurationViewModel
    Public ReadOnly Property CUSettingsTcpIpGprsViewModel As New CUSettingsTcpIpGprsViewModel

    ''' <summary>Takes the address mode from the feature's IP_ADDRESS_MODE reference.</summary>
    Public Overrides Sub LoadData()
      Dim lMode As Integer
      Dim lFeature As CUSettingsTcpIpFeature = TryCast(FeatureBase, CUSettingsTcpIpFeature)
      If lFeature IsNot Nothing AndAlso lFeature.Ref_IP_ADDRESS_MODE IsNot Nothing AndAlso Integer.TryParse(lFeature.Ref_IP_ADDRESS_MODE.FieldValue, lMode) Then
        CUSettingsTcpIpConfigurationViewModel.IPAddressMode = lMode
      End If
    End Sub

  End Class

  Public Class CUSettingsTcpIpConfigurationViewModel
    Public Property IPAddressMode As Integer = -1
    Public Property IsCheckedIPTPassword As Boolean
  End Class

  Public Class CUSettingsTcpIpGprsViewModel
    Public Property IsCheckedGPRSUserName As Boolean
    Public Property IsCheckedGPRSPassword As Boolean
    Public Property IsCheckedMaxRandomisationOffset As Boolean
  End Class

End Namespace

Namespace NORLANIA.dMAP.Client.WPF

  Public Class DisplayListE350CFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class DisplayListAmrDataGridFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class FuseSupervisionFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class LoadManagementFeatureV2
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class LoadManagementFeatureV3
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class LoadManagementFeatureV4
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>
  ''' Load management (demand supervision); with import and export parts it is built from two
  ''' part features.
  ''' </summary>
  Public Class LoadManagementFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String), ByVal aImportFeature As DeviceDocFeature, ByVal aExportFeature As DeviceDocFeature)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
      ImportFeature = aImportFeature
      ExportFeature = aExportFeature
    End Sub
    Public ReadOnly Property ImportFeature As DeviceDocFeature
    Public ReadOnly Property ExportFeature As DeviceDocFeature
  End Class

End Namespace

Namespace NORLANIA.E.Client.WPF

  Public Class BillingPeriodResetFeatureV1
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  Public Class LoadManagementFeatureV5
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace
