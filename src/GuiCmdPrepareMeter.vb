Imports System.Text
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Server

''' <summary>
''' Prepare-meter command. It shows dlgPrepareMeter, stores the choices in Settings, writes "0"
''' or "1" into the reset keys of the key-value data set, and after a write builds a per-option
''' result summary.
''' </summary>
Public Class GuiCmdPrepareMeter
    Inherits GuiCmdKeyValueReadWriteBase

    Private m_Dlg As dlgPrepareMeter = Nothing
    ''' <summary>
    ''' Stays 0 when the meter sends no DED_EV_LOG_CONF value, so every bit-flag property below
    ''' returns False. Example: a value of 2049 (&amp;H801) turns on strong DC field detection
    ''' (&amp;H1) and swells (&amp;H800).
    ''' </summary>
    Private m_DedEvLogConfig As Int32 = 0 'stores the value of CT's short or open, Phase sequence reversal, Phase loss, TOU cover opened, strong DC detection and reverse energy present (see ParamIds.DED_EV_LOG_CONF)

#Region " Parameter Keys "

    ''' <summary>
    ''' These strings must match the key names in the key-value data set, because SetBoolValue
    ''' skips any key it does not find.
    ''' </summary>
    Private Const TIME_DATE As String = "TimeDate"
    Private Const ENERGY_DEMAND As String = "ResetEnergyDemand"
    Private Const ENERGY_TOTAL As String = "ResetEnergyTotal"
    Private Const ENERGY_TARIFF As String = "ResetEnergyTariff"
    Private Const DEMAND As String = "ResetDemand"
    Private Const COUNTERS As String = "ResetCounters"
    Private Const ERROR_REGISTER As String = "ResetErrorRegister"
    Private Const PROFILE_1 As String = "Reset_Profile1"
    Private Const PROFILE_2 As String = "Reset_Profile2"
    Private Const STORED_VALUES As String = "Reset_StoredValues"
    Private Const DAILY_SNAPSHOT As String = "Reset_DailySnapshot"
    Private Const EVENT_LOGS As String = "Reset_EventLog"
    Private Const ALARM_ALERT As String = "Reset_AlarmAlert"
    Private Const DED_EV_LOG_CONF As String = "DedEvLogConv"

