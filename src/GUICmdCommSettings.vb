' Drives the meter communication-settings command. It turns the name/value collection read from a
' device into the state of a dlgMeterCommunicationSettings dialog, reads the edited controls back
' into that same collection, and formats the values as text for the tree view. InitAfterReadout
' runs once per instance, before the first SetDlgData or GetOutputString. It fixes the channel
' name, operating mode, external device, protocol property and baud rate row filters that later
' methods read. SetDlgData must run before GetDlgData, because it creates the protocol converter
' and channel index that GetDlgData writes through. Keys removed during setup are not written
' back, because SetValue only updates keys that still exist.
Imports System.Configuration
Imports System.Globalization

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

''' <summary>
''' Derives from GuiCmdBaseReadWrite and overrides its dialog hooks CreateDlg, SetDlgData,
''' ValidateDlgData, GetDlgData, GetOutputString and GetErrorText. The dialog and the per-device
''' state in the fields below live as long as the command object.
''' </summary>
Public Class GuiCmdCommSettings : Inherits GuiCmdBaseReadWrite

#Region "Constants"


    ''' <summary>
    ''' Transmit buffer size limits. The default range is 62..248. isVaderV54 devices use 128..202,
    ''' E460/OFDM firmware caps the maximum at 160, and the fox-powered case caps it at 200.
    ''' GetMinTransmittBufferSize and GetMaxTransmittBufferSize choose among them.
    ''' </summary>
    Public Const MIN_TRANSMIT_BUFFER_SIZE As Integer = 62
    Public Const MAX_TRANSMIT_BUFFER_SIZE As Integer = 248
    Public Const MAX_TRANSMIT_BUFFER_SIZE_FOX_POWERED As Integer = 200
    Public Const MAX_TRANSMIT_BUFFER_SIZE_OFDM As Integer = 160
    Public Const MIN_TRANSMIT_BUFFER_SIZE_V54 As Integer = 128
    Public Const MAX_TRANSMIT_BUFFER_SIZE_V54 As Integer = 202

    ''' <summary>
    ''' Range shown in the DLMS response delay tooltip. GetDlgData writes the text box content as
    ''' entered and does not clamp it to this range.
    ''' </summary>
    Public Const MIN_DLMS_RESPONSE_DELAY As Integer = 0
    Public Const MAX_DLMS_RESPONSE_DELAY As Integer = 255

    ''' <summary>
    ''' Compared against the upper-cased "Option" attribute held in m_sChannelName. The only other
    ''' channel value used in this class is "OPTICAL".
    ''' </summary>
    Public Const ELECTRICAL_1 As String = "ELECTRICAL"
    Public Const ELECTRICAL_2 As String = "ELECTRICAL2"


#End Region

