' Drives the channel-2 communication tab. It fills the operating-mode and baud-rate combo boxes by
' channel type, firmware range and hardware id, loads stored values into them, keeps the dependent
' combos consistent, and writes the selections back to the key/value data set. ChannelType must be
' set before InitType, because both fillComboBoxes and InitValues branch on it. Every combo
' selection change goes through the base ConditionalCheckRules. CheckRules derives the initial
' protocol and label visibility from the operating mode, then ActualizeBaudRate copies baud values
' between combos.
Option Strict Off
Option Explicit On

Imports NORLANIA.dMAP110.Common

Partial Public Class Channel2RS232Control
	Inherits NORLANIA.dMAP110.Client.Forms.ChannelBaseControl

#Region "Declarations"
	''Declarations for the Channel2Types
	Public Enum Channel2Types As Integer
		''' <summary>
		''' Only these five members are declared, so a ChannelType left at its default of 0 matches
		''' no case in the Select and If checks below.
		''' </summary>
		CS = 1
		RS232 = 2
		RS485 = 3
		RS232CS = 4
		RS485CS = 5
	End Enum
#End Region

    Public Sub New()
        InitializeComponent()
    End Sub

#Region "Privates"
    ''' <summary>
    ''' Returns the third and fourth characters of m_sConfigId, so an id such as "12A1" gives "A1".
    ''' A null id or one shorter than four characters gives an empty string, which falls to Case
    ''' Else in fillComboBoxes and matches no case in InitValues.
    ''' </summary>
    Protected ReadOnly Property HardwareId() As String
        Get
            If (Not [String].IsNullOrEmpty(m_sConfigId) AndAlso m_sConfigId.Length >= 4) Then
                Return m_sConfigId.Substring(2, 2)
            Else
                Return [String].Empty
            End If
        End Get
    End Property
#End Region

#Region "Publics"
    Private _ChannelType As Channel2Types
    Public Property ChannelType() As Channel2Types
        Get
            Return Me._ChannelType
        End Get
        Set(ByVal value As Channel2Types)
            Me._ChannelType = value
        End Set
    End Property

    ''' <summary>
    ''' fillComboBoxes relies on m_Translation and m_DeviceInfo, so it runs after setType, which
    ''' receives the translation. The group box is added to the tab page only after its children are
    ''' registered for ordering.
    ''' </summary>
    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As System.Windows.Forms.Form)
        Me.setType(rDynTabPage, rTranslation, rDlg)

        Me.InitControls()
        Me.fillComboBoxes()
        Me.setToolTipText()
        Me.addToOrderControl()
        rDynTabPage.Controls.Add(Me.grpCommSettings)
    End Sub
#End Region

