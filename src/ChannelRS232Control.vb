' Edits the settings of an RS232 channel page. InitType builds and fills the combo boxes and
' places the settings group on the given tab page. InitValues loads the selections from a
' key/value set, and GetTabData writes them back. When the external device, start, max or comm
' speed combo changes, CheckRules runs again through ConditionalCheckRules. CheckRules chooses the
' visible rows from the initial protocol and the external device, and keeps the three baud rate
' values aligned. The device options depend on the channel index and on single characters of the
' device ConfigId, while DTR and CTS are stored as True/False text but shown as combo values 1 and
' 0.
Partial Public Class ChannelRS232Control
    Inherits ChannelBaseControl

    ''' <summary>
    ''' Tells ShowStartMaxCommBaudRate which baud rate combos to overwrite from another one;
    ''' GetBaudrateUpdateType returns only Update_None, Update_CommSpeed, Update_StartMaxBaud or
    ''' Update_CommSpeedMaxBaud.
    ''' </summary>
    Private Enum BaudrateUpdateTypes
        Update_None = 0             'Kein Update 
        Update_MaxBaud = 1          'nur MaxBaud geändert
        Update_CommSpeed = 2        'nur CommSpeed geändert
        Update_StartMaxBaud = 3     'Start und MaxBaud geändert 
        Update_CommSpeedMaxBaud = 4 'CommSpeed und MaxBaud geändert   
    End Enum

    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()

    End Sub

    ''' <summary>
    ''' Written only through HasExternalModem(Boolean).
    ''' </summary>
    Protected m_HasExternalModem As Boolean = False
