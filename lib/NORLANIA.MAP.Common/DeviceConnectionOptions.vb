Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Options of a device connection: where the object list and the attribute types come from.
    ''' </summary>
    Public Class DeviceConnectionOptions

        ''' <summary>
        ''' Source of the association object list.
        ''' </summary>
        Public Enum ObjectListSources
            FromDevice
            FromDeviceDescription
            FromDScModule
        End Enum

        ''' <summary>
        ''' Source of the attribute data types.
        ''' </summary>
        Public Enum AttributeTypeDefinitionSources
            Device
            DeviceDescription
        End Enum

        Public Property ObjectListSource As ObjectListSources = ObjectListSources.FromDScModule
        Public Property AttributeTypeDefinitionSource As AttributeTypeDefinitionSources = AttributeTypeDefinitionSources.DeviceDescription

        ''' <summary>Calendar in which dates of the connected devices are shown and entered.</summary>
        Public Property CalendarBase As Globalization.Calendar = New Globalization.GregorianCalendar()

    End Class

    ''' <summary>
    ''' A connection that reads and writes a device through its device description.
    ''' </summary>
    Public Interface IDeviceDescriptionConnection2

        ''' <summary>
        ''' What a write does after a failed attribute: stop at once, or stop only when the failed
        ''' attribute belongs to the written set (Matched), or go on.
        ''' </summary>
        Enum WriteAbortingModes
            Immediate
            Matched
            Never
        End Enum

        ''' <summary>
        ''' Whether written values are read back to keep the description in step with the device.
        ''' </summary>
        Enum WriteSynchronisationModes
            None
            Synchronized
        End Enum

        Property WriteAbortingMode As WriteAbortingModes
        Property WriteSynchronisationMode As WriteSynchronisationModes

    End Interface

End Namespace
