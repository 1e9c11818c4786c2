' Contract for a settings part placed on a DynTabPage. InitType gives it the page, translation and
' form. InitValues loads it from a CmdKeyValueDataSet, and GetValues writes it back and reports a
' Boolean.
Option Strict On
Option Explicit On

Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common

Public Interface IComSettingsType

    Property CheckRulesAllowed() As Boolean

    Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
    Sub InitValues(ByRef aValues As CmdKeyValueDataSet)

    Sub SetGroupBoxText(ByVal vText As String)
    Sub ConditionalCheckRules()

    Sub SetDeviceInfo(ByVal ADeviceInfo As IDeviceInformation)

    ''' <summary>
    ''' aValues is passed ByVal, so the caller's reference cannot be replaced, though the dataset's
    ''' contents can change.
    ''' </summary>
    Function GetValues(ByVal aValues As CmdKeyValueDataSet) As Boolean

End Interface
