' Builds the communication-unit settings dialog for two kinds of command. Each kind is a key/value
' read-write command that fills one dlgCommUnitSettings with DynTabPage tabs. CreateDlg decides
' which tabs exist: the init-strings command uses a firmware check, and the general command uses
' the coded channel string plus the "Option" command attribute. AddTabPage pairs each tab with an
' IComSettingsType control. SetDlgData then has every tab load its values from m_CmdValueKeyValue
' and enables and runs its rule checks, and GetDlgData has every tab write its edits back into
' that same key/value set. The dialog is a field, so all three steps work on the same tab
' instances.
Imports NORLANIA.dMAP110.Common
Imports System.Windows.Forms
Imports System.Runtime.InteropServices

''' <summary>
''' Variant whose tabs all hold initialization command strings through InitializationControlEx: a
''' modem-init tab always, plus GSM-control and packet-service tabs on matching firmware.
''' </summary>
Public Class GuiCmdCUInitStrings
    Inherits GuiCmdKeyValueReadWriteBase
    ''' <summary>
    ''' One dialog per command instance; CreateDlg fills it, and SetDlgData and GetDlgData later
    ''' read the same tabs.
    ''' </summary>
    Private m_dlg As New dlgCommUnitSettings
    Private m_sOption As String
    Private m_sCUChannel2 As String

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function CreateDlg(ByRef CmdDataSet As System.Data.DataSet) As Form
        m_dlg.SuspendLayout()
        ' Upper-casing with the invariant culture makes the attribute value independent of the
        ' user's locale.
        m_sOption = CommandManager.GetCommandClassAttribute(Me.CommandName, Me.CommandType, "Option").ToUpper(System.Globalization.CultureInfo.InvariantCulture)
        Try

            m_sCUChannel2 = Me.DeviceInfos.getCUChannel(2)

            ' aValue is 1, which is above zero, so this tab is always added; its page index is 1 *
            ' 10 + 2 = 12.
            AddTabPage(1, 1, InitializationControlEx.InitializationTypes.ModemInit, m_CmdValueKeyValue)

            ' The GSM and service tabs (page indices 22 and 32) are added only when checkFirmware
            ' accepts the given pattern.
            If (Me.DeviceInfos.checkFirmware("D81..D89")) Then
                AddTabPage(2, 1, InitializationControlEx.InitializationTypes.GSMControl, m_CmdValueKeyValue)
                AddTabPage(3, 1, InitializationControlEx.InitializationTypes.ServiceControl, m_CmdValueKeyValue)
            End If

            ' Runs once, after all tabs exist, so the order of the AddTabPage calls above does not
            ' matter to it.
            m_dlg.sortTabs()

        Catch ex As Exception
        Finally

            ' Title, layout resume and rule enabling sit in Finally so they run even when a step
            ' above fails. Because the Catch is empty, such a failure is absorbed, and only the
            ' tab count test below decides whether the dialog is rejected.
            m_dlg.Text = DlgTitle
            m_dlg.ResumeLayout()
            ' True both enables rule checking on every tab and runs its conditional checks at
            ' once, here at creation time and before SetDlgData loads any values.
            AllowRulesCheck(m_dlg, True)

            ' A dialog without tabs is rejected with a message-text exception in place of the
            ' Return, whether or not the Try body failed.
            If m_dlg.tabCUSettings.TabCount = 0 Then
                Throw New Exception(MessageCenter.GetMessage("IDS_ACTUALLY"))
            End If

        End Try

        Return m_dlg

    End Function

    ''' <summary>
    ''' Walks the whole control tree depth-first from AControl, because a DynTabPage may sit at any
    ''' depth. Each DynTabPage found gets CheckRulesAllowed set, and when ImmediatelyPerformACheck
    ''' is True its ConditionalCheckRules runs at once. A control without children ends its branch
    ''' of the recursion.
    ''' </summary>
    Private Sub AllowRulesCheck(ByRef AControl As Control, ByVal ImmediatelyPerformACheck As Boolean)
        For Each churchCheckRules As Windows.Forms.Control In AControl.Controls
            Dim DynTab As DynTabPage = TryCast(churchCheckRules, DynTabPage)
            If Not IsNothing(DynTab) Then
                DynTab.m_ComSettingsType.CheckRulesAllowed = True
                If ImmediatelyPerformACheck Then
                    DynTab.m_ComSettingsType.ConditionalCheckRules()
                End If
            End If

            'Recursive Call
            AllowRulesCheck(churchCheckRules, ImmediatelyPerformACheck)

        Next
    End Sub

    ''' <summary>
    ''' Adds one InitializationControlEx tab when aValue is positive; zero or below adds nothing.
    ''' aNum only sets the page index aNum * 10 + 2, and aValues is not read here.
    ''' </summary>
    Protected Sub AddTabPage(ByVal aNum As Integer, ByVal aValue As Integer, ByVal aInitializationType As InitializationControlEx.InitializationTypes, Optional ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet = Nothing)
        Dim ctl As IComSettingsType
        Dim dyn As DynTabPage

        If (aValue > 0) Then
            ctl = New InitializationControlEx(aInitializationType)
            dyn = New DynTabPage
            dyn.Init(aNum * 10 + 2, ctl)
            Select Case aInitializationType
                Case InitializationControlEx.InitializationTypes.ModemInit
                    dyn.Text = My.Resources.CUStringResource.ModemInitialisationCommands
                Case InitializationControlEx.InitializationTypes.GSMControl
                    dyn.Text = My.Resources.CUStringResource.GSMControlCommands
                Case InitializationControlEx.InitializationTypes.ServiceControl
                    dyn.Text = My.Resources.CUStringResource.PacketOrientedServiceControlCommands
            End Select
            ' Device info is set before the tab joins the dialog. InitType runs only after the tab
            ' is inside tabCUSettings and receives the tab, the translation object and the dialog.
            ctl.SetDeviceInfo(Me.DeviceInfos)
            Me.m_dlg.tabCUSettings.Controls.Add(dyn)
            ctl.InitType(dyn, MAP110Client.objTranslation, m_dlg)
        End If
    End Sub


    ''' <summary>
    ''' Loads values in a fixed order. The base class runs first, then each tab's InitValues from
    ''' m_CmdValueKeyValue, then rule checking is enabled without an immediate check, then
    ''' ConditionalCheckRules runs once per top-level tab, so no tab checks its rules while other
    ''' tabs are still unloaded. If the base returns False, the function ends without a Return and
    ''' yields False; any exception also yields False.
    ''' </summary>
    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        m_dlg.tabCUSettings.SuspendLayout()
        m_dlg.SuspendLayout()
        Try
            Dim ok As Boolean = MyBase.SetDlgData(aDlg, CmdDataSet)
            If ok Then
                ' Every direct child of tabCUSettings is cast to DynTabPage by this loop.
                For Each daTab As DynTabPage In m_dlg.tabCUSettings.Controls
                    daTab.m_ComSettingsType.InitValues(m_CmdValueKeyValue)
                Next
                AllowRulesCheck(m_dlg, False)

                For Each daTab As DynTabPage In m_dlg.tabCUSettings.Controls
                    daTab.m_ComSettingsType.ConditionalCheckRules()
                Next
                Return True
            End If
        Catch ex As Exception
            Return False
        Finally
            ' Layout resumes in the reverse order of suspension, after both success and failure.
            m_dlg.ResumeLayout()
            m_dlg.tabCUSettings.ResumeLayout()
        End Try
    End Function


    ''' <summary>
    ''' Each tab page writes its current values into the shared m_CmdValueKeyValue; the function
    ''' returns True in every case that completes.
    ''' </summary>
    Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean

        For Each DynTabPage As DynTabPage In CType(aDlg, dlgCommUnitSettings).tabCUSettings.TabPages
            DynTabPage.m_ComSettingsType.GetValues(m_CmdValueKeyValue)
        Next

        Return True

    End Function

    Private Sub SetOutputString()
        Me.CommandMessage = CommandText
    End Sub

End Class


''' <summary>
''' Variant that derives its tabs from the coded channel string and the Option attribute. It chooses
''' among modem, PIN, ADP, channel, TCP/IP, GPRS, RS232/RS485 and general-settings controls.
''' </summary>
Public Class GuiCmdCUSettings
    Inherits GuiCmdKeyValueReadWriteBase
    Private m_dlg As New dlgCommUnitSettings
    Private m_sOption As String
    Private m_sCUChannel2 As String

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function CreateDlg(ByRef CmdDataSet As System.Data.DataSet) As Form
        m_dlg.SuspendLayout()
        ' Upper-casing lets the Select on m_sOption below match its upper-case literals whatever
        ' case the attribute uses.
        m_sOption = CommandManager.GetCommandClassAttribute(Me.CommandName, Me.CommandType, "Option").ToUpper(System.Globalization.CultureInfo.InvariantCulture)
        Try
            ' Each character of this string is read as one digit that selects the variant for one
            ' position, starting with the rightmost character.
            Dim Devcfg As String = Me.DeviceInfos.getCodedCUChannelInfo()
            ' Read once here; AddTabPage consults it later for positions 7 and 8.
            m_sCUChannel2 = Me.DeviceInfos.getCUChannel(2)

            ' Tabs are built only while tabCUSettings is empty, so a second CreateDlg on the same
            ' instance reuses the existing tabs and does not add duplicates.
            If m_dlg.tabCUSettings.TabCount = 0 Then
                If m_sOption = "GENERAL" Then
                    ' General settings are added before the loop; position 9 gives the tab page
                    ' index 1.
                    AddTabPage(9, 1)
                End If

                Dim k As Integer
                ' The position number is Devcfg.Length - k, counted from the left and starting at
                ' 1. With an eight-character string, k = 7 gives position 1 (modem), k = 6 gives
                ' position 2 (ADP) and k = 2 gives position 6 (TCP/IP). The GENERAL set k = 5, 4,
                ' 3, 1, 0 gives positions 3, 4, 5, 7 and 8. A digit 0 adds no tab, and a non-digit
                ' makes CInt throw into the empty Catch.
                For k = Devcfg.Length - 1 To 0 Step -1

                    Select Case m_sOption
                        Case "ADP"
                            If (k = 6) Then
                                AddTabPage(Devcfg.Length - k, CInt(Devcfg.Substring(k, 1)))
                            End If

                        Case "MODEM"
                            If (k = 7) Then
                                AddTabPage(Devcfg.Length - k, CInt(Devcfg.Substring(k, 1)), m_CmdValueKeyValue)
                            End If

                        Case "GENERAL"
                            If (k = 5 OrElse k = 4 OrElse k = 3 OrElse k = 1 OrElse k = 0) Then
                                AddTabPage(Devcfg.Length - k, CInt(Devcfg.Substring(k, 1)))
                            End If

                        Case "TCPIP"
                            If (k = 2) Then
                                AddTabPage(Devcfg.Length - k, CInt(Devcfg.Substring(k, 1)), m_CmdValueKeyValue)
                            End If

                        ' Any other option adds a tab for every position and passes the key/value
                        ' set along, so positions 1 and 6 can read their ExternalDevice entries.
                        Case Else
                            AddTabPage(Devcfg.Length - k, CInt(Devcfg.Substring(k, 1)), m_CmdValueKeyValue)
                    End Select
                Next
            End If

            m_dlg.sortTabs()

        Catch ex As Exception
        Finally
            ' Rule checking is not enabled at this point; SetDlgData enables it after the values
            ' are loaded.
            m_dlg.ResumeLayout()

            ' Exceptions inside the Try are absorbed, so this empty-tab test alone decides whether
            ' CreateDlg fails.
            If m_dlg.tabCUSettings.TabCount = 0 Then
                Throw New Exception(MessageCenter.GetMessage("IDS_ACTUALLY"))
            End If

        End Try

        Return m_dlg

    End Function

    ''' <summary>
    ''' Same recursive walk as in the init-strings variant, except that it tests with TypeOf before
    ''' casting.
    ''' </summary>
    Private Sub AllowRulesCheck(ByRef AControl As Control, ByVal ImmediatelyPerformACheck As Boolean)
        For Each churchCheckRules As Windows.Forms.Control In AControl.Controls
            If TypeOf churchCheckRules Is DynTabPage Then
                CType(churchCheckRules, DynTabPage).m_ComSettingsType.CheckRulesAllowed = True
                If ImmediatelyPerformACheck Then
                    CType(churchCheckRules, DynTabPage).m_ComSettingsType.ConditionalCheckRules()
                End If
            End If

            'Recursive Call
            AllowRulesCheck(churchCheckRules, ImmediatelyPerformACheck)

        Next
    End Sub

    ''' <summary>
    ''' Creates the tab for position aNum with variant aValue. Some variants call AddTabPage
    ''' recursively; those inner tabs join tabCUSettings before the outer tab, which is added only
    ''' at the end. Any combination that leaves ctl Nothing adds no tab.
    ''' </summary>
    Protected Sub AddTabPage(ByVal aNum As Integer, ByVal aValue As Integer, Optional ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet = Nothing)
        Dim ctl As IComSettingsType = Nothing
        Dim dyn As DynTabPage = Nothing

        Dim sBoxText As String = ""

        If (aValue > 0) Then
            Select Case aNum
                Case 1
                    Select Case aValue
                        ' Values 1 and 3 both use the modem configuration control, and aValue
                        ' itself becomes its ModemType, so the two values give different types on
                        ' the same tab.
                        Case 1, 3
                            ctl = New ModemConfigurationControl
                            dyn = New DynTabPage
                            dyn.Init(aNum * 10, ctl)
                            dyn.Text = My.Resources.CUStringResource.ModemConfig
                            CType(ctl, ModemConfigurationControl).ModemType = CType(aValue, ComSettingsTypeControl.ModemTypes)
                            sBoxText = My.Resources.CUStringResource.ModemConfigIntExt
                        Case 2 'PIN Handling
                            ' PIN handling first adds the value-3 modem tab (page index 10), then
                            ' its own tab at 11, then the call-identification tab through value 6
                            ' at 12.
                            AddTabPage(aNum, 3)

                            ctl = New PINHandlerControl
                            dyn = New DynTabPage
                            dyn.Init(aNum * 10 + 1, ctl)
                            dyn.Text = My.Resources.CUStringResource.GSMPIN
                            sBoxText = My.Resources.CUStringResource.PINHandling
                            'Logikbaustein um GSM-Initialisierungen zu unterdruecken
                            AddTabPage(aNum, 6)

                        Case 4
                            ' Value 4 defers to the ExternalDevice1 key. A value of 1 adds
                            ' nothing, 2 or 10 adds the value-1 modem tab, and 3 or 4 runs the
                            ' whole value-2 PIN chain. Any other value, or a missing key, leaves
                            ' ctl Nothing, so no tab is added.
                            If aValues.Contains("ExternalDevice1") Then
                                Select Case CInt(aValues.GetValue("ExternalDevice1"))
                                    Case 1
                                        Exit Sub
                                    Case 2, 10
                                        AddTabPage(aNum, 1)
                                        Exit Sub
                                    Case 3, 4
                                        AddTabPage(aNum, 2)
                                        Exit Sub
                                End Select
                            End If
                        Case 5
                            ' Initialisation-strings tab at page index 1 * 10 + 2 = 12.
                            ctl = New InitializationControl
                            dyn = New DynTabPage
                            dyn.Init(aNum * 10 + 2, ctl)
                            dyn.Text = My.Resources.CUStringResource.Initialisation
                            sBoxText = My.Resources.CUStringResource.InitStrings
                        Case 6
                            ctl = New CallIdentificationStringsControl
                            dyn = New DynTabPage
                            dyn.Init(aNum * 10 + 2, ctl)
                            dyn.Text = My.Resources.CUStringResource.CallIdentificationStringsTitle
                            sBoxText = My.Resources.CUStringResource.CallIdentificationStrings
                    End Select
                Case 2
                    ctl = New CUAdapterADPControl
                    dyn = New DynTabPage
                    dyn.Init(aNum * 10, ctl)
                    sBoxText = My.Resources.CUStringResource.ADPSettings
                    dyn.Text = My.Resources.CUStringResource.ADPSettings
                Case 3
                    Select Case aValue
                        Case 1
                            ' Position 3 picks the channel-1 control by value: 1 is GSM, 2 or 3 is
                            ' PSTN and 4 is Ethernet. Other values add nothing.
                            ctl = New ChannelGSMControl
                            dyn = New DynTabPage
                            dyn.Init(aNum * 10, ctl)
                            dyn.Text = My.Resources.CUStringResource.CH1InternalGSM
                            dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_1
                            sBoxText = My.Resources.CUStringResource.InternalGSM
                        Case 2, 3
                            ctl = New ChannelPSTNControl
                            dyn = New DynTabPage
                            dyn.Init(aNum * 10, ctl)
                            dyn.Text = My.Resources.CUStringResource.CH1InternalModem
                            dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_1
                            sBoxText = My.Resources.CUStringResource.InternalModem
                        Case 4
                            ctl = New ChannelEthernetControl
                            dyn = New DynTabPage
                            dyn.Init(aNum * 10, ctl)
                            dyn.Text = My.Resources.CUStringResource.CH1Ethernet
                            dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_1
                            sBoxText = My.Resources.CUStringResource.Ethernet
                    End Select
                Case 4
                    ctl = New ChannelMBusControl
                    dyn = New DynTabPage
                    dyn.Init(aNum * 10, ctl)
                    sBoxText = My.Resources.CUStringResource.Mbus
                    dyn.Text = My.Resources.CUStringResource.CH1Mbus
                    dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_1
                    CType(ctl, ChannelRS232Control).HasExternalModem(Me.DeviceInfos.hasExternalModemSupport())

                Case 5
                    ctl = New ChannelRS232Control
                    dyn = New DynTabPage
                    sBoxText = My.Resources.CUStringResource.RS232
                    dyn.Init(aNum * 10, ctl)
                    dyn.Text = My.Resources.CUStringResource.CH1RS232
                    dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_1
                    ' Tells the RS232 control whether the device reports external modem support.
                    CType(ctl, ChannelRS232Control).HasExternalModem(Me.DeviceInfos.hasExternalModemSupport())

                Case 6
                    Select Case aValue
                        Case 1
                            ctl = New TCPIPControl
                            dyn = New DynTabPage
                            dyn.Init(aNum * 10, ctl)
                            dyn.Text = My.Resources.CUStringResource.CH1TCPIP
                            dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_1
                            sBoxText = My.Resources.CUStringResource.TCPIP

                            ' The channel-1 type decides the TCP/IP mode. For GPRS, the GPRS tab
                            ' (value 3, page index 61) is added first, next to this tab's index
                            ' 60.
                            If Me.DeviceInfos.getCUChannel(1) = "GPRS" Then
                                AddTabPage(aNum, 3)
                                CType(ctl, TCPIPControl).TCPIPType = TCPIPControl.TCPIPTypes.GPRS
                            ElseIf Me.DeviceInfos.getCUChannel(1) = "TCP" Then
                                CType(ctl, TCPIPControl).TCPIPType = TCPIPControl.TCPIPTypes.Ethernet
                            Else
                                CType(ctl, TCPIPControl).TCPIPType = TCPIPControl.TCPIPTypes.GSM
                            End If

                        Case 2
                            ' Value 2 builds the TCP/IP tab and its GPRS tab only when
                            ' ExternalDevice equals 4; otherwise no tab is added.
                            If aValues.Contains("ExternalDevice") Then
                                Select Case CInt(aValues.GetValue("ExternalDevice"))
                                    Case 4
                                        ctl = New TCPIPControl
                                        dyn = New DynTabPage
                                        dyn.Init(aNum * 10, ctl)
                                        sBoxText = My.Resources.CUStringResource.TCPIP
                                        dyn.Text = My.Resources.CUStringResource.CH1TCPIP
                                        dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_1
                                        AddTabPage(aNum, 3)
                                    Case Else
                                End Select
                            End If
                        Case 3
                            ctl = New GPRSControl
                            dyn = New DynTabPage
                            dyn.Init(aNum * 10 + 1, ctl)
                            dyn.Text = My.Resources.CUStringResource.GPRS
                            sBoxText = My.Resources.CUStringResource.GPRS
                    End Select

                Case 7
                    ' The control and page index are fixed for position 7. aValue only chooses the
                    ' title and group-box text (1, 2 or 3). The control's ChannelType comes from
                    ' the channel-2 string, and a string other than the three listed leaves
                    ' ChannelType unset here.
                    ctl = New Channel2RS232Control
                    dyn = New DynTabPage
                    dyn.Init(aNum * 10, ctl)
                    Select Case aValue
                        Case 1
                            dyn.Text = My.Resources.CUStringResource.CH2CSRS232
                            dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_2
                            sBoxText = My.Resources.CUStringResource.CSRS232
                        Case 2
                            dyn.Text = My.Resources.CUStringResource.CH2CS
                            dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_2
                            sBoxText = My.Resources.CUStringResource.CS
                        Case 3
                            dyn.Text = My.Resources.CUStringResource.CH2RS232
                            dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_2
                            sBoxText = My.Resources.CUStringResource.RS232
                    End Select

                    Select Case m_sCUChannel2
                        Case "CS"
                            CType(ctl, Channel2RS232Control).ChannelType = Channel2RS232Control.Channel2Types.CS
                        Case "RS232"
                            CType(ctl, Channel2RS232Control).ChannelType = Channel2RS232Control.Channel2Types.RS232
                        Case "RS232CS"
                            CType(ctl, Channel2RS232Control).ChannelType = Channel2RS232Control.Channel2Types.RS232CS
                    End Select
                Case 8
                    ctl = New Channel2RS485Control
                    dyn = New DynTabPage
                    dyn.Init(aNum * 10, ctl)
                    Select Case aValue
                        Case 1
                            dyn.Text = My.Resources.CUStringResource.CH2CSRS485
                            dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_1
                            sBoxText = My.Resources.CUStringResource.CSRS485
                        Case 2
                            dyn.Text = My.Resources.CUStringResource.CH2RS485
                            dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_1
                            sBoxText = My.Resources.CUStringResource.RS485
                    End Select

                    ' The tab starts on Ch_1. Only a channel-2 string of RS485 or RS485CS moves it
                    ' to Ch_2 and sets the control's ChannelType.
                    If m_sCUChannel2 <> "" Then
                        Select Case m_sCUChannel2
                            Case "RS485"
                                CType(ctl, Channel2RS485Control).ChannelType = Channel2RS232Control.Channel2Types.RS485
                                dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_2
                            Case "RS485CS"
                                CType(ctl, Channel2RS485Control).ChannelType = Channel2RS232Control.Channel2Types.RS485CS
                                dyn.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_2
                        End Select
                    End If
                Case 9
                    ' The device query picks the advanced or the plain general-settings control;
                    ' both go on the same tab with the same texts.
                    If Me.DeviceInfos.isAdvantisGSM() Then
                        ctl = New AdvGeneralSettingsControl
                    Else
                        ctl = New GeneralSettingsControl
                    End If
                    dyn = New DynTabPage
                    'Index 1 im Tab Pages, damit es ganz vorne abgearbeitet wird
                    dyn.Init(1, ctl)
                    sBoxText = My.Resources.CUStringResource.GeneralCommSettings
                    dyn.Text = My.Resources.CUStringResource.GeneralSettings
            End Select
            ' Reached when no branch created a control, for example an unknown position or
            ' position 1 value 4 without a matching key.
            If ctl Is Nothing Then
                Exit Sub
            End If
            ' Same order as in the init-strings variant: device info first, then the tab is added,
            ' then InitType once the tab is in the dialog. The group-box caption comes last and is
            ' an empty string when no branch set it.
            ctl.SetDeviceInfo(Me.DeviceInfos)
            Me.m_dlg.tabCUSettings.Controls.Add(dyn)
            ctl.InitType(dyn, MAP110Client.objTranslation, m_dlg)
            ctl.SetGroupBoxText(sBoxText)
        End If
    End Sub


    ''' <summary>
    ''' Same load sequence as in the init-strings variant: base data, each tab's InitValues, rule
    ''' checks enabled, then one ConditionalCheckRules per tab. It returns False on a base failure
    ''' or an exception.
    ''' </summary>
    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        m_dlg.tabCUSettings.SuspendLayout()
        m_dlg.SuspendLayout()
        Try
            Dim ok As Boolean = MyBase.SetDlgData(aDlg, CmdDataSet)
            If ok Then
                For Each daTab As DynTabPage In m_dlg.tabCUSettings.Controls
                    daTab.m_ComSettingsType.InitValues(m_CmdValueKeyValue)
                Next
                AllowRulesCheck(m_dlg, False)

                For Each daTab As DynTabPage In m_dlg.tabCUSettings.Controls
                    daTab.m_ComSettingsType.ConditionalCheckRules()
                Next
                Return True
            End If
        Catch ex As Exception
            Return False
        Finally
            m_dlg.ResumeLayout()
            m_dlg.tabCUSettings.ResumeLayout()
        End Try
    End Function


    ''' <summary>
    ''' Collects every tab page's values into m_CmdValueKeyValue through the dialog passed in, and
    ''' returns True in every case that completes.
    ''' </summary>
    Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean

        For Each DynTabPage As DynTabPage In CType(aDlg, dlgCommUnitSettings).tabCUSettings.TabPages
            DynTabPage.m_ComSettingsType.GetValues(m_CmdValueKeyValue)
        Next

        Return True

    End Function

    Private Sub SetOutputString()
        Me.CommandMessage = CommandText
    End Sub

End Class