#Region "ChannelBaseControl methods"

    ''' <summary>
    ''' Runs the setup steps in a fixed order: type binding, label links, combo contents and tab
    ''' order registration, and only then adds the settings group to the given tab page.
    ''' </summary>
    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As System.Windows.Forms.Form)
        setType(rDynTabPage, rTranslation, rDlg)
        InitControls()
        fillComboBoxes()
        addToOrderControl()
        rDynTabPage.Controls.Add(grpCommSettings)
    End Sub

    ''' <summary>
    ''' Registers each direct child of grpCommSettings with the order helper, passing True for every
    ''' one; controls outside that group are not registered here.
    ''' </summary>
    Protected Overloads Sub addToOrderControl()
        Dim oControl As Control
        For Each oControl In grpCommSettings.Controls
            m_ControlOrderClass.registerControl(oControl, True)
        Next
    End Sub

    ''' <summary>
    ''' Links each label to its combo after the base setup; CheckRules later shows or hides rows by
    ''' calling setVisible on these labels.
    ''' </summary>
    Protected Overloads Sub InitControls()
        MyBase.InitControls()
        lblMaxBaudRate.LinkedControl = cboMaxBaudRate
        lblCommSpeed.LinkedControl = cboCommSpeed
        lblExtDevice.LinkedControl = cboExtDevice
        lblDTRLine.LinkedControl = cboDTRLine
        lblCTSLine.LinkedControl = cboCTSLine
        lblModemCommSpeed.LinkedControl = cboModemCommSpeed
    End Sub

    Protected Overrides Sub fillComboBoxes()
        Dim aBaudrateList As String()
        aBaudrateList = Nothing
        MyBase.fillComboBoxes()
        m_Translation.GetKeyValues("EnDisabled", cboDTRLine)
        m_Translation.GetKeyValues("EnDisabled", cboCTSLine)
        m_Translation.GetKeyValues("IECAccessProtection", cboIECAccessProtection)

        ' The same eight keys filter the Baudrate entries for all three combos, so a value copied
        ' between max rate, comm speed and modem speed exists in each of them.
        aBaudrateList = New String(7) {"0", "2", "3", "4", "5", "6", "7", "8"}
        m_Translation.GetKeyValues("Baudrate", cboMaxBaudRate, aBaudrateList)
        m_Translation.GetKeyValues("Baudrate", cboCommSpeed, aBaudrateList)
        m_Translation.GetKeyValues("Baudrate", cboModemCommSpeed, aBaudrateList)

        ' Firmware matching D50..D89 passes Nothing instead of a filter; any other firmware
        ' restricts the external device list to keys 1, 2, 3 and 10.
        If m_DeviceInfo.checkFirmware("D50..D89") Then
            aBaudrateList = Nothing
        Else
            aBaudrateList = New String() {"1", "2", "3", "10"}
        End If
        m_Translation.GetKeyValues("ExternalDevice", cboExtDevice, aBaudrateList)
    End Sub

    Protected Overrides Sub InitValues(ByRef aValues As Common.CmdKeyValueDataSet)
        MyBase.InitValues(aValues)
        ' The comparison ignores case, so "true" or "TRUE" select 1 and any other text selects 0;
        ' the same holds for CTSLine below.
        If 0 = String.Compare("True", aValues.GetValue("DTRLine"), True) Then
            cboDTRLine.SelectedValue = "1"
        Else
            cboDTRLine.SelectedValue = "0"
        End If

        If 0 = String.Compare("True", aValues.GetValue("CTSLine"), True) Then
            cboCTSLine.SelectedValue = "1"
        Else
            cboCTSLine.SelectedValue = "0"
        End If

        ' The key depends on the channel, as chosen by GetExternalDeviceKey.
        cboExtDevice.SelectedValue = aValues.GetValue(GetExternalDeviceKey)
        cboCommSpeed.SelectedValue = aValues.GetValue("HDLC_CommSpeed")
        cboMaxBaudRate.SelectedValue = aValues.GetValue("IEC_MaxBaud")
        cboModemCommSpeed.SelectedValue = aValues.GetValue("ModemCommSpeed")
    End Sub

    ''' <summary>
    ''' Only channel 1 can report an external device: the result is True when the third ConfigId
    ''' character is A, B or D (e.g. "XXB…" gives True). On any other channel it returns False
    ''' without reading ConfigId.
    ''' </summary>
    Private Function HasExternalDevice() As Boolean
        Dim bHasExternalDevice As Boolean = False
        Dim sType As String
        If (DynTabPage.ChannelIndexTypes.Ch_1 = m_DynTabPage.ChannelIndexType) Then
            sType = m_DeviceInfo.ConfigId.Substring(2, 1)
            bHasExternalDevice = ("A" = sType OrElse "B" = sType OrElse "D" = sType)
        End If
        HasExternalDevice = bHasExternalDevice
    End Function

    ''' <summary>
    ''' Channel 2 maps to ExternalDevice3; every other channel index, channel 1 included, maps to
    ''' ExternalDevice1.
    ''' </summary>
    Private Function GetExternalDeviceKey() As String
        Dim sKey As String = "ExternalDevice1"
        If (m_DynTabPage.ChannelIndexType = DynTabPage.ChannelIndexTypes.Ch_2) Then
            sKey = "ExternalDevice3"
        End If
        Return sKey
    End Function

    ''' <summary>
    ''' Layout is suspended so that the visibility changes are applied together. The order is: base
    ''' rules, then baud rows by protocol, then device-specific overrides of those rows, and finally
    ''' the start/max clamp.
    ''' </summary>
    Protected Overrides Sub CheckRules()
        Me.SuspendLayout()

        MyBase.CheckRules()

        ' Protocols other than 23, 19 and 1 leave the baud rows as the base rules set them.
        Dim iInitialProtocol As Integer = cboInitialProtocol.SelectedValue
        Select Case iInitialProtocol
            Case 23 'MODE-23
                ShowStartMaxCommBaudRate(False, False, True)
            Case 19 'IEC
                ShowStartMaxCommBaudRate(True, True, False)
            Case 1 'DLMS
                ShowStartMaxCommBaudRate(False, False, True)
        End Select

        ' Device rules apply only when HasExternalDevice is true and a device is selected.
        ' Otherwise the device and modem speed rows are hidden, and DTR/CTS are disabled and reset
        ' to 0.
        If HasExternalDevice() AndAlso Not IsNothing(cboExtDevice.SelectedValue) Then
            Select Case CInt(cboExtDevice.SelectedValue)
                Case 2, 3, 10 'internes Modem oder externes Modem
                    If iInitialProtocol = 1 OrElse iInitialProtocol = 19 Then
                        ShowStartMaxCommBaudRate(True, False, False)
                    Else
                        ShowStartMaxCommBaudRate(False, False, False)
                    End If
                    lblModemCommSpeed.setVisible(True)
                    ' With a modem, the max rate copies the start rate after
                    ' ShowStartMaxCommBaudRate has already synchronised the values, e.g. start 4
                    ' gives max 4.
                    cboMaxBaudRate.SelectedValue = cboStartBaudRate.SelectedValue

                Case 0 'kein externes Device
                    SetExtDeviceNone()

                Case 1 'optischer Kopf
                    ' With the optical head under DLMS or MODE-23, the comm speed drives both
                    ' start and max rate.
                    If iInitialProtocol = 1 OrElse iInitialProtocol = 23 Then 'DLMS oder MODE-23
                        ShowStartMaxCommBaudRate(False, False, True)
                        cboStartBaudRate.SelectedValue = cboCommSpeed.SelectedValue
                        cboMaxBaudRate.SelectedValue = cboStartBaudRate.SelectedValue
                    ElseIf iInitialProtocol = 19 Then 'IEC
                        ShowStartMaxCommBaudRate(True, True, False)
                    End If
                    lblModemCommSpeed.setVisible(False)

                Case 4, 5 'GSM
                    If iInitialProtocol = 1 Then 'DLMS
                        ShowStartMaxCommBaudRate(True, False, True)
                    ElseIf iInitialProtocol = 23 Then 'MODE-23
                        ShowStartMaxCommBaudRate(False, False, True)
                    ElseIf iInitialProtocol = 19 Then 'IEC
                        ShowStartMaxCommBaudRate(True, False, False)
                    End If
                    lblModemCommSpeed.setVisible(True)
                    cboMaxBaudRate.SelectedValue = cboStartBaudRate.SelectedValue

            End Select
            ' DTR/CTS stay editable only when HasDtrCts also finds the M marker in ConfigId.
            EnableDtrCts(HasDtrCts())
        Else
            lblExtDevice.setVisible(False)
            EnableDtrCts(False)
            lblModemCommSpeed.setVisible(False)
        End If

        ' Compares the keys as integers and raises max to start when start is larger, e.g. start 6
        ' and max 4 give max 6.
        If CInt(cboStartBaudRate.SelectedValue) > CInt(cboMaxBaudRate.SelectedValue) Then
            cboMaxBaudRate.SelectedValue = CStr(cboStartBaudRate.SelectedValue)
        End If

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' True only on channel 1 when ConfigId is at least five characters long and its fifth
    ''' character is M; the length check keeps Substring(4, 1) in range.
    ''' </summary>
    Private Function HasDtrCts() As Boolean
        Dim res As Boolean = False
        If DynTabPage.ChannelIndexTypes.Ch_1 = m_DynTabPage.ChannelIndexType Then
            If m_DeviceInfo.ConfigId.Length >= 5 Then
                Dim sType As String = m_DeviceInfo.ConfigId.Substring(4, 1)
                res = sType = "M"
            End If
        End If
        Return res
    End Function

    ''' <summary>
    ''' Disabling also forces both combos to 0, so GetTabData then writes False for DTRLine and
    ''' CTSLine.
    ''' </summary>
    Private Sub EnableDtrCts(ByVal aEnable As Boolean)
        cboDTRLine.Enabled = aEnable
        cboCTSLine.Enabled = aEnable
        If Not aEnable Then
            cboCTSLine.SelectedValue = "0"
            cboDTRLine.SelectedValue = "0"
        End If
    End Sub

    ''' <summary>
    ''' Sets row visibility through the labels, then synchronises the values according to the
    ''' protocol, whatever flags were passed. E.g. under DLMS (Update_StartMaxBaud), comm speed 5
    ''' sets start and max to 5; under IEC only comm speed follows max.
    ''' </summary>
    Private Sub ShowStartMaxCommBaudRate(ByVal bShowStartBaudRate As Boolean, ByVal bShowMaxBaudRate As Boolean, ByVal bShowCommSpeed As Boolean)
        lblStartBaudRate.setVisible(bShowStartBaudRate)
        lblMaxBaudRate.setVisible(bShowMaxBaudRate)
        lblCommSpeed.setVisible(bShowCommSpeed)

        Select Case GetBaudrateUpdateType()
            Case BaudrateUpdateTypes.Update_CommSpeedMaxBaud
                cboCommSpeed.SelectedValue = cboStartBaudRate.SelectedValue
                cboMaxBaudRate.SelectedValue = cboStartBaudRate.SelectedValue
            Case BaudrateUpdateTypes.Update_StartMaxBaud
                cboStartBaudRate.SelectedValue = cboCommSpeed.SelectedValue
                cboMaxBaudRate.SelectedValue = cboCommSpeed.SelectedValue
            Case BaudrateUpdateTypes.Update_CommSpeed
                cboCommSpeed.SelectedValue = cboMaxBaudRate.SelectedValue
            Case Else
                'Keine Aktion
        End Select
    End Sub

    ''' <summary>
    ''' Maps the initial protocol to an update type: 23 gives Update_CommSpeedMaxBaud, 1 gives
    ''' Update_StartMaxBaud, 19 gives Update_CommSpeed, and any other value gives Update_None.
    ''' </summary>
    Private Function GetBaudrateUpdateType() As BaudrateUpdateTypes
        Dim updType As BaudrateUpdateTypes = BaudrateUpdateTypes.Update_None
        Dim InitialProtocol As Integer = cboInitialProtocol.SelectedValue
        Select Case InitialProtocol
            Case 23 'MODE-23  
                updType = BaudrateUpdateTypes.Update_CommSpeedMaxBaud
            Case 1 'DLMS
                updType = BaudrateUpdateTypes.Update_StartMaxBaud
            Case 19 'IEC
                updType = BaudrateUpdateTypes.Update_CommSpeed
            Case Else
                'keine Aktion
        End Select
        Return updType
    End Function

    ''' <summary>
    ''' Hides every row except the device selector itself, so that only the device choice remains on
    ''' the page.
    ''' </summary>
    Private Sub SetExtDeviceNone()
        lblExtDevice.setVisible(True)
        lblInitialProtocol.setVisible(False)
        lblDlmsResponse.setVisible(False)
        lblIntecharTimeout.setVisible(False)
        lblStartBaudRate.setVisible(False)
        lblCommSpeed.setVisible(False)
        lblMaxBaudRate.setVisible(False)
        lblCTSLine.setVisible(False)
        lblDTRLine.setVisible(False)
        lblModemCommSpeed.setVisible(False)
        lblIECAccessProtection.setVisible(False)
        lblHDLCAccessProtection.setVisible(False)
    End Sub

    ''' <summary>
    ''' Max baud, comm speed and modem speed are written on every call, but the external device key
    ''' is written only when the set already contains it and a device is selected.
    ''' </summary>
    Protected Overloads Overrides Function GetTabData(ByRef aValues As Common.CmdKeyValueDataSet) As Boolean
        MyBase.GetTabData(aValues)
        If "1" = CStr(cboDTRLine.SelectedValue) Then
            aValues.SetValue("DTRLine", "True")
        Else
            aValues.SetValue("DTRLine", "False")
        End If
        If "1" = CStr(cboCTSLine.SelectedValue) Then
            aValues.SetValue("CTSLine", "True")
        Else
            aValues.SetValue("CTSLine", "False")
        End If
        aValues.SetValue("IEC_MaxBaud", CStr(cboMaxBaudRate.SelectedValue))
        If aValues.Contains((GetExternalDeviceKey())) AndAlso CStr(cboExtDevice.SelectedValue) IsNot Nothing Then
            Dim sExtDevice As String = CType(cboExtDevice.SelectedValue, String)
            ' getCUChannel(1) supplies the main channel type. When the optical head (1) is chosen
            ' with RS232 or M-BUS, M_ModemReset becomes 0, updated if it exists and added
            ' otherwise.
            Dim sMainType As String = m_DeviceInfo.getCUChannel(1)
            aValues.SetValue(GetExternalDeviceKey(), sExtDevice)
            If sExtDevice = "1" Then
                If sMainType = "RS232" OrElse sMainType = "M-BUS" Then
                    'wenn RS232 geachlossen ist oder M-BUS man prüfen ob Ch1 zu DLMS umgeschaltet werden kann
                    'Reset für ext Modem auf Ch1
                    If aValues.Contains("M_ModemReset") Then
                        aValues.SetValue("M_ModemReset", "0")
                    Else
                        aValues.AddValue("M_ModemReset", "0")
                    End If
                End If
            End If
        End If
        aValues.SetValue("HDLC_CommSpeed", CStr(cboCommSpeed.SelectedValue))
        aValues.SetValue("ModemCommSpeed", CStr(cboModemCommSpeed.SelectedValue))
        Return True
    End Function

#End Region

#Region "ChannelRS232Control methods"

    ''' <summary>
    ''' Only stores the flag in m_HasExternalModem.
    ''' </summary>
    Public Overloads Sub HasExternalModem(ByVal aHasExternalModem As Boolean)
        m_HasExternalModem = aHasExternalModem
    End Sub

    ''' <summary>
    ''' All four selection handlers go through the base class's ConditionalCheckRules instead of
    ''' calling CheckRules directly.
    ''' </summary>
    Private Sub cboExtDevice_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboExtDevice.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboStartBaudRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboStartBaudRate.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboMaxBaudRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaxBaudRate.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboCommSpeed_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCommSpeed.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

#End Region
End Class
