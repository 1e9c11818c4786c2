' Stand-in for the WPF features, view models and dialogs of NORLANIA.dMAP110.WPF, NORLANIA.dMAP.Client.WPF, NORLANIA.dMAP.WPF and the device libraries that the feature commands P-Z create or look up by name (WPF is not available under Mono; see README).
Imports NORLANIA.dMAP.Client.WPF

Namespace NORLANIA.dMAP.WPF

  ''' <summary>
  ''' View model of the password window of a security level: the mechanism the password is for,
  ''' how it is typed and which characters it may hold. DialogResult tells whether the user
  ''' confirmed the password.
  ''' </summary>
  Public Class SecurityLevelPasswordViewModel

    Public Enum PasswordMechanismTypes
      LLS
      HLS_MD5
      HLS_SHA1
      HLS_GMAC
      HLS_SHA256
    End Enum

    Public Enum PasswortEditTypes
      Text
      Hex
    End Enum

    Public Enum PasswortCharSetTypes
      Ascii
      Numeric
      Hex
    End Enum

    Private ReadOnly m_Mechanism As PasswordMechanismTypes
    Private ReadOnly m_SecurityLevel As Integer

    ''' <param name="aMechanism">the authentication mechanism the password is for</param>
    ''' <param name="aSecurityLevel">the security level; -1 when not bound to one</param>
    ''' <param name="aDeviceInfo">the device, or Nothing</param>
    ''' <param name="aOwner">the owner of the window, or Nothing</param>
    Public Sub New(ByVal aMechanism As PasswordMechanismTypes, ByVal aSecurityLevel As Integer, ByVal aDeviceInfo As Object, ByVal aOwner As Object)
      m_Mechanism = aMechanism
      m_SecurityLevel = aSecurityLevel
    End Sub

    Public ReadOnly Property Mechanism As PasswordMechanismTypes
      Get
        Return m_Mechanism
      End Get
    End Property

    Public Property PasswordEditTypes As PasswortEditTypes = PasswortEditTypes.Text
    Public Property PasswordCharSetType As PasswortCharSetTypes = PasswortCharSetTypes.Ascii
    Public Property Password As String = String.Empty

    ''' <summary>True when the user confirmed the password (OK), False otherwise.</summary>
    Public Property DialogResult As Boolean = False

  End Class

  ''' <summary>
  ''' The WPF window that asks for a security level password (its DataContext is a
  ''' SecurityLevelPasswordViewModel).
  ''' </summary>
  Public Class SecurityLevelPasswordDlg
    Inherits StandInWindow
  End Class

End Namespace

Namespace NORLANIA.dMAP110.WPF

  ''' <summary>P1 port (customer interface) control.</summary>
  Public Class P1PortControlFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub

    ''' <summary>
    ''' The values for the command log: after a read all values the feature shows, after a
    ''' write the values it sent (the same rows).
    ''' </summary>
    Public Shadows Function OutputString(ByVal aIsRead As Boolean) As String
      Return MyBase.OutputString
    End Function
  End Class

  ''' <summary>Primary data adaptation (CT/VT ratios) of V82 meters.</summary>
  Public Class PrimaryDataAdaptationFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Primary data adaptation, second layout.</summary>
  Public Class PrimaryDataAdaptationFeatureV2
    Inherits PrimaryDataAdaptationFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Primary data adaptation, third layout.</summary>
  Public Class PrimaryDataAdaptationFeatureV3
    Inherits PrimaryDataAdaptationFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Primary data adaptation, fourth layout.</summary>
  Public Class PrimaryDataAdaptationFeatureV4
    Inherits PrimaryDataAdaptationFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Primary data adaptation of E650 meters.</summary>
  Public Class E650PrimaryDataAdaptationFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Primary data adaptation of E850 meters.</summary>
  Public Class E850PrimaryDataAdaptationFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Power factor monitor thresholds.</summary>
  Public Class PowerFactorMonitorThresholdFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub

    ''' <summary>
    ''' The monitor is enabled unless the model reference POWER_FACTOR_MONITOR_ENABLED holds
    ''' "False" or "0" (the meter's function split switches it off).
    ''' </summary>
    Public ReadOnly Property IsPowerFactorMonitorEnabled As Boolean
      Get
        Return IsSwitchedOn(GetModelValue("POWER_FACTOR_MONITOR_ENABLED"), True)
      End Get
    End Property
  End Class

  ''' <summary>PLC network information.</summary>
  Public Class PLCNetworkInformationFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>PLC settings.</summary>
  Public Class PLCSettingsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>PPP setup.</summary>
  Public Class PppSetupFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Passwords of the security levels.</summary>
  Public Class PasswordFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Passwords of the security levels, second layout.</summary>
  Public Class PasswordFeatureV2
    Inherits PasswordFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Port control.</summary>
  Public Class PortControlFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Power quality functions.</summary>
  Public Class PowerQualityFunctionsFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Power supervision, active mode.</summary>
  Public Class PowerSupervisionActiveModeFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Power supervision, demand side mode.</summary>
  Public Class PowerSupervisionDemandSideModeFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Power supervision, emergency mode.</summary>
  Public Class PowerSupervisionEmergencyModeFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Power supervision monitor.</summary>
  Public Class PowerSupervisionMonitorFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Power supervision setup.</summary>
  Public Class PowerSupervisionSetupFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Prepayment charge.</summary>
  Public Class PrepaymentChargeFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Prepayment information.</summary>
  Public Class PrepaymentInfoFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Source of the active energy pulse output.</summary>
  Public Class PulseOutputActiveSourceSelectionFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Source of the reactive energy pulse output.</summary>
  Public Class PulseOutputReactiveSourceSelectionFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Reactive pulse constant.</summary>
  Public Class ReactivePulseConstantFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>SMS configuration.</summary>
  Public Class SMSConfigurationFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>SMS configuration of firmware T2x.</summary>
  Public Class SMSConfigurationFeature_T2x
    Inherits SMSConfigurationFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>STS certificate number.</summary>
  Public Class STSCertificateNumberFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Self test state.</summary>
  Public Class SelfTestStateFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Device identifiers, PIN and battery values.</summary>
  Public Class SingleIDFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub

    ''' <summary>True when the command parameter PIN_CODE is "True" or "1": the feature shows a PIN.</summary>
    Public ReadOnly Property Param_PIN_CODE As Boolean
      Get
        Dim lValue As String = Nothing
        Return m_CommandParameters.TryGetValue("PIN_CODE", lValue) AndAlso IsSwitchedOn(lValue, False)
      End Get
    End Property
  End Class

  ''' <summary>Single reset functions.</summary>
  Public Class SingleResetFunctionFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Smart street lighting.</summary>
  Public Class SmartStreetLightingFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Summation method.</summary>
  Public Class SummationMethodFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Summation mode.</summary>
  Public Class SummationModeFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Activation of the passive time-of-use.</summary>
  Public Class TOUActivationFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Firmware update over the air of the modem.</summary>
  Public Class TelitModemFOTAFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Time and date.</summary>
  Public Class ClockFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Time and date with daylight saving.</summary>
  Public Class ClockDayLightFeature
    Inherits ClockFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Transceiver state.</summary>
  Public Class TransceiverStateFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Transfer of an encryption key.</summary>
  Public Class TransferEncryptionKeyFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Transfer of a token.</summary>
  Public Class TransferTokenFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub

    ''' <summary>The reason the last entered token was refused; empty when it was accepted.</summary>
    Public Property TokenEnterError As String = String.Empty

    Public ReadOnly Property HasTokenEnterError As Boolean
      Get
        Return Not String.IsNullOrEmpty(TokenEnterError)
      End Get
    End Property
  End Class

  ''' <summary>Unpairing of the customer interface unit.</summary>
  Public Class UnpairP160CustomerInterfaceUnitFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub

    ''' <summary>Takes the values of the last read as the current ones.</summary>
    Public Sub UpdateValues()
      AcceptAllChanges()
    End Sub
  End Class

  ''' <summary>Voltage variation indicator.</summary>
  Public Class VoltageVariationIndicatorFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Wired M-Bus interface setup.</summary>
  Public Class WiredMbusInterfaceSetupFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Wireless M-Bus device address.</summary>
  Public Class WirelessMBusDeviceAddressFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Wireless M-Bus readout.</summary>
  Public Class WirelessReadoutMbusFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Wireless M-Bus setup.</summary>
  Public Class WirelessMbusSetupFeatureV2
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Relay state.</summary>
  Public Class RelayStateFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub

    ''' <summary>
    ''' The values for the command log: after a read all values the feature shows, after a
    ''' write the values it sent (the same rows).
    ''' </summary>
    Public Shadows Function OutputString(ByVal aIsRead As Boolean) As String
      Return MyBase.OutputString
    End Function
  End Class

  ''' <summary>Maximum demand supervision.</summary>
  Public Class MaximumDemandSupervisionFeature
    Inherits dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aDeviceInformations As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aDeviceInformations, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.dMAP.Client.WPF

  ''' <summary>Minimum power factor monitor.</summary>
  Public Class PFminMonitorFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Password supervision.</summary>
  Public Class PasswordSupervisionFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Ethernet interface.</summary>
  Public Class EthernetInterfaceFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Wireless M-Bus HAN configuration.</summary>
  Public Class WirelessMBusHanConfigurationFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Wireless M-Bus interface setup.</summary>
  Public Class WirelessMbusInterfaceSetupFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub

    Public Function OutputStringForRead() As String
      Return OutputString
    End Function

    Public Function OutputStringForWrite() As String
      Return OutputString
    End Function
  End Class

  ''' <summary>RS485 interface.</summary>
  Public Class RS485InterfaceFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.E.Client.WPF

  ''' <summary>Minimum power factor monitor of E meters.</summary>
  Public Class PFminMonitorFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Load sensing.</summary>
  Public Class LoadSensingFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Threshold driven energy registers.</summary>
  Public Class ThresholdEnergyRegisterFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Display start-up logos.</summary>
  Public Class DisplayStartupLogoFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

  ''' <summary>Pulse output of the primary data adaptation.</summary>
  Public Class PdaPulseOutputFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.E660.Client.WPF

  ''' <summary>Summation registers of E660 meters; the command uses its view model before the control is loaded.</summary>
  Public Class SummationRegisterFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
      FeatureControlViewModel = New SummationRegisterFeatureViewModel(Me)
    End Sub
  End Class

  ''' <summary>Pulse output of the primary data adaptation of E660 meters.</summary>
  Public Class PdaPulseOutputFeature
    Inherits NORLANIA.E.Client.WPF.PdaPulseOutputFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.E360.Client.WPF

  ''' <summary>Voltage quality indication of E360 meters.</summary>
  Public Class VoltageQualityIndicationFeature
    Inherits NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.E660A03.Client.WPF

  ''' <summary>Device info of E660A03 meters (the one their device library names by model ID).</summary>
  Public Class E660A03DeviceInfo
    Inherits NORLANIA.E.Client.WPF.DeviceInfoPicasso
    Public Sub New(ByVal aDeviceDescription As NORLANIA.MAP.Common.DeviceDescriptionDataSet, ByVal aOwner As Object)
      MyBase.New(aDeviceDescription, aOwner)
    End Sub
  End Class

  ''' <summary>Pulse output of the primary data adaptation of E660A03 meters.</summary>
  Public Class PdaPulseOutputFeature
    Inherits NORLANIA.E.Client.WPF.PdaPulseOutputFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.E860.Client.WPF

  ''' <summary>Pulse output of the primary data adaptation of E860 meters.</summary>
  Public Class PdaPulseOutputFeature
    Inherits NORLANIA.E.Client.WPF.PdaPulseOutputFeature
    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object, ByVal aModelReferences As Dictionary(Of String, DataRow), ByVal aParameters As Dictionary(Of String, String))
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm, aModelReferences, aParameters)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.dMAP110.WPF

  ''' <summary>
  ''' A switch value of the device description or of a command parameter: "True"/"1" is on,
  ''' "False"/"0" is off, anything else (or nothing) gives the default.
  ''' </summary>
  Public Module SwitchValues
    Public Function IsSwitchedOn(ByVal aValue As String, ByVal aDefault As Boolean) As Boolean
      If aValue Is Nothing Then Return aDefault
      Select Case aValue.Trim().ToUpperInvariant()
        Case "TRUE", "1"
          Return True
        Case "FALSE", "0"
          Return False
        Case Else
          Return aDefault
      End Select
    End Function
  End Module

  ''' <summary>
  ''' View model of a feature that shows its model references: it reads the values from the
  ''' feature and tells the view when they changed.
  ''' </summary>
  Public MustInherit Class ModelValuesFeatureViewModel
    Inherits FeatureControlViewModel

    Protected Sub New(ByVal aFeature As dMAP110ModelValuesFeature)
      MyBase.New(aFeature)
    End Sub

    Protected ReadOnly Property ModelFeature As dMAP110ModelValuesFeature
      Get
        Return TryCast(FeatureBase, dMAP110ModelValuesFeature)
      End Get
    End Property

    ''' <summary>The value of one model reference, or Nothing.</summary>
    Protected Function Value(ByVal aLogicalId As String) As String
      If ModelFeature Is Nothing Then Return Nothing
      Return ModelFeature.GetModelValue(aLogicalId)
    End Function

    ''' <summary>Tells the view that all values may have changed.</summary>
    Public Overrides Sub LoadData()
      OnPropertyChanged(String.Empty)
    End Sub

  End Class

  ''' <summary>View model of the E650 primary data adaptation.</summary>
  Public Class E650PrimaryDataAdaptationFeatureViewModel
    Inherits ModelValuesFeatureViewModel

    Public Sub New(ByVal aFeature As E650PrimaryDataAdaptationFeature)
      MyBase.New(aFeature)
    End Sub

    ''' <summary>Before a write: the view shows the values that will be sent.</summary>
    Public Sub PrepareWrite()
      LoadData()
    End Sub

  End Class

  ''' <summary>View model of the reactive pulse constant.</summary>
  Public Class ReactivePulseConstantFeatureViewModel
    Inherits ModelValuesFeatureViewModel

    Public Sub New(ByVal aFeature As ReactivePulseConstantFeature)
      MyBase.New(aFeature)
    End Sub

    ''' <summary>The pulse constant (model reference PULSE_CONSTANT).</summary>
    Public ReadOnly Property PulseConstant As String
      Get
        Return Value("PULSE_CONSTANT")
      End Get
    End Property

    ''' <summary>Shows the pulse constant of the meter's method again.</summary>
    Public Sub PulseConstantMethod()
      OnPropertyChanged(NameOf(PulseConstant))
    End Sub

  End Class

  ''' <summary>View model of a single identifier (model references SINGLE_ID and PIN_CODE_ID).</summary>
  Public Class SingleIDFeatureViewModel
    Inherits ModelValuesFeatureViewModel

    Public Sub New(ByVal aFeature As SingleIDFeature)
      MyBase.New(aFeature)
    End Sub

    Public ReadOnly Property SingleID As String
      Get
        Return If(Value("SINGLE_ID"), String.Empty)
      End Get
    End Property

    Public ReadOnly Property PinCodeID As String
      Get
        Return If(Value("PIN_CODE_ID"), String.Empty)
      End Get
    End Property

  End Class

  ''' <summary>View model of the wired M-Bus interface setup.</summary>
  Public Class WiredMbusInterfaceSetupFeatureViewModel
    Inherits ModelValuesFeatureViewModel

    Public Sub New(ByVal aFeature As WiredMbusInterfaceSetupFeature)
      MyBase.New(aFeature)
    End Sub

    Public Function GetOutputString() As String
      Return If(ModelFeature Is Nothing, String.Empty, ModelFeature.OutputString)
    End Function

  End Class

  ''' <summary>
  ''' Feature of the optical port lock of IEC meters: the lock option (MyLockOption) is a
  ''' value of its key/value collection.
  ''' </summary>
  Public Class IECOpticalPortLockFeature
    Inherits dMAP110ValuesCollectionFeature

    Public Sub New(ByVal aTitle As String, ByVal aDeviceInfo As Object, ByVal aOwnerForm As Object)
      MyBase.New(aTitle, aDeviceInfo, aOwnerForm)
    End Sub

    ''' <summary>The chosen lock option; empty when none was chosen.</summary>
    Public Overrides ReadOnly Property OutputString As String
      Get
        Dim lOption As String = Nothing
        If KeyValueCollectionData IsNot Nothing AndAlso KeyValueCollectionData.TryGetValue("MyLockOption", lOption) Then Return lOption
        Return String.Empty
      End Get
    End Property

  End Class