#Region "Members"

    Private m_TBSToolTip As ToolTip = New ToolTip

    ''' <summary>
    ''' Read from the ChannelDefinition key during InitAfterReadout. A value of "0" on any interface
    ''' other than TCP stops setup with an exception.
    ''' </summary>
    Private m_sChannelDefinition As String = String.Empty


    ''' <summary>
    ''' Holds one DataTable per combo box plus the unbound "Baudrate" table. Tables are added by
    ''' name, so each name can be built only once per instance.
    ''' </summary>
    Private m_DataSet As DataSet = New DataSet
    ''' <summary>
    ''' Compared against "MODEM", "GPRS", "GSM", "TCP", "EXTERNAL_MODEM" and the RS485 names to
    ''' choose which speed key is read, written and printed. No method of this class assigns it.
    ''' </summary>
    Public m_sChannelInterface As String = String.Empty
    ''' <summary>
    ''' Empty until InitAfterReadout fills it, so IsElectricalInterface_1 and
    ''' IsElectricalInterface_2 are both False before the first readout.
    ''' </summary>
    Public m_sChannelName As String = String.Empty

    ''' <summary>
    ''' Set by ApplyConfigurationRules from GetOperatingMode. Values such as "RS232P", "RS232_EI",
    ''' "RS485_EI" and "M-BUS" then decide which controls are shown, which keys are written and
    ''' which lines GetOutputString prints.
    ''' </summary>
    Private m_sOperatingMode As String = "NONE"   'Leerzeichen entfernt wg. Array


    Public m_sExtOperatingMode As String

    ''' <summary>
    ''' Codes written to the MBus key for the two M-Bus slave radio buttons. SetDlgData picks
    ''' "0"/"16" for isCuFirmware and "1"/"2" for other firmware, and GetOutputString maps both
    ''' pairs back to the same labels.
    ''' </summary>
    Private m_MBus9bitSlaveValue As String = String.Empty
    Private m_MBusSlaveValue As String = String.Empty

    ''' <summary>
    ''' Created in SetDlgData from the channel name. GetDlgData dereferences it, so a GetDlgData
    ''' call without a prior SetDlgData ends in its catch block and returns False.
    ''' </summary>
    Private m_oProtocolConverter As clsProtocolConverter = Nothing
    ''' <summary>
    ''' Suffix for the ClassN and LogicalNameN keys, taken from the converter's ChannelArrayIndex.
    ''' For example, index 2 reads and writes Class2 and LogicalName2.
    ''' </summary>
    Private m_ArrayIndex As Integer = 0

    ''' <summary>
    ''' Cleared at the start of each SetDlgData and appended to the base error text by GetErrorText.
    ''' </summary>
    Private m_sAdditionalErrorInfo As String = String.Empty

    ''' <summary>
    ''' Row filters collected during ApplyConfigurationRules, keyed by control name. Collection.Add
    ''' rejects a duplicate key, so each combo box may receive only one filter per setup.
    ''' </summary>
    Public m_RowFiltersCol As Collection = New Collection

    ''' <summary>
    ''' A single dialog instance, created in the constructor. CreateDlg returns this same object
    ''' every time, so control state and relabeled texts persist between openings.
    ''' </summary>
    Private m_Dlg As dlgMeterCommunicationSettings = Nothing

    ''' <summary>
    ''' Guards InitAfterReadout so the combo tables and row filters are built only once.
    ''' </summary>
    Private m_InitAfterReadoutIsDone As Boolean = False
    ''' <summary>
    ''' -1 means the ExternalDevice key was absent. For certain models and modes, values 4 or 5
    ''' select the 200 buffer limit and lock the CTS checkbox, and values 2 or 3 lock the handshake
    ''' group.
    ''' </summary>
    Private m_ExternalDevice As Integer = -1
    ''' <summary>
    ''' -1 means ProtocolProperty was absent. Tests use &gt; -1 for "present" and &gt; 0 for the
    ''' values 128 and 129, which SetDlgData maps to rbRs485Master and rbRs485MasterBaud.
    ''' </summary>
    Private m_ProtocolProperty As Integer = -1
    ''' <summary>
    ''' Set only in ApplyOperatingMode. It is True only on ELECTRICAL2 of a P06+ device with an
    ''' RS232-powered base module and an RS485 extended board.
    ''' </summary>
    Private m_HasRS485OperatingMode As Boolean = False
    ''' <summary>
    ''' Set only for fox firmware in ApplyOperatingMode. It is True when channel 1 uses an RS232_EI
    ''' or RS232_POWERED module.
    ''' </summary>
    Private m_HasHandShakeLines As Boolean = False


#End Region

#Region "Properties"

    ''' <summary>
    ''' " Each time the dialog for a certain option is built the HDLC_TransmitBufferSize
    ''' and the tooltip have to be reset. Eg. select change the connection between Fox
    ''' and Fox-Powered the Receive buffer size is set to 200.
    ''' So this parameter prevents from accumulating events.
    ''' </summary>
    ''' <value></value>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Private Property InitAfterReadoutIsDone() As Boolean
        Get
            Return m_InitAfterReadoutIsDone
        End Get
        Set(ByVal value As Boolean)
            m_InitAfterReadoutIsDone = value
            ' Mirrors the flag into the dialog, so m_Dlg must already exist. The constructor
            ' creates it before any setter can run.
            m_Dlg.InitAfterReadoutIsDone = value
        End Set
    End Property

    ''' <summary>
    ''' Required to perform validation logic in class dlgMeterCommunicationSettings.
    ''' It is only be used for a kind of workaround, otherwise it should be private or accessible via methods or properties.
    ''' </summary>
    ''' <value>
    ''' Kollektion of all UI values form the device.
    ''' </value>
    ''' <returns></returns>
    Public Property ValuesCollection As Specialized.NameValueCollection = Nothing

    ''' <summary>
    ''' Computed in ApplyOperatingMode; False until the first readout has run.
    ''' </summary>
    Public ReadOnly Property HasHandShakeLines As Boolean
        Get
            Return m_HasHandShakeLines
        End Get
    End Property

    Public ReadOnly Property HasRS485OperatingMode As Boolean
        Get
            Return m_HasRS485OperatingMode
        End Get
    End Property

    Public ReadOnly Property IsElectricalInterface_1 As Boolean
        Get
            ' Exact, case-sensitive comparison. InitAfterReadout upper-cases the option name with
            ' the invariant culture so that it matches.
            Return (ELECTRICAL_1 = m_sChannelName)
        End Get
    End Property

    Public ReadOnly Property IsElectricalInterface_2 As Boolean
        Get
            Return (ELECTRICAL_2 = m_sChannelName)
        End Get
    End Property

#End Region

#Region "Ctor"


    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        ' The dialog receives this command object. It is created once here and reused for every
        ' CreateDlg call.
        m_Dlg = New dlgMeterCommunicationSettings(Me)
    End Sub

#End Region

#Region "Methods"


    ''' <summary>
    ''' Creates the dialog window.
    ''' </summary>
    ''' <param name="values">Dialog data</param>
    ''' <returns>m_Dlg - window</returns>
    ''' 
    Protected Overrides Function CreateDlg(ByRef values As System.Collections.Specialized.NameValueCollection) As System.Windows.Forms.Form
        ' Ignores values; the controls are filled later in SetDlgData.
        Return m_Dlg
    End Function

    ''' <summary>
    ''' binds data to the window
    ''' </summary>
    ''' <param name="dlg"></param>
    ''' <param name="values"></param>
    ''' <returns></returns>
    '''
    Protected Overrides Function SetDlgData(ByRef dlg As System.Windows.Forms.Form,
                                            ByRef values As System.Collections.Specialized.NameValueCollection) As Boolean
        ' Stored first so that it refers to the current collection even when a later step throws.
        ValuesCollection = values
        Dim bRet As Boolean = True

        Trace("GuiCmdCommSettings.SetDlgData")
        Try
            ' Layout is suspended while many controls change. The Finally block resumes it on
            ' every exit path.
            m_Dlg.SuspendLayout()

            ' Reset so a message from an earlier call does not carry over into GetErrorText.
            m_sAdditionalErrorInfo = String.Empty

            '##################################
            ' FE-Index bei der Readout
            ' initialisieren und ergänzen (z.B. DefaultFEIndex)
            If Not InitAfterReadoutIsDone Then
                ' Runs once. It fills the combo data sources, reads the channel name and operating
                ' mode, and applies row filters; every step below relies on these. A
                ' ChannelDefinition of "0" on a non-TCP interface throws here, and the outer catch
                ' turns that into False.
                InitAfterReadout(values)
            End If

            If Not values.Item("MasterSlave") Is Nothing Then
                ' MasterSlave codes are 0 slave, 1 master, 2 master with baud switching and 17
                ' master 9-bit. Any other value leaves the radio buttons untouched.
                Select Case CInt(values.Item("MasterSlave"))
                    Case 0
                        m_Dlg.rbRs485Slave.Checked = True
                    Case 1
                        m_Dlg.rbRs485Master.Checked = True
                    Case 2
                        m_Dlg.rbRs485MasterBaud.Checked = True
                    Case 17
                        m_Dlg.rbRs485Master9Bit.Checked = True
                End Select
            End If

            If Not values.Item("ProtocolProperty") Is Nothing Then
                ' Runs after the MasterSlave mapping, so ProtocolProperty wins when both keys
                ' exist: 128 checks master, 129 checks master with baud switching, and 0 checks
                ' slave.
                Select Case CInt(values.Item("ProtocolProperty"))
                    Case 128
                        m_Dlg.rbRs485Master.Checked = True
                    Case 129
                        m_Dlg.rbRs485MasterBaud.Checked = True
                    Case 0
                        m_Dlg.rbRs485Slave.Checked = True
                End Select
            End If

            '##################################
            ' Set data for channel defined as parameter m_ArrayIndex
            m_oProtocolConverter = New clsProtocolConverter(m_sChannelName, DeviceInfos)
            ' The converter derives this channel's array index from the channel name. The Class
            ' and LogicalName stored under that index then determine the protocol.
            m_ArrayIndex = m_oProtocolConverter.ChannelArrayIndex
            m_oProtocolConverter.SetData(values.Item("Class" & m_ArrayIndex), values.Item("LogicalName" & m_ArrayIndex))
            ' Maps the decoded protocol to the matching radio button. None is the only case that
            ' can make the method return False.
            Select Case m_oProtocolConverter.GetProtocol
                Case clsProtocolConverter.ProtocolEnum.Dlms
                    m_Dlg.rbDlms.Checked = True

                Case clsProtocolConverter.ProtocolEnum.Iec
                    m_Dlg.rbIec.Checked = True

                Case clsProtocolConverter.ProtocolEnum.Autodetect
                    m_Dlg.rbAutodetect.Checked = True

                Case clsProtocolConverter.ProtocolEnum.Dlt645
                    m_Dlg.rbDlt645.Checked = True

                Case clsProtocolConverter.ProtocolEnum.None
                    ' Special case for lumiTEMPO without lumiNODE and config C7 - protocol is DLMS
                    If (DeviceInfos.isVaderFirmware()) Then
                        ' isVaderFirmware devices with no protocol class still show DLMS, like
                        ' GetOutputString does for class 0 on their optical channel.
                        m_Dlg.rbDlms.Checked = True
                    Else
                        ' any other devices - interface is not activated (Class0 = 0)
                        bRet = False
                        ' Returning False with this message makes GetErrorText report that the
                        ' interface is not activated.
                        m_sAdditionalErrorInfo = MessageCenter.GetMessage("IDS_INTERFACE_IS_NOT_ACTIVATED")
                    End If
            End Select

            If Not values.Item("MasterSlave") Is Nothing OrElse Not values.Item("ProtocolProperty") Is Nothing Then
                ' Only called when at least one of the two RS485 keys was read, after both
                ' mappings above have set the radio buttons.
                m_Dlg.Rs485MasterSlaveChanged()
            End If

            ' Called after the protocol radio button has been set, so the handler sees the final
            ' choice.
            m_Dlg.InitialProtocolChanged()

            '##################################
            ' Setting reading board stuff
            If Not values.Item("IEC_DefaultBaud") Is Nothing Then
                ' SelectedValue matches the Key column bound in BindComboBox, so the collection
                ' holds baud rate keys, not baud rates.
                m_Dlg.cboStartBaudrate.SelectedValue = values.Item("IEC_DefaultBaud")
            End If

            If Not values.Item("IEC_MaxBaud") Is Nothing Then
                m_Dlg.cboMaxBaudRate.SelectedValue = values.Item("IEC_MaxBaud")
            End If

            If Not values.Item("IEC_ICT") Is Nothing Then
                m_Dlg.cboInterCharTimeout.SelectedValue = values.Item("IEC_ICT")
            End If

            If Not values.Item("CTS") Is Nothing Then
                ' CType turns "1" into True and "0" into False. GetDlgData writes these lines back
                ' as "1" or "0".
                m_Dlg.cbCTSLine.Checked = CType(values.Item("CTS"), Boolean)
            End If

            If Not values.Item("DTR") Is Nothing Then
                m_Dlg.cbDTRLine.Checked = CType(values.Item("DTR"), Boolean)
            End If

            If Not values.Item("DSR") Is Nothing Then
                m_Dlg.cbDSRLine.Checked = CType(values.Item("DSR"), Boolean)
            End If

            Try
                ' Modem-type interfaces show Modem_CommSpeed. Otherwise HDLC_CommSpeed is shown
                ' when present, and as a last resort IEC_MaxBaud is applied to the max baud combo
                ' again. The inner Try keeps a failed SelectedValue assignment from aborting the
                ' rest of the setup.
                If m_sChannelInterface = "EXTERNAL_MODEM" Or m_sChannelInterface = "MODEM" Or m_sChannelInterface = "GPRS" Or m_sChannelInterface = "GSM" Then
                    m_Dlg.cboCommunicationBaudRate.SelectedValue = values.Item("Modem_CommSpeed")
                ElseIf values.AllKeys.Contains("HDLC_CommSpeed") Then
                    m_Dlg.cboCommunicationBaudRate.SelectedValue = values.Item("HDLC_CommSpeed")
                ElseIf values.AllKeys.Contains("IEC_MaxBaud") Then
                    m_Dlg.cboMaxBaudRate.SelectedValue = values.Item("IEC_MaxBaud")
                End If
            Catch ex As Exception
                Trace("GuiCmdCommSettings.SetDlgData: " & ex.Message)
            End Try

            ' The same codes are written back by GetDlgData, so read and write use one coding per
            ' firmware family.
            If DeviceInfos.isCuFirmware() Then
                m_MBusSlaveValue = "0"
                m_MBus9bitSlaveValue = "16"
            Else
                m_MBusSlaveValue = "1"
                m_MBus9bitSlaveValue = "2"
            End If

            If Not values.Item("MBus") Is Nothing Then
                ' Any MBus value other than the 9-bit code, including an unexpected one, checks
                ' the plain slave radio button.
                If values.Item("MBus") = m_MBus9bitSlaveValue Then
                    m_Dlg.rbMBusSlave9Bit.Checked = True
                Else
                    m_Dlg.rbMBusSlave.Checked = True
                End If
            End If

            ' Limits come from the two getter methods. For example, a V54 device gets 128..202 and
            ' an OFDM device gets 62..160.
            m_Dlg.MinTransmitBufferSize = GetMinTransmittBufferSize()

            m_Dlg.MaxTransmitBufferSize = GetMaxTransmittBufferSize()

            m_Dlg.ToolTipMaxTransmitBufferSize = String.Format("{0}..{1}", GetMinTransmittBufferSize(), GetMaxTransmittBufferSize())

            ' #117920 Also show buffer size for fox-powered with e214.11 = Auto
            If DeviceInfos.checkModelId("P05+") AndAlso m_sOperatingMode = "RS232P" AndAlso (4 = m_ExternalDevice OrElse 5 = m_ExternalDevice) Then
                ' For P05+ in RS232P with external device 4 or 5, this sets the maximum to 200 and
                ' the tooltip to 62..200.
                m_Dlg.MaxTransmitBufferSize = MAX_TRANSMIT_BUFFER_SIZE_FOX_POWERED
                m_Dlg.ToolTipMaxTransmitBufferSize = String.Format("{0}..{1}", MIN_TRANSMIT_BUFFER_SIZE, MAX_TRANSMIT_BUFFER_SIZE_FOX_POWERED)
            End If

            If HasDLMSResposneDelay Then
                ' The text is copied as read. This method makes the panel visible but never hides
                ' it.
                m_Dlg.tbDLMSResponseDelay.Text = values.Item("DLMS_ResponseDelay")
                m_Dlg.pnlDLMSResponseDelay.Visible = True
                m_Dlg.ToolTipMaxDLMSResponseDelay = String.Format("{0}..{1}", MIN_DLMS_RESPONSE_DELAY, MAX_DLMS_RESPONSE_DELAY)
            End If

            ' Called once every control holds device values; its return value is not used.
            m_Dlg.HasError()

            ' False here only for the not-activated interface case. Exceptions take the catch path
            ' instead.
            Return bRet
        Catch ex As Exception
            Trace("GuiCmdCommSettings.SetDlgData: " & ex.Message)
            Return False
        Finally
            If Not IsNothing(m_Dlg) Then
                ' Balances SuspendLayout even when an exception occurred above.
                m_Dlg.ResumeLayout(True)
            End If
        End Try
    End Function

    ''' <summary>
    ''' Determines the text for the tree view entry of the communication port
    ''' </summary>
    ''' <returns></returns>
    ''' <remarks></remarks>
    Public Function GetElectricalInterfaceText() As String
        Trace("GuiCmdCommSettings.GetElectricalInterfaceText")

        Dim sName As String = String.Empty

        ' Both channels map the same operating modes, with two differences. On channel 1, RS232P
        ' and RS232_EI get a slave suffix when ProtocolProperty was 128 or 129. On channel 2,
        ' RS422, RS232_EI and RS485_EI use different message ids.
        If (IsElectricalInterface_1 = True) Then
            Select Case m_sOperatingMode
                Case "RS232"
                    sName = "(RS232)"

                Case "RS232P"
                    sName = MessageCenter.GetMessage("IDS_RS232_POWERED")
                    Select Case m_ProtocolProperty
                        Case 128, 129
                            sName &= ", " & MessageCenter.GetMessage("IDS_COMM_SETTINGS_SLAVE")
                    End Select

                Case "RS485"
                    sName = "(RS485)"

                Case "RS422"
                    sName = "(RS422)"

                Case "EXT_CS"
                    sName = MessageCenter.GetMessage("IDS_EXT_CS")

                Case "RS232_EI"
                    sName = MessageCenter.GetMessage("IDS_RS232_EL")
                    Select Case m_ProtocolProperty
                        Case 128, 129
                            sName &= ", " & MessageCenter.GetMessage("IDS_COMM_SETTINGS_SLAVE")
                    End Select

                Case "RS485_EI"
                    sName = MessageCenter.GetMessage("IDS_RS485_EL")

                Case "M-BUS"
                    sName = "(M-BUS)"

                Case "CS"
                    sName = "(CS)"

                Case "MBus-Slave"
                    sName = "(M-Bus Service Port)"

                Case Else
                    ' nothing to do

            End Select
        ElseIf (IsElectricalInterface_2 = True) Then
            ' let's repeat the same thing with ELECTRICAL2 
            Select Case m_sOperatingMode
                Case "RS232"
                    sName = "(RS232)"

                Case "RS232P"
                    sName = MessageCenter.GetMessage("IDS_RS232_POWERED")

                Case "RS485"
                    sName = "(RS485)"

                Case "RS422"
                    sName = MessageCenter.GetMessage("IDS_EXT_RS422")

                Case "EXT_CS"
                    sName = MessageCenter.GetMessage("IDS_EXT_CS")

                Case "RS232_EI"
                    sName = MessageCenter.GetMessage("IDS_EXT_RS232")

                Case "RS485_EI"
                    sName = MessageCenter.GetMessage("IDS_EXT_RS485")

                Case "M-BUS"
                    sName = "(M-BUS)"

                Case "CS"
                    sName = "(CS)"

                Case "MBus-Slave"
                    sName = "(M-Bus Service Port)"

                Case Else
                    ' nothing to do

            End Select
        End If


        ' Joins the tree text and the interface label with a space. An unmatched mode leaves sName
        ' empty, so the result ends in a space. Example: ELECTRICAL in "RS485" gives the tree text
        ' followed by " (RS485)".
        Return String.Format("{0} {1}", TranslationManager.GetCommandText(CommandName, CommandType, "TreeText", Nothing, Nothing), sName)
    End Function

    Protected Overrides Function ValidateDlgData(ByRef dlg As System.Windows.Forms.Form) As Boolean
        ' Accepts every dialog state; this command adds no checks of its own here.
        Return True
    End Function

    ''' <summary>
    ''' gets updated data from the window
    ''' </summary>
    ''' <param name="dlg"></param>
    ''' <param name="values"></param>
    ''' <returns>method execution status</returns>
    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef values As System.Collections.Specialized.NameValueCollection) As Boolean
        Trace("GuiCmdCommSettings.GetDlgData")
        Try
            ' The symbolic reference "hdlc_ICT" is only in dFTEST, just remove it 
            values.Remove("HDLC_ICT")

            ' Symbolref "ChannelDefinition" not needed for CommandComposer 
            values.Remove("ChannelDefinition")

            ' The first checked radio button wins, in the order Autodetect, DLMS, IEC, DLT. With
            ' none checked, the protocol becomes None.
            If m_Dlg.rbAutodetect.Checked Then
                m_oProtocolConverter.SetProtocol(clsProtocolConverter.ProtocolEnum.Autodetect)
            ElseIf m_Dlg.rbDlms.Checked Then
                m_oProtocolConverter.SetProtocol(clsProtocolConverter.ProtocolEnum.Dlms)
            ElseIf m_Dlg.rbIec.Checked Then
                m_oProtocolConverter.SetProtocol(clsProtocolConverter.ProtocolEnum.Iec)
            ElseIf m_Dlg.rbDlt645.Checked Then
                m_oProtocolConverter.SetProtocol(clsProtocolConverter.ProtocolEnum.Dlt645)
            Else
                m_oProtocolConverter.SetProtocol(clsProtocolConverter.ProtocolEnum.None)
            End If

            ' Get class and logical name for protocol
            SetValue(values, "Class" & m_ArrayIndex, m_oProtocolConverter.GetClass)
            ' Class and logical name are written under the same index that SetDlgData read, so
            ' m_ArrayIndex must not change between the two calls.
            SetValue(values, "LogicalName" & m_ArrayIndex, m_oProtocolConverter.GetLogicalName)

            ' Get default mode for iec protocol
            If Not String.IsNullOrEmpty(values.Item("IEC_DefaultMode")) Then
                ' Written only when the read value was non-empty, so an empty default mode stays
                ' as it was read.
                SetValue(values, "IEC_DefaultMode", m_oProtocolConverter.GetDefaultMode)
            End If

            ' IEC interface ( CH1 )
            If Not m_Dlg.cboStartBaudrate.SelectedValue Is Nothing Then
                ' The stored value is the baud rate key. A selection of Nothing leaves the
                ' previous value in place.
                SetValue(values, "IEC_DefaultBaud", CStr(m_Dlg.cboStartBaudrate.SelectedValue))
            End If
            If Not m_Dlg.cboMaxBaudRate.SelectedValue Is Nothing Then
                SetValue(values, "IEC_MaxBaud", CStr(m_Dlg.cboMaxBaudRate.SelectedValue))
            End If

            ' Runs only when the readout supplied IEC_ICT, and only when an item is selected.
            If values.AllKeys.Contains("IEC_ICT") Then
                If Not m_Dlg.cboInterCharTimeout.SelectedItem Is Nothing Then
                    SetValue(values, "IEC_ICT", m_Dlg.cboInterCharTimeout.SelectedValue.ToString)
                End If
            End If

            ' FE-based settings
            If Not m_Dlg.tbTransmitBufferSize.Text Is Nothing Then
                ' Raw text; the min/max buffer limits are not checked here.
                SetValue(values, "HDLC_TransmitBufferSize", m_Dlg.tbTransmitBufferSize.Text)
            End If

            ' Handshake-lines
            If HasDTRLine() Then
                ' DTR, CTS and DSR are written as "1" or "0" when the current mode supports the
                ' line, and removed otherwise, so no value for an unsupported line remains in the
                ' collection. Example: RS232P keeps CTS but loses DTR and DSR.
                SetValue(values, "DTR", If(m_Dlg.cbDTRLine.Checked, "1", "0"))
            Else
                values.Remove("DTR")
            End If

            If HasCTSLine() Then
                SetValue(values, "CTS", If(m_Dlg.cbCTSLine.Checked, "1", "0"))
            Else
                values.Remove("CTS")
            End If

            If HasDSRLine(m_sOperatingMode) Then
                SetValue(values, "DSR", If(m_Dlg.cbDSRLine.Checked, "1", "0"))
            Else
                values.Remove("DSR")
            End If

            ' Set here es6 and es50 , fox es6 and es50
            ' HDLC / modem - interface
            If m_sChannelInterface = "EXTERNAL_MODEM" Or m_sChannelInterface = "MODEM" Or
                                        m_sChannelInterface = "GPRS" Or m_sChannelInterface = "GSM" Then
                ' Uses the same interface split as SetDlgData. B14 models are the only case that
                ' adds HDLC_CommSpeed when the readout lacked it; the other paths use SetValue,
                ' which skips absent keys.
                SetValue(values, "Modem_CommSpeed", CStr(m_Dlg.cboCommunicationBaudRate.SelectedValue))
            ElseIf DeviceInfos.checkModelId("B14") Then
                If values.AllKeys.Contains("HDLC_CommSpeed") Then
                    SetValue(values, "HDLC_CommSpeed", CStr(m_Dlg.cboCommunicationBaudRate.SelectedValue))
                Else
                    values.Add("HDLC_CommSpeed", CStr(m_Dlg.cboCommunicationBaudRate.SelectedValue))
                End If
            Else
                SetValue(values, "HDLC_CommSpeed", CStr(m_Dlg.cboCommunicationBaudRate.SelectedValue))
            End If

            ' Reverse of the SetDlgData mapping: slave 0, master 1, master with baud switch 2,
            ' master 9-bit 17. ApplyOperatingMode removes this key for all non-RS485 modes, so
            ' only RS485 types reach this code.
            If Not values.Item("MasterSlave") Is Nothing Then
                If m_Dlg.rbRs485Slave.Checked Then
                    SetValue(values, "MasterSlave", "0")
                ElseIf m_Dlg.rbRs485Master.Checked Then
                    SetValue(values, "MasterSlave", "1")
                ElseIf m_Dlg.rbRs485MasterBaud.Checked Then
                    SetValue(values, "MasterSlave", "2")
                ElseIf m_Dlg.rbRs485Master9Bit.Checked Then
                    SetValue(values, "MasterSlave", "17")
                End If
            End If

            ' fox es10
            If Not values.Item("ProtocolProperty") Is Nothing Then
                ' Rewritten only when the readout contained ProtocolProperty. The _CH2 keys are
                ' derived from channel 1: removed for slave, copied for 128, and for 129 raised to
                ' the channel 1 maximum baud when lower.
                If m_Dlg.rbRs485Slave.Checked Then
                    SetValue(values, "ProtocolProperty", "0")
                    'remove all symref of channel 2 for presentation only 
                    values.Remove("IEC_DefaultBaud_CH2")
                    values.Remove("IEC_MaxBaud_CH2")
                    values.Remove("IEC_ICT_CH2")
                    values.Remove("HDLC_CommSpeed_CH2")
                    values.Remove("HDLC_TransmitBufferSize_CH2")
                ElseIf m_Dlg.rbRs485Master.Checked Then
                    SetValue(values, "ProtocolProperty", "128")
                    'copy all symref of channel 1 for presentation only
                    SetValue(values, "IEC_DefaultBaud_CH2", values.Item("IEC_DefaultBaud"))
                    SetValue(values, "IEC_MaxBaud_CH2", values.Item("IEC_MaxBaud"))
                    SetValue(values, "IEC_ICT_CH2", values.Item("IEC_ICT"))
                    SetValue(values, "HDLC_CommSpeed_CH2", values.Item("HDLC_CommSpeed"))
                    SetValue(values, "HDLC_TransmitBufferSize_CH2", values.Item("HDLC_TransmitBufferSize"))
                ElseIf m_Dlg.rbRs485MasterBaud.Checked Then
                    SetValue(values, "ProtocolProperty", "129")
                    ' Example: IEC_MaxBaud "6" and IEC_DefaultBaud_CH2 "5" give 5 < 6, so both CH2
                    ' baud keys become "6". If both CH2 values are already at least 6, they stay
                    ' unchanged.
                    If CInt(values.Item("IEC_DefaultBaud_CH2")) < CInt(values.Item("IEC_MaxBaud")) OrElse CInt(values.Item("IEC_MaxBaud_CH2")) < CInt(values.Item("IEC_MaxBaud")) Then
                        SetValue(values, "IEC_DefaultBaud_CH2", values.Item("IEC_MaxBaud"))
                        SetValue(values, "IEC_MaxBaud_CH2", values.Item("IEC_MaxBaud"))
                    End If
                    SetValue(values, "IEC_ICT_CH2", values.Item("IEC_ICT"))
                    SetValue(values, "HDLC_CommSpeed_CH2", values.Item("HDLC_CommSpeed"))
                    SetValue(values, "HDLC_TransmitBufferSize_CH2", values.Item("HDLC_TransmitBufferSize"))

                    ' watch out to not overwrite class/Logname of CH1 when handling CH2, 
                    ' quick fix only because clsProtocolConverter does not handle the second channel for e214_2 at all
                    If DeviceInfos.checkModelId("P06+") AndAlso m_ArrayIndex = 2 Then
                        ' For P06+ on array index 2, channel 1 is set to class 19, which
                        ' GetOutputString labels as IEC, with a fixed logical name. The CH2
                        ' default mode then follows the converter, but only when it was read
                        ' non-empty.
                        SetValue(values, "Class1", "19")
                        SetValue(values, "LogicalName1", "0000140001FF")
                        If Not String.IsNullOrEmpty(values.Item("IEC_DefaultMode_CH2")) Then
                            SetValue(values, "IEC_DefaultMode_CH2", m_oProtocolConverter.GetDefaultMode)
                        End If
                    End If
                End If
            End If

            ' MBUS interface
            If Not IsNothing(values("ModemCommSpeed")) Then
                ' Mirrors IEC_MaxBaud, which was already updated from the dialog above.
                SetValue(values, "ModemCommSpeed", CStr(values("IEC_MaxBaud")))
            End If

            If Not values.Item("MBus") Is Nothing Then
                ' Writes the firmware-specific code chosen in SetDlgData. With neither radio
                ' button checked, the read value stays.
                If m_Dlg.rbMBusSlave9Bit.Checked Then
                    SetValue(values, "MBus", m_MBus9bitSlaveValue)
                End If
                If m_Dlg.rbMBusSlave.Checked Then
                    SetValue(values, "MBus", m_MBusSlaveValue)
                End If
            End If

            If HasDLMSResposneDelay Then
                ' Uses the same condition as SetDlgData, so the key is written only when the panel
                ' was shown.
                SetValue(values, "DLMS_ResponseDelay", m_Dlg.tbDLMSResponseDelay.Text)
            End If

            Return True
        Catch ex As Exception
            Trace("GuiCmdCommSettings.GetDlgData: " & ex.Message)
            ' The collection is edited in place, so keys changed before the exception keep their
            ' new values.
            Return False
        End Try
    End Function

    ''' <summary>
    ''' Updates only keys that already exist and never adds one. Keys removed during setup, or
    ''' absent from the readout, are therefore never written back.
    ''' </summary>
    Private Sub SetValue(ByRef aValues As Specialized.NameValueCollection, ByVal aKey As String, ByVal aValue As String)
        If (aValues.AllKeys.Contains(aKey)) Then
            aValues(aKey) = aValue
        End If
    End Sub

    Private Sub InitAfterReadout(ByRef aValues As System.Collections.Specialized.NameValueCollection)
        Trace("GuiCmdCommSettings.InitAfterReadout")

        ' Sets the buffer size text and a default 62..248 tooltip. SetDlgData later replaces the
        ' tooltip with device-specific limits.
        m_Dlg.tbTransmitBufferSize.Text = aValues("HDLC_TransmitBufferSize")
        m_Dlg.ToolTipMaxTransmitBufferSize = String.Format("{0}..{1}", MIN_TRANSMIT_BUFFER_SIZE, MAX_TRANSMIT_BUFFER_SIZE)

        'determine channel name
        m_sChannelName = CommandManager.GetCommandClassAttribute(CommandName, CommandType, "Option").ToUpper(CultureInfo.InvariantCulture)
        ' Read before the combos are filled, but checked only after all rules have run.
        m_sChannelDefinition = aValues("ChannelDefinition")

        ' Fill combo-boxes with data
        InitBaudrate()
        InitInterCharTimeout()
        ' Both values are read before ApplyConfigurationRules because GetMaxTransmittBufferSize,
        ' ApplyOperatingMode and the channel rules test them, and ApplyOperatingMode removes
        ' ExternalDevice from the collection.
        InitExternalDevice(aValues)
        InitProtocolProperty(aValues)

        ' Apply the fix or special configuration rules on it
        ApplyConfigurationRules(aValues)

        ' A ChannelDefinition of "0" is accepted only on TCP. Otherwise setup stops with a
        ' localized message before the done flag is set.
        If Not m_sChannelDefinition Is Nothing AndAlso m_sChannelDefinition = "0" Then
            If m_sChannelInterface <> "TCP" Then
                Trace("GuiCmdCommSettings.InitAfterReadout: " & MessageCenter.GetMessage("IDS_NoExternalDeviceCH1"))
                Throw New Exception(MessageCenter.GetMessage("IDS_NoExternalDeviceCH1"))
            End If
        End If

        ' Set last, so a setup that threw is run again on the next call.
        InitAfterReadoutIsDone = True
    End Sub

    Private Sub SetRowFilter(ByRef aCtrl As Control, ByVal aFilterString As String)
        ' Filters are only stored here. ApplyConfigurationRules applies them to the combo data
        ' views after all rules have run.
        m_RowFiltersCol.Add(New clsRowFilterCollectionEntry(aCtrl, aFilterString), aCtrl.Name)
    End Sub


    ''' <summary>
    ''' Method hides the comboboxes according to the operating mode
    ''' This method is only needed if no operating mode is stored in e
    ''' </summary>
    ''' <param name="aTypeStr"></param>
    ''' <param name="aValues"></param>
    ''' <remarks></remarks>
    Private Sub ApplyOperatingMode(ByVal aTypeStr As String, ByRef aValues As Specialized.NameValueCollection)

        ' The base module type and the extended board type are compared below to set the labels
        ' and the handshake flag.
        Dim currentFoxModulType As IDeviceInformation.ElectricalInterface = DeviceInfos.getElectricalInterface()
        Dim currentFoxExtendedModulType As IDeviceInformation.ElectricalInterface = DeviceInfos.getExtendedBoard()

        ' On P06+ with an RS232-powered base and an RS485 extended board, only ELECTRICAL2 gets
        ' the RS485 operating mode and the relabeled radio buttons. On channel 1 the flag is set
        ' to False.
        If (DeviceInfos.checkModelId("P06+") AndAlso (currentFoxModulType = IDeviceInformation.ElectricalInterface.RS232_POWERED) AndAlso (currentFoxExtendedModulType = IDeviceInformation.ElectricalInterface.RS485)) Then
            m_HasRS485OperatingMode = Me.IsElectricalInterface_2
            If m_HasRS485OperatingMode Then
                m_Dlg.rbRs485Slave.Text = MessageCenter.GetMessage("IDS_COMM_SETTINGS_RS485_SLAVE_NOT_LINKED")
                m_Dlg.rbRs485Master.Text = MessageCenter.GetMessage("IDS_COMM_SETTINGS_RS485_BUS_MASTER_FIX")
                m_Dlg.rbRs485MasterBaud.Text = MessageCenter.GetMessage("IDS_COMM_SETTINGS_RS485_BUS_MASTER_SPEED_SWITCHING")
            End If
        End If

        If DeviceInfos.isFoxFirmware Then
            m_HasHandShakeLines = IsElectricalInterface_1 AndAlso
                                  (currentFoxModulType = IDeviceInformation.ElectricalInterface.RS232_EI OrElse
                                   currentFoxModulType = IDeviceInformation.ElectricalInterface.RS232_POWERED)
        End If

        ' Each branch hides controls the mode does not use and removes MasterSlave and/or MBus
        ' from the collection, which stops GetDlgData from writing them. RS485 types keep only
        ' MasterSlave, M-BUS keeps only MBus, and every other mode loses both.
        If aTypeStr = "RS485" OrElse aTypeStr = "RS485_CS" OrElse aTypeStr = "RS485_EI" Then
            m_Dlg.pnlMBusOperatingModeSeparator.Visible = False
            m_Dlg.gbMBusOperatingMode.Visible = False

            DeviceInfos.checkModelId("D45+")
            ' On P06+ with ProtocolProperty present, only the 9-bit master is hidden. Otherwise
            ' both extra master variants are hidden unless the device reports support for them on
            ' this interface.
            If DeviceInfos.checkModelId("P06+") AndAlso m_ProtocolProperty > -1 Then
                m_Dlg.rbRs485Master9Bit.Visible = False
            ElseIf Not DeviceInfos.RS485HasMaster9BitOrBaudswitch(m_sChannelInterface) Then
                m_Dlg.rbRs485MasterBaud.Visible = False
                m_Dlg.rbRs485Master9Bit.Visible = False
            End If
            aValues.Remove("MBus")
        ElseIf aTypeStr = "M-BUS" Then
            aValues.Remove("MasterSlave")
        ElseIf aTypeStr = "RS232" OrElse aTypeStr = "EXT_CS" Then
            m_Dlg.pnlMBusOperatingModeSeparator.Visible = False
            m_Dlg.gbMBusOperatingMode.Visible = False
            aValues.Remove("MasterSlave")
            aValues.Remove("MBus")
        ElseIf aTypeStr = "RS232_EI" Then
            m_Dlg.pnlMBusOperatingModeSeparator.Visible = False
            m_Dlg.gbMBusOperatingMode.Visible = False
            ' DSR stays visible only for P05+ in RS232_EI, as decided by HasDSRLine.
            If Not HasDSRLine(aTypeStr) Then
                m_Dlg.cbDSRLine.Visible = False
            End If

            aValues.Remove("MasterSlave")
            aValues.Remove("MBus")
        ElseIf aTypeStr = "RS232P" Then
            ' For fox-powered hide all handshake lines
            m_Dlg.pnlMBusOperatingModeSeparator.Visible = False
            m_Dlg.gbMBusOperatingMode.Visible = False
            m_Dlg.cbDTRLine.Visible = False
            m_Dlg.cbDSRLine.Visible = False

            ' For P05+ with external device 4 or 5, CTS stays visible but cannot be changed.
            If DeviceInfos.checkModelId("P05+") Then
                If 4 = m_ExternalDevice OrElse 5 = m_ExternalDevice Then
                    m_Dlg.cbCTSLine.Enabled = False
                End If
            End If

            ' For ProtocolProperty 128 or 129, the initial protocol group stays enabled and the
            ' start baud can change only for 129. The max baud, speed, timeout and buffer controls
            ' are locked.
            If DeviceInfos.checkModelId("P06+") AndAlso m_ProtocolProperty > 0 Then
                ' Slave mode so the slave-initials are enabled instead of the master-initials but fox-behaviour is fixed 
                m_Dlg.gbInitialProtocol.Enabled = True
                m_Dlg.cboStartBaudrate.Enabled = m_ProtocolProperty = 129
                m_Dlg.cboMaxBaudRate.Enabled = False
                m_Dlg.cboCommunicationBaudRate.Enabled = False
                m_Dlg.cboInterCharTimeout.Enabled = False
                m_Dlg.tbTransmitBufferSize.Enabled = False
            End If

            aValues.Remove("MasterSlave")
            aValues.Remove("MBus")

        Else    'all othe rInterfaces like HDLC or Modem, all with MBus and MasterSlave are invalid
            m_Dlg.pnlMBusOperatingModeSeparator.Visible = False
            m_Dlg.gbMBusOperatingMode.Visible = False
            aValues.Remove("MasterSlave")
            aValues.Remove("MBus")
        End If

        ' remove the unncessary external device if shown by accident
        aValues.Remove("ExternalDevice")

    End Sub

    ''' <summary>
    ''' True only for P05+ models in RS232_EI. It decides whether the DSR checkbox is shown, written
    ''' back and printed.
    ''' </summary>
    Public Function HasDSRLine(ByVal aTypeStr As String) As Boolean
        Dim bRet As Boolean = False
        If DeviceInfos.checkModelId("P05+") AndAlso aTypeStr = "RS232_EI" Then
            bRet = True
        End If
        Return bRet
    End Function

    ''' <summary>
    ''' Grab the external device for fox family and set the value
    ''' </summary>
    ''' <param name="aValues">Dialog data</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub InitExternalDevice(ByRef aValues As Specialized.NameValueCollection)
        ' grab the external device for the fox family
        If aValues.Item("ExternalDevice") IsNot Nothing Then
            ' Convert.ToInt32 throws on non-numeric text, which aborts InitAfterReadout.
            m_ExternalDevice = Convert.ToInt32(aValues.Item("ExternalDevice"))
        End If
    End Sub

    ''' <summary>
    ''' Grab the protocol property for fox family and set the value 
    ''' </summary>
    ''' <param name="aValues">Dialog data</param>
    ''' <remarks>
    ''' </remarks>
    Private Sub InitProtocolProperty(ByRef aValues As Specialized.NameValueCollection)
        ' grab the protocol property for the fox model
        If Not IsNothing(aValues.Item("ProtocolProperty")) Then
            ' Stored as read, for example 0, 128 or 129. The -1 default remains when the key is
            ' absent.
            m_ProtocolProperty = Convert.ToInt32(aValues.Item("ProtocolProperty"))
        End If
    End Sub

    ''' <summary>
    ''' Applies model rules, then product rules, then per-channel baud filters, then the operating
    ''' mode. The order matters: m_sOperatingMode is computed before GetMaxBaudrate (through IsCS)
    ''' and ApplyOperatingMode read it, and Active_ElectricalInterface is consumed before it is
    ''' removed.
    ''' </summary>
    Private Sub ApplyConfigurationRules(ByRef aValues As Specialized.NameValueCollection)
        ' ----- for all device and interface - begin -----

        If DeviceInfos.checkModelId("B19-") Then
            ' B19- models lock the initial protocol group and hide the inter-character timeout.
            m_Dlg.gbInitialProtocol.Enabled = False
            m_Dlg.pnlInterCharTimeout.Visible = False
        End If

        ' ALL DEVICES WITH H03+ have just one less operating mode (Autodetect) 
        If DeviceInfos.checkModelId("H03+") Then
            m_Dlg.rbAutodetect.Text = MessageCenter.GetMessage("IDS_COM_DLMS_AND_IEC") ' "IEC/DLMS"  
        End If
        ' ----- for all device and interface - end -----


        ' ----- for different product - begin -----
        ' FOR EOS PRODUCT
        m_sOperatingMode = GetOperatingMode(aValues)
        ' The operating mode is computed before the Eos override below and before any baud filter,
        ' because IsCS inside GetMaxBaudrate reads it.
        If DeviceInfos.isEosFirmware() Then
            If m_sChannelName = "OPTICAL" Then
                m_Dlg.pnlInterCharTimeout.Visible = False
            End If
            m_Dlg.pnlTransmitBufferSize.Visible = False

            ' Change operating mode: e090 in SC7 must be M-BUS instead of RS232, 
            ' because with configID 22 in SC7 e090 where to return value as RS232 if the interface is deactivate
            If m_sChannelName = ELECTRICAL_1 AndAlso DeviceInfos.checkConfigId("5", 22) Then
                ' For ELECTRICAL with checkConfigId("5", 22), the mode is forced to M-BUS
                ' regardless of what GetOperatingMode returned.
                m_sOperatingMode = "M-BUS"
            End If
        ElseIf DeviceInfos.checkModelId("B14") Then
            m_Dlg.pnlTransmitBufferSize.Visible = False
        ElseIf DeviceInfos.checkModelId("G00+") Then
            m_Dlg.gbInitialProtocol.Enabled = False
        End If

        ' @since 2.00.xx Enabled=Visible=False to look like e660 - invisible
        If DeviceInfos.checkModelId("D41..D43") Or DeviceInfos.checkModelId("G00+") Then
            ' D41..D43 and G00+ hide the timeout panel; G00+ has also locked the protocol group
            ' above.
            m_Dlg.pnlInterCharTimeout.Visible = False
        End If
        ' ----- for different product - end -----

        ' ----- for different interface - begin -----
        Select Case m_sChannelName
            Case "OPTICAL"
                ' Autodetect stays visible on the optical channel only for G00+ or H03+. It is
                ' hidden again below for H00..H02/H90, and for H03+ with SW config C7.
                If Not DeviceInfos.checkModelId("G00+,H03+") Then
                    m_Dlg.rbAutodetect.Visible = False
                End If

                If DeviceInfos.checkModelId("H00..H02,H90") Then    'Devices with firmware e36-G23 or lower 
                    m_Dlg.rbAutodetect.Visible = False
                    m_Dlg.rbIec.Visible = False
                    m_Dlg.rbDlms.Enabled = False
                ElseIf DeviceInfos.checkModelId("H03+") Then ' Devices with firmware e36-G24 or higher, depends on SWConfig
                    If DeviceInfos.isSWConfigC7() Then
                        m_Dlg.rbAutodetect.Visible = False
                        m_Dlg.rbDlms.Enabled = False
                    End If
                    m_Dlg.rbIec.Visible = False
                End If

                ' The start baud is locked on the optical channel, but the filters below still
                ' limit all three baud lists.
                m_Dlg.pnlStartBaudrate.Enabled = False

                If DeviceInfos.isFoxFamily() Then
                    ' Fox family excludes key 1 and takes the upper key from GetMaxBaudrate. For
                    ' example, a result of "6" yields "Key <> 1 and Key <= 6".
                    Dim rowFilerString As String = "Key <> 1 and Key <= " + GetMaxBaudrate(m_sChannelName, aValues)
                    SetRowFilter(m_Dlg.cboStartBaudrate, rowFilerString)
                    SetRowFilter(m_Dlg.cboMaxBaudRate, rowFilerString)
                    SetRowFilter(m_Dlg.cboCommunicationBaudRate, rowFilerString)
                ElseIf DeviceInfos.isVaderFirmware Then
                    ' isVaderFirmware caps the keys at 6 and the communication speed at 3..6.
                    ' Other devices use 5 and 3..5.
                    SetRowFilter(m_Dlg.cboStartBaudrate, "Key <> 1 and Key <= 6")
                    SetRowFilter(m_Dlg.cboMaxBaudRate, "Key <> 1 and Key <= 6")
                    SetRowFilter(m_Dlg.cboCommunicationBaudRate, "Key <= 6 and Key >= 3")
                Else
                    SetRowFilter(m_Dlg.cboStartBaudrate, "Key <> 1 and Key <= 5")
                    SetRowFilter(m_Dlg.cboMaxBaudRate, "Key <> 1 and Key <= 5")
                    SetRowFilter(m_Dlg.cboCommunicationBaudRate, "Key <= 5 and Key >= 3")
                End If
            Case ELECTRICAL_1
                If DeviceInfos.isDiafireFirmware() Then ' only ES3 has baud rates 9600 up to 115200
                    ' isDiafireFirmware on ELECTRICAL allows keys 5 to 8 in all three lists,
                    ' without excluding key 1.
                    SetRowFilter(m_Dlg.cboStartBaudrate, "Key >= 5 and Key <= 8")
                    SetRowFilter(m_Dlg.cboMaxBaudRate, "Key >= 5 and Key <= 8")
                    SetRowFilter(m_Dlg.cboCommunicationBaudRate, "Key >= 5 and Key <= 8")

                    ' Specific settings for e036-H23
                    If DeviceInfos.checkModelId("H00..H02,H90") Then    'Devices with firmware e36-G23 or lower  
                        m_Dlg.rbAutodetect.Visible = False
                        m_Dlg.rbIec.Visible = False
                        m_Dlg.rbDlms.Enabled = False
                    ElseIf DeviceInfos.checkModelId("H03+") Then ' Devices with firmware e36-G24 or higher  
                        m_Dlg.rbIec.Visible = False
                    End If
                ElseIf DeviceInfos.isAdvantisFirmware() Then  'only ES4 has baud rates 9600 up to 57600 
                    SetRowFilter(m_Dlg.cboStartBaudrate, "Key <> 1 and Key <= 5")
                    SetRowFilter(m_Dlg.cboMaxBaudRate, "Key <> 1 and Key <= 5")
                    SetRowFilter(m_Dlg.cboCommunicationBaudRate, "Key <> 1 and Key <= 5")
                    m_Dlg.rbIec.Visible = False
                ElseIf DeviceInfos.isFoxFamily() Then
                    If aValues.Item("Active_ElectricalInterface") IsNot Nothing Then
                        ' The handshake group is locked when Active_ElectricalInterface is "0",
                        ' the mode is RS232_EI and the external device is 2 or 3.
                        If aValues.Item("Active_ElectricalInterface") = "0" And m_sOperatingMode = "RS232_EI" Then
                            'EXTERNAL_RS232 mode
                            '2 = fox-tamper (easy) external device
                            '3 = fox-capacitive (easy) external device
                            If (2 = m_ExternalDevice Or 3 = m_ExternalDevice) Then
                                m_Dlg.gbHandshake.Enabled = False
                            End If
                        End If
                    End If
                    'Baudrate
                    If DeviceInfos.isFoxFamily() Then
                        ' Same limit rule as the optical channel, but computed for ELECTRICAL.
                        Dim rowFilerString As String = "Key <> 1 and Key <= " + GetMaxBaudrate(m_sChannelName, aValues)
                        SetRowFilter(m_Dlg.cboStartBaudrate, rowFilerString)
                        SetRowFilter(m_Dlg.cboMaxBaudRate, rowFilerString)
                        SetRowFilter(m_Dlg.cboCommunicationBaudRate, rowFilerString)
                    End If
                Else
                    SetRowFilter(m_Dlg.cboStartBaudrate, "Key <> 1 and Key <= 5")
                    SetRowFilter(m_Dlg.cboMaxBaudRate, "Key <> 1 and Key <= 5")
                    SetRowFilter(m_Dlg.cboCommunicationBaudRate, "Key <= 5 and Key >= 3")
                End If
            Case "ELECTRICAL2"
                ' ELECTRICAL2 always uses the GetMaxBaudrate limit. Outside the fox family that
                ' limit is "5".
                Dim rowFilerString As String = "Key <> 1 and Key <= " + GetMaxBaudrate(m_sChannelName, aValues)
                SetRowFilter(m_Dlg.cboStartBaudrate, rowFilerString)
                SetRowFilter(m_Dlg.cboMaxBaudRate, rowFilerString)
                SetRowFilter(m_Dlg.cboCommunicationBaudRate, rowFilerString)
        End Select
        ' ----- for different interface - end -----

        aValues.Remove("Active_ElectricalInterface")

        ' new CharacterTimeout combo-box starts with key 15
        SetRowFilter(m_Dlg.cboInterCharTimeout, "Key >= 15")

        ' Runs after the channel filters and after Active_ElectricalInterface was removed. It
        ' hides controls and removes keys according to m_sOperatingMode.
        ApplyOperatingMode(m_sOperatingMode, aValues)

        For Each currRowFilter As clsRowFilterCollectionEntry In m_RowFiltersCol
            ' Applies each stored filter to the DataView bound in BindComboBox. Each baud combo
            ' has its own table, so the filters do not affect each other or the unbound Baudrate
            ' table used by GetOutputString.
            CType(CType(currRowFilter.m_Ctrl, ComboBox).DataSource, DataView).RowFilter = currRowFilter.m_Filter
        Next
    End Sub

