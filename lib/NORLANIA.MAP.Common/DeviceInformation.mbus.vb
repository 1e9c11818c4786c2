Option Strict On

Imports System.Globalization

Namespace NORLANIA.MAP.Common

    ' Members of the device identity used by the meter's communication settings and the M-Bus
    ' configuration.
    Partial Public Interface IDeviceInformation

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
    End Interface

    ''' <summary>
    ''' A meter's configuration ID codes its electrical interfaces: character 7 the board of
    ''' electrical interface 1, character 8 the extension board (interface 2), each a digit of
    ''' IDeviceInformation.ElectricalInterface (0 or anything else: none).
    ''' </summary>
    Partial Public Class DeviceInformation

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

    End Class

End Namespace