End Namespace

Namespace NORLANIA.E.Client.WPF

  ''' <summary>
  ''' Device info of Picasso meters with their hardware configuration (ID → value) and
  ''' functional configuration (function ID → its fields).
  ''' </summary>
  Public Class DeviceInfoPicasso
    Inherits NORLANIA.dMAP.Common.DeviceInfo

    Public Sub New(ByVal aDeviceDescription As NORLANIA.MAP.Common.DeviceDescriptionDataSet, ByVal aOwner As Object)
      MyBase.New(aDeviceDescription, aOwner)
    End Sub

    Public Property HardwareConfiguration As Dictionary(Of Integer, Integer) = New Dictionary(Of Integer, Integer)
    Public Property FunctionalConfiguration As Dictionary(Of Integer, NORLANIA.dMAP.Common.FieldsRowReference()) = New Dictionary(Of Integer, NORLANIA.dMAP.Common.FieldsRowReference())

  End Class

  ''' <summary>
  ''' View model of the summation registers: the sources a register may sum are the functions of
  ''' the meter's functional configuration.
  ''' </summary>
  Public Class SummationRegisterFeatureViewModelBase
    Inherits NORLANIA.dMAP110.WPF.ModelValuesFeatureViewModel

    Private ReadOnly m_SummationSources As New List(Of Integer)

    Protected Sub New(ByVal aFeature As NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature)
      MyBase.New(aFeature)
    End Sub

    Public ReadOnly Property SummationSources As IList(Of Integer)
      Get
        Return m_SummationSources.AsReadOnly()
      End Get
    End Property

    ''' <summary>Takes the function IDs of the device's functional configuration as sources.</summary>
    Public Sub UpdateSummationSourceLists()
      m_SummationSources.Clear()
      Dim lDeviceInfo As DeviceInfoPicasso = TryCast(FeatureBase.DeviceInformation, DeviceInfoPicasso)
      If lDeviceInfo IsNot Nothing Then m_SummationSources.AddRange(lDeviceInfo.FunctionalConfiguration.Keys.OrderBy(Function(k) k))
      OnPropertyChanged(NameOf(SummationSources))
    End Sub

    ''' <summary>Tells the view that the values that depend on other fields changed.</summary>
    Public Sub RaiseDependOnFieldValueChanged()
      LoadData()
    End Sub

  End Class

End Namespace

Namespace NORLANIA.E660.Client.WPF

  Public Class SummationRegisterFeatureViewModel
    Inherits NORLANIA.E.Client.WPF.SummationRegisterFeatureViewModelBase
    Public Sub New(ByVal aFeature As SummationRegisterFeature)
      MyBase.New(aFeature)
    End Sub
  End Class

End Namespace

Namespace NORLANIA.E860.Client.WPF

  Public Class SummationRegisterFeatureViewModel
    Inherits NORLANIA.E.Client.WPF.SummationRegisterFeatureViewModelBase
    Public Sub New(ByVal aFeature As NORLANIA.dMAP110.WPF.dMAP110ModelValuesFeature)
      MyBase.New(aFeature)
    End Sub
  End Class

End Namespace
