' Contract that moves data into and out of a dialog and updates threshold text per monitor index.
Option Strict On
Option Explicit On

Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common


Public Interface IDemandMonitoringThresholdCalculator

    Sub SetDlgData()
    Sub GetDlgData()


    Function HasMegaScaler() As Boolean
    ''' <summary>
    ''' The text is ByRef, so the implementation may rewrite the caller's string.
    ''' </summary>
    Function UpateThresholdValue(ByVal aMonitorIndex As Integer, ByRef aThresholdText As String) As Boolean

End Interface
