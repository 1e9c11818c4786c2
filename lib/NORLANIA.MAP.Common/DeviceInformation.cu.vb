Option Strict On

Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ' Members of the device identity used by the communication-unit settings dialogs.
    Partial Public Interface IDeviceInformation
        Function getCodedCUChannelInfo() As String
        Function getCUChannel(ByVal aChannel As Integer) As String
        Function isAdvantisGSM() As Boolean
        Function hasExternalModemSupport() As Boolean
        Function hasGSM() As Boolean
    End Interface

    ''' <summary>
    ''' The channels of a communication unit are coded in the first two digit pairs of its
    ''' configuration ID: pair 1 = channel 1 (1 GSM, 2 GPRS, 3 PSTN modem, 4 Ethernet, 5 RS232,
    ''' 6 M-Bus), pair 2 = channel 2 (1 CS, 2 RS232, 3 RS232 + CS, 4 RS485, 5 RS485 + CS);
    ''' 0 or anything else = no such channel. The sixth character "d" marks an IEC-only unit.
    ''' </summary>
    Partial Public Class DeviceInformation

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

    End Class

End Namespace