#Region "Protected Methods"
    ''' <summary>
    ''' Only direct children of grpCommSettings are registered; controls nested inside further
    ''' containers are not visited.
    ''' </summary>
    Protected Sub addToOrderControl()
        ' Register the controls to the OrderControl class

        For Each c As Control In grpCommSettings.Controls
            Me.m_ControlOrderClass.registerControl(c, True)
        Next
    End Sub

    Protected Overrides Sub InitControls()
        MyBase.InitControls()
        ' Link labels
        lblOperatingMode2.LinkedControl = cboOperatingMode2
        lblMaxBaudRate.LinkedControl = cboMaxBaudRate
        lblCommSpeed.LinkedControl = cboCommSpeed
    End Sub

    ''' <summary>
    ''' Every type except RS485 keeps the default operating-mode list. One baud-rate list, picked by
    ''' HardwareId, feeds all three baud combos.
    ''' </summary>
    Protected Overrides Sub fillComboBoxes()
        Dim aValLst As String() = Nothing
        MyBase.fillComboBoxes()

        ' initializing of values
        aValLst = New String() {"0", "1", "2", "17"}

        ' For RS485 the firmware ranges are tested in order and the first match wins. For example,
        ' firmware in D45..D49 gives 0, 1 and 17. Firmware outside all three ranges gives 0, 1 and
        ' 17 when m_IsIECOnly is set, otherwise 0, 1 and 2.
        If (ChannelType = Channel2RS232Control.Channel2Types.RS485) Then
            If (m_DeviceInfo.checkFirmware("D50..D89")) Then
                aValLst = New String() {"0", "1", "2", "17"}
            ElseIf m_DeviceInfo.checkFirmware("D45..D49") Then
                aValLst = New String() {"0", "1", "17"}
            ElseIf m_DeviceInfo.checkFirmware("D42..D44") Then
                aValLst = New String() {"0", "1"}
            ElseIf (m_IsIECOnly) Then
                aValLst = New String() {"0", "1", "17"}
            Else
                aValLst = New String() {"0", "1", "2"}
            End If
        End If

        m_Translation.GetKeyValues("OperatingMode", cboOperatingMode2, aValLst)

        ' For A1 to A5, CS channels get five baud codes and other types seven; 39 and 40 get six,
        ' and any other id, including an empty one, gets eight.
        Select Case HardwareId
            Case "A1", "A2", "A3", "A4", "A5"
                If ChannelType = Channel2Types.CS Then
                    aValLst = New String() {"0", "2", "3", "4", "5"}
                Else
                    aValLst = New String() {"0", "2", "3", "4", "5", "6", "7"}
                End If

            Case "39", "40"
                aValLst = New String() {"0", "2", "3", "4", "5", "6"}

            Case Else
                aValLst = New String() {"0", "2", "3", "4", "5", "6", "7", "8"}
        End Select

        m_Translation.GetKeyValues("Baudrate", cboStartBaudRate, aValLst)
        m_Translation.GetKeyValues("Baudrate", cboMaxBaudRate, aValLst)
        m_Translation.GetKeyValues("Baudrate", cboCommSpeed, aValLst)
    End Sub

    ''' <summary>
    ''' Each stored value is applied only when its key exists, so a missing key leaves the combo's
    ''' current selection.
    ''' </summary>
    Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)
        MyBase.InitValues(aValues)

        If aValues.Contains("CH2OperatingMode") Then
            cboOperatingMode2.SelectedValue = aValues.GetValue("CH2OperatingMode")
        End If
        If aValues.Contains("CH2HDLC_CommSpeed") Then
            cboCommSpeed.SelectedValue = aValues.GetValue("CH2HDLC_CommSpeed")
        End If
        If aValues.Contains("CH2IEC_MaxBaud") Then
            cboMaxBaudRate.SelectedValue = aValues.GetValue("CH2IEC_MaxBaud")
        End If

        ' Slave mode is forced after the stored value is loaded, so for CS and RS232, and for
        ' RS485 on hardware B2, B3 or Z1, it overrides CH2OperatingMode and locks the combo.
        Select Case ChannelType
            Case Channel2Types.CS, Channel2Types.RS232
                SetSlave()
            Case Channel2Types.RS485
                Select Case HardwareId
                    Case "B2", "B3", "Z1"
                        SetSlave()
                End Select
        End Select
    End Sub

    Private Sub SetSlave()
        cboOperatingMode2.SelectedValue = "0" ' Slave
        cboOperatingMode2.Enabled = False
    End Sub

    Protected Overrides Sub CheckRules()
        MyBase.CheckRules()

        ' check communication card type
        Dim iComTyp As Integer
        ' With no selection, CInt(Nothing) yields 0, so an empty operating-mode combo is treated
        ' as slave mode.
        iComTyp = CInt(cboOperatingMode2.SelectedValue)

        ' For CS only the label is hidden; iComTyp still drives the visibility and baud logic
        ' further down.
        If ChannelType = Channel2Types.CS Then
            'hide the whole label and combobox don't make sense
            'something like master is not possible because of missing HDLC
            lblOperatingMode2.setVisible(False)
        Else
            Select Case iComTyp
                ' In slave mode the protocol stays editable, but a protocol of 0 is replaced by 1.
                Case 0      ' slave mode
                    cboInitialProtocol.Enabled = True
                    If CInt(cboInitialProtocol.SelectedValue) = 0 Then
                        cboInitialProtocol.SelectedValue = "1" ' HDLC 
                    End If

                Case 2      ' Master/QT mode
                    cboInitialProtocol.SelectedValue = "19"    ' IEC 62056-21
                    cboInitialProtocol.Enabled = False

                ' Firmware D41 to D43 forces protocol 0; any other firmware string forces 1.
                Case 1, 17  ' Master HDLC Mode
                    ' Initial Protocol= HDLC/DLMS
                    Select Case m_sCuFirmware
                        Case "D43", "D42", "D41"
                            cboInitialProtocol.SelectedValue = "0"   ' DLMS-SN 
                        Case Else
                            cboInitialProtocol.SelectedValue = "1"   ' HDLC
                    End Select
                    cboInitialProtocol.Enabled = False
            End Select
        End If

        ' Slave mode (0) matches neither case, so its label visibility is decided only by the
        ' protocol Select that follows.
        Select Case iComTyp
            Case 2      ' Master/QT mode
                lblCommSpeed.setVisible(False)
                lblStartBaudRate.setVisible(True)
                lblMaxBaudRate.setVisible(True)

            Case 1, 17  ' Master HDLC Mode
                lblCommSpeed.setVisible(True)
                lblStartBaudRate.setVisible(False)
                lblMaxBaudRate.setVisible(False)
        End Select

        ' Protocol 23 shows communication speed and hides max baud, and 19 does the reverse.
        ' Protocol 1 behaves like 23 except in mode 2, where the mode's own visibility is kept.
        Select Case CInt(cboInitialProtocol.SelectedValue)
            Case 23
                ShowDlms()

            Case 19
                HideDlms()

            Case 1  ' HDLC
                If (iComTyp <> 2) Then
                    lblMaxBaudRate.setVisible(False)
                    lblCommSpeed.setVisible(True)
                End If

            Case 10760
        End Select

        ActualizeBaudRate()
    End Sub

    ''' <summary>
    ''' The operating mode and protocol choose which combo is the source. In master HDLC mode, a
    ''' communication speed of "4" is copied into both max and start baud. In slave mode with
    ''' protocol 19, max baud is copied into communication speed.
    ''' </summary>
    Private Sub ActualizeBaudRate()
        ' check the intial protocoll for autom. setting of the
        ' Max Baudrate and Communication speed
        Select Case CInt(cboOperatingMode2.SelectedValue)
            Case 0      ' slave mode
                Select Case CInt(cboInitialProtocol.SelectedValue)
                    Case 23, 1      ' DLMS or HDLC
                        cboMaxBaudRate.SelectedValue = cboCommSpeed.SelectedValue
                        cboStartBaudRate.SelectedValue = cboCommSpeed.SelectedValue
                    Case 19
                        cboCommSpeed.SelectedValue = cboMaxBaudRate.SelectedValue
                End Select

            Case 1, 17  ' Master HDLC Mode
                cboMaxBaudRate.SelectedValue = cboCommSpeed.SelectedValue
                cboStartBaudRate.SelectedValue = cboCommSpeed.SelectedValue

            Case 2  ' Master/QT mode
                cboCommSpeed.SelectedValue = cboStartBaudRate.SelectedValue
        End Select

        ' Max baud is never left below start baud when compared as integers: start 6 with max 4
        ' sets max to "6".
        If CInt(cboStartBaudRate.SelectedValue) > CInt(cboMaxBaudRate.SelectedValue) Then
            cboMaxBaudRate.SelectedValue = CStr(cboStartBaudRate.SelectedValue)
        End If
    End Sub

    ''' <summary>
    ''' ShowDlms and HideDlms set the two labels to opposite states, so exactly one of communication
    ''' speed and max baud is visible after either runs.
    ''' </summary>
    Private Sub ShowDlms()
        lblCommSpeed.setVisible(True)
        lblMaxBaudRate.setVisible(False)
    End Sub

    Private Sub HideDlms()
        lblMaxBaudRate.setVisible(True)
        lblCommSpeed.setVisible(False)
    End Sub
#End Region

#Region " Control Events Overrides"
    ''' <summary>
    ''' All five selection handlers share the single ConditionalCheckRules entry point, so the rules
    ''' are applied the same way whichever combo changed.
    ''' </summary>
    Private Sub cboStartBaudRate_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboStartBaudRate.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboInitialProtocol_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboInitialProtocol.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboMaxBaudRate_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboMaxBaudRate.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboCommSpeed_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboCommSpeed.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboOperatingMode2_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboOperatingMode2.SelectedIndexChanged
        ConditionalCheckRules()
    End Sub
#End Region

#Region "Abstract Functions overrides"
    ''' <summary>
    ''' Only keys already present in aValues are updated, each written as a string with False as the
    ''' third argument. The function returns True whatever the base call returns.
    ''' </summary>
    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean
        MyBase.GetTabData(aValues)

        If (aValues.Contains("CH2OperatingMode")) Then
            aValues.SetValue("CH2OperatingMode", CStr(cboOperatingMode2.SelectedValue), False)
        End If
        If (aValues.Contains("CH2HDLC_CommSpeed")) Then
            aValues.SetValue("CH2HDLC_CommSpeed", CStr(cboCommSpeed.SelectedValue), False)
        End If
        If (aValues.Contains("CH2IEC_MaxBaud")) Then
            aValues.SetValue("CH2IEC_MaxBaud", CStr(cboMaxBaudRate.SelectedValue), False)
        End If
        Return True
    End Function
#End Region

End Class
