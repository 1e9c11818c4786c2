' Builds the TCP/IP communication-settings tab of a settings dialog for Ethernet, GPRS or GSM
' links, loading a key/value command data set into controls and writing edited values back.
' InitType links labels, fills combo boxes from translation key lists, sets tooltips, applies
' visibility and registers the controls, then adds the group box to the caller's tab page;
' InitValues copies each known key into its control. Selection-changed handlers set m_IptIsActive
' and call ConditionalCheckRules. CheckRules applies the alive-interval and address-mode rules,
' may create a time or comm window tab, and then recomputes visibility. GetTabData reverses the
' mapping, deriving IP_AddressMode, TCPIP_AliveMode and IPModeStateMAP120 from the address mode
' and removing keys for fields that mode does not use. Many limits depend on the firmware range
' that m_DeviceInfo reports.
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows

Partial Public Class TCPIPControl
    Inherits ComSettingsTypeControl

#Region "Constants"

    ''' <summary>
    ''' Bounds for the IP port text box, used both in its tooltip and by checkIntError on every text
    ''' change; 65535 is the largest TCP port number.
    ''' </summary>
    Private Const MIN_PORT As Integer = 0
    Private Const MAX_PORT As Integer = 65535
    ''' <summary>
    ''' Bounds for the modem reset text box, a field that is only shown when HasNetworkReset is
    ''' true.
    ''' </summary>
    Private Const MIN_MODEM_RESET As Integer = 0
    Private Const MAX_MODEM_RESET As Integer = 24

