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
    End Class

End Namespace
