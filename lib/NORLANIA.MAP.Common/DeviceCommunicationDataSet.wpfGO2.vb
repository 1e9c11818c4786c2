Option Strict On

Namespace NORLANIA.MAP.Common

    ' Members of the communication settings used by the IEC emergency readout command (wpfGO2):
    ' the physical port of a channel and its type.
    Partial Public Class DeviceCommunicationDataSet

        ''' <summary>Kind of the physical port a channel goes through.</summary>
        Public Enum PhysicalPortTypeNames
            Serial = 0
            Optical = 1
            Modem = 2
            IP = 3
        End Enum

        ''' <summary>The type of a physical port.</summary>
        Public Class PhysicalPortTypesRow
            Private ReadOnly m_PortType As PhysicalPortTypeNames
            Friend Sub New(ByVal aPortType As PhysicalPortTypeNames)
                m_PortType = aPortType
            End Sub
            Public ReadOnly Property PortType As PhysicalPortTypeNames
                Get
                    Return m_PortType
                End Get
            End Property
        End Class

        ''' <summary>The physical port of a channel, given by the channel's physical interface.</summary>
        Public Class PhysicalPortsRow
            Private ReadOnly m_Channel As CommunicationChannelsRow
            Friend Sub New(ByVal aChannel As CommunicationChannelsRow)
                m_Channel = aChannel
            End Sub
            Public ReadOnly Property PhysicalPortTypesRow As PhysicalPortTypesRow
                Get
                    Select Case m_Channel.PhysicalInterfaceTypeValue
                        Case PhysicalInterfaceTypeNames.NETWORK
                            Return New PhysicalPortTypesRow(PhysicalPortTypeNames.IP)
                        Case PhysicalInterfaceTypeNames.OPTICAL
                            Return New PhysicalPortTypesRow(PhysicalPortTypeNames.Optical)
                        Case PhysicalInterfaceTypeNames.MODEM
                            Return New PhysicalPortTypesRow(PhysicalPortTypeNames.Modem)
                        Case Else
                            Return New PhysicalPortTypesRow(PhysicalPortTypeNames.Serial)
                    End Select
                End Get
            End Property
        End Class

        Partial Public Class CommunicationChannelsRow
            Public ReadOnly Property PhysicalPortsRow As PhysicalPortsRow
                Get
                    Return New PhysicalPortsRow(Me)
                End Get
            End Property
        End Class

    End Class

End Namespace
