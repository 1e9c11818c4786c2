' Minimal progress dialog contract: only the title can be updated.
Option Strict On
Option Explicit On
Imports NORLANIA.MAP.Common


#Region "IDlgProgressInfo"

Public Interface IDlgProgressInfo

    Sub UpdateTitle(ByVal aTitle As String)

End Interface

#End Region