#Region "Combobox handling"

    Private Sub InitBaudrate()
        ' The same key/value list is copied into four tables. Baudrate stays unbound for lookups
        ' in GetOutputString, and the other three each back one combo so their row filters stay
        ' independent.
        BuildDataSet("Baudrate", "Baudrate")
        BuildDataSet("Baudrate", "StartBaudrate")
        BuildDataSet("Baudrate", "MaxBaudrate")
        BuildDataSet("Baudrate", "ComBaudrate")

        BindComboBox(m_Dlg.cboStartBaudrate, m_DataSet.Tables("StartBaudrate"))
        BindComboBox(m_Dlg.cboMaxBaudRate, m_DataSet.Tables("MaxBaudrate"))
        BindComboBox(m_Dlg.cboCommunicationBaudRate, m_DataSet.Tables("ComBaudrate"))
    End Sub

    Private Sub InitInterCharTimeout()
        BuildDataSet("MeterCommSettingsInterCharTimeout", "MeterCommSettingsInterCharTimeout")
        BindComboBox(m_Dlg.cboInterCharTimeout, m_DataSet.Tables("MeterCommSettingsInterCharTimeout"))
    End Sub

    Private Sub BuildDataSet(ByVal aTranslationKeyValueList As String, ByVal aTableName As String)
        Dim baudrateCol As Collection = Nothing
        Dim dataTable As DataTable = Nothing

        'To avoid that keys 1 = 300 baud and 7 = 115200 baud will be accepted, change the GetKeyValuesCollection 
        baudrateCol = MAP110Client.objTranslation.GetKeyValuesCollection(aTranslationKeyValueList)
        ' Tables.Add throws on a duplicate name, so each table name can be built only once per
        ' instance.
        dataTable = m_DataSet.Tables.Add(aTableName)
        ' Columns are added without a type, so Key and Value hold strings.
        dataTable.Columns.Add("Key")
        dataTable.Columns.Add("Value")
        For Each currentKeyI As KeyValueItem In baudrateCol
            dataTable.Rows.Add(currentKeyI.Key, currentKeyI.Value)
        Next currentKeyI
    End Sub

    Private Sub BindComboBox(ByRef aComboBox As ComboBox, ByRef aDataTable As DataTable)
        aComboBox.ValueMember = "Key"
        aComboBox.DisplayMember = "Value"
        ' DataSource is the table's DefaultView, which ApplyConfigurationRules later casts back to
        ' DataView to set RowFilter.
        aComboBox.DataSource = aDataTable.DefaultView
    End Sub

