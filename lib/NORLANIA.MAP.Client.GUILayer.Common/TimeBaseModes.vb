Namespace NORLANIA.MAP.Client.GUILayer.Common

    ''' <summary>Time base in which buffer timestamps are shown.</summary>
    Public Enum TimeBaseModes
        ''' <summary>Timestamps as the device stored them.</summary>
        UnchangedTimeMode
        ''' <summary>Timestamps converted to local time (daylight saving and deviation applied).</summary>
        LocalTimeMode
    End Enum

End Namespace
