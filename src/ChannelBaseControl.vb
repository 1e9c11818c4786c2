' Edits one meter channel's communication settings: initial protocol, start baud rate,
' inter-character timeout, DLMS response time, and IEC/HDLC access protection. InitType prepares
' the controls, and InitValues loads them from a CmdKeyValueDataSet. CheckRules shows or hides
' labels by firmware range and by the chosen protocol code. GetTabData writes the values back.
' When the instance is a Channel2RS232Control or Channel2RS485Control, keys get the "CH2" prefix
' and the protocol converter uses "CHANNEL2"; otherwise keys are unprefixed and it uses
' "CHANNEL1".
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Client.GUILayer.Windows.wForms
Imports NORLANIA.dMAP110.Common

Public Class ChannelBaseControl
    Inherits ComSettingsTypeControl

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' The steps run in a fixed order so that addToOrderControl registers every control already in
    ''' grpCommSettings after linking and filling, and the group box joins the tab page only at the
    ''' end.
    ''' </summary>
    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As System.Windows.Forms.Form)
        setType(rDynTabPage, rTranslation, rDlg)
        InitControls()
        fillComboBoxes()
        setToolTipText()
        addToOrderControl()
        rDynTabPage.Controls.Add(Me.grpCommSettings)
    End Sub

    Protected Overrides Sub setToolTipText()
        MyBase.setToolTipText()
        ' The tooltip range is 0 up to GetMaxDlmsResponseTime, which is 255 or 10000 depending on
        ' firmware.
        tboDlmsResponse.setToolTip(getTextIntBetween("0", GetMaxDlmsResponseTime().ToString()))
    End Sub

    ''' <summary>
    ''' Each control is registered with True; nested controls inside child containers are not
    ''' walked.
    ''' </summary>
    Protected Sub addToOrderControl()
        For Each control As System.Windows.Forms.Control In grpCommSettings.Controls
            m_ControlOrderClass.registerControl(control, True)
        Next
    End Sub

    Protected Overrides Sub InitControls()
        MyBase.InitControls()
        lblInitialProtocol.LinkedControl = Me.cboInitialProtocol
        lblIntecharTimeout.LinkedControl = Me.cboIntecharTimeout
        lblStartBaudRate.LinkedControl = Me.cboStartBaudRate
        lblDlmsResponse.LinkedControl = Me.tboDlmsResponse
        lblIECAccessProtection.LinkedControl = Me.cboIECAccessProtection
        lblHDLCAccessProtection.LinkedControl = Me.cboHDLCAccessProtection
    End Sub

    ''' <summary>
    ''' The third argument of GetKeyValues is a key list applied to the translation entries; passing
    ''' Nothing loads the list unfiltered.
    ''' </summary>
    Protected Overrides Sub fillComboBoxes()
        Dim Filter As String() = Nothing
        m_Translation.GetKeyValues("Baudrate", Me.cboStartBaudRate, {"0", "2", "3", "4", "5", "6", "7", "8"})
        m_Translation.GetKeyValues("MeterCommSettingsInterCharTimeout", Me.cboIntecharTimeout)
        Filter = Nothing
        ' IEC-only channels get keys 0 and 19, and channel-1 controls get 1, 19 and 23. Channel-2
        ' controls get the same three only outside firmware D42..D43; otherwise Filter stays
        ' Nothing.
        If Me.m_IsIECOnly Then
            Filter = {"0", "19"}
        ElseIf Not TypeOf Me Is Channel2RS232Control And Not TypeOf Me Is Channel2RS485Control Then
            Filter = {"1", "19", "23"}
        Else
            If Not Me.m_DeviceInfo.checkFirmware("D42..D43") Then Filter = {"1", "19", "23"}
        End If
        m_Translation.GetKeyValues("InitialProtocol", Me.cboInitialProtocol, Filter)
        m_Translation.GetKeyValues("IECAccessProtection", Me.cboIECAccessProtection)
        m_Translation.GetKeyValues("HDLCAccessProtection", Me.cboHDLCAccessProtection)
    End Sub

    ''' <summary>
    ''' Channel 1 reads Class0/LogicalName0 and channel 2 reads Class1/LogicalName1. In IEC-only
    ''' mode the converter instead gets class 19 and a fixed logical name for that channel.
    ''' </summary>
    Protected Overrides Sub InitValues(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet)
        Dim aPrefix As String = String.Empty
        Dim aProtocolConverter As clsProtocolConverter
        If TypeOf Me Is Channel2RS232Control OrElse TypeOf Me Is Channel2RS485Control Then
            aPrefix = "CH2"
            aProtocolConverter = New clsProtocolConverter("CHANNEL2", m_DeviceInfo)
            If Me.m_IsIECOnly Then
                aProtocolConverter.SetData("19", "0002140001FF")
            Else
                aProtocolConverter.SetData(aValues.GetValue("Class1"), aValues.GetValue("LogicalName1"))
            End If
        Else
            aProtocolConverter = New clsProtocolConverter("CHANNEL1", m_DeviceInfo)
            If Me.m_IsIECOnly Then
                aProtocolConverter.SetData("19", "0001140001FF")
            Else
                aProtocolConverter.SetData(aValues.GetValue("Class0"), aValues.GetValue("LogicalName0"))
            End If
        End If

        'for common functions (especially manufacturer settings) we must remove the "no protocol" from the combobox
        'so that the external protocol protection does not disturb
        If "0" <> aProtocolConverter.GetClass Then RemoveNoProtocol()
        ' The converter's class string picks the protocol entry, e.g. "19" selects the entry with
        ' key 19.
        Me.cboInitialProtocol.SelectedValue = aProtocolConverter.GetClass

        ' Each field is overwritten only when its key exists, so missing keys leave the control's
        ' current value.
        If aValues.Contains(aPrefix & "IEC_DefaultBaud") Then Me.cboStartBaudRate.SelectedValue = aValues.GetValue(aPrefix & "IEC_DefaultBaud")
        If aValues.Contains(aPrefix & "IEC_ICT") Then Me.cboIntecharTimeout.SelectedValue = aValues.GetValue(aPrefix & "IEC_ICT")
        If aValues.Contains(aPrefix & "DLMSResponseTime") Then Me.tboDlmsResponse.Text = aValues.GetValue(aPrefix & "DLMSResponseTime")
        If aValues.Contains(aPrefix & "IEC_PortSetup") Then Me.cboIECAccessProtection.SelectedValue = aValues.GetValue(aPrefix & "IEC_PortSetup")
        If aValues.Contains(aPrefix & "HDLC_AccessProtection") Then Me.cboHDLCAccessProtection.SelectedValue = aValues.GetValue(aPrefix & "HDLC_AccessProtection")

        ' From here on tboDlmsResponse_KeyPress starts filtering keystrokes; before this, text
        ' loaded above is not subject to key validation.
        m_IsInitialised = True
    End Sub

    ''' <summary>
    ''' The data source is detached before key "0" is removed and then rebound, so the combo box
    ''' shows the shortened collection. The value and display members and the previous selection are
    ''' restored afterwards. It does nothing when key "0" is already gone, so repeated calls are
    ''' harmless.
    ''' </summary>
    Private Sub RemoveNoProtocol()
        Dim cbo As Collection = CType(cboInitialProtocol.DataSource, Collection)
        If cbo.Contains("0") Then
            Dim SelectedValue As Object = cboInitialProtocol.SelectedValue
            cboInitialProtocol.DataSource = Nothing
            cbo.Remove("0")
            cboInitialProtocol.DataSource = cbo
            cboInitialProtocol.ValueMember = "Key"
            cboInitialProtocol.DisplayMember = "Value"
            cboInitialProtocol.SelectedValue = SelectedValue
        End If
    End Sub

    ''' <summary>
    ''' On D41..D43 firmware the timeout and DLMS labels stay hidden, because the helpers below
    ''' touch them only outside that range. The HDLC protection label is shown only for D51..D89.
    ''' </summary>
    Protected Overrides Sub CheckRules()
        If m_DeviceInfo.checkFirmware("D41..D43") Then
            Me.lblIntecharTimeout.setVisible(False)
            Me.lblDlmsResponse.setVisible(False)
        End If
        If Not m_DeviceInfo.checkFirmware("D51..D89") Then
            Me.lblHDLCAccessProtection.setVisible(False)
        End If
        If m_DeviceInfo.checkFirmware("D43-") OrElse CInt(Me.cboInitialProtocol.SelectedValue) = 23 Then 'D41 - D43 (not D43HU1 ab 01.09.2015)
            Me.lblIECAccessProtection.setVisible(False)
        Else
            Me.lblIECAccessProtection.setVisible(True)
        End If
        ' Codes other than 23, 19 and 1 (such as 0 for no protocol) leave the baud rate, timeout
        ' and DLMS visibility as they were.
        Select Case CInt(Me.cboInitialProtocol.SelectedValue)
            Case 23
                HideIEC()
            Case 19
                ShowIEC()
            Case 1
                SetAutodetect()
        End Select
    End Sub

    ''' <summary>
    ''' Only Channel2RS232Control hides the start baud rate under autodetect; every other type shows
    ''' it.
    ''' </summary>
    Private Sub SetAutodetect()
        If TypeOf Me Is Channel2RS232Control Then
            Me.lblStartBaudRate.setVisible(False)
        ElseIf Not TypeOf Me Is Channel2RS232Control Then
            Me.lblStartBaudRate.setVisible(True)
        End If

        If Not m_DeviceInfo.checkFirmware("D41..D43") Then
            Me.lblDlmsResponse.setVisible(True)
            Me.lblIntecharTimeout.setVisible(True)
        End If
    End Sub

    Private Sub HideIEC()
        Me.lblStartBaudRate.setVisible(False)
        If Not m_DeviceInfo.checkFirmware("D41..D43") Then
            Me.lblDlmsResponse.setVisible(True)
            Me.lblIntecharTimeout.setVisible(False)
        End If
    End Sub

    Private Sub ShowIEC()
        Me.lblStartBaudRate.setVisible(True)
        If Not m_DeviceInfo.checkFirmware("D41..D43") Then
            Me.lblDlmsResponse.setVisible(False)
            Me.lblIntecharTimeout.setVisible(True)
        End If
    End Sub

    ''' <summary>
    ''' Once rules may run and a protocol other than 0 is chosen, "no protocol" is removed, so the
    ''' user cannot switch back to it.
    ''' </summary>
    Private Sub cboInitialProtocol_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInitialProtocol.SelectedIndexChanged
        ConditionalCheckRules()
        If CheckRulesAllowed AndAlso 0 <> CInt(Me.cboInitialProtocol.SelectedValue) Then
            RemoveNoProtocol()
        End If
    End Sub

    ''' <summary>
    ''' Is called if a TextChanged-Event from the Dlms-Response-TextBox has occurred. Checks the value against the allowed range
    ''' </summary>
    Private Sub tboDlmsResponse_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboDlmsResponse.TextChanged
        ' The value is checked against 0 to GetMaxDlmsResponseTime on every text change, e.g. 300
        ' is out of range unless the firmware is D81..D89.
        checkIntError(tboDlmsResponse, 0, GetMaxDlmsResponseTime())
    End Sub

    ''' <summary>
    ''' Prefixed keys mirror those read in InitValues. HDLC_ICT is unprefixed: 300 with GSM, else
    ''' 150 when CU channel 1 is RS232, MODEM or M-BUS, else left untouched. This always returns
    ''' True.
    ''' </summary>
    Protected Overrides Function GetTabData(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet) As Boolean

        Dim aProtocolConverter As clsProtocolConverter
        Dim aChannelIndex As Integer

        Dim aPrefix As String = "" ' prefix in case of channel 2
        If TypeOf Me Is Channel2RS232Control OrElse TypeOf Me Is Channel2RS485Control Then aPrefix = "CH2"
        aValues.SetValue(aPrefix & "IEC_DefaultBaud", CStr(Me.cboStartBaudRate.SelectedValue), False)
        aValues.SetValue(aPrefix & "IEC_ICT", CStr(Me.cboIntecharTimeout.SelectedValue), False)
        aValues.SetValue(aPrefix & "DLMSResponseTime", Me.tboDlmsResponse.Text, False)
        aValues.SetValue(aPrefix & "IEC_PortSetup", CStr(Me.cboIECAccessProtection.SelectedValue), False)
        aValues.SetValue(aPrefix & "HDLC_AccessProtection", CStr(Me.cboHDLCAccessProtection.SelectedValue), False)

        If Me.m_DeviceInfo.hasGSM() Then
            aValues.SetValue("HDLC_ICT", "300", False)
        ElseIf Me.m_DeviceInfo.getCUChannel(1) = "RS232" OrElse Me.m_DeviceInfo.getCUChannel(1) = "MODEM" OrElse Me.m_DeviceInfo.getCUChannel(1) = "M-BUS" Then
            aValues.SetValue("HDLC_ICT", "150", False)
        End If

        If aPrefix = "CH2" Then
            aProtocolConverter = New clsProtocolConverter("CHANNEL2", Me.m_DeviceInfo)
        Else
            aProtocolConverter = New clsProtocolConverter("CHANNEL1", Me.m_DeviceInfo)
        End If

        ' Class and LogicalName are stored under the index the converter reports for its channel,
        ' rather than one fixed here.
        aChannelIndex = aProtocolConverter.ChannelArrayIndex
        ' The combo keys map to converter protocols: 1 to Autodetect, 23 to Dlms, 19 to Iec, and
        ' any other value, including 0, to None.
        Select Case CInt(Me.cboInitialProtocol.SelectedValue)
            Case 1
                aProtocolConverter.SetProtocol(clsProtocolConverter.ProtocolEnum.Autodetect)
            Case 23
                aProtocolConverter.SetProtocol(clsProtocolConverter.ProtocolEnum.Dlms)
            Case 19
                aProtocolConverter.SetProtocol(clsProtocolConverter.ProtocolEnum.Iec)
            Case Else
                aProtocolConverter.SetProtocol(clsProtocolConverter.ProtocolEnum.None)
        End Select

        aValues.SetValue("Class" & aChannelIndex, aProtocolConverter.GetClass, False)
        aValues.SetValue("LogicalName" & aChannelIndex, aProtocolConverter.GetLogicalName, False)

        Return True
    End Function

    Private m_IsInitialised As Boolean = False

    Private Sub tboDlmsResponse_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles tboDlmsResponse.KeyPress
        ' A Static local is created once per instance and reused for every keystroke. Setting
        ' e.Handled to True drops a key the validator rejects.
        Static DigitalTextValidation As New KeyValidation(CharValidationTypes.Digital, CharacterCasing.Normal, False, True, True)
        If m_IsInitialised Then e.Handled = Not DigitalTextValidation.Validate(e.KeyChar)
    End Sub

    ''' <summary>
    ''' The limit is 255 by default and rises to 10000 only for firmware in D81..D89.
    ''' </summary>
    Private Function GetMaxDlmsResponseTime() As Integer
        Dim aMaxDlmsResponseTime As Integer = 255
        If m_DeviceInfo.checkFirmware("D81..D89") Then
            aMaxDlmsResponseTime = 10000
        End If
        Return aMaxDlmsResponseTime
    End Function
End Class
