''' <summary>
''' The meter's communication settings of one interface (GuiCmdCommSettings): initial protocol,
''' baud rates, inter-character timeout, transmit buffer size, RS485 and M-Bus operating mode,
''' handshake lines and DLMS response delay. Entries outside their range are marked with their
''' message and keep OK disabled.
''' </summary>
Public Class dlgMeterCommunicationSettings
    Inherits Form

    ''' <summary>
    ''' HasError reads ValuesCollection and HasTransmitBufferSize from this command.
    ''' </summary>
    Private ReadOnly m_Command As GuiCmdCommSettings
    Private ReadOnly m_ToolTip As New ToolTip

    Friend WithEvents OK_Button As New Button
    Friend WithEvents Cancel_Button As New Button
    ''' <summary>
    ''' Shows the range message next to a wrong entry, which HasError sets and clears.
    ''' </summary>
    Friend ErrorProvider1 As New ErrorProvider

    ''' <summary>
    ''' The CheckedChanged event of each protocol radio button runs InitialProtocolChanged.
    ''' </summary>
    Friend gbInitialProtocol As New GroupBox
    Friend WithEvents rbAutodetect As New RadioButton
    Friend WithEvents rbDlms As New RadioButton
    Friend WithEvents rbIec As New RadioButton
    Friend WithEvents rbDlt645 As New RadioButton

    ''' <summary>Start and maximum baud rate: the IEC mode-C handshake.</summary>
    Friend pnlIecBaudrates As New Panel
    ''' <summary>
    ''' This panel keeps its instance and receives the label and combo box of a Row panel. The
    ''' panels below it are instead replaced by the panels that Row returns.
    ''' </summary>
    Friend pnlStartBaudrate As New Panel
    Friend cboStartBaudrate As New ComboBox
    Friend cboMaxBaudRate As New ComboBox
    ''' <summary>
    ''' The constructor overwrites this field initializer with the Row panel, so the field refers to
    ''' the panel that is actually shown. The same happens with the next three panels.
    ''' </summary>
    Friend pnlComBaudrate As New Panel
    Friend cboCommunicationBaudRate As New ComboBox
    Friend pnlInterCharTimeout As New Panel
    Friend cboInterCharTimeout As New ComboBox
    Friend pnlTransmitBufferSize As New Panel
    Friend WithEvents tbTransmitBufferSize As New TextBox
    Friend pnlDLMSResponseDelay As New Panel
    Friend WithEvents tbDLMSResponseDelay As New TextBox

    Friend gbRs485OperatingMode As New GroupBox
    Friend rbRs485Slave As New RadioButton
    Friend rbRs485Master As New RadioButton
    Friend rbRs485MasterBaud As New RadioButton
    Friend rbRs485Master9Bit As New RadioButton

    Friend pnlMBusOperatingModeSeparator As New Panel
    Friend gbMBusOperatingMode As New GroupBox
    Friend rbMBusSlave As New RadioButton
    Friend rbMBusSlave9Bit As New RadioButton

    Friend gbHandshake As New GroupBox
    Friend cbCTSLine As New CheckBox
    Friend cbDTRLine As New CheckBox
    Friend cbDSRLine As New CheckBox

    ''' <summary>
    ''' HasError runs on each text change only after the caller sets this flag, so values filled in
    ''' from the readout are not flagged while they are being filled in.
    ''' </summary>
    Public Property InitAfterReadoutIsDone As Boolean
    ''' <summary>
    ''' The defaults come from the command, and the caller may set a narrower range before the
    ''' check.
    ''' </summary>
    Public Property MinTransmitBufferSize As Integer = GuiCmdCommSettings.MIN_TRANSMIT_BUFFER_SIZE
    Public Property MaxTransmitBufferSize As Integer = GuiCmdCommSettings.MAX_TRANSMIT_BUFFER_SIZE

    Public WriteOnly Property ToolTipMaxTransmitBufferSize As String
        Set(ByVal value As String)
            m_ToolTip.SetToolTip(tbTransmitBufferSize, value)
        End Set
    End Property

    Public WriteOnly Property ToolTipMaxDLMSResponseDelay As String
        Set(ByVal value As String)
            m_ToolTip.SetToolTip(tbDLMSResponseDelay, value)
        End Set
    End Property

    ''' <summary>
    ''' The FlowLayoutPanel stacks its children top-down in the order they are added, so the order
    ''' of the Add calls is the order on screen.
    ''' </summary>
    Public Sub New(ByVal aCommand As GuiCmdCommSettings)
        m_Command = aCommand
        Text = My.Resources.IDS_COMM_SETTINGS_TITLE
        ErrorProvider1.ContainerControl = Me
        Dim lContent As New FlowLayoutPanel With {.FlowDirection = FlowDirection.TopDown, .WrapContents = False, .AutoScroll = True}

        lContent.Controls.Add(Group(gbInitialProtocol, MessageCenterText("IDS_InitialProtocol"), Radio(rbDlms, "IDS_dlms"), Radio(rbIec, "IDS_IEC"), Radio(rbAutodetect, "IDS_Autodetect"), Radio(rbDlt645, "IDS_DLT")))
        ' ToArray takes a snapshot first. Adding a control to pnlStartBaudrate removes it from the
        ' Row panel, which would otherwise change the collection being enumerated.
        pnlStartBaudrate.Controls.AddRange(Row("IDS_StartBaudRate", cboStartBaudrate).Controls.Cast(Of Control).ToArray())
        pnlStartBaudrate.Size = New Size(440, 28)
        Dim lMax As Panel = Row("IDS_MaximumBaudRate", cboMaxBaudRate)
        ' Puts the maximum-baud-rate row under the start row, at y 0 and y 28 of the 56-pixel
        ' panel.
        lMax.Top = 28
        pnlIecBaudrates.Controls.Add(pnlStartBaudrate)
        pnlIecBaudrates.Controls.Add(lMax)
        pnlIecBaudrates.Size = New Size(440, 56)
        lContent.Controls.Add(pnlIecBaudrates)
        pnlComBaudrate = Row("IDS_CommunicationBaudRate", cboCommunicationBaudRate)
        lContent.Controls.Add(pnlComBaudrate)
        pnlInterCharTimeout = Row("IDS_IECInterCharacterTimeOut", cboInterCharTimeout)
        lContent.Controls.Add(pnlInterCharTimeout)
        pnlTransmitBufferSize = Row("IDS_TransmitBufferSize", tbTransmitBufferSize)
        lContent.Controls.Add(pnlTransmitBufferSize)
        pnlDLMSResponseDelay = Row("IDS_DlmsResponseDelay", tbDLMSResponseDelay)
        ' The DLMS response delay row and the RS485 group start hidden.
        pnlDLMSResponseDelay.Visible = False
        lContent.Controls.Add(pnlDLMSResponseDelay)
        lContent.Controls.Add(Group(gbRs485OperatingMode, MessageCenterText("IDS_RS485OperatingMode"), Radio(rbRs485Slave, "IDS_Slave"), Radio(rbRs485Master, "IDS_Master"), Radio(rbRs485MasterBaud, "IDS_MasterBaudSwitch"), Radio(rbRs485Master9Bit, "IDS_Master9Bit")))
        gbRs485OperatingMode.Visible = False
        pnlMBusOperatingModeSeparator.Size = New Size(440, 4)
        lContent.Controls.Add(pnlMBusOperatingModeSeparator)
        lContent.Controls.Add(Group(gbMBusOperatingMode, MessageCenterText("IDS_MBusOperatingMode"), Radio(rbMBusSlave, "IDS_Slave"), Radio(rbMBusSlave9Bit, "IDS_Slave9Bit")))
        cbCTSLine.Text = MessageCenterText("IDS_CTS_LINE")
        cbDTRLine.Text = MessageCenterText("IDS_DTR_LINE")
        cbDSRLine.Text = MessageCenterText("IDS_DSR_LINE")
        lContent.Controls.Add(Group(gbHandshake, My.Resources.IDS_COMM_SETTINGS_HANDSHAKE, cbCTSLine, cbDTRLine, cbDSRLine))

        ' The command keeps one row filter per combo box, keyed by its name.
        cboStartBaudrate.Name = "cboStartBaudrate"
        cboMaxBaudRate.Name = "cboMaxBaudRate"
        cboCommunicationBaudRate.Name = "cboCommunicationBaudRate"
        cboInterCharTimeout.Name = "cboInterCharTimeout"
        ' The text boxes are named too, like the combo boxes.
        tbTransmitBufferSize.Name = "tbTransmitBufferSize"
        tbDLMSResponseDelay.Name = "tbDLMSResponseDelay"
        ' DropDownList allows only the listed values, with no free text.
        For Each lCombo As ComboBox In {cboStartBaudrate, cboMaxBaudRate, cboCommunicationBaudRate, cboInterCharTimeout}
            lCombo.DropDownStyle = ComboBoxStyle.DropDownList
        Next
        ' Build sets the client size to 560x360, so the final size of 500x620 has to be set after
        ' it.
        MBusDialogLayout.Build(Me, lContent, OK_Button, Cancel_Button)
        ClientSize = New Size(500, 620)
    End Sub

    ''' <summary>
    ''' Each text is trimmed of surrounding white space before it is used.
    ''' </summary>
    Private Shared Function MessageCenterText(ByVal aId As String) As String
        Return NORLANIA.dMAP110.Common.MessageCenter.GetMessage(aId).Trim()
    End Function

    Private Shared Function Radio(ByVal aButton As RadioButton, ByVal aTextId As String) As RadioButton
        aButton.Text = MessageCenterText(aTextId)
        Return aButton
    End Function

    ''' <summary>
    ''' Stacks the items 24 pixels apart from y 20 and sizes the box to fit them. With four items
    ''' the tops are 20, 44, 68 and 92, and the height is 28 + 4·24 = 124.
    ''' </summary>
    Private Shared Function Group(ByVal aGroup As GroupBox, ByVal aText As String, ByVal ParamArray aItems As Control()) As GroupBox
        aGroup.Text = aText
        For lIndex As Integer = 0 To aItems.Length - 1
            aItems(lIndex).Location = New Point(12, 20 + lIndex * 24)
            aItems(lIndex).AutoSize = True
            aGroup.Controls.Add(aItems(lIndex))
        Next
        aGroup.Size = New Size(440, 28 + aItems.Length * 24)
        Return aGroup
    End Function

    ''' <summary>
    ''' The label sits at x 0 and the control at x 250, 150 wide, so the control ends at x 400
    ''' inside the 440-wide panel.
    ''' </summary>
    Private Shared Function Row(ByVal aTextId As String, ByVal aControl As Control) As Panel
        Dim lPanel As New Panel With {.Size = New Size(440, 28)}
        lPanel.Controls.Add(New Label With {.Text = MessageCenterText(aTextId), .AutoSize = True, .Location = New Point(0, 6)})
        aControl.Location = New Point(250, 2)
        aControl.Width = 150
        lPanel.Controls.Add(aControl)
        Return lPanel
    End Function

    ''' <summary>
    ''' The baud rates that the initial protocol uses: IEC (and autodetect, DLT645) start with the
    ''' mode-C handshake (start and maximum baud rate), DLMS runs at the communication baud rate.
    ''' </summary>
    Public Sub InitialProtocolChanged()
        ' DLMS enables only the communication baud rate. IEC and DLT645 enable the IEC baud rates
        ' and the timeout. Autodetect enables all three. With no button checked, it behaves like
        ' IEC.
        pnlIecBaudrates.Enabled = Not rbDlms.Checked
        pnlComBaudrate.Enabled = rbDlms.Checked OrElse rbAutodetect.Checked
        pnlInterCharTimeout.Enabled = Not rbDlms.Checked
    End Sub

    ''' <summary>The RS485 operating mode is shown once the meter has answered one.</summary>
    Public Sub Rs485MasterSlaveChanged()
        ' Nothing here hides the group again.
        gbRs485OperatingMode.Visible = True
    End Sub

    ''' <summary>
    ''' Checks the transmit buffer size and the DLMS response delay against their ranges, marks
    ''' a wrong entry with its message and enables OK only when none is wrong.
    ''' </summary>
    Public Function HasError() As Boolean
        ' The buffer size is checked only when the command has one and the key
        ' "HDLC_TransmitBufferSize" is present. The delay is checked only when
        ' "DLMS_ResponseDelay" is present. An entry that is not checked keeps a Nothing message,
        ' and SetError then clears its mark.
        Dim lValues As Specialized.NameValueCollection = m_Command.ValuesCollection
        Dim lBufferError As String = Nothing
        Dim lDelayError As String = Nothing
        If m_Command.HasTransmitBufferSize() AndAlso lValues IsNot Nothing AndAlso lValues("HDLC_TransmitBufferSize") IsNot Nothing Then
            lBufferError = CheckRange(tbTransmitBufferSize.Text, MinTransmitBufferSize, MaxTransmitBufferSize)
        End If
        If lValues IsNot Nothing AndAlso lValues("DLMS_ResponseDelay") IsNot Nothing Then
            lDelayError = CheckRange(tbDLMSResponseDelay.Text, GuiCmdCommSettings.MIN_DLMS_RESPONSE_DELAY, GuiCmdCommSettings.MAX_DLMS_RESPONSE_DELAY)
        End If
        ErrorProvider1.SetError(tbTransmitBufferSize, lBufferError)
        ErrorProvider1.SetError(tbDLMSResponseDelay, lDelayError)
        Dim lHasError As Boolean = lBufferError IsNot Nothing OrElse lDelayError IsNot Nothing
        OK_Button.Enabled = Not lHasError
        Return lHasError
    End Function

    ''' <summary>The message for a whole number outside aMin..aMax, Nothing when it is inside.</summary>
    Public Shared Function CheckRange(ByVal aText As String, ByVal aMin As Integer, ByVal aMax As Integer) As String
        Dim lValue As Integer
        ' NumberStyles.None accepts digits only, so "", " 12", "-5", "1,000" and an overflowing
        ' number all fail. With aMin 10 and aMax 100, "100" passes and "101" returns the message
        ' formatted with 10 and 100.
        If Not Integer.TryParse(aText, Globalization.NumberStyles.None, Globalization.CultureInfo.InvariantCulture, lValue) OrElse lValue < aMin OrElse lValue > aMax Then
            Return String.Format(My.Resources.IDS_COMM_SETTINGS_RANGE, aMin, aMax)
        End If
        Return Nothing
    End Function

    Private Sub Entry_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles tbTransmitBufferSize.TextChanged, tbDLMSResponseDelay.TextChanged
        ' Until InitAfterReadoutIsDone is set, text changes do not validate or touch OK.
        If InitAfterReadoutIsDone Then HasError()
    End Sub

    Private Sub Protocol_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbAutodetect.CheckedChanged, rbDlms.CheckedChanged, rbIec.CheckedChanged, rbDlt645.CheckedChanged
        ' Runs for the button being unchecked as well as the one being checked, and gives the same
        ' result either time.
        InitialProtocolChanged()
    End Sub

End Class
