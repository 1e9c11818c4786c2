Option Strict On

Imports System.Globalization
Imports System.Text.RegularExpressions

Namespace NORLANIA.MAP.Common

    ''' <summary>Identity of the connected (or loaded) device as the commands see it.</summary>
    Public Interface IDeviceInformation
        ReadOnly Property DlmsDeviceId As String
        ReadOnly Property ModelId As String
        ReadOnly Property Firmware As String
        ReadOnly Property ConfigId As String
        ReadOnly Property SoftwareConfigId As String
        ReadOnly Property TransmittingContacts As String
        ReadOnly Property ModelLabel As String
        ReadOnly Property Calendar As Calendar
        ReadOnly Property IsDlmsDeviceIdValid As Boolean
        ReadOnly Property IsModelIdValid As Boolean
        ReadOnly Property IsFirmwareValid As Boolean
        ReadOnly Property IsConfigIdValid As Boolean
        ReadOnly Property hasLoadProfile As Boolean
        ReadOnly Property has2ndLoadProfile As Boolean
        ReadOnly Property hasStoredValues As Boolean
        ReadOnly Property hasDailySnapshotProfile As Boolean
        ReadOnly Property hasExtendedPowerQuality As Boolean
        ReadOnly Property hasExtendedNetworkMeasurements As Boolean
        ReadOnly Property isJalaaliCalendarBase As Boolean
        Function isCuFirmware() As Boolean
        Function isPicassoFirmware() As Boolean
        Function isVaderFirmware() As Boolean
        Function isFoxFirmware() As Boolean
        Function isFoxFamily() As Boolean
        Function isDiafireFirmware() As Boolean
        Function isAdvantisFirmware() As Boolean
        Function isLanterelFirmware() As Boolean
        Function isOBTENEXFirmware() As Boolean
        Function isDiegoFirmware() As Boolean
        Function getMeterType() As String
        Function checkFirmware(ByVal aRange As String) As Boolean
        Function checkModelId(ByVal aRange As String) As Boolean

        ' Members of the device identity used by the integration-period dialog.
        Function hasDemand() As Boolean
        Function isDiacomFirmware() As Boolean

        ' Members of the device identity used by the communication-unit settings dialogs.
        Function getCodedCUChannelInfo() As String
        Function getCUChannel(ByVal aChannel As Integer) As String
        Function isAdvantisGSM() As Boolean
        Function hasExternalModemSupport() As Boolean
        Function hasGSM() As Boolean

        ' Members of the device identity used by the meter's communication settings and the M-Bus
        ' configuration.

        ''' <summary>The board behind an electrical interface of the meter.</summary>
        Enum ElectricalInterface
            NONE = 0
            RS232_EI = 1
            RS232_POWERED = 2
            CS = 3
            EXTERNAL_CS = 4
            RS485 = 5
            RS422 = 6
            M_BUS = 7
            MBus_SERVICEPORT = 8
        End Enum

        Function getElectricalInterface() As ElectricalInterface
        Function getExtendedBoard() As ElectricalInterface
        Function hasElectricalInterface() As Boolean
        Function hasElectricalInterface2() As Boolean
        Function checkConfigId(ByVal aValue As String, ByVal aPosition As Integer) As Boolean
        Function isSWConfigC7() As Boolean
        Function isVaderV54() As Boolean
        Function isVaderE460Firmware() As Boolean
        Function isVaderOFDMFirmware() As Boolean
        Function RS485HasMaster9BitOrBaudswitch(ByVal aChannelInterface As String) As Boolean
        Function hasWirelessMBus() As Boolean

        ' Members of the device identity used by the primary values / primary data adaption dialogs.
        Function getNetworkType() As String
        Function getConnectionType() As String
        Function hasPrimaryValues() As Boolean
        Function hasLosses() As Boolean
        Function hasTHD() As Boolean
        Function has2Wire() As Boolean
        Function has3Wire() As Boolean
        Function hasDemandMonitoring() As Boolean
        Function hasSummationChannels() As Boolean

        ' Members of the device identity used by the time-of-use and billing-reset dialogs.
        Function isEosFirmware() As Boolean
        Function isFoxFunctionalRangeKorea() As Boolean
        Function isFoxFunctionalRangeTedas() As Boolean
        Function getTouConfiguration(ByRef aSeasonTableItemCount As Integer, ByRef aDayTableCount As Integer,
                                     ByRef aDayTableItemCount As Integer, ByRef anAllDayTablesItemCount As Integer,
                                     ByRef aSpecialDayCount As Integer, ByRef aControlSignalList As String()) As Boolean

        ' Members of the device identity used by the load-control state feature command (wpfGO2).
        ReadOnly Property ConfigIdValueInfos As DeviceIdentityValueInfo

    End Interface

    ''' <summary>
    ''' Device identity built from the answer of a device (or a loaded file).
    ''' Families are told apart by the version code, a letter and two digits at the start of the
    ''' firmware or model ID ("P05", "H03", "D41"): D = communication unit, H = Diafire,
    ''' P = Fox; model IDs starting with "E355" are Vader, other "E" models Picasso.
    ''' Ranges for <see cref="checkFirmware"/>/<see cref="checkModelId"/>: "H03" (same code),
    ''' "H03+" (same letter, number at least 03), "D43-" (at most 43), "D41..D43" (inclusive).
    ''' </summary>
    Public Class DeviceInformation
        Implements IDeviceInformation

        Private ReadOnly m_DlmsDeviceId As String
        Private ReadOnly m_ModelId As String
        Private ReadOnly m_Firmware As String
        Private ReadOnly m_ConfigId As String
        Private ReadOnly m_SoftwareConfigId As String
        Private ReadOnly m_TransmittingContacts As String
        Private m_Calendar As Calendar = New GregorianCalendar()

        Public Sub New(ByVal aDlmsDeviceId As String, ByVal aModelId As String, Optional ByVal aFirmware As String = Nothing,
                       Optional ByVal aConfigId As String = Nothing, Optional ByVal aSoftwareConfigId As String = Nothing,
                       Optional ByVal aTransmittingContacts As String = Nothing)
            m_DlmsDeviceId = aDlmsDeviceId
            m_ModelId = aModelId
            m_Firmware = aFirmware
            m_ConfigId = aConfigId
            m_SoftwareConfigId = aSoftwareConfigId
            m_TransmittingContacts = aTransmittingContacts
        End Sub

        Public Sub New(ByVal aOther As IDeviceInformation)
            Me.New(aOther.DlmsDeviceId, aOther.ModelId, aOther.Firmware, aOther.ConfigId, aOther.SoftwareConfigId, aOther.TransmittingContacts)
            If aOther.Calendar IsNot Nothing Then m_Calendar = aOther.Calendar
        End Sub

        Public ReadOnly Property DlmsDeviceId As String Implements IDeviceInformation.DlmsDeviceId
            Get
                Return m_DlmsDeviceId
            End Get
        End Property
        ''' <summary>Same as <see cref="DlmsDeviceId"/>.</summary>
        Public ReadOnly Property DeviceID As String
            Get
                Return m_DlmsDeviceId
            End Get
        End Property
        Public ReadOnly Property ModelId As String Implements IDeviceInformation.ModelId
            Get
                Return m_ModelId
            End Get
        End Property
        Public ReadOnly Property Firmware As String Implements IDeviceInformation.Firmware
            Get
                Return m_Firmware
            End Get
        End Property
        Public ReadOnly Property FirmwareVersion As String
            Get
                Return m_Firmware
            End Get
        End Property
        Public ReadOnly Property ConfigId As String Implements IDeviceInformation.ConfigId
            Get
                Return m_ConfigId
            End Get
        End Property
        Public ReadOnly Property SoftwareConfigId As String Implements IDeviceInformation.SoftwareConfigId
            Get
                Return m_SoftwareConfigId
            End Get
        End Property
        Public ReadOnly Property TransmittingContacts As String Implements IDeviceInformation.TransmittingContacts
            Get
                Return m_TransmittingContacts
            End Get
        End Property

        ''' <summary>Model ID without its version letters/digits suffix, e.g. "E360G04" gives "E360".</summary>
        Public ReadOnly Property ModelLabel As String Implements IDeviceInformation.ModelLabel
            Get
                Return getMeterType()
            End Get
        End Property

        ''' <summary>Calendar of the device's dates (Gregorian unless set).</summary>
        Public Property Calendar As Calendar Implements IDeviceInformation.Calendar
            Get
                Return m_Calendar
            End Get
            Set(value As Calendar)
                m_Calendar = If(value, New GregorianCalendar())
            End Set
        End Property

        Public ReadOnly Property IsDlmsDeviceIdValid As Boolean Implements IDeviceInformation.IsDlmsDeviceIdValid
            Get
                Return IsValidText(m_DlmsDeviceId)
            End Get
        End Property
        Public ReadOnly Property IsModelIdValid As Boolean Implements IDeviceInformation.IsModelIdValid
            Get
                Return IsValidText(m_ModelId)
            End Get
        End Property
        Public ReadOnly Property IsFirmwareValid As Boolean Implements IDeviceInformation.IsFirmwareValid
            Get
                Return IsValidText(m_Firmware)
            End Get
        End Property
        Public ReadOnly Property IsConfigIdValid As Boolean Implements IDeviceInformation.IsConfigIdValid
            Get
                Return IsValidText(m_ConfigId)
            End Get
        End Property

        Private Shared Function IsValidText(ByVal aText As String) As Boolean
            Return Not String.IsNullOrEmpty(aText) AndAlso aText.Trim().Length > 0 AndAlso aText.Trim() <> "-"
        End Function

#Region " Families and features "
        Private Function FirmwareLetter() As Char
            If String.IsNullOrEmpty(m_Firmware) Then Return Nothing
            Return Char.ToUpperInvariant(m_Firmware.Trim()(0))
        End Function

        Public Function isCuFirmware() As Boolean Implements IDeviceInformation.isCuFirmware
            Return FirmwareLetter() = "D"c
        End Function
        Public Function isFoxFirmware() As Boolean Implements IDeviceInformation.isFoxFirmware
            Return FirmwareLetter() = "P"c
        End Function
        Public Function isFoxFamily() As Boolean Implements IDeviceInformation.isFoxFamily
            Return isFoxFirmware() OrElse (m_ModelId IsNot Nothing AndAlso m_ModelId.StartsWith("P", StringComparison.OrdinalIgnoreCase))
        End Function
        Public Function isDiafireFirmware() As Boolean Implements IDeviceInformation.isDiafireFirmware
            Return FirmwareLetter() = "H"c
        End Function
        Public Function isVaderFirmware() As Boolean Implements IDeviceInformation.isVaderFirmware
            Return m_ModelId IsNot Nothing AndAlso m_ModelId.StartsWith("E355", StringComparison.OrdinalIgnoreCase)
        End Function
        Public Function isPicassoFirmware() As Boolean Implements IDeviceInformation.isPicassoFirmware
            Return m_ModelId IsNot Nothing AndAlso m_ModelId.StartsWith("E", StringComparison.OrdinalIgnoreCase) AndAlso Not isVaderFirmware()
        End Function

        ''' <summary>Communication units of the Advantis line: model ID T23 and later.</summary>
        Public Function isAdvantisFirmware() As Boolean Implements IDeviceInformation.isAdvantisFirmware
            Return checkModelId("T23+")
        End Function

        ''' <summary>
        ''' Model ID prefixes of the Picasso variants that use the second image transfer
        ''' (key = variant name). A model belongs to a variant when its ID starts with the prefix.
        ''' </summary>
        Public Shared ReadOnly PicassoVariantPrefixes As New Dictionary(Of String, String)(StringComparer.OrdinalIgnoreCase) From {
            {"Lanterel", "EL"}, {"OBTENEX", "EO"}, {"Diego", "ED"}}

        Private Function IsPicassoVariant(ByVal aVariant As String) As Boolean
            Dim lPrefix As String = Nothing
            Return m_ModelId IsNot Nothing AndAlso PicassoVariantPrefixes.TryGetValue(aVariant, lPrefix) AndAlso
                   m_ModelId.StartsWith(lPrefix, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function isLanterelFirmware() As Boolean Implements IDeviceInformation.isLanterelFirmware
            Return IsPicassoVariant("Lanterel")
        End Function
        Public Function isOBTENEXFirmware() As Boolean Implements IDeviceInformation.isOBTENEXFirmware
            Return IsPicassoVariant("OBTENEX")
        End Function
        Public Function isDiegoFirmware() As Boolean Implements IDeviceInformation.isDiegoFirmware
            Return IsPicassoVariant("Diego")
        End Function

        ''' <summary>Meters with a load profile: every DLMS meter that is not a communication unit.</summary>
        Public ReadOnly Property hasLoadProfile As Boolean Implements IDeviceInformation.hasLoadProfile
            Get
                Return IsModelIdValid AndAlso Not isCuFirmware()
            End Get
        End Property
        Public ReadOnly Property has2ndLoadProfile As Boolean Implements IDeviceInformation.has2ndLoadProfile
            Get
                Return isFoxFamily() OrElse isPicassoFirmware()
            End Get
        End Property
        Public ReadOnly Property hasStoredValues As Boolean Implements IDeviceInformation.hasStoredValues
            Get
                Return IsModelIdValid AndAlso Not isCuFirmware()
            End Get
        End Property
        Public ReadOnly Property hasDailySnapshotProfile As Boolean Implements IDeviceInformation.hasDailySnapshotProfile
            Get
                Return isPicassoFirmware() OrElse isVaderFirmware()
            End Get
        End Property
        Public ReadOnly Property hasExtendedPowerQuality As Boolean Implements IDeviceInformation.hasExtendedPowerQuality
            Get
                Return isPicassoFirmware() OrElse checkFirmware("H03+")
            End Get
        End Property
        Public ReadOnly Property hasExtendedNetworkMeasurements As Boolean Implements IDeviceInformation.hasExtendedNetworkMeasurements
            Get
                Return isPicassoFirmware()
            End Get
        End Property
        Public ReadOnly Property isJalaaliCalendarBase As Boolean Implements IDeviceInformation.isJalaaliCalendarBase
            Get
                Return TypeOf m_Calendar Is PersianCalendar
            End Get
        End Property

        ''' <summary>Meter type: the leading letters and digits of the model ID ("E360G04" gives "E360").</summary>
        Public Function getMeterType() As String Implements IDeviceInformation.getMeterType
            If String.IsNullOrEmpty(m_ModelId) Then Return String.Empty
            Return Regex.Match(m_ModelId, "^[A-Za-z]*[0-9]*").Value
        End Function

        Public Function checkFirmware(ByVal aRange As String) As Boolean Implements IDeviceInformation.checkFirmware
            Return CheckVersionCode(m_Firmware, aRange)
        End Function

        Public Function checkModelId(ByVal aRange As String) As Boolean Implements IDeviceInformation.checkModelId
            Return CheckVersionCode(m_ModelId, aRange)
        End Function

        ''' <summary>
        ''' Compares the version code at the start of <paramref name="aValue"/> (letters then
        ''' digits, e.g. "H03") with a range: "H03", "H03+", "H03-" or "D41..D43".
        ''' </summary>
        Public Shared Function CheckVersionCode(ByVal aValue As String, ByVal aRange As String) As Boolean
            If String.IsNullOrEmpty(aValue) OrElse String.IsNullOrEmpty(aRange) Then Return False
            Dim lRange As String = aRange.Trim()
            Dim lFrom As String = lRange
            Dim lTo As String = lRange
            If lRange.Contains("..") Then
                Dim lParts As String() = lRange.Split(New String() {".."}, StringSplitOptions.None)
                lFrom = lParts(0) : lTo = lParts(1)
            ElseIf lRange.EndsWith("+", StringComparison.Ordinal) Then
                lFrom = lRange.TrimEnd("+"c) : lTo = Nothing
            ElseIf lRange.EndsWith("-", StringComparison.Ordinal) Then
                lFrom = Nothing : lTo = lRange.TrimEnd("-"c)
            End If
            Dim lPrefix As String = Nothing, lNumber As Integer
            If Not SplitCode(aValue, If(lFrom, lTo).Length, lPrefix, lNumber) Then Return False
            Dim lLowPrefix As String = Nothing, lLow As Integer = Integer.MinValue
            Dim lHighPrefix As String = Nothing, lHigh As Integer = Integer.MaxValue
            If lFrom IsNot Nothing AndAlso Not SplitCode(lFrom, lFrom.Length, lLowPrefix, lLow) Then Return False
            If lTo IsNot Nothing AndAlso Not SplitCode(lTo, lTo.Length, lHighPrefix, lHigh) Then Return False
            Dim lRangePrefix As String = If(lLowPrefix, lHighPrefix)
            If Not String.Equals(lPrefix, lRangePrefix, StringComparison.OrdinalIgnoreCase) Then Return False
            Return lNumber >= lLow AndAlso lNumber <= lHigh
        End Function

        Private Shared Function SplitCode(ByVal aText As String, ByVal aLength As Integer, ByRef aPrefix As String, ByRef aNumber As Integer) As Boolean
            Dim lMatch As Match = Regex.Match(aText.Trim(), "^([A-Za-z]+)([0-9]+)")
            If Not lMatch.Success Then Return False
            aPrefix = lMatch.Groups(1).Value
            Dim lDigits As String = lMatch.Groups(2).Value
            Dim lDigitCount As Integer = Math.Max(1, aLength - aPrefix.Length)
            If lDigits.Length > lDigitCount Then lDigits = lDigits.Substring(0, lDigitCount)
            Return Integer.TryParse(lDigits, NumberStyles.None, CultureInfo.InvariantCulture, aNumber)
        End Function
#End Region

        Public Overrides Function ToString() As String
            Return String.Format(CultureInfo.InvariantCulture, "{0} {1} {2}", m_DlmsDeviceId, m_ModelId, m_Firmware).Trim()
        End Function

        ''' <summary>
        ''' Meters that measure demand (integration period, restart options): every meter that is
        ''' not a communication unit.
        ''' </summary>
        Public Function hasDemand() As Boolean Implements IDeviceInformation.hasDemand
            Return IsModelIdValid AndAlso Not isCuFirmware()
        End Function

        ''' <summary>DIACOM line: EOS meters of model or firmware B31 and later.</summary>
        Public Function isDiacomFirmware() As Boolean Implements IDeviceInformation.isDiacomFirmware
            Return checkModelId("B31+") OrElse checkFirmware("B31+")
        End Function

        ''' <summary>
        ''' The channels of a communication unit are coded in the first two digit pairs of its
        ''' configuration ID: pair 1 = channel 1 (1 GSM, 2 GPRS, 3 PSTN modem, 4 Ethernet, 5 RS232,
        ''' 6 M-Bus), pair 2 = channel 2 (1 CS, 2 RS232, 3 RS232 + CS, 4 RS485, 5 RS485 + CS);
        ''' 0 or anything else = no such channel. The sixth character "d" marks an IEC-only unit.
        ''' </summary>

        Private Shared ReadOnly s_Channel1Types As String() = {"", "GSM", "GPRS", "MODEM", "TCP", "RS232", "M-BUS"}
        Private Shared ReadOnly s_Channel2Types As String() = {"", "CS", "RS232", "RS232CS", "RS485", "RS485CS"}

        Private Function ChannelCode(ByVal aChannel As Integer, ByVal aCount As Integer) As Integer
            Dim lStart As Integer = (aChannel - 1) * 2
            If m_ConfigId Is Nothing OrElse m_ConfigId.Length < lStart + 2 Then Return 0
            Dim lCode As Integer
            If Not Integer.TryParse(m_ConfigId.Substring(lStart, 2), NumberStyles.None, CultureInfo.InvariantCulture, lCode) Then Return 0
            If lCode < 0 OrElse lCode >= aCount Then Return 0
            Return lCode
        End Function

        ''' <summary>
        ''' Type of channel 1 ("GSM", "GPRS", "MODEM", "TCP", "RS232", "M-BUS") or channel 2
        ''' ("CS", "RS232", "RS232CS", "RS485", "RS485CS"); "" when the unit has no such channel.
        ''' </summary>
        Public Function getCUChannel(ByVal aChannel As Integer) As String Implements IDeviceInformation.getCUChannel
            Select Case aChannel
                Case 1
                    Return s_Channel1Types(ChannelCode(1, s_Channel1Types.Length))
                Case 2
                    Return s_Channel2Types(ChannelCode(2, s_Channel2Types.Length))
                Case Else
                    Return ""
            End Select
        End Function

        ''' <summary>
        ''' The settings tabs the unit's channels call for, one digit each (0 = none), read from
        ''' the last digit to the first: modem (1/3 modem, 2 GSM with PIN, 4 external device),
        ''' adapter ADP, internal channel 1 (1 GSM, 2 PSTN, 4 Ethernet), M-Bus, RS232, TCP/IP
        ''' (1 internal, 2 external device), channel 2 RS232 (1 CS + RS232, 2 CS, 3 RS232) and
        ''' channel 2 RS485 (1 CS + RS485, 2 RS485).
        ''' </summary>
        Public Function getCodedCUChannelInfo() As String Implements IDeviceInformation.getCodedCUChannelInfo
            Dim lModem, lAdp, lInternal, lMBus, lRS232, lTcpIp, lCh2RS232, lCh2RS485 As Integer
            lAdp = If(isCuFirmware() OrElse isAdvantisFirmware(), 1, 0)
            Select Case getCUChannel(1)
                Case "GSM", "GPRS"
                    lModem = 2 : lInternal = 1 : lTcpIp = 1
                Case "MODEM"
                    lModem = 1 : lInternal = 2
                Case "TCP"
                    lInternal = 4 : lTcpIp = 1
                Case "RS232"
                    lModem = 4 : lRS232 = 1 : lTcpIp = 2
                Case "M-BUS"
                    lModem = 4 : lMBus = 1
            End Select
            Select Case getCUChannel(2)
                Case "RS232CS" : lCh2RS232 = 1
                Case "CS" : lCh2RS232 = 2
                Case "RS232" : lCh2RS232 = 3
                Case "RS485CS" : lCh2RS485 = 1
                Case "RS485" : lCh2RS485 = 2
            End Select
            Return String.Concat(lCh2RS485, lCh2RS232, lTcpIp, lRS232, lMBus, lInternal, lAdp, lModem)
        End Function

        ''' <summary>A unit of the GSM line (model T23 and later) whose channel 1 is GSM or GPRS.</summary>
        Public Function isAdvantisGSM() As Boolean Implements IDeviceInformation.isAdvantisGSM
            Return isAdvantisFirmware() AndAlso hasGSM()
        End Function

        ''' <summary>Channel 1 of the unit is a GSM or GPRS modem.</summary>
        Public Function hasGSM() As Boolean Implements IDeviceInformation.hasGSM
            Dim lChannel As String = getCUChannel(1)
            Return lChannel = "GSM" OrElse lChannel = "GPRS"
        End Function

        ''' <summary>The unit's serial channels can drive an external modem unless it is IEC only.</summary>
        Public Function hasExternalModemSupport() As Boolean Implements IDeviceInformation.hasExternalModemSupport
            Return Not (m_ConfigId IsNot Nothing AndAlso m_ConfigId.Length > 5 AndAlso m_ConfigId(5) = "d"c)
        End Function

        ''' <summary>
        ''' A meter's configuration ID codes its electrical interfaces: character 7 the board of
        ''' electrical interface 1, character 8 the extension board (interface 2), each a digit of
        ''' IDeviceInformation.ElectricalInterface (0 or anything else: none).
        ''' </summary>

        Public Const ELECTRICAL_INTERFACE_POSITION As Integer = 7
        Public Const EXTENDED_BOARD_POSITION As Integer = 8

        Private Function BoardAt(ByVal aPosition As Integer) As IDeviceInformation.ElectricalInterface
            If m_ConfigId Is Nothing OrElse m_ConfigId.Length < aPosition Then Return IDeviceInformation.ElectricalInterface.NONE
            Dim lCode As Integer = AscW(m_ConfigId(aPosition - 1)) - AscW("0"c)
            If lCode < 0 OrElse lCode > IDeviceInformation.ElectricalInterface.MBus_SERVICEPORT Then Return IDeviceInformation.ElectricalInterface.NONE
            Return CType(lCode, IDeviceInformation.ElectricalInterface)
        End Function

        Public Function getElectricalInterface() As IDeviceInformation.ElectricalInterface Implements IDeviceInformation.getElectricalInterface
            Return BoardAt(ELECTRICAL_INTERFACE_POSITION)
        End Function

        Public Function getExtendedBoard() As IDeviceInformation.ElectricalInterface Implements IDeviceInformation.getExtendedBoard
            Return BoardAt(EXTENDED_BOARD_POSITION)
        End Function

        Public Function hasElectricalInterface() As Boolean Implements IDeviceInformation.hasElectricalInterface
            Return getElectricalInterface() <> IDeviceInformation.ElectricalInterface.NONE
        End Function

        Public Function hasElectricalInterface2() As Boolean Implements IDeviceInformation.hasElectricalInterface2
            Return getExtendedBoard() <> IDeviceInformation.ElectricalInterface.NONE
        End Function

        ''' <summary>True when the configuration ID has aValue at position aPosition (1 = first character).</summary>
        Public Function checkConfigId(ByVal aValue As String, ByVal aPosition As Integer) As Boolean Implements IDeviceInformation.checkConfigId
            If String.IsNullOrEmpty(aValue) OrElse m_ConfigId Is Nothing OrElse aPosition < 1 OrElse m_ConfigId.Length < aPosition + aValue.Length - 1 Then Return False
            Return String.Equals(m_ConfigId.Substring(aPosition - 1, aValue.Length), aValue, StringComparison.Ordinal)
        End Function

        ''' <summary>Software configuration C7: the optical port speaks DLMS only.</summary>
        Public Function isSWConfigC7() As Boolean Implements IDeviceInformation.isSWConfigC7
            Return m_SoftwareConfigId IsNot Nothing AndAlso m_SoftwareConfigId.IndexOf("C7", StringComparison.OrdinalIgnoreCase) >= 0
        End Function

        ''' <summary>E355 firmware of the V54 line (firmware version starting with "V54").</summary>
        Public Function isVaderV54() As Boolean Implements IDeviceInformation.isVaderV54
            Return isVaderFirmware() AndAlso m_Firmware IsNot Nothing AndAlso m_Firmware.StartsWith("V54", StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function isVaderE460Firmware() As Boolean Implements IDeviceInformation.isVaderE460Firmware
            Return m_ModelId IsNot Nothing AndAlso m_ModelId.StartsWith("E460", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>E355 with power-line (OFDM) communication: model ID E355O...</summary>
        Public Function isVaderOFDMFirmware() As Boolean Implements IDeviceInformation.isVaderOFDMFirmware
            Return m_ModelId IsNot Nothing AndAlso m_ModelId.StartsWith("E355O", StringComparison.OrdinalIgnoreCase)
        End Function

        ''' <summary>RS485 masters with 9-bit mode or baud-rate switching: model ID D40 and later.</summary>
        Public Function RS485HasMaster9BitOrBaudswitch(ByVal aChannelInterface As String) As Boolean Implements IDeviceInformation.RS485HasMaster9BitOrBaudswitch
            Return checkModelId("D40+")
        End Function

        ''' <summary>E355 with a wireless M-Bus port: software configuration naming "WM".</summary>
        Public Function hasWirelessMBus() As Boolean Implements IDeviceInformation.hasWirelessMBus
            Return isVaderFirmware() AndAlso m_SoftwareConfigId IsNot Nothing AndAlso m_SoftwareConfigId.IndexOf("WM", StringComparison.OrdinalIgnoreCase) >= 0
        End Function

        ''' <summary>
        ''' The network letter of the model ID: the letter following the meter type ("E650C05"
        ''' gives "C" = one measuring element, "F" = 3-wire with two elements, "A" = 4-wire);
        ''' empty when the model ID has none.
        ''' </summary>
        Public Function getNetworkType() As String Implements IDeviceInformation.getNetworkType
            If String.IsNullOrEmpty(ModelId) Then Return String.Empty
            Dim lType As String = getMeterType()
            If ModelId.Length > lType.Length AndAlso Char.IsLetter(ModelId(lType.Length)) Then
                Return Char.ToUpperInvariant(ModelId(lType.Length)).ToString()
            End If
            Return String.Empty
        End Function

        ''' <summary>
        ''' The connection type: the digit after the network letter of the model ID ("E650C05"
        ''' gives "0"; "5" = transformer-operated meter without voltage transformer).
        ''' </summary>
        Public Function getConnectionType() As String Implements IDeviceInformation.getConnectionType
            Dim lIndex As Integer = getMeterType().Length + getNetworkType().Length
            If getNetworkType() = "" OrElse ModelId.Length <= lIndex OrElse Not Char.IsDigit(ModelId(lIndex)) Then Return String.Empty
            Return ModelId(lIndex).ToString()
        End Function

        ''' <summary>Meters whose registers can show primary (transformer) values: every meter with a network letter that is no communication unit.</summary>
        Public Function hasPrimaryValues() As Boolean Implements IDeviceInformation.hasPrimaryValues
            Return IsModelIdValid AndAlso Not isCuFirmware() AndAlso getNetworkType() <> ""
        End Function

        ''' <summary>Transformer loss compensation: meters with primary values of the Picasso line.</summary>
        Public Function hasLosses() As Boolean Implements IDeviceInformation.hasLosses
            Return hasPrimaryValues() AndAlso isPicassoFirmware()
        End Function

        ''' <summary>Total harmonic distortion registers: the meters with extended power quality.</summary>
        Public Function hasTHD() As Boolean Implements IDeviceInformation.hasTHD
            Return hasExtendedPowerQuality
        End Function

        ''' <summary>One measuring element (network type "C").</summary>
        Public Function has2Wire() As Boolean Implements IDeviceInformation.has2Wire
            Return getNetworkType() = "C"
        End Function

        ''' <summary>Three-wire network with two measuring elements (network type "F").</summary>
        Public Function has3Wire() As Boolean Implements IDeviceInformation.has3Wire
            Return getNetworkType() = "F"
        End Function

        ''' <summary>Demand threshold monitoring: the meters that measure demand and have primary values.</summary>
        Public Function hasDemandMonitoring() As Boolean Implements IDeviceInformation.hasDemandMonitoring
            Return hasDemand() AndAlso hasPrimaryValues()
        End Function

        ''' <summary>Summation channels (meters that add up the energy of other meters): the Picasso line.</summary>
        Public Function hasSummationChannels() As Boolean Implements IDeviceInformation.hasSummationChannels
            Return isPicassoFirmware()
        End Function

        ''' <summary>Control signal names of the TOU day tables of DLMS meters.</summary>
        Public Shared ReadOnly TouControlSignals As String() = {"E1", "E2", "E3", "E4", "E5", "E6", "P1", "P2", "P3", "P4", "P5", "P6", "K1", "K2", "K3", "Spec"}

        ''' <summary>EOS line: firmware version code letter "B" (e.g. "B14").</summary>
        Public Function isEosFirmware() As Boolean Implements IDeviceInformation.isEosFirmware
            Return FirmwareLetter() = "B"c
        End Function

        ''' <summary>
        ''' Functional range of a Fox meter: the software configuration ID starts with the range
        ''' code ("KOR..." Korea, "TED..." Tedas).
        ''' </summary>
        Private Function IsFoxFunctionalRange(ByVal aRangeCode As String) As Boolean
            Return isFoxFamily() AndAlso Not String.IsNullOrEmpty(m_SoftwareConfigId) AndAlso
                   m_SoftwareConfigId.Trim().StartsWith(aRangeCode, StringComparison.OrdinalIgnoreCase)
        End Function

        Public Function isFoxFunctionalRangeKorea() As Boolean Implements IDeviceInformation.isFoxFunctionalRangeKorea
            Return IsFoxFunctionalRange("KOR")
        End Function

        Public Function isFoxFunctionalRangeTedas() As Boolean Implements IDeviceInformation.isFoxFunctionalRangeTedas
            Return IsFoxFunctionalRange("TED")
        End Function

        ''' <summary>
        ''' Size limits of the TOU calendar of the device: season table entries, day tables,
        ''' switching points per day table and over all day tables, special days and the control
        ''' signal names. False (and nothing set) when the device has no TOU calendar
        ''' (communication units, unknown model).
        ''' </summary>
        Public Function getTouConfiguration(ByRef aSeasonTableItemCount As Integer, ByRef aDayTableCount As Integer,
                                            ByRef aDayTableItemCount As Integer, ByRef anAllDayTablesItemCount As Integer,
                                            ByRef aSpecialDayCount As Integer, ByRef aControlSignalList As String()) As Boolean Implements IDeviceInformation.getTouConfiguration
            If Not IsModelIdValid OrElse isCuFirmware() Then Return False
            If isPicassoFirmware() OrElse isVaderFirmware() Then
                aSeasonTableItemCount = 12 : aDayTableCount = 12 : aDayTableItemCount = 12 : aSpecialDayCount = 64
            Else
                aSeasonTableItemCount = 8 : aDayTableCount = 8 : aDayTableItemCount = 10 : aSpecialDayCount = 32
            End If
            anAllDayTablesItemCount = aDayTableCount * aDayTableItemCount
            aControlSignalList = CType(TouControlSignals.Clone(), String())
            Return True
        End Function

        Public ReadOnly Property ConfigIdValueInfos As DeviceIdentityValueInfo Implements IDeviceInformation.ConfigIdValueInfos
            Get
                Return New DeviceIdentityValueInfo(m_ConfigId)
            End Get
        End Property

    End Class

    ''' <summary>
    ''' An identity value as the device gave it and as it is shown: VisibleValue is the value
    ''' with its segments separated by "." as the device reports it; Nothing when the device gave none.
    ''' </summary>
    Public Class DeviceIdentityValueInfo

        Private ReadOnly m_Value As String

        Public Sub New(ByVal aValue As String)
            m_Value = aValue
        End Sub

        Public ReadOnly Property VisibleValue As String
            Get
                If String.IsNullOrEmpty(m_Value) Then Return Nothing
                Return m_Value.Trim()
            End Get
        End Property

    End Class

End Namespace