#End Region

    Public Sub New(ByRef aMainFrame As dMAP110, _
                   ByVal aCommandName As String, _
                   ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Name = Me.GetType.Name
    End Sub

    Public Overrides ReadOnly Property ProgressText() As String
        Get
            ' Event-log write blocks show the execute command's progress text instead of the
            ' base text.
            If CmdDataSet.CmdTypes.EventLogWrite = Me.BlCommandType Then
                Return CommandAndTreeTextManager.GetCommandText(CommandName, _
                                                                GuiCmdBase.CommandTypes.ExecuteCmd, _
                                                                dMAP110CommandAndTreeTextManager.TextTypes.PROGRESS_TEXT)
            Else
                Return MyBase.ProgressText
            End If
        End Get
    End Property

#Region " Create RAP-File "

    Protected Overrides Sub ExecuteCommand()
        ' The base execution runs first, so SetOutputString reads the key values as they stand
        ' after it.
        MyBase.ExecuteCommand()

        ' The summary is built only for a write command whose dialog was closed with OK. m_Dlg
        ' must already be set by CreateDlg or SetDlgData.
        If GuiCmdBase.CommandTypes.WriteCmd = Me.CommandType Then
            If System.Windows.Forms.DialogResult.OK = m_Dlg.DialogResult Then
                SetOutputString()
            End If
        End If
    End Sub

    ''' <summary>
    ''' aKeys is one key or several joined by "|". The first key that is in the data set and has
    ''' a non-empty value wins, and that value is returned indented by three spaces. If the keys
    ''' that are present all hold empty strings, the done message is returned instead. If none
    ''' of the keys is present, the result is an empty string. Example: with
    ''' "Reset_Profile1|Reset_Profile2", Profile1 = "" and Profile2 = "E5", the result is "
    ''' E5".
    ''' </summary>
    Private Function GetExecutionInfoText(ByVal aKeys As String) As String
        Dim text As String = String.Empty
        Dim keys() As String = aKeys.Split("|"c)
        ' Set to True as soon as one present key has an empty value. Keys that are absent from
        ' the data set leave it unchanged.
        Dim allKeysNotSet As Boolean = False
        For i As Int32 = 0 To keys.Length - 1
            Dim key As String = keys(i)
            If (ContainsValue(key)) Then
                If Not String.IsNullOrEmpty(GetValue(key)) Then
                    Return String.Format("   {0}", GetValue(key))
                Else
                    ' if a key is not set then there error was successfully handled
                    ' in this case a success message has to be shown (success are often only displayed as empty strings)
                    allKeysNotSet = True
                End If
            End If
        Next

        If allKeysNotSet = True Then
            text = String.Format("   {0}", MessageCenter.GetMessage("IDS_PREPARE_METER_DONE"))
        End If

        Return text
    End Function

    ''' <summary>
    ''' Builds CommandMessage with a header and one line per checked option, each line holding
    ''' the checkbox text and its result. Unchecked options add nothing, so with nothing checked
    ''' only the header remains.
    ''' </summary>
    Private Sub SetOutputString()
        Dim maxLength As Int32 = 0
        ' Only direct children of the dialog are scanned for checkboxes when measuring label
        ' width.
        For Each control As Control In m_Dlg.Controls
            Dim checkBox As CheckBox = TryCast(control, CheckBox)
            If checkBox IsNot Nothing Then
                If checkBox.Checked Then
                    ' Example: checked labels "Set clock" (9 chars) and "Reset counters" (14
                    ' chars) give maxLength 14. "Set clock" is then padded with 5 spaces so
                    ' the results line up.
                    If checkBox.Text.Length > maxLength Then
                        maxLength = checkBox.Text.Length
                    End If
                End If
            End If
        Next

        ' The header always uses the read command's tree text, whatever this command's type
        ' is.
        Dim msg As New StringBuilder(CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT))
        msg.Append(": ")
        msg.Append(vbTab)

        If m_Dlg.chkTimeDate.Checked Then
            msg.Append(m_Dlg.chkTimeDate.Text.PadRight(maxLength))
            ' Success is already added in the MCCommandFile.ini, if the meter responds with no error.
            ' Only if the meter is responding with an error, so the execution will be terminated, we need to show this error message instead of the (success) message.
            ' Therefore the empty string is defined as GetExecutionInfoText() results. 
            msg.AppendLine(GetExecutionInfoText(TIME_DATE))
        End If
        If m_Dlg.chkResetEnergyAndDemand.Checked Then
            msg.Append(m_Dlg.chkResetEnergyAndDemand.Text.PadRight(maxLength))
            ' Success is already added in the MCCommandFile.ini, if the meter responds with no error.
            ' Only if the meter is responding with an error, so the execution will be terminated, we need to show this error message instead of the (success) message.
            ' Therefore the empty string is defined as GetExecutionInfoText() results. 
            msg.AppendLine(Me.GetExecutionInfoText(Me.GetEnergyDemandParameterList()))
        End If
        If m_Dlg.chkResetCounters.Checked Then
            msg.Append(m_Dlg.chkResetCounters.Text.PadRight(maxLength))
            ' Success is already added in the MCCommandFile.ini, if the meter responds with no error.
            ' Only if the meter is responding with an error, so the execution will be terminated, we need to show this error message instead of the (success) message.
            ' Therefore the empty string is defined as GetExecutionInfoText() results. 
            msg.AppendLine(GetExecutionInfoText(COUNTERS))
        End If
        If m_Dlg.chkResetError.Checked Then
            msg.Append(m_Dlg.chkResetError.Text.PadRight(maxLength))
            ' Success is already added in the MCCommandFile.ini, if the meter responds with no error.
            ' Only if the meter is responding with an error, so the execution will be terminated, we need to show this error message instead of the (success) message.
            ' Therefore the empty string is defined as GetExecutionInfoText() results. 
            msg.AppendLine(GetExecutionInfoText(ERROR_REGISTER))
        End If
        If m_Dlg.chkResetStoredValues.Checked Then
            msg.Append(m_Dlg.chkResetStoredValues.Text.PadRight(maxLength))
            ' Success is already added in the MCCommandFile.ini, if the meter responds with no error.
            ' Only if the meter is responding with an error, so the execution will be terminated, we need to show this error message instead of the (success) message.
            ' Therefore the empty string is defined as GetExecutionInfoText() results. 
            msg.AppendLine(GetExecutionInfoText(STORED_VALUES & "|" & DAILY_SNAPSHOT))
        End If
        If m_Dlg.chkResetLoadProfiles.Checked Then
            msg.Append(m_Dlg.chkResetLoadProfiles.Text.PadRight(maxLength))
            ' Success is already added in the MCCommandFile.ini, if the meter responds with no error.
            ' Only if the meter is responding with an error, so the execution will be terminated, we need to show this error message instead of the (success) message.
            ' Therefore the empty string is defined as GetExecutionInfoText() results. 
            msg.AppendLine(GetExecutionInfoText(PROFILE_1 & "|" & PROFILE_2))
        End If
        If m_Dlg.chkResetEventLogs.Checked Then
            msg.Append(m_Dlg.chkResetEventLogs.Text.PadRight(maxLength))
            ' Success is already added in the MCCommandFile.ini, if the meter responds with no error.
            ' Only if the meter is responding with an error, so the execution will be terminated, we need to show this error message instead of the (success) message.
            ' Therefore the empty string is defined as GetExecutionInfoText() results. 
            msg.AppendLine(Me.GetExecutionInfoText(Me.GetEventLogParameterList()))
        End If
        If m_Dlg.chkResetAlert.Checked Then
            msg.Append(m_Dlg.chkResetAlert.Text.PadRight(maxLength))
            ' Success is already added in the MCCommandFile.ini, if the meter responds with no error.
            ' Only if the meter is responding with an error, so the execution will be terminated, we need to show this error message instead of the (success) message.
            ' Therefore the empty string is defined as GetExecutionInfoText() results. 
            msg.AppendLine(GetExecutionInfoText(ALARM_ALERT))
        End If
        CommandMessage = msg.ToString()
    End Sub

#End Region

#Region " Implementation of abstract members "

    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As DataSet) As Form
        Tracer.Trace("CreateDlg", TracingDataSet.VerboseLevels.Block)
        ' The previous dialog is disposed before a new one is made, so m_Dlg always refers to
        ' the latest form.
        If (Not IsNothing(m_Dlg)) Then m_Dlg.Dispose()
        m_Dlg = New dlgPrepareMeter(Me, DlgTitle)
        Return m_Dlg
    End Function

    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Dim success As Boolean = False
        Try
            Trace("SetDlgData")
            ' m_CmdValueKeyValue must be assigned before IsKeyDefined or SetBoolValue run.
            ' While it is Nothing, IsKeyDefined returns False, the alert checkbox gets
            ' disabled and no values are written.
            If (IsNothing(m_Dlg)) Then m_Dlg = TryCast(aDlg, dlgPrepareMeter)
            m_CmdValueKeyValue = TryCast(CmdData, CmdKeyValueDataSet)

            ' Reset on every call so a configuration read from an earlier meter does not carry
            ' over. CInt throws on a non-numeric value, and the Catch below then makes this
            ' method return False.
            m_DedEvLogConfig = 0
            If ContainsValue(DED_EV_LOG_CONF) Then
                m_DedEvLogConfig = CInt(GetValue(DED_EV_LOG_CONF))
            End If

            ' Options the meter does not support are forced to unchecked and disabled,
            ' whatever the saved preference says.
            If (Not IsNothing(m_Dlg)) Then
                ' Set default value from Settings
                m_Dlg.chkTimeDate.Checked = MAP110Client.Settings.PrepareMeter_SetClock
                ' Set default value from Settings
                m_Dlg.chkResetEnergyAndDemand.Checked = MAP110Client.Settings.PrepareMeter_ResetEnergy
                ' Set default value from Settings
                m_Dlg.chkResetCounters.Checked = MAP110Client.Settings.PrepareMeter_ResetCounters
                ' Set default value from Settings
                m_Dlg.chkResetError.Checked = MAP110Client.Settings.PrepareMeter_ResetError
                ' Enable checkbox if the key exist otherwise disable the checkbox
                Dim iHasStoredValues As Boolean = (DeviceInfos.hasStoredValues OrElse DeviceInfos.hasDailySnapshotProfile)
                ' Set default value from Settings
                m_Dlg.chkResetStoredValues.Checked = MAP110Client.Settings.PrepareMeter_ResetStoredValues AndAlso iHasStoredValues
                ' Enable checkbox if the key exist otherwise disable the checkbox
                m_Dlg.chkResetStoredValues.Enabled = iHasStoredValues

                ' Enable checkbox if the key exist otherwise disable the checkbox
                Dim iHasLoadProfile As Boolean = (DeviceInfos.hasLoadProfile OrElse DeviceInfos.has2ndLoadProfile)
                ' Set default value from Settings
                m_Dlg.chkResetLoadProfiles.Checked = MAP110Client.Settings.PrepareMeter_ResetLoadProfile AndAlso iHasLoadProfile
                ' Enable checkbox if the key exist otherwise disable the checkbox
                m_Dlg.chkResetLoadProfiles.Enabled = iHasLoadProfile
                ' Set default value from Settings
                m_Dlg.chkResetEventLogs.Checked = MAP110Client.Settings.PrepareMeter_ResetEventLog

                ' Enable checkbox if the key exist otherwise disable the checkbox
                Dim iHasAlarmAlert As Boolean = Me.IsKeyDefined(ALARM_ALERT)

                ' Set default value from Settings
                m_Dlg.chkResetAlert.Checked = MAP110Client.Settings.PrepareMeter_ResetAlert AndAlso iHasAlarmAlert
                ' Enable checkbox if the key exist otherwise disable the checkbox
                m_Dlg.chkResetAlert.Enabled = iHasAlarmAlert

                ' True only when a dialog was available. Any exception makes the result False.
                success = True
            End If
        Catch ex As Exception
            success = False
        End Try
        Return success
    End Function

    Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Dim success As Boolean = False
        Try
            Trace("GetDlgData")
            If (IsNothing(m_Dlg)) Then m_Dlg = TryCast(aDlg, dlgPrepareMeter)

            If (Not IsNothing(m_Dlg)) Then
                If (Not IsNothing(m_Dlg)) Then
                    ' Save current selected value to Settings
                    MAP110Client.Settings.PrepareMeter_SetClock = m_Dlg.chkTimeDate.Checked
                    ' Save current selected value to Settings
                    MAP110Client.Settings.PrepareMeter_ResetEnergy = m_Dlg.chkResetEnergyAndDemand.Checked
                    ' Save current selected value to Settings
                    MAP110Client.Settings.PrepareMeter_ResetCounters = m_Dlg.chkResetCounters.Checked
                    ' Save current selected value to Settings
                    MAP110Client.Settings.PrepareMeter_ResetError = m_Dlg.chkResetError.Checked

                    ' A disabled box was forced to unchecked in SetDlgData because this meter
                    ' lacks the feature. Skipping it keeps the saved preference intact for the
                    ' next meter that has the feature.
                    If m_Dlg.chkResetStoredValues.Enabled Then
                        MAP110Client.Settings.PrepareMeter_ResetStoredValues = m_Dlg.chkResetStoredValues.Checked
                    End If
                    If m_Dlg.chkResetLoadProfiles.Enabled Then
                        MAP110Client.Settings.PrepareMeter_ResetLoadProfile = m_Dlg.chkResetLoadProfiles.Checked
                    End If

                    MAP110Client.Settings.PrepareMeter_ResetEventLog = m_Dlg.chkResetEventLogs.Checked

                    ' Save current selected value to Settings
                    If m_Dlg.chkResetAlert.Enabled Then
                        MAP110Client.Settings.PrepareMeter_ResetAlert = m_Dlg.chkResetAlert.Checked
                    End If

                    ' Settings are saved before any parameter is written, so the user's
                    ' choices persist even if a later write throws.
                    MAP110Client.Settings.Save()
                End If

                ' SetBoolValue only writes keys that already exist in the data set. Keys this
                ' meter does not define are skipped silently, which lets one list of keys
                ' serve every model.
                SetBoolValue(TIME_DATE, m_Dlg.chkTimeDate.Checked)

                ' One checkbox drives all four energy and demand keys. Which of them is read
                ' back for the summary depends on GetEnergyDemandParameterList.
                SetBoolValue(ENERGY_DEMAND, m_Dlg.chkResetEnergyAndDemand.Checked)
                SetBoolValue(ENERGY_TOTAL, m_Dlg.chkResetEnergyAndDemand.Checked)
                SetBoolValue(ENERGY_TARIFF, m_Dlg.chkResetEnergyAndDemand.Checked)
                SetBoolValue(DEMAND, m_Dlg.chkResetEnergyAndDemand.Checked)

                SetBoolValue(COUNTERS, m_Dlg.chkResetCounters.Checked)
                SetBoolValue(ERROR_REGISTER, m_Dlg.chkResetError.Checked)
                ' The load profile box is enabled when either profile exists, so each key is
                ' also gated by its own device flag. A profile the meter lacks is therefore
                ' never set to "1".
                SetBoolValue(PROFILE_1, m_Dlg.chkResetLoadProfiles.Checked AndAlso DeviceInfos.hasLoadProfile)
                SetBoolValue(PROFILE_2, m_Dlg.chkResetLoadProfiles.Checked AndAlso DeviceInfos.has2ndLoadProfile)
                SetBoolValue(STORED_VALUES, m_Dlg.chkResetStoredValues.Checked AndAlso DeviceInfos.hasStoredValues)
                SetBoolValue(DAILY_SNAPSHOT, m_Dlg.chkResetStoredValues.Checked AndAlso DeviceInfos.hasDailySnapshotProfile)
                SetBoolValue(EVENT_LOGS, m_Dlg.chkResetEventLogs.Checked)

                ' Runs after EVENT_LOGS is set. The dedicated event-log keys follow the same
                ' checkbox, limited by the meter's configuration.
                UpdateDedEventLogs(m_Dlg.chkResetEventLogs.Checked)

                ' For B21 Anne the key exist only of this meter is Anne otherwise the key is not part 
                ' of the KeyValueDataSet
                SetBoolValue(ALARM_ALERT, m_Dlg.chkResetAlert.Checked)
                success = True
            Else
                Trace("GetDlgData failed")
                System.Diagnostics.Trace.Assert(False)
            End If
        Catch ex As Exception
            success = False
        End Try
        Return success
    End Function

    ''' <summary>
    ''' Returns False when no key-value data set has been assigned yet.
    ''' </summary>
    Private Function IsKeyDefined(ByVal aKey As String) As Boolean
        Dim isDefined As Boolean = False
        If (Not IsNothing(m_CmdValueKeyValue)) Then
            isDefined = m_CmdValueKeyValue.Contains(aKey)
        End If
        Return isDefined
    End Function

    ''' <summary>
    ''' Writes "1" or "0", and only for keys that already exist in the data set.
    ''' </summary>
    Private Function SetBoolValue(ByVal aKey As String, ByVal aValue As Boolean) As Boolean
        If (IsKeyDefined(aKey)) Then
            If (aValue) Then
                SetValue(aKey, "1")
            Else
                SetValue(aKey, "0")
            End If
        End If
    End Function


    ''' <summary>
    ''' The B31+ model check comes first, so a meter that matches both B31+ and Fox firmware
    ''' takes the B31+ branch. In the Fox branch, a key is written only when its configuration
    ''' bit is set. Otherwise the key keeps whatever value the data set already holds.
    ''' </summary>
    Private Sub UpdateDedEventLogs(ByVal aEventLogChecked As Boolean)
        If DeviceInfos.checkModelId("B31+") Then
            ' Only the Vader meter supports extended power quality
            If DeviceInfos.hasExtendedPowerQuality Then
                SetBoolValue("Reset_DedEvSags_L1", aEventLogChecked AndAlso HasSags(PhaseTypes.L1))
                SetBoolValue("Reset_DedEvSags_L2", aEventLogChecked AndAlso HasSags(PhaseTypes.L2))
                SetBoolValue("Reset_DedEvSags_L3", aEventLogChecked AndAlso HasSags(PhaseTypes.L3))

                SetBoolValue("Reset_DedEvSwells_L1", aEventLogChecked AndAlso HasSwells(PhaseTypes.L1))
                SetBoolValue("Reset_DedEvSwells_L2", aEventLogChecked AndAlso HasSwells(PhaseTypes.L2))
                SetBoolValue("Reset_DedEvSwells_L3", aEventLogChecked AndAlso HasSwells(PhaseTypes.L3))

                ' The PhaseFail keys are written only when at least one phase has phase-fail
                ' logging configured. HasPhaseLosses() with no argument ORs all three phases.
                If HasPhaseLosses() Then
                    SetBoolValue("Reset_DedEvPhaseFail_L1", (aEventLogChecked AndAlso HasPhaseLosses(PhaseTypes.L1)))
                    SetBoolValue("Reset_DedEvPhaseFail_L2", (aEventLogChecked AndAlso HasPhaseLosses(PhaseTypes.L2)))
                    SetBoolValue("Reset_DedEvPhaseFail_L3", (aEventLogChecked AndAlso HasPhaseLosses(PhaseTypes.L3)))
                End If
            End If

            ' Inside the B31+ branch these keys do not depend on extended power quality. They
            ' need only extended network measurements.
            If DeviceInfos.hasExtendedNetworkMeasurements Then
                SetBoolValue("Reset_DedEvOverVoltageLog_L1L2", (aEventLogChecked AndAlso HasLineToLineVoltageMonitor(VoltageTypes.OverVoltage_L1L2)))
                SetBoolValue("Reset_DedEvOverVoltageLog_L2L3", (aEventLogChecked AndAlso HasLineToLineVoltageMonitor(VoltageTypes.OverVoltage_L2L3)))
                SetBoolValue("Reset_DedEvOverVoltageLog_L3L1", (aEventLogChecked AndAlso HasLineToLineVoltageMonitor(VoltageTypes.OverVoltage_L3L1)))

                SetBoolValue("Reset_DedEvUnderVoltageLog_L1L2", (aEventLogChecked AndAlso HasLineToLineVoltageMonitor(VoltageTypes.UnderVoltage_L1L2)))
                SetBoolValue("Reset_DedEvUnderVoltageLog_L2L3", (aEventLogChecked AndAlso HasLineToLineVoltageMonitor(VoltageTypes.UnderVoltage_L2L3)))
                SetBoolValue("Reset_DedEvUnderVoltageLog_L3L1", (aEventLogChecked AndAlso HasLineToLineVoltageMonitor(VoltageTypes.UnderVoltage_L3L1)))
            End If
        ElseIf DeviceInfos.isFoxFirmware Then
            If HasStrongDCFieldDetection() Then
                SetBoolValue("Reset_DedEvStrongDCField", aEventLogChecked)
            End If
            If HasFrontCoverOpened() Then
                SetBoolValue("Reset_DedEvFrontCover", aEventLogChecked)
            End If
            If HasTerminalCoverOpened() Then
                SetBoolValue("Reset_DedEvTerminalCover", aEventLogChecked)
            End If
            If HasPowerLosses() Then
                SetBoolValue("Reset_DedEvPowerLosses", aEventLogChecked)
            End If
            If HasPhaseSequenceReversal() Then
                SetBoolValue("Reset_DedEvPhaseSequence", aEventLogChecked)
            End If
            If HasOverCurrentInNeutral() Then
                SetBoolValue("Reset_DedEvOverCurrentNeutral", aEventLogChecked)
            End If
            If HasDemandMonitoring1() Then
                SetBoolValue("Reset_DedEvDemandMonitor1", aEventLogChecked)
            End If
            If HasDemandMonitoring2() Then
                SetBoolValue("Reset_DedEvDemandMonitor2", aEventLogChecked)
            End If
            If HasDemandMonitoring3() Then
                SetBoolValue("Reset_DedEvDemandMonitor3", aEventLogChecked)
            End If
            If HasDemandMonitoring4() Then
                SetBoolValue("Reset_DedEvDemandMonitor4", aEventLogChecked)
            End If
            If Has10HighestMax() Then
                SetBoolValue("Reset_DedEv10HighestMaxDemand", aEventLogChecked)
            End If
            If HasSwells() Then
                SetBoolValue("Reset_DedEvSwells", aEventLogChecked)
            End If
            If HasSags() Then
                SetBoolValue("Reset_DedEvSags", aEventLogChecked)
            End If
            If HasPhaseLosses() Then
                SetBoolValue("Reset_DedEvPhaseLosses", aEventLogChecked)
            End If
            If HasNegativeActiveEnergy() Then
                SetBoolValue("Reset_DedEvNegativeActiveEnergy", aEventLogChecked)
            End If
            If HasUnderVoltageWithCurrent() Then
                SetBoolValue("Reset_DedEvUnderVoltageWithCurrent", aEventLogChecked)
            End If
            If HasOpenShortenedCT() Then
                SetBoolValue("Reset_DedEvOpenShortenedCT", aEventLogChecked)
            End If
            If HasUnderCurrent() Then
                SetBoolValue("Reset_DedEvUnderCurrent", aEventLogChecked)
            End If
            If HasOverCurrentInPhase() Then
                SetBoolValue("Reset_DedEvOverCurrentPhase", aEventLogChecked)
            End If
            If HasVoltageQuality() Then
                SetBoolValue("Reset_DedEvVoltageQuality", aEventLogChecked)
            End If
            If HasLoggingOfParameterChange() Then
                SetBoolValue("Reset_DedEvParameterChanges", aEventLogChecked)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Bit layout of m_DedEvLogConfig as read here and in the Has* functions below. &amp;H1 to
    ''' &amp;H400 are the properties from strong DC field through 10 highest max demand.
    ''' &amp;H800 is swells, &amp;H1000 sags, &amp;H2000 phase losses, and &amp;H4000 to
    ''' &amp;H100000 run from negative active energy through parameter change logging.
    ''' </summary>
    Private ReadOnly Property HasStrongDCFieldDetection() As Boolean
        Get
            Return (&H1 = (m_DedEvLogConfig And &H1))
        End Get
    End Property

    Private ReadOnly Property HasFrontCoverOpened() As Boolean
        Get
            Return (&H2 = (m_DedEvLogConfig And &H2))
        End Get
    End Property

    Private ReadOnly Property HasTerminalCoverOpened() As Boolean
        Get
            Return (&H4 = (m_DedEvLogConfig And &H4))
        End Get
    End Property

    Private ReadOnly Property HasPowerLosses() As Boolean
        Get
            Return (&H8 = (m_DedEvLogConfig And &H8))
        End Get
    End Property

    Private ReadOnly Property HasPhaseSequenceReversal() As Boolean
        Get
            Return (&H10 = (m_DedEvLogConfig And &H10))
        End Get
    End Property

    Private ReadOnly Property HasOverCurrentInNeutral() As Boolean
        Get
            Return (&H20 = (m_DedEvLogConfig And &H20))
        End Get
    End Property

    Private ReadOnly Property HasDemandMonitoring1() As Boolean
        Get
            Return (&H40 = (m_DedEvLogConfig And &H40))
        End Get
    End Property

    Private ReadOnly Property HasDemandMonitoring2() As Boolean
        Get
            Return (&H80 = (m_DedEvLogConfig And &H80))
        End Get
    End Property

    Private ReadOnly Property HasDemandMonitoring3() As Boolean
        Get
            Return (&H100 = (m_DedEvLogConfig And &H100))
        End Get
    End Property

    Private ReadOnly Property HasDemandMonitoring4() As Boolean
        Get
            Return (&H200 = (m_DedEvLogConfig And &H200))
        End Get
    End Property

    Private ReadOnly Property Has10HighestMax() As Boolean
        Get
            Return (&H400 = (m_DedEvLogConfig And &H400))
        End Get
    End Property

    ''' <summary>
    ''' On B31+ with extended power quality, the per-phase configuration value decides the
    ''' result. With the default AllPhases no case matches, the value stays empty and the result
    ''' is False. On Fox firmware the phase argument is ignored and bit &amp;H800 decides.
    ''' </summary>
    Private Function HasSwells(Optional ByVal aPhaseType As PhaseTypes = PhaseTypes.AllPhases) As Boolean
        Dim swellsFound As Boolean = False

        If DeviceInfos.checkModelId("B31+") Then
            ' Only the Vader meter supports extended power quality
            If DeviceInfos.hasExtendedPowerQuality Then
                Dim value As String = String.Empty
                Select Case aPhaseType
                    Case PhaseTypes.L1
                        value = GetValue("DedEvSwellsConf_L1")
                    Case PhaseTypes.L2
                        value = GetValue("DedEvSwellsConf_L2")
                    Case PhaseTypes.L3
                        value = GetValue("DedEvSwellsConf_L3")
                End Select

                ' Any value that is non-empty and not exactly "0" counts as configured.
                swellsFound = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
            End If
        ElseIf DeviceInfos.isFoxFirmware Then
            swellsFound = (&H800 = (m_DedEvLogConfig And &H800))
        End If
        Return swellsFound
    End Function

    Private Function HasSags(Optional ByVal aPhaseType As PhaseTypes = PhaseTypes.AllPhases) As Boolean
        Dim sagsFound As Boolean = False

        If DeviceInfos.checkModelId("B31+") Then
            ' Only the Vader meter supports extended power quality
            If DeviceInfos.hasExtendedPowerQuality Then
                Dim value As String = String.Empty
                Select Case aPhaseType
                    Case PhaseTypes.L1
                        value = GetValue("DedEvSagsConf_L1")
                    Case PhaseTypes.L2
                        value = GetValue("DedEvSagsConf_L2")
                    Case PhaseTypes.L3
                        value = GetValue("DedEvSagsConf_L3")
                End Select

                sagsFound = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
            End If
        ElseIf DeviceInfos.isFoxFirmware Then
            sagsFound = (&H1000 = (m_DedEvLogConfig And &H1000))
        End If
        Return sagsFound
    End Function

    ''' <summary>
    ''' On B31+, AllPhases is True when any of the three per-phase values is configured. On Fox
    ''' firmware the phase argument is ignored and bit &amp;H2000 decides.
    ''' </summary>
    Private Function HasPhaseLosses(Optional ByVal aPhaseType As PhaseTypes = PhaseTypes.AllPhases) As Boolean
        Dim phaseLossesFound As Boolean = False
        If DeviceInfos.checkModelId("B31+") Then
            ' Only the Vader meter supports extended power quality
            If DeviceInfos.hasExtendedPowerQuality Then
                Dim value As String = String.Empty
                Select Case aPhaseType
                    Case PhaseTypes.L1
                        value = GetValue("DedEvPhaseFailConf_L1")
                        phaseLossesFound = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
                    Case PhaseTypes.L2
                        value = GetValue("DedEvPhaseFailConf_L2")
                        phaseLossesFound = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
                    Case PhaseTypes.L3
                        value = GetValue("DedEvPhaseFailConf_L3")
                        phaseLossesFound = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
                    Case PhaseTypes.AllPhases
                        value = GetValue("DedEvPhaseFailConf_L1")
                        phaseLossesFound = phaseLossesFound OrElse (Not String.IsNullOrEmpty(value) AndAlso "0" <> value)
                        value = GetValue("DedEvPhaseFailConf_L2")
                        phaseLossesFound = phaseLossesFound OrElse (Not String.IsNullOrEmpty(value) AndAlso "0" <> value)
                        value = GetValue("DedEvPhaseFailConf_L3")
                        phaseLossesFound = phaseLossesFound OrElse (Not String.IsNullOrEmpty(value) AndAlso "0" <> value)
                    Case Else
                        'nothing to do
                End Select
            End If
        ElseIf DeviceInfos.isFoxFirmware Then
            phaseLossesFound = (&H2000 = (m_DedEvLogConfig And &H2000))
        End If
        Return phaseLossesFound
    End Function

    ''' <summary>
    ''' Does not check the model, only extended network measurements. An unlisted voltage type
    ''' returns False.
    ''' </summary>
    Private Function HasLineToLineVoltageMonitor(ByVal aVoltageType As VoltageTypes) As Boolean
        Dim hasVoltageMonitor As Boolean = False
        If DeviceInfos.hasExtendedNetworkMeasurements Then
            Dim value As String = String.Empty
            Select Case aVoltageType
                Case VoltageTypes.OverVoltage_L1L2
                    value = GetValue("DedEvOverVoltageLogConf_L1L2")
                    hasVoltageMonitor = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
                Case VoltageTypes.OverVoltage_L2L3
                    value = GetValue("DedEvOverVoltageLogConf_L2L3")
                    hasVoltageMonitor = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
                Case VoltageTypes.OverVoltage_L3L1
                    value = GetValue("DedEvOverVoltageLogConf_L3L1")
                    hasVoltageMonitor = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
                Case VoltageTypes.UnderVoltage_L1L2
                    value = GetValue("DedEvUnderVoltageLogConf_L1L2")
                    hasVoltageMonitor = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
                Case VoltageTypes.UnderVoltage_L2L3
                    value = GetValue("DedEvUnderVoltageLogConf_L2L3")
                    hasVoltageMonitor = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
                Case VoltageTypes.UnderVoltage_L3L1
                    value = GetValue("DedEvUnderVoltageLogConf_L3L1")
                    hasVoltageMonitor = Not String.IsNullOrEmpty(value) AndAlso "0" <> value
            End Select
        End If
        Return hasVoltageMonitor
    End Function

    Private ReadOnly Property HasNegativeActiveEnergy() As Boolean
        Get
            Return (&H4000 = (m_DedEvLogConfig And &H4000))
        End Get
    End Property

    Private ReadOnly Property HasUnderVoltageWithCurrent() As Boolean
        Get
            Return (&H8000 = (m_DedEvLogConfig And &H8000))
        End Get
    End Property

    Private ReadOnly Property HasOpenShortenedCT() As Boolean
        Get
            Return (&H10000 = (m_DedEvLogConfig And &H10000))
        End Get
    End Property

    Private ReadOnly Property HasUnderCurrent() As Boolean
        Get
            Return (&H20000 = (m_DedEvLogConfig And &H20000))
        End Get
    End Property

    Private ReadOnly Property HasOverCurrentInPhase() As Boolean
        Get
            Return (&H40000 = (m_DedEvLogConfig And &H40000))
        End Get
    End Property

    Private ReadOnly Property HasVoltageQuality() As Boolean
        Get
            Return (&H80000 = (m_DedEvLogConfig And &H80000))
        End Get
    End Property

    Private ReadOnly Property HasLoggingOfParameterChange() As Boolean
        Get
            Return (&H100000 = (m_DedEvLogConfig And &H100000))
        End Get
    End Property

    ' Note:
    '       The command "ResetEventLogs" expects the parameters as follows:
    '       "Reset_EventLogs|Reset_DedEvStrongDCField| ... |Reset_DedEvOverPhaseLoad"
    '       All event-logs are expected to be reset on default.
    '       The only ways to leave the event-logs untouched are: 
    '           (1) Not to add the parameter "Reset_EventLogs"
    '           (2) to give a parameter named like the event-log unequivalent "0"    (e.g. "Reset_DedEvStrongDCField=0")
    Private Function GetEventLogParameterList() As String
        ' The "|"-joined list is passed to GetExecutionInfoText, so key order only decides
        ' which error text is shown first. EVENT_LOGS always leads the list. Meters that are
        ' neither Fox firmware nor B31+ get that key alone.
        Dim param As New StringBuilder

        ' add the reset-event-log parameter enabled for Vader
        param.Append(EVENT_LOGS)

        If DeviceInfos.isFoxFirmware Then
            'Strong DC-Field (Big, 10 Events)
            param.Append("|Reset_DedEvStrongDCField")
            'Cover Opened
            param.Append("|Reset_DedEvFrontCover")
            param.Append("|Reset_DedEvTerminalCover")
            'Power Losses
            param.Append("|Reset_DedEvPowerLosses")
            'Phase Sequence Reversal
            param.Append("|Reset_DedEvPhaseSequence")
            'OverCurrent Neutral
            param.Append("|Reset_DedEvOverCurrentNeutral")
            'LoadMonitor
            param.Append("|Reset_DedEvDemandMonitor1")
            param.Append("|Reset_DedEvDemandMonitor2")
            param.Append("|Reset_DedEvDemandMonitor3")
            param.Append("|Reset_DedEvDemandMonitor4")
            'Max-10
            param.Append("|Reset_DedEv10HighestMaxDemand")
            ' Swells
            param.Append("|Reset_DedEvSwells")
            'Sags
            param.Append("|Reset_DedEvSags")

            'OverPowerLoad
            param.Append("|Reset_DedEvOverCurrentPhase")
            'Phase Losses
            param.Append("|Reset_DedEvPhaseLosses")
            'Negative Active energy
            param.Append("|Reset_DedEvNegativeActiveEnergy")
            'Under Voltage with Current
            param.Append("|Reset_DedEvUnderVoltageWithCurrent")
            'Current Transf. short/open
            param.Append("|Reset_DedEvOpenShortenedCT")
            param.Append("|Reset_DedEvUnderCurrent")

            'Voltage Quality
            param.Append("|Reset_DedEvVoltageQuality")

            'Parameter Change by Service Switch
            param.Append("|Reset_DedEvParameterChanges")
        ElseIf DeviceInfos.checkModelId("B31+") Then
            ' Sags
            param.Append("|Reset_DedEvSags_L1")
            param.Append("|Reset_DedEvSags_L2")
            param.Append("|Reset_DedEvSags_L3")

            ' Swells
            param.Append("|Reset_DedEvSwells_L1")
            param.Append("|Reset_DedEvSwells_L2")
            param.Append("|Reset_DedEvSwells_L3")

            ' Phase loss
            param.Append("|Reset_DedEvPhaseFail_L1")
            param.Append("|Reset_DedEvPhaseFail_L2")
            param.Append("|Reset_DedEvPhaseFail_L3")
        End If

        Return param.ToString
    End Function

    ''' <summary>
    ''' Used only to pick which keys the summary reads back. GetDlgData writes all four energy
    ''' and demand keys regardless. Vader firmware gives
    ''' "ResetEnergyTotal|ResetEnergyTariff|ResetDemand", and any other firmware gives
    ''' "ResetEnergyDemand".
    ''' </summary>
    Private Function GetEnergyDemandParameterList() As String
        Dim param As New StringBuilder
        ' In B21 Anhe meters resetEnergyAndDemand resets all.
        ' In the CmdFile this parameters are defined as
        ' ENERGY_DEMAND|ENERGY_TOTAL|ENERGY_TARIFF|DEMAND
        ' So if this is enough for Anhe is not for the green meters.
        If DeviceInfos.isVaderFirmware Then
            'Energy Total
            param.Append(ENERGY_TOTAL)
            'Energeny tariff
            param.AppendFormat("|{0}", ENERGY_TARIFF)
            'Demand
            param.AppendFormat("|{0}", DEMAND)
        Else
            param.Append(ENERGY_DEMAND)
        End If
        Return param.ToString
    End Function

    ''' <summary>
    ''' AllPhases is the default for the Has* functions and has its own branch only in
    ''' HasPhaseLosses.
    ''' </summary>
    Private Enum PhaseTypes
        L1 = 0
        L2 = 1
        L3 = 2
        AllPhases = 3
    End Enum

    Private Enum VoltageTypes
        UnderVoltage_L1L2 = 0
        UnderVoltage_L2L3 = 1
        UnderVoltage_L3L1 = 2
        OverVoltage_L1L2 = 3
        OverVoltage_L2L3 = 4
        OverVoltage_L3L1 = 5
    End Enum

#End Region

End Class