#End Region

    ' tcip control object for Ethernet or GPRS or GSM
    Public Enum TCPIPTypes
        ''' <summary>
        ''' Values start at 1, so an unset TCPIPType is 0 and matches no case in fillComboBoxes or
        ''' the other branches; GSM also gets no address-mode key array there.
        ''' </summary>
        Ethernet = 1
        GPRS = 2
        GSM = 3
    End Enum
    ''' <summary>
    ''' fillComboBoxes, HideOrShowControls, InitValues and GetTabData all branch on this field, so
    ''' it has to be set before InitType runs.
    ''' </summary>
    Private _TCPIPType As TCPIPTypes
    Public Property TCPIPType() As TCPIPTypes
        Get
            Return _TCPIPType
        End Get
        Set(ByVal value As TCPIPTypes)
            _TCPIPType = value
        End Set
    End Property

    ''' <summary>
    ''' Data set given to InitValues, kept so CheckRulesCommWindowSetting can initialise the window
    ''' tab it creates with the same values.
    ''' </summary>
    Private m_Values As Common.CmdKeyValueDataSet
    ''' <summary>
    ''' Numeric part of a three-character firmware string such as D50, otherwise 0; several rules
    ''' compare it against 50.
    ''' </summary>
    Private m_FirmwareNbr As Integer = 0
    ''' <summary>
    ''' Drives the visibility of every IP transponder control; set from IPTIsActive in InitValues
    ''' and overwritten on each address-mode change, where only key 3 makes it true.
    ''' </summary>
    Private m_IptIsActive As Boolean = False 'True if dMAP IP Transponder Mode

    ' used to display the comm/time settings for TCP/IP
    Private m_MyDynTabPage As DynTabPage
    ''' <summary>
    ''' Settings control for the extra window tab; created lazily and disposed together with the tab
    ''' when an Ethernet address mode changes.
    ''' </summary>
    Private m_ComSettingsType As IComSettingsType
    Private m_IecDeviceAddr As String

    ' flag if ip address assignment mode is DHCP or dynamic
    Protected m_WithDynamicIP As Boolean = False
    ''' <summary>
    ''' Key-press filtering on the numeric boxes only starts once InitValues has finished.
    ''' </summary>
    Private m_IsInitialised As Boolean = False

    Public Sub New()
        ' The base class rule-check flag is cleared before the designer code builds and populates
        ' the controls.
        m_CheckRulesAllowed = False
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

	Protected Overrides Sub setToolTipText()
		MyBase.setToolTipText()

		' Tooltips show the valid ranges; the network ID and alive-interval ranges depend on
		' firmware, so m_DeviceInfo must already be set when this runs.
		tboIPPort.setToolTip(getTextIntBetween(MIN_PORT.ToString, MAX_PORT.ToString))
        tboNetworkID.setToolTip(getTextStringMaxLength(GetMaxNetworkIDLength.ToString))
        tboModemReset.setToolTip(getTextIntBetween(MIN_MODEM_RESET.ToString, MAX_MODEM_RESET.ToString))
        ' The transponder field lengths appear only in tooltip text here and are not applied as
        ' MaxLength.
        tboIptUsername.setToolTip(getTextStringMaxLength("62"))
        tboIptPassword.setToolTip(getTextStringMaxLength("31"))
        tboIptDeviceId.setToolTip(getTextStringMaxLength("20"))

        ' For D71..D89 firmware this shows 0 to 119, otherwise 1 to 240, the same ranges
        ' tboAliveIntervalmin_TextChanged checks.
        tboAliveIntervalmin.setToolTip(getTextIntBetween(GetAliveIntervalMin.ToString(), GetAliveIntervalMax.ToString()))

	End Sub

	''' <summary>
	''' Initializes dynamic tab page with all controls
	''' </summary>
	''' <param name="rDynTabPage"></param>
	''' <remarks></remarks>
	Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
		' setType stores the tab page, translation and dialog that the later steps use, so it must
		' come first.
		setType(rDynTabPage, rTranslation, rDlg)

		' Labels are linked before values arrive; InitValues later reaches the alive-interval
		' combo through lblAliveInterval.LinkedControl.
		InitControls()

		fillComboBoxes()

		setToolTipText()

		' Visibility is first computed from the defaults (m_WithDynamicIP and m_IptIsActive both
		' false) and is recomputed by CheckRules.
		HideOrShowControls()

		' add to the CU order class
		addToOrderControl()

        ' now add the tab page to the calling tab page
        rDynTabPage.Controls.Add(grpCommSettings)

    End Sub

    ' added tab page controls to CUOrder class
    Protected Sub addToOrderControl()
        Dim aControl As Control
        ' Every direct child of the group box is registered in collection order, labels included.
        For Each aControl In Me.grpCommSettings.Controls
            m_ControlOrderClass.registerControl(aControl)
        Next
    End Sub

    ' fill all comboboxes on this tab page
    Protected Overrides Sub fillComboBoxes()
        ' Stays Nothing for GSM, so the address-mode list is requested without a key array for
        ' that type.
        Dim ArrayIPAddressMode() As String = Nothing

        m_Translation.GetKeyValues("TCPIPAliveInterval", Me.cboAliveInterval, Nothing)
        ' prepare Address Mode
        Select Case TCPIPType
            Case TCPIPTypes.Ethernet
                ' The listed keys choose which translated entries appear; Ethernet offers keys 0
                ' and 1.
                ArrayIPAddressMode = New String(1) {"0", "1"}
            Case TCPIPTypes.GPRS  ' GPRS
                ' only for Firmware greater D60 there is a new Access Type of COMMPOINT Dynamic
                If m_DeviceInfo.checkFirmware("D71+") Then
                    ' D71+ firmware also passes the D60+ check, so the newer test has to come
                    ' first; D71+ drops key 1 and offers only 2 and 3.
                    ArrayIPAddressMode = New String(1) {"2", "3"}
                ElseIf m_DeviceInfo.checkFirmware("D60+") Then
                    ArrayIPAddressMode = New String(2) {"1", "2", "3"}
                Else
                    ArrayIPAddressMode = New String(1) {"1", "2"}
                End If
        End Select

        m_Translation.GetKeyValues("IPAddressMode", Me.cboIPAddressMode, ArrayIPAddressMode)
        m_Translation.GetKeyValues("IDMode", Me.cboIDMode, Nothing)
        m_Translation.GetKeyValues("IPTPermanentRedirection", Me.cboIptPermanentRedirection, Nothing)
        m_Translation.GetKeyValues("IPTUserName", Me.cboIptUserName, Nothing)

        ' preset these controls
        Me.chbIptPassword.Checked = False
        ' The username and password boxes start disabled; the user-name combo and password
        ' checkbox handlers enable them.
        Me.tboIptUsername.Enabled = False
        Me.tboIptPassword.Enabled = False
        Me.tboIptDeviceId.Enabled = True

	End Sub

	''' <summary>
	''' initialized all controls with the values
	''' </summary>
	''' <param name="aValues"></param>
	''' <remarks></remarks>
	Protected Overrides Sub InitValues(ByRef aValues As Common.CmdKeyValueDataSet)
		m_Values = aValues
        ' Each key is copied only when present, so controls keep their default contents for keys
        ' the data set lacks.
        If aValues.Contains("TCPIP_RemotePort") Then
			Me.tboIPPort.Text = aValues.GetValue("TCPIP_RemotePort")
		End If
		If aValues.Contains("TCPIP_IdentMode") Then
			Me.cboIDMode.SelectedValue = aValues.GetValue("TCPIP_IdentMode")
		End If
		If aValues.Contains("TCPIP_RemoteIpAddress") Then
			Me.tboAddrCentralStation.Text = aValues.GetValue("TCPIP_RemoteIpAddress")
		End If
		If aValues.Contains("TCPIP_GatewayIpAddress") Then
			Me.tboGatewayIpAddress.Text = aValues.GetValue("TCPIP_GatewayIpAddress")
		End If
		If aValues.Contains("TCPIP_SubnetMask") Then
			Me.tboSubnetMask.Text = aValues.GetValue("TCPIP_SubnetMask")
		End If
		If aValues.Contains("TCPIP_ModemReset") Then
			Me.tboModemReset.Text = aValues.GetValue("TCPIP_ModemReset")
		End If
        If aValues.Contains("NetworkID") Then
            Me.tboNetworkID.Text = aValues.GetValue("NetworkID")
            ' MaxLength is applied only when NetworkID is present: 31 for D60..D72 firmware,
            ' otherwise 30.
            Me.tboNetworkID.MaxLength = GetMaxNetworkIDLength()
        End If
        If aValues.Contains("TCPIP_CommIpAddress") Then
            tboAddressCU.Text = aValues.GetValue("TCPIP_CommIpAddress")
        End If
        If aValues.Contains("TCPIP_TimeWindowSetting2") Then
            ' The combo is reached through the label link set in InitControls, which points to
            ' cboAliveInterval.
            DirectCast(lblAliveInterval.LinkedControl, ComboBox).SelectedValue = aValues.GetValue("TCPIP_TimeWindowSetting2")
        End If
        If aValues.Contains("TCPIP_AliveIntervalMin") Then
            Me.tboAliveIntervalmin.Text = aValues.GetValue("TCPIP_AliveIntervalMin")
        End If

        ' get firmware number (e.g. D50 -> 50)
        If m_sCuFirmware.Length = 3 Then
            ' E.g. "D50" gives Substring(1) = "50", so 50; a string of any other length leaves 0,
            ' which fails every greater-than-50 test.
            m_FirmwareNbr = CInt(m_sCuFirmware.Substring(1))
        End If

        ' D50 GPRS units are fixed to address-mode key 1 and the combo is locked.
        If TCPIPType = TCPIPTypes.GPRS AndAlso "D50" = m_sCuFirmware Then
            cboIPAddressMode.SelectedValue = "1"
            cboIPAddressMode.Enabled = False
        ElseIf TCPIPType = TCPIPTypes.GPRS AndAlso (m_FirmwareNbr > 50) AndAlso aValues.Contains("ExternalDevice1") Then
            ' GPRS always online
            If "5" = aValues.GetValue("ExternalDevice1") Then
                ' "5" is the value GetTabData writes for GPRS when m_WithDynamicIP is false, and
                ' it maps back to key 2.
                cboIPAddressMode.SelectedValue = "2" ' "AccessPoint-Dyn. IP-Address"
            ElseIf aValues.Contains("IPModeStateMAP120") Then
                Dim IPModeStateValue As String = aValues.GetValue("IPModeStateMAP120")
                ' State 0 and 1 map to keys 1 and 0 (swapped), and any other state is used as the
                ' key itself, e.g. 3 selects transponder mode; GetTabData writes 1 for key 0 and 0
                ' for key 1, so the round trip matches.
                Select Case IPModeStateValue
                    Case "0"
                        cboIPAddressMode.SelectedValue = "1" ' "AccessPoint-Static IP-Address"
                    Case "1"
                        cboIPAddressMode.SelectedValue = "0" ' "Direct"
                    Case Else   ' not 0 oder 1
                        cboIPAddressMode.SelectedValue = IPModeStateValue
                End Select
            End If
        ElseIf aValues.Contains("IP_AddressMode") Then
            ' Reached for Ethernet, and for GPRS when neither branch above applies; "True" selects
            ' key 1 and anything else selects key 0.
            If "True" = aValues.GetValue("IP_AddressMode") Then ' ist statisch
                cboIPAddressMode.SelectedValue = "1"
            Else ' ist dynamisch
                cboIPAddressMode.SelectedValue = "0"
            End If
        End If

        'Read the state of IP transponder funcionality
        If aValues.Contains("IPTIsActive") AndAlso "True" = aValues.GetValue("IPTIsActive") Then
            ' Only ever sets the flag; a false or missing IPTIsActive leaves the earlier value.
            m_IptIsActive = True
        End If

        ' Get whether it is a permanent redirection or not
        If aValues.Contains("IPTPermanentRedirection") Then
            ' Stored as True/False text but shown through combo keys 1 and 0; GetTabData converts
            ' back.
            If "True" = aValues.GetValue("IPTPermanentRedirection") Then
                Me.cboIptPermanentRedirection.SelectedValue = "1"
            Else
                Me.cboIptPermanentRedirection.SelectedValue = "0"
            End If
        End If

        'Set the Variable with the readout IEC Device address
        If aValues.Contains("IEC_DeviceAddress") Then
            ' Default transponder user name; the user-name combo handler and GetTabData both
            ' compare against it.
            m_IecDeviceAddr = aValues.GetValue("IEC_DeviceAddress")
        End If

        ' Pre-set IP transponder device id
        If aValues.Contains("IPTDeviceId") Then
            tboIptDeviceId.Text = aValues.GetValue("IPTDeviceId")
        End If

        ' Read only when transponder mode is active; an empty stored name selects index 0 and
        ' shows the IEC device address instead.
        If aValues.Contains("IPTUserName") AndAlso m_IptIsActive Then
            Dim IptUserNameValue As String = aValues.GetValue("IPTUserName")

            If String.Empty = IptUserNameValue Then
                cboIptUserName.SelectedIndex = 0
                Me.tboIptUsername.Text = Me.m_IecDeviceAddr  'If Selectedindex of cbo= 0, then tbo = m_IecDeviceAddr 
            Else
                cboIptUserName.SelectedIndex = 1
                Me.tboIptUsername.Text = IptUserNameValue  'If Selectedindex of cbo=1, then tbo = IptUsername 
            End If
        End If

        ' From here on, the numeric key-press filters reject characters that KeyValidation
        ' refuses.
        m_IsInitialised = True

    End Sub

	''' <summary>
	''' initialize the control propeties with single controles
	''' </summary>
	''' <remarks></remarks>
	Protected Overrides Sub InitControls()
		' Base initialisation runs before the labels are linked.
		MyBase.InitControls()

		' Initialize lables
		lblIPPort.LinkedControl = Me.tboIPPort
		lblIPAddressMode.LinkedControl = Me.cboIPAddressMode
		lblNetworkID.LinkedControl = Me.tboNetworkID
		lblAliveInterval.LinkedControl = Me.cboAliveInterval
		lblAliveIntervalmin.LinkedControl = Me.tboAliveIntervalmin
		lblModemReset.LinkedControl = Me.tboModemReset
		lblIDMode.LinkedControl = Me.cboIDMode
        lblIptPermanentRedirection.LinkedControl = Me.cboIptPermanentRedirection
        lblIptUserName.LinkedControl = Me.cboIptUserName
        lblIptUsernameText.LinkedControl = Me.tboIptUsername
        chbIptPassword.LinkedControl = Me.tboIptPassword
        lblIptDeviceID.LinkedControl = Me.tboIptDeviceId

        ' m_DeviceInfo may not be set yet, hence the test; on D71+ firmware the gateway field is
        ' relabelled with the alive-address caption.
        If Not IsNothing(m_DeviceInfo) AndAlso m_DeviceInfo.checkFirmware("D71+") Then
            lblGatewayIpAddress.Text = My.Resources.CUStringResource.IDS_TCP_SETUP_IP_ALIVE_ADDRESS
        End If
    End Sub

    ''' <summary>
    ''' Check the current time windows, with it's datarows an do the actions,
    ''' coresponding to the interval
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckRulesCommWindowSetting()
        ' Creates the extra window tab at most once; while m_MyDynTabPage is set, later calls do
        ' nothing until the Ethernet address-mode handler disposes and clears it.
        If Me.CheckRulesAllowed = False Then
            Exit Sub
        End If

        Dim aValue As String
        ' Also requires InitValues to have run, because m_Values feeds the new control.
        If Me.m_MyDynTabPage Is Nothing And m_Values IsNot Nothing Then
            Me.m_ComSettingsType = New TimeWindowControl
            m_ComSettingsType.CheckRulesAllowed = True
            Me.m_MyDynTabPage = New DynTabPage
            aValue = Me.cboIPAddressMode.SelectedValue
            ' Address-mode key 0 yields a TimeWindow tab, and every other key yields a CommWindow
            ' tab.
            If aValue = "0" Then
                CType(Me.m_ComSettingsType, TimeWindowControl).WindowType = TimeWindowControl.WindowTypes.TimeWindow
                Me.m_MyDynTabPage.Text = My.Resources.CUStringResource.TimeWindow
            Else
                CType(Me.m_ComSettingsType, TimeWindowControl).WindowType = TimeWindowControl.WindowTypes.CommWindow
                Me.m_MyDynTabPage.Text = My.Resources.CUStringResource.CommWindow
            End If
            ' The tab is placed after the one hosting this group box (its TabIndex + 1); m_Dlg
            ' must be a dlgCommUnitSettings or the cast throws.
            Me.m_MyDynTabPage.Init(Me.grpCommSettings.Parent.TabIndex + 1, Me.m_ComSettingsType)
            CType(Me.m_Dlg, dlgCommUnitSettings).tabCUSettings.Controls().Add(Me.m_MyDynTabPage)
            ' Same setup order as this control uses: device info first, then InitType, then the
            ' values.
            Me.m_ComSettingsType.SetDeviceInfo(Me.m_DeviceInfo)
            CType(Me.m_ComSettingsType, TimeWindowControl).InitType(Me.m_MyDynTabPage, Me.m_Translation, Me.m_Dlg)
            m_ComSettingsType.InitValues(m_Values)
        End If
    End Sub

    ''' <summary>
    ''' Rules for IPAddressMode
    ''' </summary>
    ''' <remarks></remarks>
    Private Sub CheckRulesIPAddressMode()
        'Set device control according to the different addressMode selected index
        If Me.CheckRulesAllowed = False Then
            Exit Sub
        End If

        Dim aValue As String
        ' Key 0 turns dynamic IP off and fixes the alive interval at "1" with 2 minutes; key 2
        ' leaves the alive fields editable; key 3 (transponder) turns dynamic IP on and fixes ID
        ' mode 2; any other key, including 1, turns dynamic IP on and enables the fields.
        aValue = Me.cboIPAddressMode.SelectedValue

        Select Case aValue
            Case "0" ' AccessPoint-dynamic
                m_WithDynamicIP = False

                Me.cboIDMode.Enabled = True

                Me.cboAliveInterval.Enabled = False
                Me.cboAliveInterval.SelectedValue = "1"
                Me.tboAliveIntervalmin.Enabled = False
                Me.tboAliveIntervalmin.Text = "2"

            Case "2"
                m_WithDynamicIP = False

                Me.cboIDMode.Enabled = True
                Me.cboAliveInterval.Enabled = True
                Me.tboAliveIntervalmin.Enabled = True
            Case "3"
                m_WithDynamicIP = True
                Me.cboIDMode.Enabled = False
                Me.cboIDMode.SelectedValue = "2"
                Me.cboAliveInterval.Enabled = False
                ' In transponder mode, D71..D89 firmware gets interval 0 with 0 minutes, and other
                ' firmware gets interval 1 with 1 minute.
                If m_DeviceInfo.checkFirmware("D71..D89") Then
                    Me.cboAliveInterval.SelectedValue = "0"
                    Me.tboAliveIntervalmin.Text = "0" ' (every 15 min)
                Else
                    Me.cboAliveInterval.SelectedValue = "1"
                    Me.tboAliveIntervalmin.Text = "1"
                End If
                Me.tboAliveIntervalmin.Enabled = False
            Case Else
                m_WithDynamicIP = True
                Me.cboIDMode.Enabled = True

                Me.cboAliveInterval.Enabled = True
                Me.tboAliveIntervalmin.Enabled = True
        End Select

        ' IP Transponder is not active - reset IP Transponder params
        If "3" <> aValue Then
            Me.tboIptDeviceId.Text = String.Empty
            Me.tboIptPassword.Text = String.Empty
            Me.tboIptUsername.Text = String.Empty
            Me.chbIptPassword.Checked = False
            Me.cboIptUserName.SelectedIndex = 0
        End If

    End Sub

    Private Sub CheckRulesAliveInterval()
        If Me.CheckRulesAllowed = False Then
            Exit Sub
        End If

        Dim aValue As String
        ' Interval 0 sets the minutes from firmware: above 50 it is 0 on D71..D89 and 1 otherwise,
        ' and at 50 or below (or unparsed) it is 1092. Interval 1 replaces a leftover 1092 with
        ' 240, the top of the 1..240 range.
        aValue = Me.cboAliveInterval.SelectedValue
        If "0" = aValue Then
            If m_FirmwareNbr > 50 Then
                If m_DeviceInfo.checkFirmware("D71..D89") Then
                    Me.tboAliveIntervalmin.Text = "0"
                Else
                    Me.tboAliveIntervalmin.Text = "1"
                End If
            Else
                Me.tboAliveIntervalmin.Text = "1092"
            End If

        ElseIf "1" = aValue Then
            If Me.tboAliveIntervalmin.Text = "1092" Then
                Me.tboAliveIntervalmin.Text = "240"
            End If
        End If

        ' Outside D71..D89, 0 is below the minimum of 1, so it is raised to 1.
        If Not m_DeviceInfo.checkFirmware("D71..D89") Then
            If Me.tboAliveIntervalmin.Text = "0" Then
                Me.tboAliveIntervalmin.Text = "1"
            End If
        End If

    End Sub

    Protected Overrides Sub CheckRules()
        ' Order matters: address-mode rules may overwrite the alive values just set, and
        ' visibility runs last because it reads m_WithDynamicIP and m_IptIsActive as the rules
        ' left them.
        CheckRulesAliveInterval()
        CheckRulesIPAddressMode()
        CheckRulesCommWindowSetting()
        HideOrShowControls()
    End Sub

    Private ReadOnly Property HasNetworkReset() As Boolean
        Get
            Dim bVal As Boolean = False
            ' True only for D50..D51 firmware whose ConfigId starts with D.38, D.39 or D.40; this
            ' decides the modem reset label's visibility and whether GetTabData keeps
            ' TCPIP_ModemReset.
            If m_DeviceInfo.checkFirmware("D50..D51") Then  'ab D52 ist reset der Modemverbindung entfernt worden
                bVal = (m_DeviceInfo.ConfigId.StartsWith("D.38") OrElse m_DeviceInfo.ConfigId.StartsWith("D.39") OrElse m_DeviceInfo.ConfigId.StartsWith("D.40"))
            End If
            Return bVal
        End Get
    End Property

    Private Sub HideOrShowControls()
        Dim AllowVia As Boolean
        ' The unit's own address and subnet mask show only for Ethernet without dynamic IP; GPRS
        ' and GSM always hide them.
        Dim bVisible As Boolean = Not (m_WithDynamicIP OrElse Me.TCPIPType <> TCPIPTypes.Ethernet)

        lblAddressCU.setVisible(bVisible)
        tboAddressCU.Visible = bVisible
        ' hide gateway address for dynamic ip Addr.
        lblGatewayIpAddress.setVisible(Not m_WithDynamicIP)
        tboGatewayIpAddress.Visible = Not m_WithDynamicIP
        lblSubnetMask.setVisible(bVisible)
        tboSubnetMask.Visible = bVisible

        ' bVisible now means dynamic IP or GPRS, while the central-station address follows
        ' m_WithDynamicIP alone.
        bVisible = m_WithDynamicIP OrElse TCPIPType = TCPIPTypes.GPRS
        lblAddrCentralStation.setVisible(m_WithDynamicIP)
        tboAddrCentralStation.Visible = m_WithDynamicIP

        ' This setting is overridden further down, where lblIDMode follows AllowVia.
        lblIDMode.setVisible(bVisible)
        If m_DeviceInfo.checkFirmware("D71..D89") Then
            lblNetworkID.setVisible(False)
        Else
            lblNetworkID.setVisible(bVisible)
        End If
        lblModemReset.setVisible(HasNetworkReset)

        'IPTransponder params groups visibility logic
        Me.tboIptUsername.Visible = m_IptIsActive
        Me.cboIptUserName.Visible = m_IptIsActive
        Me.lblIptUserName.Visible = m_IptIsActive
        Me.lblIptUsernameText.Visible = m_IptIsActive
        Me.tboIptPassword.Visible = m_IptIsActive
        Me.chbIptPassword.Visible = m_IptIsActive
        Me.tboIptDeviceId.Visible = m_IptIsActive
        Me.lblIptDeviceID.Visible = m_IptIsActive
        Me.cboIptPermanentRedirection.Visible = m_IptIsActive
        Me.lblIptPermanentRedirection.setVisible(m_IptIsActive)

        ' show Timer in minutes
        bVisible = Not m_IptIsActive AndAlso CStr(Me.cboAliveInterval.SelectedValue) = "1"

        'Hide IDMode if m_IptisActive is true
        AllowVia = Not m_IptIsActive
        'Hide for firmware D71.. D89
        If m_DeviceInfo.checkFirmware("D71..D89") Then
            ' D71..D89 firmware hides ID mode even when the transponder is inactive.
            AllowVia = False
        End If

        Me.cboIDMode.Visible = AllowVia
        Me.lblIDMode.setVisible(AllowVia)

        Me.cboAliveInterval.Visible = Not m_IptIsActive
        Me.lblAliveInterval.setVisible(Not m_IptIsActive)

        ' The minutes field shows only with the transponder inactive and interval key "1".
        tboAliveIntervalmin.Visible = bVisible
        lblAliveIntervalmin.setVisible(bVisible)
    End Sub

    ''' <summary>
    ''' this tab page returns for each control on this tab page
    ''' the data row, otherwise the command would not work !!
    ''' </summary>
    ''' <param name="aValues"></param>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Protected Overrides Function GetTabData(ByRef aValues As Common.CmdKeyValueDataSet) As Boolean
        ' These defaults are kept when the address-mode selection is none of 0 to 3.
        Dim TCPIPAliveMode As String = "0"
        Dim IPModeState As String = "0"
        Dim IPAddressMode As String = "True"
        Dim saveUserName As String

        ' The base values are written before this tab's keys.
        MyBase.GetTabData(aValues)

        If aValues.Contains("TCPIP_RemotePort") Then
            aValues.SetValue("TCPIP_RemotePort", Me.tboIPPort.Text, False)
        End If

        'Set IP_AddressMode according to cboIPAddressMode.SelectedValue
        Select Case CStr(Me.cboIPAddressMode.SelectedValue)
            ' Key to (mode state, IP_AddressMode): 0 gives (1, False), 1 gives (0, True), 2 gives
            ' (2, True), 3 gives (3, True); the numbers assigned here become strings such as "1".
            Case "0" ' AccessPoint-dynamic
                TCPIPAliveMode = 1
                IPModeState = 1
                IPAddressMode = "False"

            Case "1" ' AccessPoint-static
                TCPIPAliveMode = 0
                IPModeState = 0
                IPAddressMode = "True"
                'Gateway is not available when static mode
                Me.tboGatewayIpAddress.Text = "0.0.0.0"

            Case "2" ' AccessPoint, dynamic ip address
                TCPIPAliveMode = 2
                IPModeState = 2
                IPAddressMode = "True"
            Case "3" 'IP transponder 
                TCPIPAliveMode = 0
                IPModeState = 3
                IPAddressMode = "True"
        End Select
        'Save IP_AddressMode
        aValues.SetValue("IP_AddressMode", IPAddressMode, False)

        ' set command values for all controls with aValues         
        aValues.SetValue("TCPIP_CommIpAddress", Me.tboAddressCU.Text, False)

        aValues.SetValue("TCPIP_RemoteIpAddress", Me.tboAddrCentralStation.Text, False)

        aValues.SetValue("TCPIP_GatewayIpAddress", Me.tboGatewayIpAddress.Text, False)
        aValues.SetValue("TCPIP_SubnetMask", Me.tboSubnetMask.Text, False)
        ' Only key 0 produces "False", so for keys 1 to 3 the subnet mask and unit address are set
        ' and then removed.
        If "True" = IPAddressMode Then
            ' with static IP the subnetmask and Comm-Unit address is not used
            aValues.Remove("TCPIP_SubnetMask")
            aValues.Remove("TCPIP_CommIpAddress")
        End If
        ' with dynamic IP the gateway address is not used
        If m_WithDynamicIP Then
            ' Exactly one of the gateway and central-station addresses remains, chosen by
            ' m_WithDynamicIP as CheckRulesIPAddressMode last set it.
            aValues.Remove("TCPIP_GatewayIpAddress")
        Else
            ' the central site IP-Adress not visible, not used
            aValues.Remove("TCPIP_RemoteIpAddress")
        End If

        ' the Modem Reset control is shown only in one case, remove if is not visible
        If HasNetworkReset Then
            aValues.SetValue("TCPIP_ModemReset", Me.tboModemReset.Text, False)
        Else
            ' reset not used Modem-type
            aValues.Remove("TCPIP_ModemReset")
        End If
        aValues.SetValue("NetworkID", Me.tboNetworkID.Text, False)
        aValues.SetValue("TCPIP_TimeWindowSetting2", Me.cboAliveInterval.SelectedValue, False)

        ' Written only if the key exists. E.g. firmware number 60, interval key "1",
        ' m_WithDynamicIP false and firmware outside D71..D89 gives 129; interval 0 gives 0;
        ' firmware number 50 or below always gives 1.
        If aValues.Contains("TCPIP_AliveMode") Then
            If m_FirmwareNbr > 50 Then
                If "1" = CStr(Me.cboAliveInterval.SelectedValue) Then
                    ' nur when CommPoint Dyn Mode  or AccessPoint-Dyn Mode 
                    If Me.m_WithDynamicIP Then
                        aValues.SetValue("TCPIP_AliveMode", "1", False)
                    ElseIf m_DeviceInfo.checkFirmware("D71..D89") = True Then
                        'Check for firmware D71-D89
                        aValues.SetValue("TCPIP_AliveMode", "128", False)
                    Else
                        aValues.SetValue("TCPIP_AliveMode", "129", False)
                    End If
                Else
                    aValues.SetValue("TCPIP_AliveMode", "0", False)
                End If

            Else
                aValues.SetValue("TCPIP_AliveMode", "1", False)
            End If
        End If

        aValues.SetValue("TCPIP_AliveIntervalMin", Me.tboAliveIntervalmin.Text, False)

        aValues.SetValue("TCPIP_IdentMode", Me.cboIDMode.SelectedValue, False)

        'IPTransponder requires MAP120 for GPRS (has special handling so far)
        If aValues.Contains("ExternalDevice1") AndAlso Me.TCPIPType = TCPIPTypes.GPRS Then
            If Me.m_WithDynamicIP Then
                aValues.SetValue("ExternalDevice1", "4", False) ' GPRS IP transponder
            Else
                aValues.SetValue("ExternalDevice1", "5", False) ' GPRS always online
            End If
        End If

        ' also set new settings for IP transponder
        ' if IPModeStateMAP120 access mode IP transponder dyn IP

        If aValues.Contains("IPModeStateMAP120") Then
            saveUserName = aValues.GetValue("IPModeStateMAP120")
            ' Replaced with the state derived from the address mode, which keeps InitValues'
            ' swapped 0/1 mapping consistent.
            aValues.SetValue("IPModeStateMAP120", IPModeState, False)
        End If

        'Save IPTransponder dependet data to CU, if IPTransponder is active
        If m_IptIsActive = True Then
            aValues.SetValue("IPTIsActive", "True", False)

            ' The password is written only while the checkbox is ticked; otherwise any stored
            ' password key is removed.
            If Me.chbIptPassword.Checked Then
                aValues.SetValue("IPTPassword", Me.tboIptPassword.Text, False)
            Else
                ' Delete knowledge about password in device
                If aValues.Contains("IPTPassword") Then
                    aValues.Remove("IPTPassword")
                End If
            End If

            ' Save additional data for device identification on Redirector side
            aValues.SetValue("IPTDeviceId", Me.tboIptDeviceId.Text, False)

            If "1" = CStr(Me.cboIptPermanentRedirection.SelectedValue) Then
                aValues.SetValue("IPTPermanentRedirection", "True", False)
            Else
                aValues.SetValue("IPTPermanentRedirection", "False", False)
            End If

            ' Save selected user name or IEC device address as the user name
            If aValues.Contains("IPTUserName") Then
                ' 0 index signalizes automation system usage
                If 0 <> cboIptUserName.SelectedIndex Then
                    ' Check if entered value differs from the IEC device address
                    If Me.tboIptUsername.Text = m_IecDeviceAddr Then
                        ' If so then ensure that repeatedly will be written the automation system value
                        aValues.SetValue("IPTUserName", String.Empty, False)
                    Else
                        ' Save entered value as the user name
                        aValues.SetValue("IPTUserName", Me.tboIptUsername.Text, False)
                    End If
                Else
                    ' Index 0, or a typed name equal to the IEC address, stores an empty user
                    ' name, which InitValues turns back into index 0 with the IEC address shown.
                    aValues.SetValue("IPTUserName", String.Empty, False)
                End If
            End If
        ElseIf aValues.Contains("IPModeStateMAP120") Then
            ' The inactive flag is written only when the MAP120 key exists.
            aValues.SetValue("IPTIsActive", "False", False)
        End If

        Return True
    End Function

    Private Sub cboIPAddressMode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIPAddressMode.SelectedIndexChanged
        ' For Ethernet each selection change tears down the window tab and its settings control,
        ' so the next CheckRules rebuilds it as a time or comm window to match the new key.
        If Me.TCPIPType = TCPIPTypes.Ethernet Then
            CType(Me.m_Dlg, dlgCommUnitSettings).tabCUSettings.Controls().Remove(Me.m_MyDynTabPage)
            If Me.m_MyDynTabPage IsNot Nothing Then
                Me.m_MyDynTabPage.Dispose()
            End If
            Dim aOldSettings As IDisposable = TryCast(Me.m_ComSettingsType, IDisposable)
            If aOldSettings IsNot Nothing Then
                aOldSettings.Dispose()
            End If
            Me.m_MyDynTabPage = Nothing
        End If

        ' Only key 3 turns on the transponder controls; the flag has to be set before the rules
        ' and visibility run.
        If IsNothing(Me.cboIPAddressMode.SelectedValue) = False Then
            'Display IdModes according to IptIsActive
            If Me.cboIPAddressMode.SelectedValue.ToString = "3" Then
                m_IptIsActive = True
            Else
                m_IptIsActive = False
            End If

            ConditionalCheckRules()
        End If

    End Sub

    Private Sub cboAliveInterval_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboAliveInterval.SelectedIndexChanged

        If CheckRulesAllowed = True Then
            ' On D71..D89 firmware, interval 0 sets 0 minutes and interval 1 sets 30; the rules
            ' that follow may still overwrite these for address modes 0 and 3.
            If m_DeviceInfo.checkFirmware("D71..D89") Then

                Dim aValue As String
                aValue = Me.cboAliveInterval.SelectedValue

                Select Case aValue
                    Case "0" 'Every 15 minutes
                        Me.tboAliveIntervalmin.Text = "0"
                    Case "1" 'Depends on interval time
                        Me.tboAliveIntervalmin.Text = "30"
                End Select
            End If
        End If


        ConditionalCheckRules()

    End Sub

    Private Sub tboAliveIntervalmin_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboAliveIntervalmin.TextChanged

        ' The range is checked only for interval key 1: 0..119 on D71..D89, otherwise 1..240, the
        ' same as the tooltip.
        If CStr(Me.cboAliveInterval.SelectedValue) = "1" Then
            If m_DeviceInfo.checkFirmware("D71..D89") Then
                Me.checkIntError(tboAliveIntervalmin, 0, 119)
            Else
                Me.checkIntError(tboAliveIntervalmin, 1, 240)
            End If
        End If

    End Sub

    Private Sub tboIPPort_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboIPPort.KeyPress
        ' A Static local: one validator is created on the first key press and reused by all later
        ' calls of this handler.
        Static aKeyValidation As New KeyValidation(CharValidationTypes.Integer, CharacterCasing.Normal, False, True, True)
		' Until InitValues completes, keys pass through unfiltered.
		If m_IsInitialised Then
			e.Handled = Not aKeyValidation.Validate(e.KeyChar)
		End If
	End Sub

    Private Sub tboIPPort_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboIPPort.TextChanged
        ' Checked against 0..65535 on every change, including text set by InitValues.
        Me.checkIntError(tboIPPort, MIN_PORT, MAX_PORT)
    End Sub

    Private Sub tboModemReset_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboModemReset.KeyPress
        Static aKeyValidation As New KeyValidation(CharValidationTypes.Integer, CharacterCasing.Normal, False, True, True)
		If m_IsInitialised Then
			e.Handled = Not aKeyValidation.Validate(e.KeyChar)
		End If
	End Sub

    Private Sub tboModemReset_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboModemReset.TextChanged
        Me.checkIntError(tboModemReset, MIN_MODEM_RESET, MAX_MODEM_RESET)
    End Sub

    Private Sub chbIptPassword_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles chbIptPassword.CheckedChanged
        ' The password box is editable only while ticked, the same condition GetTabData uses to
        ' save the password.
        If chbIptPassword.Checked Then
            'The cursor become active
            Me.tboIptPassword.Enabled = True

        Else
            'Cursor become grey
            Me.tboIptPassword.Enabled = False
        End If
    End Sub

    Private Sub cboIptUserName_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboIptUserName.SelectedIndexChanged

        ' Index 0 means the IEC device address is the user name, so the box is locked and
        ' refilled; any other index lets the user type a name.
        If Me.cboIptUserName.SelectedIndex <> 0 Then
            'user name field is activated 
            Me.tboIptUsername.Enabled = True
        Else
            Me.tboIptUsername.Enabled = False
            'Set the IEC Deviceaddress into IptUsername field
            Me.tboIptUsername.Text = Me.m_IecDeviceAddr
        End If
    End Sub

    Private Sub tboAliveIntervalmin_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboAliveIntervalmin.KeyPress
        Static aKeyValidation As New KeyValidation(CharValidationTypes.Integer, CharacterCasing.Normal, False, True, True)
		If m_IsInitialised Then
			e.Handled = Not aKeyValidation.Validate(e.KeyChar)
		End If
	End Sub

    Private Function GetMaxNetworkIDLength() As Integer
        Dim MaxLength As Integer = 30
        ' 31 characters for D60..D72 firmware, otherwise 30; used for the tooltip and for
        ' MaxLength in InitValues.
        If m_DeviceInfo.checkFirmware("D60..D72") Then
            MaxLength = 31
        End If
        Return MaxLength
    End Function

    Private Function GetAliveIntervalMin() As Integer
        ' Lower bound shown in the minutes tooltip: 0 on D71..D89, otherwise 1.
        Dim IntervalMin As Integer = 1
        If m_DeviceInfo.checkFirmware("D71..D89") Then
            IntervalMin = 0
        End If
        Return IntervalMin
    End Function
    Private Function GetAliveIntervalMax() As Integer
        ' Upper bound shown in the minutes tooltip: 119 on D71..D89, otherwise 240.
        Dim IntervalMax As Integer = 240
        If m_DeviceInfo.checkFirmware("D71..D89") Then
            IntervalMax = 119
        End If
        Return IntervalMax
    End Function

End Class
