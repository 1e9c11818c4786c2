Option Strict On
Option Explicit On


Namespace My.Resources
    
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "16.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class dMAP110Folders
        
        Private Shared resourceMan As Global.System.Resources.ResourceManager
        
        Private Shared resourceCulture As Global.System.Globalization.CultureInfo
        
        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub
        
        '''<summary>
        '''  Gibt die zwischengespeicherte ResourceManager-Instanz zurück, die von dieser Klasse verwendet wird.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.dMAP110Folders", GetType(dMAP110Folders).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property
        
        '''<summary>
        '''  Überschreibt die CurrentUICulture-Eigenschaft des aktuellen Threads für alle
        '''  Ressourcenzuordnungen, die diese stark typisierte Ressourcenklasse verwenden.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared Property Culture() As Global.System.Globalization.CultureInfo
            Get
                Return resourceCulture
            End Get
            Set
                resourceCulture = value
            End Set
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die AntitamperingLog ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property AntitamperingLog() As String
            Get
                Return ResourceManager.GetString("AntitamperingLog", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Astronomical Data ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property AstronomicalData() As String
            Get
                Return ResourceManager.GetString("AstronomicalData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die NORLANIATest ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property NORLANIATest() As String
            Get
                Return ResourceManager.GetString("NORLANIATest", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die NORLANIA Underconstruction ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property NORLANIAUnderConstruction() As String
            Get
                Return ResourceManager.GetString("NORLANIAUnderConstruction", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Diagnostic ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Diagnostic() As String
            Get
                Return ResourceManager.GetString("Diagnostic", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Diagnostics ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Diagnostics() As String
            Get
                Return ResourceManager.GetString("Diagnostics", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Certification ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsCertification() As String
            Get
                Return ResourceManager.GetString("DlmsCertification", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Consumer ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsConsumer() As String
            Get
                Return ResourceManager.GetString("DlmsConsumer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Demo ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsDemo() As String
            Get
                Return ResourceManager.GetString("DlmsDemo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Engineering ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsEngineering() As String
            Get
                Return ResourceManager.GetString("DlmsEngineering", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Execute ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsExecute() As String
            Get
                Return ResourceManager.GetString("DlmsExecute", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Field Inspection ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsFieldInspection() As String
            Get
                Return ResourceManager.GetString("DlmsFieldInspection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Installation ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsInstallation() As String
            Get
                Return ResourceManager.GetString("DlmsInstallation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Read ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsRead() As String
            Get
                Return ResourceManager.GetString("DlmsRead", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Reader ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsReader() As String
            Get
                Return ResourceManager.GetString("DlmsReader", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Reference ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsReferenceTree() As String
            Get
                Return ResourceManager.GetString("DlmsReferenceTree", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Write ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property DlmsWrite() As String
            Get
                Return ResourceManager.GetString("DlmsWrite", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Anti-Fraud ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property EventLogAntiFraud() As String
            Get
                Return ResourceManager.GetString("EventLogAntiFraud", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Communication Monitoring ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property EventLogCommunication() As String
            Get
                Return ResourceManager.GetString("EventLogCommunication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Demand ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property EventLogDemand() As String
            Get
                Return ResourceManager.GetString("EventLogDemand", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Power Quality ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property EventLogPowerQuality() As String
            Get
                Return ResourceManager.GetString("EventLogPowerQuality", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Prepayment ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property EventLogPrepayment() As String
            Get
                Return ResourceManager.GetString("EventLogPrepayment", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Reset Anti-Fraud ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property EventLogResetAntiFraud() As String
            Get
                Return ResourceManager.GetString("EventLogResetAntiFraud", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Reset Communication Monitoring ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property EventLogResetCommunicationMonitoring() As String
            Get
                Return ResourceManager.GetString("EventLogResetCommunicationMonitoring", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Reset Demand ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property EventLogResetDemand() As String
            Get
                Return ResourceManager.GetString("EventLogResetDemand", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Reset M-Bus Master Control Log ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property EventLogResetMBusMasterControlLog() As String
            Get
                Return ResourceManager.GetString("EventLogResetMBusMasterControlLog", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Reset Power Quality ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property EventLogResetPowerQuality() As String
            Get
                Return ResourceManager.GetString("EventLogResetPowerQuality", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Event Log ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property ExecuteEventLog() As String
            Get
                Return ResourceManager.GetString("ExecuteEventLog", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Multi Utility Profile ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property ExecuteMultiUtilityProfile() As String
            Get
                Return ResourceManager.GetString("ExecuteMultiUtilityProfile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Power Supervision ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property ExecutePowerSupervision() As String
            Get
                Return ResourceManager.GetString("ExecutePowerSupervision", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Profile ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property ExecuteProfile() As String
            Get
                Return ResourceManager.GetString("ExecuteProfile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Register ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property ExecuteRegister() As String
            Get
                Return ResourceManager.GetString("ExecuteRegister", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Wireless M-Bus Setup ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property ExecuteWirelessMBusSetup() As String
            Get
                Return ResourceManager.GetString("ExecuteWirelessMBusSetup", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Firmware Update ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property FirmwareUpdate() As String
            Get
                Return ResourceManager.GetString("FirmwareUpdate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die MBUSDevices ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property FolderMBUSDevices() As String
            Get
                Return ResourceManager.GetString("FolderMBUSDevices", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Fraud Detection ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property FraudDetection() As String
            Get
                Return ResourceManager.GetString("FraudDetection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Group 1 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Group1() As String
            Get
                Return ResourceManager.GetString("Group1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Group 2 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Group2() As String
            Get
                Return ResourceManager.GetString("Group2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Group 3 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Group3() As String
            Get
                Return ResourceManager.GetString("Group3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Group 4 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Group4() As String
            Get
                Return ResourceManager.GetString("Group4", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Group 5 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Group5() As String
            Get
                Return ResourceManager.GetString("Group5", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Group 6 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Group6() As String
            Get
                Return ResourceManager.GetString("Group6", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Group 7 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property Group7() As String
            Get
                Return ResourceManager.GetString("Group7", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Identification Numbers ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IdentificationNumbers() As String
            Get
                Return ResourceManager.GetString("IdentificationNumbers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Certification ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecCertification() As String
            Get
                Return ResourceManager.GetString("IecCertification", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Consumer ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecConsumer() As String
            Get
                Return ResourceManager.GetString("IecConsumer", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Demo ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecDemo() As String
            Get
                Return ResourceManager.GetString("IecDemo", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Engineering ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecEngineering() As String
            Get
                Return ResourceManager.GetString("IecEngineering", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Execute ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecExecute() As String
            Get
                Return ResourceManager.GetString("IecExecute", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Field Inspection ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecFieldInspection() As String
            Get
                Return ResourceManager.GetString("IecFieldInspection", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Installation ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecInstallation() As String
            Get
                Return ResourceManager.GetString("IecInstallation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Read ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecRead() As String
            Get
                Return ResourceManager.GetString("IecRead", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Reader ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecReader() As String
            Get
                Return ResourceManager.GetString("IecReader", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Reference ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecReferenceTree() As String
            Get
                Return ResourceManager.GetString("IecReferenceTree", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Write ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property IecWrite() As String
            Get
                Return ResourceManager.GetString("IecWrite", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die In Home Unit ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property InHomeUnit() As String
            Get
                Return ResourceManager.GetString("InHomeUnit", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Installation Association ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property InstallationAssociation() As String
            Get
                Return ResourceManager.GetString("InstallationAssociation", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Load Control Log ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property LoadControlLog() As String
            Get
                Return ResourceManager.GetString("LoadControlLog", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Meter Config via Bulk Parameterization ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property MeterConfigViaBulkParameterization() As String
            Get
                Return ResourceManager.GetString("MeterConfigViaBulkParameterization", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Parameter Changes Log ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property ParameterChangesLog() As String
            Get
                Return ResourceManager.GetString("ParameterChangesLog", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Read Firmware Update ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property ReadFirmwareUpdate() As String
            Get
                Return ResourceManager.GetString("ReadFirmwareUpdate", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Access Supervision ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWAccessSupervision() As String
            Get
                Return ResourceManager.GetString("RWAccessSupervision", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Battery Data ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWBatteryData() As String
            Get
                Return ResourceManager.GetString("RWBatteryData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Billing Values ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWBillingValues() As String
            Get
                Return ResourceManager.GetString("RWBillingValues", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Clock ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWClock() As String
            Get
                Return ResourceManager.GetString("RWClock", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Communication ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWCommunication() As String
            Get
                Return ResourceManager.GetString("RWCommunication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Country Specific M-Bus Device 1 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWCountrySpecificMBusDevice1() As String
            Get
                Return ResourceManager.GetString("RWCountrySpecificMBusDevice1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Country Specific M-Bus Device 2 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWCountrySpecificMBusDevice2() As String
            Get
                Return ResourceManager.GetString("RWCountrySpecificMBusDevice2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Country Specific M-Bus Device 3 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWCountrySpecificMBusDevice3() As String
            Get
                Return ResourceManager.GetString("RWCountrySpecificMBusDevice3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Country Specific M-Bus Device 4 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWCountrySpecificMBusDevice4() As String
            Get
                Return ResourceManager.GetString("RWCountrySpecificMBusDevice4", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Country Specific M-Bus Device 5 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWCountrySpecificMBusDevice5() As String
            Get
                Return ResourceManager.GetString("RWCountrySpecificMBusDevice5", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Country Specific M-Bus Device 6 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWCountrySpecificMBusDevice6() As String
            Get
                Return ResourceManager.GetString("RWCountrySpecificMBusDevice6", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Country Specific M-Bus Device 7 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWCountrySpecificMBusDevice7() As String
            Get
                Return ResourceManager.GetString("RWCountrySpecificMBusDevice7", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Country Specific M-Bus Device 8 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWCountrySpecificMBusDevice8() As String
            Get
                Return ResourceManager.GetString("RWCountrySpecificMBusDevice8", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Country Specific Usecases ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWCountrySpecificUsecases() As String
            Get
                Return ResourceManager.GetString("RWCountrySpecificUsecases", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Demand ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWDemand() As String
            Get
                Return ResourceManager.GetString("RWDemand", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Diagnostics ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWDiagnostics() As String
            Get
                Return ResourceManager.GetString("RWDiagnostics", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Diagnostic Values ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWDiagnosticValues() As String
            Get
                Return ResourceManager.GetString("RWDiagnosticValues", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Disconnector ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWDisconnector() As String
            Get
                Return ResourceManager.GetString("RWDisconnector", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Display ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWDisplay() As String
            Get
                Return ResourceManager.GetString("RWDisplay", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Display Lists ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWDisplayLists() As String
            Get
                Return ResourceManager.GetString("RWDisplayLists", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Electricity Disconnector ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWElectricityDisconnector() As String
            Get
                Return ResourceManager.GetString("RWElectricityDisconnector", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Energy ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWEnergy() As String
            Get
                Return ResourceManager.GetString("RWEnergy", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Event Logs ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWEvenLogs() As String
            Get
                Return ResourceManager.GetString("RWEvenLogs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Event Listener ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWEventListener() As String
            Get
                Return ResourceManager.GetString("RWEventListener", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Extended Communication ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWExtendedCommunication() As String
            Get
                Return ResourceManager.GetString("RWExtendedCommunication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die ID Numbers ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWIDNumbers() As String
            Get
                Return ResourceManager.GetString("RWIDNumbers", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Instantenuous Values ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWInstantenuousValues() As String
            Get
                Return ResourceManager.GetString("RWInstantenuousValues", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die M-Bus Device 1 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWMBusDevice1() As String
            Get
                Return ResourceManager.GetString("RWMBusDevice1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die M-Bus Device 2 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWMBusDevice2() As String
            Get
                Return ResourceManager.GetString("RWMBusDevice2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die M-Bus Device 3 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWMBusDevice3() As String
            Get
                Return ResourceManager.GetString("RWMBusDevice3", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die M-Bus Device 4 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWMBusDevice4() As String
            Get
                Return ResourceManager.GetString("RWMBusDevice4", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die M-Bus Device 5 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWMBusDevice5() As String
            Get
                Return ResourceManager.GetString("RWMBusDevice5", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die M-Bus Device 6 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWMBusDevice6() As String
            Get
                Return ResourceManager.GetString("RWMBusDevice6", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die M-Bus Device 7 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWMBusDevice7() As String
            Get
                Return ResourceManager.GetString("RWMBusDevice7", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die M-Bus Device 8 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWMBusDevice8() As String
            Get
                Return ResourceManager.GetString("RWMBusDevice8", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die M-Bus Master Control Log ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWMBusMasterControlLog() As String
            Get
                Return ResourceManager.GetString("RWMBusMasterControlLog", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Multi Utility ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWMultiUtility() As String
            Get
                Return ResourceManager.GetString("RWMultiUtility", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Outputs ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWOutputs() As String
            Get
                Return ResourceManager.GetString("RWOutputs", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Passwords ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWPasswords() As String
            Get
                Return ResourceManager.GetString("RWPasswords", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Port Control ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWPortControl() As String
            Get
                Return ResourceManager.GetString("RWPortControl", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Power Quality Monitoring ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWPowerQualityMonitoring() As String
            Get
                Return ResourceManager.GetString("RWPowerQualityMonitoring", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Power Supervision ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWPowerSupervision() As String
            Get
                Return ResourceManager.GetString("RWPowerSupervision", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Prepayment ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWPrepayment() As String
            Get
                Return ResourceManager.GetString("RWPrepayment", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Prepayment Charge ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWPrepaymentCharge() As String
            Get
                Return ResourceManager.GetString("RWPrepaymentCharge", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Primary Value Adaption ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWPrimaryValueAdaption() As String
            Get
                Return ResourceManager.GetString("RWPrimaryValueAdaption", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Profile ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWProfile() As String
            Get
                Return ResourceManager.GetString("RWProfile", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Profiles ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWProfiles() As String
            Get
                Return ResourceManager.GetString("RWProfiles", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die QualityOfService EN50160 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWQosEN50160() As String
            Get
                Return ResourceManager.GetString("RWQosEN50160", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Instantaneous Values ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWQosInstantaneousValues() As String
            Get
                Return ResourceManager.GetString("RWQosInstantaneousValues", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Quality Of Service Power Quality IDIS ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWQosPowerQualityIDIS() As String
            Get
                Return ResourceManager.GetString("RWQosPowerQualityIDIS", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Relay 1 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWRelay1() As String
            Get
                Return ResourceManager.GetString("RWRelay1", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Relay 2 ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWRelay2() As String
            Get
                Return ResourceManager.GetString("RWRelay2", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Remote Communication ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWRemoteCommunication() As String
            Get
                Return ResourceManager.GetString("RWRemoteCommunication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Remote Communication ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWRemoteCommunicationE36C() As String
            Get
                Return ResourceManager.GetString("RWRemoteCommunicationE36C", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Special Function Control Status ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWSpecialFunctionControlStatus() As String
            Get
                Return ResourceManager.GetString("RWSpecialFunctionControlStatus", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Special Functions ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWSpecialFunctions() As String
            Get
                Return ResourceManager.GetString("RWSpecialFunctions", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Summation Method ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWSummationMethod() As String
            Get
                Return ResourceManager.GetString("RWSummationMethod", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Summation Registers ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWSummationRegisters() As String
            Get
                Return ResourceManager.GetString("RWSummationRegisters", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die RW Tariff ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWTariff() As String
            Get
                Return ResourceManager.GetString("RWTariff", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Time of Use ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWTimeofUse() As String
            Get
                Return ResourceManager.GetString("RWTimeofUse", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Transformer Data ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWTransformerData() As String
            Get
                Return ResourceManager.GetString("RWTransformerData", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Voltage Quality Indication ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWVoltageQualtiyIndication() As String
            Get
                Return ResourceManager.GetString("RWVoltageQualtiyIndication", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Waveform ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWWaveform() As String
            Get
                Return ResourceManager.GetString("RWWaveform", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Wireless M-Bus HAN ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWWirelessMBusHAN() As String
            Get
                Return ResourceManager.GetString("RWWirelessMBusHAN", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Wireless M-Bus Setup ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property RWWirelessMBusSetup() As String
            Get
                Return ResourceManager.GetString("RWWirelessMBusSetup", resourceCulture)
            End Get
        End Property
        
        '''<summary>
        '''  Sucht eine lokalisierte Zeichenfolge, die Wireless Network Status ähnelt.
        '''</summary>
        Friend Shared ReadOnly Property WNetwork() As String
            Get
                Return ResourceManager.GetString("WNetwork", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
