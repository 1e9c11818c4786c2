' Contract for a reset dialog that exchanges values with a CmdKeyValueDataSet and is shown through
' ShowResetDialog, which returns a DialogResult.
Option Strict On
Option Explicit On
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common


#Region "IBaseResetDlg"
Public Interface IBaseResetDlg

    ''' <summary>
    ''' Both value methods take the dataset ByRef, so an implementation may replace the caller's
    ''' instance.
    ''' </summary>
    Sub SetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
    Sub GetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)

    Function ShowResetDialog() As DialogResult

End Interface
#End Region