#End Region

    ''' <summary>
    ''' formats result string to show in tree view
    ''' </summary>
    ''' <param name="values">data to format</param>
    ''' <returns>formatted string</returns>
    Protected Overrides Function GetOutputString(ByRef values As System.Collections.Specialized.NameValueCollection) As String
        ' Allows the tree output to be built before the dialog was ever opened, using the same
        ' one-time setup as SetDlgData.
        If Not InitAfterReadoutIsDone Then
            InitAfterReadout(values)   'wenn noch kein FE-Index da ist  
        End If

        Dim maxLen As Integer = MessageCenter.GetMaxStringLength("IDS_InitialProtocol", "IDS_StartBaudRate",
        "IDS_MaximumBaudRate", "IDS_CommunicationBaudRate", "IDS_RS485OperatingMode", "IDS_IECInterCharacterTimeOut",
        "IDS_MBusOperatingMode", "IDS_TransmitBufferSize", "IDS_DSR_LINE", "IDS_DTR_LINE", "IDS_CTS_LINE", "IDS_DlmsResponseDelay")
        ' All labels are requested with one common length, 3 more than the longest of these texts.
        maxLen = maxLen + 3

        Dim initProtocolDesc As String = MessageCenter.GetMessage("IDS_InitialProtocol", maxLen)
        Dim startBaudRateDesc As String = MessageCenter.GetMessage("IDS_StartBaudRate", maxLen)
        Dim maxBaudRateDesc As String = MessageCenter.GetMessage("IDS_MaximumBaudRate", maxLen)
        Dim comBaudRateDesc As String = MessageCenter.GetMessage("IDS_CommunicationBaudRate", maxLen)
        Dim rs485OpModeDesc As String = MessageCenter.GetMessage("IDS_RS485OperatingMode", maxLen)
        Dim InterCharTimeoutDesc As String = MessageCenter.GetMessage("IDS_IECInterCharacterTimeOut", maxLen)
        Dim Mbusoperatingmodenamedesc As String = MessageCenter.GetMessage("IDS_MBusOperatingMode", maxLen)
        Dim Autodetect As String = MessageCenter.GetMessage("IDS_Autodetect")
        Dim iec As String = MessageCenter.GetMessage("IDS_IEC")
        Dim dlms As String = MessageCenter.GetMessage("IDS_dlms")
        Dim dlt As String = MessageCenter.GetMessage("IDS_DLT")
        Dim Slave As String = MessageCenter.GetMessage("IDS_Slave")
        Dim Slave9Bit As String = MessageCenter.GetMessage("IDS_Slave9Bit")
        Dim Master As String = MessageCenter.GetMessage("IDS_Master")
        Dim NoProtocol As String = MessageCenter.GetMessage("IDS_NoProtocol")
        Dim masterBaud As String = MessageCenter.GetMessage("IDS_MasterBaudSwitch")
        Dim master9Bit As String = MessageCenter.GetMessage("IDS_Master9Bit")
        Dim TransmitBufferSizeDesc As String = MessageCenter.GetMessage("IDS_TransmitBufferSize", maxLen)
        Dim DSRLineDesc As String = MessageCenter.GetMessage("IDS_DSR_LINE", maxLen)
        Dim DTRLineDesc As String = MessageCenter.GetMessage("IDS_DTR_LINE", maxLen)
        Dim CTSLineDesc As String = MessageCenter.GetMessage("IDS_CTS_LINE", maxLen)
        Dim DLMSResponseDelayDesc As String = MessageCenter.GetMessage("IDS_DlmsResponseDelay", maxLen)
        ' Maps "0" and "1" to the disabled/enabled texts. Line values other than these are not
        ' printed.
        Dim OnOffCol As Collection = New Collection
        OnOffCol.Add(New KeyValueItem("0", MessageCenter.GetMessage("IDS_disenabled")), "0")
        OnOffCol.Add(New KeyValueItem("1", MessageCenter.GetMessage("IDS_enabled")), "1")

        Dim result As String = ""
        Dim index As Integer
        ' The class number stored for this channel selects the protocol label. An unknown channel
        ' name throws.
        Select Case m_sChannelName

            Case "OPTICAL"
                ' The string value is converted implicitly to Integer.
                index = values.Item("Class0")

            Case ELECTRICAL_1
                index = values.Item("Class1")

                ' Fox firmware with class 0 on channel 1 prints only the not-activated message and
                ' skips all other lines.
                If DeviceInfos.isFoxFirmware() AndAlso index = 0 Then
                    Return Me.CommandText.Replace("?MyValue", MessageCenter.GetMessage("IDS_INTERFACE_IS_NOT_ACTIVATED"))
                End If

            Case ELECTRICAL_2
                'For the second electrical interface class 0=NoProtocol, class 10=Autodetect, class 19=IEC, class 23=Dlms, Class 10790=dlt.  
                index = values.Item("Class2")

            Case Else
                Throw New GUIException(Me, "unknown option: " & m_sChannelName)
        End Select

        Dim protocol As String
        ' Class numbers: 0 no protocol, 1 autodetect, 19 IEC, 23 DLMS, 10790 DLT. Any other value
        ' prints "unknown".
        Select Case index
            Case 0
                protocol = NoProtocol
                'For vader product if channel is optical then show as DLMS protocol
                If DeviceInfos.isVaderFirmware Then
                    If "OPTICAL" = m_sChannelName Then
                        protocol = dlms
                    End If
                End If
            Case 1
                protocol = Autodetect
            Case 19
                protocol = iec
            Case 23
                protocol = dlms
            Case 10790
                protocol = dlt
            Case Else
                protocol = "unknown"
        End Select

        ' The protocol line always comes first; the speed lines follow depending on the protocol.
        result = initProtocolDesc & vbTab & protocol & vbCrLf
        Dim startBaudRateData As String = ""
        Dim maxBaudRateData As String = ""
        Dim comBaudRateData As String = ""

        ' Determine only index where values.item in view Baudrate.
        Dim tmpDataView As DataView = New DataView(m_DataSet.Tables("Baudrate"))
        Try
            ' Sorting on Key lets Find locate a row by its key text; -1 means not found, and that
            ' line stays empty. The Baudrate table has no row filter, so any key present in it can
            ' be printed.
            tmpDataView.Sort = "Key"
            Dim index2 As Integer = tmpDataView.Find(values.Item("IEC_DefaultBaud"))

            If -1 < index2 Then
                ' DLT shows the start baud value under the communication speed label.
                If protocol = dlt Then
                    startBaudRateData = comBaudRateDesc & vbTab & CStr(tmpDataView.Item(index2).Item(1))
                Else
                    startBaudRateData = startBaudRateDesc & vbTab & CStr(tmpDataView.Item(index2).Item(1))
                End If
            End If
            index2 = tmpDataView.Find(values.Item("IEC_MaxBaud"))
            If -1 < index2 Then
                maxBaudRateData = maxBaudRateDesc & vbTab & CStr(tmpDataView.Item(index2).Item(1))
            End If
            ' Only EXTERNAL_MODEM reads Modem_CommSpeed here; every other interface prints
            ' HDLC_CommSpeed.
            If m_sChannelInterface = "EXTERNAL_MODEM" Then
                index2 = tmpDataView.Find(values.Item("Modem_CommSpeed"))
            Else
                index2 = tmpDataView.Find(values.Item("HDLC_CommSpeed"))
            End If
            If -1 < index2 Then
                comBaudRateData = comBaudRateDesc & vbTab & CStr(tmpDataView.Item(index2).Item(1))
            End If
        Catch ex As System.Exception
            ' A lookup failure appends a marker, and the sections below still run with whatever
            ' lines were built.
            result = result & "printing error"
        End Try

        Dim mBusData As String = ""
        Dim InterCharTimeout As String = ""
        If Not values.Get("IEC_ICT") Is Nothing Then
            ' The stored value is divided by 10 and shown in seconds. For example, "25" prints as
            ' 2.5 s, formatted with the current culture.
            InterCharTimeout = CStr(Integer.Parse(values.Get("IEC_ICT")) / 10)
        End If

        ' Which speed lines appear depends on the protocol and the interface. Example: IEC on a
        ' plain electrical channel prints start baud, max baud and, when IEC_ICT is non-empty, the
        ' timeout. DLMS on MODEM, GPRS, GSM or TCP prints no speed at all.
        Select Case protocol
            Case NoProtocol
                result &= comBaudRateData & vbCrLf
                'fox family handled above
            Case Autodetect
                If m_sChannelInterface = "EXTERNAL_MODEM" Then
                    result &= startBaudRateData & vbCrLf & comBaudRateData & vbCrLf
                ElseIf m_sChannelInterface = "MODEM" Or m_sChannelInterface = "GPRS" Or m_sChannelInterface = "GSM" Or m_sChannelInterface = "TCP" Then
                    result &= startBaudRateData & vbCrLf
                ElseIf (m_sChannelInterface = "RS485" Or m_sChannelInterface = "RS485_CS") And "2" = values.Get("MasterSlave") Then
                    result &= startBaudRateData & vbCrLf
                    result &= maxBaudRateData & vbCrLf
                Else
                    result &= comBaudRateData & vbCrLf
                End If
                If values.Get("IEC_ICT") IsNot Nothing Then
                    result &= InterCharTimeoutDesc & vbTab & InterCharTimeout & " s" & vbCrLf
                End If
            Case iec
                result &= startBaudRateData & vbCrLf
                If m_sChannelInterface = "EXTERNAL_MODEM" Then
                    result &= comBaudRateData & vbCrLf
                ElseIf m_sChannelInterface <> "MODEM" And m_sChannelInterface <> "GPRS" And m_sChannelInterface <> "GSM" And m_sChannelInterface <> "TCP" Then  'B%26978
                    result &= maxBaudRateData & vbCrLf
                End If
                If Not String.IsNullOrEmpty(values.Get("IEC_ICT")) Then
                    result &= InterCharTimeoutDesc & vbTab & InterCharTimeout & " s" & vbCrLf
                End If
            Case dlms
                If m_sChannelInterface <> "MODEM" And m_sChannelInterface <> "GPRS" And m_sChannelInterface <> "GSM" And m_sChannelInterface <> "TCP" Then
                    result &= comBaudRateData & vbCrLf
                End If
            Case dlt
                result &= startBaudRateData
            Case Else
                result &= "unknown protocol"
        End Select

        ' Depends on the operating mode, not on key presence. "0"/"1" and "2"/"16" cover both
        ' firmware codings from SetDlgData; any other value prints an empty label.
        If (m_sOperatingMode = "M-BUS") Then
            Select Case values.Get("MBus")
                Case "0", "1"
                    mBusData = Slave
                Case "2", "16"
                    mBusData = Slave9Bit
                Case Else
                    mBusData = ""
            End Select
            result &= Mbusoperatingmodenamedesc & vbTab & mBusData & vbCrLf
        End If

        ' Skipped for Eos firmware and B14, which also hide the buffer panel in
        ' ApplyConfigurationRules.
        If HasTransmitBufferSize() AndAlso values("HDLC_TransmitBufferSize") IsNot Nothing Then
            mBusData = values.Item("HDLC_TransmitBufferSize")
            result &= TransmitBufferSizeDesc & vbTab & mBusData & vbCrLf
        End If

        ' Handshake lines print only for RS232_EI and RS232P. DTR prints only in RS232_EI and DSR
        ' only where HasDSRLine allows, matching what GetDlgData writes.
        If "RS232_EI" = m_sOperatingMode OrElse "RS232P" = m_sOperatingMode Then
            If "RS232_EI" = m_sOperatingMode AndAlso values.Item("DTR") IsNot Nothing AndAlso OnOffCol.Contains(values.Item("DTR")) Then
                result &= DTRLineDesc & vbTab & CType(OnOffCol.Item(values.Item("DTR")), KeyValueItem).Value & vbCrLf
            End If
            If values.Item("CTS") IsNot Nothing AndAlso OnOffCol.Contains(values.Item("CTS")) Then
                result &= CTSLineDesc & vbTab & CType(OnOffCol.Item(values.Item("CTS")), KeyValueItem).Value & vbCrLf
            End If
            If HasDSRLine(m_sOperatingMode) AndAlso values.Item("DSR") IsNot Nothing AndAlso OnOffCol.Contains(values.Item("DSR")) Then
                result &= DSRLineDesc & vbTab & CType(OnOffCol.Item(values.Item("DSR")), KeyValueItem).Value & vbCrLf
            End If
        End If

        ' On P06+ in RS485_EI, ProtocolProperty 128 prints master and 129 prints master with baud
        ' switch. Any other value, or none, prints slave.
        If DeviceInfos.checkModelId("P06+") AndAlso "RS485_EI" = m_sOperatingMode Then
            Select Case values.Get("ProtocolProperty")
                Case "128"
                    mBusData = Master
                Case "129"
                    mBusData = masterBaud
                Case Else
                    mBusData = Slave
            End Select

            result &= rs485OpModeDesc & vbTab & mBusData & vbCrLf
        End If

        If HasDLMSResposneDelay Then
            ' The delay is printed as stored, followed by an ms unit.
            result &= DLMSResponseDelayDesc & vbTab & values("DLMS_ResponseDelay") & " ms" & vbCrLf
        End If

        ' The assembled lines replace the ?MyValue placeholder in the command text.
        Return Me.CommandText.Replace("?MyValue", result)
    End Function

    Private ReadOnly Property HasDLMSResposneDelay As Boolean
        Get
            ' True for Vader firmware on any channel, or for B32+ on ELECTRICAL only.
            Return DeviceInfos.isVaderFirmware() OrElse (DeviceInfos.checkModelId("B32+") AndAlso IsElectricalInterface_1)
        End Get
    End Property

    ''' <summary>
    ''' True unless three conditions hold: the device is fox family and P04-, the channel is
    ''' ELECTRICAL, and Active_ElectricalInterface holds a value other than "0". A missing key
    ''' counts as active.
    ''' </summary>
    Public Function IsActiveInterfaceOnBaseMeter(ByRef aValues As System.Collections.Specialized.NameValueCollection) As Boolean
        Dim bRet As Boolean = True

        If DeviceInfos.isFoxFamily AndAlso DeviceInfos.checkModelId("P04-") AndAlso IsElectricalInterface_1 Then
            Dim sActive_ElectricalInterface As String = aValues.Item("Active_ElectricalInterface")
            If Not IsNothing(sActive_ElectricalInterface) Then
                If sActive_ElectricalInterface <> "0" Then
                    bRet = False
                End If
            End If

        End If

        Return bRet
    End Function

    Protected Overrides Function GetErrorText(ByVal aCommandName As String, ByVal aCommandType As CommandTypes) As String
        ' Base text first, then the extra info on a new line when SetDlgData stored one.
        Dim ErrorText As String = MyBase.GetErrorText(aCommandName, aCommandType)
        If Not String.IsNullOrEmpty(m_sAdditionalErrorInfo) Then
            ErrorText &= vbCrLf & m_sAdditionalErrorInfo
        End If
        Return ErrorText
    End Function

    Public Function GetOperatingMode(ByRef aValues As System.Collections.Specialized.NameValueCollection) As String
        Dim strRes As String = "NONE"

        ' The optical channel has no electrical operating mode.
        If ("OPTICAL" = m_sChannelName) Then
            Return strRes
        End If

        ' the ExternalDevice has no meaning if the interface is inactive (e050,e090,e170)
        ' the examined parameter Active_ElectricalInterface is only available for FOX after readout
        Dim bActiveInterfaceOnBaseMeter As Boolean = IsActiveInterfaceOnBaseMeter(aValues)
        Dim currentFoxModulType As IDeviceInformation.ElectricalInterface = DeviceInfos.getElectricalInterface()
        Dim bIsFoxFirmware As Boolean = DeviceInfos.isFoxFamily()
        ' Channel 2, or channel 1 with an inactive base interface, is described by the extended
        ' board instead of the base module.
        If IsElectricalInterface_2 Or Not bActiveInterfaceOnBaseMeter Then
            currentFoxModulType = DeviceInfos.getExtendedBoard()
        End If

        ' Fox family uses the _EI and EXT_CS variants of the same hardware types. Example: an
        ' RS485 module gives "RS485_EI" on fox devices and "RS485" elsewhere. Unmatched enum
        ' values keep "NONE".
        Select Case currentFoxModulType
            Case IDeviceInformation.ElectricalInterface.RS232_EI
                If bIsFoxFirmware Then
                    strRes = "RS232_EI"
                Else
                    strRes = "RS232"
                End If

            Case IDeviceInformation.ElectricalInterface.RS232_POWERED
                strRes = "RS232P"


            Case IDeviceInformation.ElectricalInterface.CS,
             IDeviceInformation.ElectricalInterface.EXTERNAL_CS
                If bIsFoxFirmware Then
                    strRes = "EXT_CS"
                Else
                    strRes = "CS"
                End If

            Case IDeviceInformation.ElectricalInterface.RS485
                If bIsFoxFirmware Then
                    strRes = "RS485_EI"
                Else
                    strRes = "RS485"
                End If
            Case IDeviceInformation.ElectricalInterface.RS422
                strRes = "RS422"
            Case IDeviceInformation.ElectricalInterface.M_BUS
                strRes = "M-BUS"
            Case IDeviceInformation.ElectricalInterface.MBus_SERVICEPORT
                strRes = "MBus-Slave"
            Case IDeviceInformation.ElectricalInterface.NONE
                strRes = "NONE"

        End Select
        Return strRes
    End Function

    ''' <summary>
    ''' FoxFamily:
    ''' parse meteraccess-parameters and retrieves the max. Baudrate
    ''' </summary>
    Public Function GetMaxBaudrate(ByVal aChannelName As String, ByRef aValues As System.Collections.Specialized.NameValueCollection) As String
        ' Returns an upper baud key for the row filter, not a baud rate. Non-fox devices get "5".
        Dim maxBaudRate As String = "5" 'Set default value

        If DeviceInfos.isFoxFamily() Then
            Dim bIEC As String = "5" 'set default value
            Dim bElectrical As String = "5"
            Dim bElectrical2 As String = "5"

            ' P00..P04 models read at most two other channels; newer models with an electrical
            ' interface read three maxima. Each maximum defaults to "5" when missing or empty.
            If DeviceInfos.checkModelId("P00..P04") Then
                If DeviceInfos.hasElectricalInterface() Then
                    Select Case m_sChannelName
                        Case "OPTICAL" 'Get Baud for OPTICAL 
                            bIEC = GetValuesMaxBaudrate("IEC_MaxBaud", aValues, "5")
                            bElectrical = GetValuesMaxBaudrate("IEC_MaxBaud_CH2", aValues, "5")
                        Case ELECTRICAL_1 'Get Baud for ELECTRICAL
                            bElectrical = GetValuesMaxBaudrate("IEC_MaxBaud", aValues, "5")
                            bIEC = GetValuesMaxBaudrate("IEC_MaxBaud_CH1", aValues, "5")

                    End Select
                End If
            ElseIf DeviceInfos.hasElectricalInterface() OrElse DeviceInfos.hasElectricalInterface2() Then
                '#######################################################
                '   FOX and FOX-Family with 2 interfaces
                '#######################################################

                Select Case m_sChannelName
                    Case "OPTICAL" 'Get Baud for OPTICAL 
                        bIEC = GetValuesMaxBaudrate("IEC_MaxBaud", aValues, "5")
                        bElectrical = GetValuesMaxBaudrate("IEC_MaxBaud_CH2", aValues, "5")
                        bElectrical2 = GetValuesMaxBaudrate("IEC_MaxBaud_CH3", aValues, "5")
                    Case ELECTRICAL_1 'Get Baud for ELECTRICAL
                        bIEC = GetValuesMaxBaudrate("IEC_MaxBaud_CH1", aValues, "5")
                        bElectrical = GetValuesMaxBaudrate("IEC_MaxBaud", aValues, "5")
                        bElectrical2 = GetValuesMaxBaudrate("IEC_MaxBaud_CH3", aValues, "5")
                    Case ELECTRICAL_2 'Get Baud for ELECTRICAL2
                        bIEC = GetValuesMaxBaudrate("IEC_MaxBaud_CH1", aValues, "5")
                        bElectrical = GetValuesMaxBaudrate("IEC_MaxBaud_CH2", aValues, "5")
                        bElectrical2 = GetValuesMaxBaudrate("IEC_MaxBaud", aValues, "5")
                End Select
            End If

            ' The limit for this channel depends on the max baud keys of the other channels,
            ' compared as strings. Example for ELECTRICAL with IEC "5" and ELECTRICAL2 "6": not
            ' both ≤ "5" and neither ≥ "7", so the result is "6".
            Select Case m_sChannelName
                Case "OPTICAL" ' Determine max. baudrates for OPTICAL
                    ' OPTICAL gets "6", or "5" when either electrical channel is above "6".
                    If "6" < bElectrical OrElse "6" < bElectrical2 Then
                        maxBaudRate = "5"
                    Else
                        maxBaudRate = "6"
                    End If
                Case ELECTRICAL_1  'Determine max. baudrates for ELECTRICAL
                    If "5" >= bIEC AndAlso "5" >= bElectrical2 Then
                        maxBaudRate = "7"
                    ElseIf "7" <= bIEC OrElse "7" <= bElectrical2 Then
                        maxBaudRate = "5"
                    Else
                        maxBaudRate = "6"
                    End If
                Case ELECTRICAL_2 'Determine max. baudrates for ELECTRICAL2
                    If "5" >= bIEC AndAlso "5" >= bElectrical Then
                        maxBaudRate = "7"
                    ElseIf "7" <= bIEC OrElse "7" <= bElectrical Then
                        maxBaudRate = "5"
                    Else
                        maxBaudRate = "6"
                    End If
            End Select
        End If


        ' for CS Firmware 
        If IsCS() AndAlso "5" < maxBaudRate Then
            ' CS operating modes are capped at "5". This check reads m_sOperatingMode, so the mode
            ' must be set before this method runs.
            maxBaudRate = "5"
        End If

        Return maxBaudRate
    End Function

    Private Function GetValuesMaxBaudrate(ByVal aSymRef As String, ByRef aValues As System.Collections.Specialized.NameValueCollection, aDefValue As String) As String
        ' Missing or empty entries fall back to the given default.
        Dim baudrate As String = aValues.Item(aSymRef)
        If String.IsNullOrEmpty(baudrate) Then
            baudrate = aDefValue
        End If
        Return baudrate
    End Function

    ''' <summary>
    ''' Identificate the available OperatingMode is on Operational Firmware
    ''' </summary>
    ''' <returns>depending on the Firmware and Hardware, 
    ''' check if the OperatingMode is active for the given Channel</returns>
    ''' <remarks>Set the interface available for Operational Firmware</remarks>
    Public Function IsCS() As Boolean
        Trace("GuiCmdCommSettings.IsCS")
        ' initialize the Result equal to FALSE
        Dim bRet As Boolean = False

        ' True only on an electrical channel whose operating mode is CS or EXT_CS.
        If Me.IsElectricalInterface_1 OrElse Me.IsElectricalInterface_2 Then
            ' check if is selected the CS electrical Interface
            If "CS" = m_sOperatingMode OrElse "EXT_CS" = m_sOperatingMode Then
                bRet = True
            End If
        End If

        Return bRet
    End Function

    Public Function HasTransmitBufferSize() As Boolean
        Dim bRet As Boolean = True
        ' Eos firmware and B14 have no transmit buffer setting, and GetOutputString skips that
        ' line for them.
        If DeviceInfos.isEosFirmware() Or DeviceInfos.checkModelId("B14") Then
            bRet = False
        End If
        Return bRet
    End Function

    Public Function GetMinTransmittBufferSize() As Integer
        Dim iRet As Integer = MIN_TRANSMIT_BUFFER_SIZE
        ' V54 raises the minimum to 128; all other devices use 62.
        If DeviceInfos.isVaderV54() Then
            iRet = MIN_TRANSMIT_BUFFER_SIZE_V54
        End If

        Return iRet
    End Function

    Public Function GetMaxTransmittBufferSize() As Integer
        Dim iRet As Integer = MAX_TRANSMIT_BUFFER_SIZE

        ' The first matching branch wins. P05+ in RS232P, or P06+ with ProtocolProperty present,
        ' yields 200 only for external device 4 or 5 and otherwise keeps 248. Next, E460/OFDM
        ' gives 160, V54 gives 202, and any other device gets 248.
        If DeviceInfos.checkModelId("P05+") AndAlso m_sOperatingMode = "RS232P" Then
            If (4 = m_ExternalDevice OrElse 5 = m_ExternalDevice) Then
                iRet = MAX_TRANSMIT_BUFFER_SIZE_FOX_POWERED
            End If
        ElseIf DeviceInfos.checkModelId("P06+") AndAlso m_ProtocolProperty > -1 Then
            If (4 = m_ExternalDevice OrElse 5 = m_ExternalDevice) AndAlso m_sOperatingMode = "RS232P" Then
                iRet = MAX_TRANSMIT_BUFFER_SIZE_FOX_POWERED
            End If
        ElseIf DeviceInfos.isVaderE460Firmware() OrElse DeviceInfos.isVaderOFDMFirmware() Then
            iRet = MAX_TRANSMIT_BUFFER_SIZE_OFDM
        ElseIf DeviceInfos.isVaderV54() Then
            iRet = MAX_TRANSMIT_BUFFER_SIZE_V54
        End If

        Return iRet
    End Function

    Private Function HasHandShake() As Boolean
        Dim bRet As Boolean = True
        ' Only RS232_EI and RS232P have handshake lines. Every other mode, including "NONE",
        ' returns False.
        Select Case m_sOperatingMode
            Case "RS485",
                "RS485_CS",
                 "RS485_EI"
                bRet = False
            Case "M-BUS"
                bRet = False
            Case "RS232",
                 "EXT_CS"
                bRet = False
            Case "RS232_EI"
                bRet = True
            Case "RS232P"
                bRet = True
            Case Else
                ' the rest of interface don't has handshake
                ' set by the default the value to False
                bRet = False
        End Select
        Return bRet
    End Function

    Private Function HasDTRLine() As Boolean
        Dim bRet As Boolean = HasHandShake()
        ' RS232P has handshake but no DTR line.
        If bRet AndAlso (m_sOperatingMode = "RS232P") Then
            bRet = False
        End If
        Return bRet
    End Function

    Private Function HasCTSLine() As Boolean
        ' CTS exists in every mode that has handshake.
        Return HasHandShake()
    End Function

#End Region

End Class
