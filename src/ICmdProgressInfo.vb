' Lets a command report the progress dialog type it needs, then take a dialog instance.
Option Strict On
Option Explicit On
Imports NORLANIA.MAP.Common


#Region "ICmdProgressInfo"

Public Interface ICmdProgressInfo
    Function GetProgressDialogType() As Type
    Sub SetProgressDialog(ByRef AProgressDialog As IDlgProgressInfo)
End Interface

#End Region
