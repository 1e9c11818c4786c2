Namespace My.Resources

    '''<summary>
    '''  A strongly-typed resource class, for looking up localized strings, etc.
    '''</summary>
    <Global.System.CodeDom.Compiler.GeneratedCodeAttribute("System.Resources.Tools.StronglyTypedResourceBuilder", "4.0.0.0"),  _
     Global.System.Diagnostics.DebuggerNonUserCodeAttribute(),  _
     Global.System.Runtime.CompilerServices.CompilerGeneratedAttribute()>  _
    Friend Class CUStringResource

        Private Shared resourceMan As Global.System.Resources.ResourceManager

        Private Shared resourceCulture As Global.System.Globalization.CultureInfo

        <Global.System.Diagnostics.CodeAnalysis.SuppressMessageAttribute("Microsoft.Performance", "CA1811:AvoidUncalledPrivateCode")>  _
        Friend Sub New()
            MyBase.New
        End Sub

        '''<summary>
        '''  Returns the cached ResourceManager instance used by this class.
        '''</summary>
        <Global.System.ComponentModel.EditorBrowsableAttribute(Global.System.ComponentModel.EditorBrowsableState.Advanced)>  _
        Friend Shared ReadOnly Property ResourceManager() As Global.System.Resources.ResourceManager
            Get
                If Object.ReferenceEquals(resourceMan, Nothing) Then
                    Dim temp As Global.System.Resources.ResourceManager = New Global.System.Resources.ResourceManager("NORLANIA.dMAP110.Client.Forms.CUStringResource", GetType(CUStringResource).Assembly)
                    resourceMan = temp
                End If
                Return resourceMan
            End Get
        End Property

        '''<summary>
        '''  Overrides the current thread's CurrentUICulture property for all
        '''  resource lookups using this strongly typed resource class.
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

        Friend Shared ReadOnly Property ADPSettings() As String
            Get
                Return ResourceManager.GetString("ADPSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AdvCalIdentification() As String
            Get
                Return ResourceManager.GetString("AdvCalIdentification", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property AdvPINHandling() As String
            Get
                Return ResourceManager.GetString("AdvPINHandling", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CallIdentificationStrings() As String
            Get
                Return ResourceManager.GetString("CallIdentificationStrings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CallIdentificationStringsTitle() As String
            Get
                Return ResourceManager.GetString("CallIdentificationStringsTitle", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH1Ethernet() As String
            Get
                Return ResourceManager.GetString("CH1Ethernet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH1InternalGSM() As String
            Get
                Return ResourceManager.GetString("CH1InternalGSM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH1InternalModem() As String
            Get
                Return ResourceManager.GetString("CH1InternalModem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH1Mbus() As String
            Get
                Return ResourceManager.GetString("CH1Mbus", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH1RS232() As String
            Get
                Return ResourceManager.GetString("CH1RS232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH1TCPIP() As String
            Get
                Return ResourceManager.GetString("CH1TCPIP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH2CS() As String
            Get
                Return ResourceManager.GetString("CH2CS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH2CSRS232() As String
            Get
                Return ResourceManager.GetString("CH2CSRS232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH2CSRS485() As String
            Get
                Return ResourceManager.GetString("CH2CSRS485", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH2RS232() As String
            Get
                Return ResourceManager.GetString("CH2RS232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CH2RS485() As String
            Get
                Return ResourceManager.GetString("CH2RS485", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property chbAnswerSuccess() As String
            Get
                Return ResourceManager.GetString("chbAnswerSuccess", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property chbGSMPIN() As String
            Get
                Return ResourceManager.GetString("chbGSMPIN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property chbPassword() As String
            Get
                Return ResourceManager.GetString("chbPassword", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property chbUserName() As String
            Get
                Return ResourceManager.GetString("chbUserName", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CommWindow() As String
            Get
                Return ResourceManager.GetString("CommWindow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CS() As String
            Get
                Return ResourceManager.GetString("CS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CSRS232() As String
            Get
                Return ResourceManager.GetString("CSRS232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property CSRS485() As String
            Get
                Return ResourceManager.GetString("CSRS485", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ERROR_NETWORK_LOGION_REPETITION() As String
            Get
                Return ResourceManager.GetString("ERROR_NETWORK_LOGION_REPETITION", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Ethernet() As String
            Get
                Return ResourceManager.GetString("Ethernet", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gboCallIdentification() As String
            Get
                Return ResourceManager.GetString("gboCallIdentification", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gboClockControl() As String
            Get
                Return ResourceManager.GetString("gboClockControl", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gboCommunicationTime() As String
            Get
                Return ResourceManager.GetString("gboCommunicationTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gboCommWindowSetting() As String
            Get
                Return ResourceManager.GetString("gboCommWindowSetting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property gboReccurence() As String
            Get
                Return ResourceManager.GetString("gboReccurence", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GeneralCommSettings() As String
            Get
                Return ResourceManager.GetString("GeneralCommSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GeneralSettings() As String
            Get
                Return ResourceManager.GetString("GeneralSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GPRS() As String
            Get
                Return ResourceManager.GetString("GPRS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GPRSConfiguration() As String
            Get
                Return ResourceManager.GetString("GPRSConfiguration", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GPRSInternetConnectionSetup() As String
            Get
                Return ResourceManager.GetString("GPRSInternetConnectionSetup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GPRSTimeWindow() As String
            Get
                Return ResourceManager.GetString("GPRSTimeWindow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Groupbox1() As String
            Get
                Return ResourceManager.GetString("Groupbox1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GSMControlCommands() As String
            Get
                Return ResourceManager.GetString("GSMControlCommands", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property GSMPIN() As String
            Get
                Return ResourceManager.GetString("GSMPIN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IDS_IP_SETTINGS_CU_UNIT() As String
            Get
                Return ResourceManager.GetString("IDS_IP_SETTINGS_CU_UNIT", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IDS_TCP_SETUP_IP_ALIVE_ADDRESS() As String
            Get
                Return ResourceManager.GetString("IDS_TCP_SETUP_IP_ALIVE_ADDRESS", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Initialisation() As String
            Get
                Return ResourceManager.GetString("Initialisation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InitStrings() As String
            Get
                Return ResourceManager.GetString("InitStrings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IntegerBetween() As String
            Get
                Return ResourceManager.GetString("IntegerBetween", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property IntegerError() As String
            Get
                Return ResourceManager.GetString("IntegerError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InternalGSM() As String
            Get
                Return ResourceManager.GetString("InternalGSM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property InternalModem() As String
            Get
                Return ResourceManager.GetString("InternalModem", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblAddrCentralStation() As String
            Get
                Return ResourceManager.GetString("lblAddrCentralStation", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblAddressCU() As String
            Get
                Return ResourceManager.GetString("lblAddressCU", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblAliveInterval() As String
            Get
                Return ResourceManager.GetString("lblAliveInterval", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblAliveIntervalmin() As String
            Get
                Return ResourceManager.GetString("lblAliveIntervalmin", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblAnswerNotProtectedPIN() As String
            Get
                Return ResourceManager.GetString("lblAnswerNotProtectedPIN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblAnswerProtectedPIN() As String
            Get
                Return ResourceManager.GetString("lblAnswerProtectedPIN", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblCallIdentification() As String
            Get
                Return ResourceManager.GetString("lblCallIdentification", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblCommSpeed() As String
            Get
                Return ResourceManager.GetString("lblCommSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblCommSpeed1() As String
            Get
                Return ResourceManager.GetString("lblCommSpeed1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblCommWindowSetting() As String
            Get
                Return ResourceManager.GetString("lblCommWindowSetting", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblCommWindowSetting2() As String
            Get
                Return ResourceManager.GetString("lblCommWindowSetting2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblCTSLine() As String
            Get
                Return ResourceManager.GetString("lblCTSLine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblCUPhyshdlcDevice() As String
            Get
                Return ResourceManager.GetString("lblCUPhyshdlcDevice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblCUPhysIECDevice() As String
            Get
                Return ResourceManager.GetString("lblCUPhysIECDevice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblDialInNr() As String
            Get
                Return ResourceManager.GetString("lblDialInNr", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblDisplayCodeDate() As String
            Get
                Return ResourceManager.GetString("lblDisplayCodeDate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblDisplayCodeTime() As String
            Get
                Return ResourceManager.GetString("lblDisplayCodeTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblDlmsResponse() As String
            Get
                Return ResourceManager.GetString("lblDlmsResponse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblDTRLine() As String
            Get
                Return ResourceManager.GetString("lblDTRLine", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblDuration() As String
            Get
                Return ResourceManager.GetString("lblDuration", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblEndTime() As String
            Get
                Return ResourceManager.GetString("lblEndTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblEveryMonth() As String
            Get
                Return ResourceManager.GetString("lblEveryMonth", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblExtDevice() As String
            Get
                Return ResourceManager.GetString("lblExtDevice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblExternalDevice() As String
            Get
                Return ResourceManager.GetString("lblExternalDevice", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblGatewayIpAddress() As String
            Get
                Return ResourceManager.GetString("lblGatewayIpAddress", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblHDLCAccessProtection() As String
            Get
                Return ResourceManager.GetString("lblHDLCAccessProtection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblIDMode() As String
            Get
                Return ResourceManager.GetString("lblIDMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblIECAccessProtection() As String
            Get
                Return ResourceManager.GetString("lblIECAccessProtection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblIECClockMaster() As String
            Get
                Return ResourceManager.GetString("lblIECClockMaster", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblIECPortSetup() As String
            Get
                Return ResourceManager.GetString("lblIECPortSetup", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblInitialProtocol() As String
            Get
                Return ResourceManager.GetString("lblInitialProtocol", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblInitStringDelay() As String
            Get
                Return ResourceManager.GetString("lblInitStringDelay", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblIntecharTimeout() As String
            Get
                Return ResourceManager.GetString("lblIntecharTimeout", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblIPAddressMode() As String
            Get
                Return ResourceManager.GetString("lblIPAddressMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblIPPort() As String
            Get
                Return ResourceManager.GetString("lblIPPort", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblIptDeviceId() As String
            Get
                Return ResourceManager.GetString("lblIptDeviceId", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblIptPassword() As String
            Get
                Return ResourceManager.GetString("lblIptPassword", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblIptPermanentRedirection() As String
            Get
                Return ResourceManager.GetString("lblIptPermanentRedirection", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblLoginRepetition() As String
            Get
                Return ResourceManager.GetString("lblLoginRepetition", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblLoginRepetitionDelay() As String
            Get
                Return ResourceManager.GetString("lblLoginRepetitionDelay", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblMaxBaudRate() As String
            Get
                Return ResourceManager.GetString("lblMaxBaudRate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblMaxBaudRate1() As String
            Get
                Return ResourceManager.GetString("lblMaxBaudRate1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblMaxConnTime() As String
            Get
                Return ResourceManager.GetString("lblMaxConnTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblMaxIdleTime() As String
            Get
                Return ResourceManager.GetString("lblMaxIdleTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblMode() As String
            Get
                Return ResourceManager.GetString("lblMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblModemCommSpeed() As String
            Get
                Return ResourceManager.GetString("lblModemCommSpeed", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblModemConfig() As String
            Get
                Return ResourceManager.GetString("lblModemConfig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblModemReset() As String
            Get
                Return ResourceManager.GetString("lblModemReset", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblModemReset1() As String
            Get
                Return ResourceManager.GetString("lblModemReset1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblModemSettings() As String
            Get
                Return ResourceManager.GetString("lblModemSettings", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblNetworkID() As String
            Get
                Return ResourceManager.GetString("lblNetworkID", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblNetworkID1() As String
            Get
                Return ResourceManager.GetString("lblNetworkID1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblOperatingMode() As String
            Get
                Return ResourceManager.GetString("lblOperatingMode", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblOperatingMode1() As String
            Get
                Return ResourceManager.GetString("lblOperatingMode1", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblOperatingMode2() As String
            Get
                Return ResourceManager.GetString("lblOperatingMode2", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblParity() As String
            Get
                Return ResourceManager.GetString("lblParity", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblPINonSIM() As String
            Get
                Return ResourceManager.GetString("lblPINonSIM", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblPINStatusRequest() As String
            Get
                Return ResourceManager.GetString("lblPINStatusRequest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblRequest() As String
            Get
                Return ResourceManager.GetString("lblRequest", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblResponse() As String
            Get
                Return ResourceManager.GetString("lblResponse", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblRingsOutsideTW() As String
            Get
                Return ResourceManager.GetString("lblRingsOutsideTW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblRingsWithinTW() As String
            Get
                Return ResourceManager.GetString("lblRingsWithinTW", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblStartBaudRate() As String
            Get
                Return ResourceManager.GetString("lblStartBaudRate", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblStartTime() As String
            Get
                Return ResourceManager.GetString("lblStartTime", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblStartupState() As String
            Get
                Return ResourceManager.GetString("lblStartupState", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblSubnetMask() As String
            Get
                Return ResourceManager.GetString("lblSubnetMask", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property lblTransmitBuffer() As String
            Get
                Return ResourceManager.GetString("lblTransmitBuffer", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property Mbus() As String
            Get
                Return ResourceManager.GetString("Mbus", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ModemConfig() As String
            Get
                Return ResourceManager.GetString("ModemConfig", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ModemConfigIntExt() As String
            Get
                Return ResourceManager.GetString("ModemConfigIntExt", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property ModemInitialisationCommands() As String
            Get
                Return ResourceManager.GetString("ModemInitialisationCommands", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PacketOrientedServiceControlCommands() As String
            Get
                Return ResourceManager.GetString("PacketOrientedServiceControlCommands", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property PINHandling() As String
            Get
                Return ResourceManager.GetString("PINHandling", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RangeError() As String
            Get
                Return ResourceManager.GetString("RangeError", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rboDaily() As String
            Get
                Return ResourceManager.GetString("rboDaily", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rboMonthly() As String
            Get
                Return ResourceManager.GetString("rboMonthly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property rboWeekly() As String
            Get
                Return ResourceManager.GetString("rboWeekly", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RS232() As String
            Get
                Return ResourceManager.GetString("RS232", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property RS485() As String
            Get
                Return ResourceManager.GetString("RS485", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property StringMaxLength() As String
            Get
                Return ResourceManager.GetString("StringMaxLength", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TCPIP() As String
            Get
                Return ResourceManager.GetString("TCPIP", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TimeWindow() As String
            Get
                Return ResourceManager.GetString("TimeWindow", resourceCulture)
            End Get
        End Property

        Friend Shared ReadOnly Property TypeError() As String
            Get
                Return ResourceManager.GetString("TypeError", resourceCulture)
            End Get
        End Property
    End Class
End Namespace
