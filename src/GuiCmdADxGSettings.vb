' Builds and fills a tabbed settings dialog for the communication unit, with the set of pages
' chosen by the command's "Option" attribute. CreateDlg adds DynTabPage pages to the one dialog
' held by this object, and each page wraps an IComSettingsType control. SetDlgData loads the
' command's key/value data into every page, then enables and runs each page's rule checks.
' GetDlgData writes the page values back into the same m_CmdValueKeyValue collection. CreateDlg
' has to fill the dialog before the other two can loop over its pages.
Option Explicit On

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.MAP110Client
Imports NORLANIA.dMAP110.Client.BL.CmdHandlerHelper
Imports NORLANIA.dMAP110.Client.BL.DeviceInfos

Imports NORLANIA.dMAP.WPF


Public Class GuiCmdADxGSettings
    Inherits GuiCmdKeyValueReadWriteBase

    ''' <summary>
    ''' One dialog is created per command object and reused on every call. CreateDlg adds pages only
    ''' while it has none, so later calls keep the pages that already exist.
    ''' </summary>
    Private m_dlg As New dlgCommUnitSettings
    ''' <summary>
    ''' Upper-cased with the invariant culture so the Select Case matches whatever casing the
    ''' attribute uses; for example "gprsModem" becomes "GPRSMODEM".
    ''' </summary>
    Private m_sOption As String
    ''' <summary>
    ''' Filled in CreateDlg with channel 2 from DeviceInfos; the coded channel info is fetched
    ''' first.
    ''' </summary>
    Private m_sCUChannel2 As String
    Public Sub New(ByRef aMainFrame As dMAP110, _
                   ByVal aCommandName As String, _
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        ' Dialog Titel kann erst in new() gesetzt werden, da DeviceInfos geladen werden muss
        m_dlg.Text = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
    End Sub

    Protected Overrides Function CreateDlg(ByRef CmdDataSet As DataSet) As Form
        m_dlg.SuspendLayout()
        m_sOption = CommandManager.GetCommandClassAttribute(CommandName, _
                                                            CommandType, _
                                                            "Option").ToUpper(System.Globalization.CultureInfo.InvariantCulture)
        Try
            ' set the CUChannel 2
            DeviceInfos.getCodedCUChannelInfo()
            m_sCUChannel2 = DeviceInfos.getCUChannel(2)

            Dim CardadType As IComSettingsType = Nothing
            ' The GPRSMODEM branch uses this first instance for its opening page without creating
            ' a new one; every other page gets a fresh DynTabPage.
            Dim tabPage As DynTabPage = New DynTabPage
            Dim iIndexCounter As Integer = 0

            ' This guard makes page creation happen once. A second CreateDlg on the same dialog
            ' adds nothing, but it still calls sortTabs and still runs the empty-dialog check.
            If m_dlg.tabCUSettings.TabCount = 0 Then
                Select Case m_sOption
                    Case "GENERAL"
                        ' Each page gets an index through Init, spaced by 10, and sortTabs runs
                        ' after all pages are added. For GENERAL the three pages get 10, 20 and
                        ' 30.
                        iIndexCounter = 10
                        CardadType = New AdvGeneralSettingsControl
                        tabPage = New DynTabPage
                        ' Each page follows the same steps: Init links the page and control, the
                        ' caption is set, the page is added to the tab control, and then InitType
                        ' receives the page, the translation object and the dialog, followed by
                        ' SetDeviceInfo.
                        tabPage.Init(iIndexCounter, CardadType)
                        tabPage.Text = My.Resources.CUStringResource.GeneralSettings
                        m_dlg.tabCUSettings.Controls.Add(tabPage)
                        CardadType.InitType(tabPage, MAP110Client.objTranslation, m_dlg)
                        CardadType.SetDeviceInfo(DeviceInfos)

                        iIndexCounter += 10
                        CardadType = New InitializationControl
                        tabPage = New DynTabPage
                        tabPage.Init(iIndexCounter, CardadType)
                        tabPage.Text = My.Resources.CUStringResource.Initialisation
                        m_dlg.tabCUSettings.Controls.Add(tabPage)
                        CardadType.InitType(tabPage, MAP110Client.objTranslation, m_dlg)
                        CardadType.SetDeviceInfo(DeviceInfos)

                        ' this control is screwed (demands and settings are mixed)
                        iIndexCounter += 10
                        CardadType = New AdvPINHandlerControl
                        tabPage = New DynTabPage
                        tabPage.Init(iIndexCounter, CardadType)
                        tabPage.Text = My.Resources.CUStringResource.AdvPINHandling
                        m_dlg.tabCUSettings.Controls.Add(tabPage)
                        CardadType.InitType(tabPage, MAP110Client.objTranslation, m_dlg)
                        CardadType.SetDeviceInfo(DeviceInfos)

                    Case "GSMMODEM"
                        iIndexCounter = 10
                        CardadType = New AdvModemConfigurationControl
                        tabPage = New DynTabPage
                        tabPage.Init(iIndexCounter, CardadType)
                        tabPage.Text = My.Resources.CUStringResource.ModemConfig
                        ' The modem type is set to GSM before InitType runs, so the control
                        ' already knows it during initialisation.
                        CType(CardadType, AdvModemConfigurationControl).ModemType = ComSettingsTypeControl.ModemTypes.GSM
                        m_dlg.tabCUSettings.Controls.Add(tabPage)
                        CardadType.InitType(tabPage, MAP110Client.objTranslation, m_dlg)
                        CardadType.SetDeviceInfo(DeviceInfos)

                        iIndexCounter += 10

                        ' The index is advanced twice, so the call identification page gets 30
                        ' rather than 20.
                        iIndexCounter += 10
                        CardadType = New AdvCallIdentificationControl
                        tabPage = New DynTabPage
                        tabPage.Init(iIndexCounter, CardadType)
                        tabPage.Text = My.Resources.CUStringResource.AdvCalIdentification
                        m_dlg.tabCUSettings.Controls.Add(tabPage)
                        CardadType.InitType(tabPage, MAP110Client.objTranslation, m_dlg)
                        CardadType.SetDeviceInfo(DeviceInfos)
                    Case "GPRSMODEM"
                        ' GPRS pages start at 12, not 10. The GPRS page is 12 and the first time
                        ' window page is 22. In this branch SetDeviceInfo is called before the
                        ' page is added and before InitType.
                        iIndexCounter = 12
                        CardadType = New AdvGPRSControl
                        tabPage.Init(iIndexCounter, CardadType)
                        tabPage.Text = My.Resources.CUStringResource.GPRSConfiguration
                        CardadType.SetDeviceInfo(DeviceInfos)
                        m_dlg.tabCUSettings.Controls.Add(tabPage)
                        CardadType.InitType(tabPage, MAP110Client.objTranslation, m_dlg)

                        iIndexCounter += 10

                        ' For model "T24+" there are four MultiTimeWindowControl pages with
                        ' indexes 22, 32, 42 and 52, captioned with the suffixes 1 to 4, and the
                        ' internet setup page gets 62. Any other model gets one time window page
                        ' at 22 and the internet setup page at 32.
                        If DeviceInfos.checkModelId("T24+") Then
                            For i As Integer = 0 To 3
                                tabPage = New DynTabPage
                                CardadType = New MultiTimeWindowControl(i)
                                tabPage.Init(iIndexCounter, CardadType)
                                tabPage.Text = My.Resources.CUStringResource.GPRSTimeWindow & " " & (i + 1).ToString
                                CardadType.SetDeviceInfo(DeviceInfos)
                                m_dlg.tabCUSettings.Controls.Add(tabPage)
                                CardadType.InitType(tabPage, MAP110Client.objTranslation, m_dlg)
                                iIndexCounter += 10
                            Next
                        Else
                            tabPage = New DynTabPage
                            CardadType = New TimeWindowControl
                            tabPage.Init(iIndexCounter, CardadType)
                            tabPage.Text = My.Resources.CUStringResource.GPRSTimeWindow
                            CardadType.SetDeviceInfo(DeviceInfos)
                            m_dlg.tabCUSettings.Controls.Add(tabPage)
                            CardadType.InitType(tabPage, MAP110Client.objTranslation, m_dlg)
                            iIndexCounter += 10
                        End If

                        tabPage = New DynTabPage
                        CardadType = New AdvInternetConnectionSetup
                        tabPage.Init(iIndexCounter, CardadType)
                        tabPage.Text = My.Resources.CUStringResource.GPRSInternetConnectionSetup
                        CardadType.SetDeviceInfo(DeviceInfos)
                        m_dlg.tabCUSettings.Controls.Add(tabPage)
                        CardadType.InitType(tabPage, MAP110Client.objTranslation, m_dlg)

                    ' Any other option adds no pages, so the check in Finally throws.
                    Case Else

                End Select
            End If
            m_dlg.sortTabs()

        Catch ex As Exception

        Finally
            ' Layout is resumed before the check, so it is paired with SuspendLayout even when the
            ' Finally block throws.
            m_dlg.ResumeLayout()
            ' Throwing inside Finally raises the message exception whenever the dialog ends up
            ' with no pages, whether or not an error was caught.
            If m_dlg.tabCUSettings.TabCount = 0 Then
                ' Am Ende prüfen ob Controls eingefuegt worden sind
                ' Konnte keine Channels finden
                Throw New Exception(MessageCenter.GetMessage("IDS_ACTUALLY"))
            End If
        End Try

        ' The same m_dlg instance is returned on every call.
        Return m_dlg
    End Function

    ''' <summary>
    ''' Walks the whole control tree depth-first from AControl. Each DynTabPage it finds gets
    ''' CheckRulesAllowed set, and also an immediate ConditionalCheckRules when requested. Recursion
    ''' also goes into the children of each DynTabPage, so nested pages are reached too.
    ''' </summary>
    Private Sub AllowRulesCheck(ByRef AControl As Control, ByVal ImmediatelyPerformACheck As Boolean)
        For Each ctrl As Control In AControl.Controls
            If TypeOf ctrl Is DynTabPage Then
                CType(ctrl, DynTabPage).m_ComSettingsType.CheckRulesAllowed = True
                If ImmediatelyPerformACheck Then
                    CType(ctrl, DynTabPage).m_ComSettingsType.ConditionalCheckRules()
                End If
            End If
            AllowRulesCheck(ctrl, ImmediatelyPerformACheck)
        Next
    End Sub

    ' Ruft AddTabPage des jeweiligen IComSettingsType auf.
    Protected Sub addTabPage(ByVal num As Integer, ByVal value As Integer, Optional ByRef oValues As Collections.Specialized.NameValueCollection = Nothing)
        ' Does nothing when value is zero or negative.
        If value > 0 Then
            Dim CardadType As IComSettingsType = Nothing
            Dim tabPage As DynTabPage = Nothing
            Dim sModem As String = ""

            Select Case num
                Case 1
                    Select Case value
                        Case 1

                        Case Else
                    End Select

                Case 9
            End Select

            CardadType.SetDeviceInfo(DeviceInfos)
            ' create Now the right pages
            m_dlg.tabCUSettings.Controls.Add(tabPage)
            CardadType.InitType(tabPage, MAP110Client.objTranslation, m_dlg)
            CardadType.SetGroupBoxText(sModem)
        End If
    End Sub

    ''' <summary>
    ''' The base data is set first. Then every page loads its values from m_CmdValueKeyValue. Rule
    ''' checking is enabled only after all pages hold their values, and then one explicit check runs
    ''' per page, so the checks see the complete loaded data.
    ''' </summary>
    Protected Overrides Function SetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean
        Dim bRetVal As Boolean
        MyBase.SetDlgData(dlg, CmdDataSet)

        ' Disable the LAyout of DLG
        m_dlg.tabCUSettings.SuspendLayout()
        ' Both the tab control and the dialog are suspended, and they are resumed in the reverse
        ' order in Finally.
        m_dlg.SuspendLayout()

        Try

            ' Every control in tabCUSettings.Controls is cast to DynTabPage by the For Each.
            For Each cTabPage As DynTabPage In m_dlg.tabCUSettings.Controls
                cTabPage.m_ComSettingsType.InitValues(m_CmdValueKeyValue)
            Next

            AllowRulesCheck(m_dlg, False)

            ' Finally check the new created controls
            For Each cTabPage As DynTabPage In m_dlg.tabCUSettings.Controls
                cTabPage.m_ComSettingsType.ConditionalCheckRules()
            Next

            ' Only sets CommandMessage to the output text; the argument is not used.
            SetOutputString(Nothing)

            bRetVal = True
        Catch ex As Exception
            ' Any exception while loading or checking gives False, and layout is still resumed by
            ' Finally.
            bRetVal = False
        Finally
            ' Enable Layout
            m_dlg.ResumeLayout()
            m_dlg.tabCUSettings.ResumeLayout()
        End Try
        Return bRetVal
    End Function

    Protected Overrides Function GetDlgData(ByRef aDlg As Form, ByRef CmdDataSet As DataSet) As Boolean

        ' Each page writes its values into the shared m_CmdValueKeyValue in tab order, and the
        ' function returns True regardless.
        For Each tabPage As DynTabPage In CType(aDlg, dlgCommUnitSettings).tabCUSettings.TabPages
            tabPage.m_ComSettingsType.GetValues(m_CmdValueKeyValue)
        Next
        ' Set the output string after reading the dlg "real" data depended of the tab page type
        SetOutputString(Nothing)
        Return True
    End Function

    ' Output String for CmdLine
    Private Sub SetOutputString(ByRef aDlg As ComboBox)
        ' CommandMessage is set to the command's output text; the ComboBox argument is never read.
        CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName,
                                                                  CommandType,
                                                                  dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
    End Sub
End Class
