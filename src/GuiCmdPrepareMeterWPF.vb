' Runs a meter-preparation dialog command: the user picks a clock setting and reset actions, the
' picks become command parameter rows, and those rows produce a log line. InitFeature loads
' remembered defaults from the client settings into a shared dictionary, then picks one of two
' feature dialogs based on the Picasso firmware flag. When the dialog is confirmed, ShowDialog
' copies the checked items' values from the command header's model mapping into its parameter
' table. On the non-Picasso path it also writes the defaults back to settings. After read or write
' execution, CommandLogText searches those parameter rows by id to build the command message.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.WPF

Public Class GuiCmdPrepareMeterWPF : Inherits GuiCmdWpfFeatureDialogBaseClass

  ''' <summary>
  ''' Holds eight default flags keyed by the names added in InitDefaultSettingsParameters. The same
  ''' instance goes to the feature constructor and is later read by UpdateMAP110ClientSettings. That
  ''' method's Item lookups throw unless every key is present, so initialisation must run first.
  ''' </summary>
  Private m_DefaultSettingsParameters As New Dictionary(Of String, Boolean)

  Public Sub New(ByRef aMainFrame As dMAP110, aCommandName As String, aCommandType As GuiCmdBase.CommandTypes)
    ' Sets the command type again after the base constructor, and turns off the scroll view for
    ' this dialog.
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    m_CommandType = aCommandType
    Me.UseScrollView = False
  End Sub

  ''' <summary>
  ''' Builds the defaults handed to the feature from freshly reloaded settings. Two flags are also
  ''' masked by device capabilities, so the dialog never defaults to resetting data the meter lacks.
  ''' </summary>
  Private Sub InitDefaultSettingsParameters()
    ' Clearing is required because Dictionary.Add throws on a duplicate key, and InitFeature may
    ' run more than once on the same command.
    m_DefaultSettingsParameters.Clear()
    ' Reloads settings so the defaults reflect what was last saved, not values cached in memory.
    MAP110Client.Settings.Reload()
    m_DefaultSettingsParameters.Add("SetClock", MAP110Client.Settings.PrepareMeter_SetClock)
    m_DefaultSettingsParameters.Add("ResetEnergy", MAP110Client.Settings.PrepareMeter_ResetEnergy)
    m_DefaultSettingsParameters.Add("ResetCounters", MAP110Client.Settings.PrepareMeter_ResetCounters)
    m_DefaultSettingsParameters.Add("ResetError", MAP110Client.Settings.PrepareMeter_ResetError)
    Dim hasStoredValuesOrDailySnapshot As Boolean = DeviceInfos.hasStoredValues OrElse DeviceInfos.hasDailySnapshotProfile()
    ' The stored-values default is true only if the setting is true and the meter has stored
    ' values or a daily snapshot profile. For example, setting True with neither capability gives
    ' False.
    m_DefaultSettingsParameters.Add("ResetStoredValues", MAP110Client.Settings.PrepareMeter_ResetStoredValues AndAlso hasStoredValuesOrDailySnapshot)
    Dim hasLoadProfileOrTwo As Boolean = DeviceInfos.hasLoadProfile OrElse DeviceInfos.has2ndLoadProfile
    ' The load-profile default follows the same masking: the setting AND the presence of either
    ' load profile.
    m_DefaultSettingsParameters.Add("ResetLoadProfile", MAP110Client.Settings.PrepareMeter_ResetLoadProfile AndAlso hasLoadProfileOrTwo)
    m_DefaultSettingsParameters.Add("ResetEventLog", MAP110Client.Settings.PrepareMeter_ResetEventLog)
    m_DefaultSettingsParameters.Add("ResetAlert", MAP110Client.Settings.PrepareMeter_ResetAlert)
  End Sub

  Protected Overrides Function InitFeature(aFeatureTitle As String) As Boolean
    ' Defaults must exist before construction because both feature types receive the dictionary.
    InitDefaultSettingsParameters()
    ' The Picasso flag decides which feature type is created. ShowDialog, CommandLogText and the
    ' Update methods cast Feature back to the same type by the same flag, so the two choices must
    ' stay in step.
    If DeviceInfos.isPicassoFirmware Then
      Feature = New ResetMeterDataFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetCommandParameters, m_DefaultSettingsParameters)
    Else
      Feature = New PrepareMeterFeature(aFeatureTitle, Me.WpfDeviceInformation, Me.DeviceInfos, Me.MAP110Client, Me.GetModelReferences(CmdHeader.ModelMapping), Me.GetCommandParameters, m_DefaultSettingsParameters)
    End If
    Return True
  End Function

  Protected Overrides Sub DoPostExecute_ReadCommand()
    ' The base runs first; the message is replaced with the composed log text only when no
    ' GUI-layer error was recorded, so an error message is kept.
    MyBase.DoPostExecute_ReadCommand()
    If Not Me.HasGuiLayerError Then
      Me.CommandMessage = Me.CommandLogText
    End If
  End Sub

  Protected Overrides Sub DoPostExecute_WriteCommand()
    MyBase.DoPostExecute_WriteCommand()
    ' After a write, the feature's visibility returns to the default state before the message is
    ' set.
    Me.Feature.Visibility = NORLANIA.dMAP.Common.DeviceDocTreeDataSet.VisibilityStates.Default
    If Not Me.HasGuiLayerError Then
      Me.CommandMessage = Me.CommandLogText
    End If
  End Sub

  Protected Overrides Function ShowDialog() As Boolean
    ' Parameter rows and settings are updated only when the base dialog returns True. Otherwise
    ' nothing is added to the command header and nothing is saved.
    Dim result As Boolean = MyBase.ShowDialog()

    If result Then
      If DeviceInfos.isPicassoFirmware Then
        UpdateModeMappingValuesPicasso()
      Else
        UpdateModeMappingValues()
        ' Settings are saved only on the non-Picasso path. The Picasso dialog's choices are not
        ' persisted here.
        UpdateMAP110ClientSettings()
      End If
    End If

    Return result
  End Function

  ''' <summary>
  ''' Turns the Picasso dialog's checkboxes into parameter rows, one logical id per checked item, in
  ''' a fixed order.
  ''' </summary>
  Private Sub UpdateModeMappingValuesPicasso()
    Dim vm = DirectCast(Feature, ResetMeterDataFeature).ResetMeterDataFeatureViewModel
    ' The clock row gets a fixed value chosen by the Jalaali calendar flag instead of the
    ' model-mapping value. The two constants differ only in their first two byte positions.
    If vm.ResetClock.IsChecked Then
      If DeviceInfos.isJalaaliCalendarBase Then
        AddParameterRow("TIME_DATE", "00FFFFFFFFFFFFFFFF8000FF")
      Else
        AddParameterRow("TIME_DATE", "FF00FFFFFFFFFFFFFF8000FF")
      End If
    End If

    ' A complete reset adds only RESET_COMPLETE and returns, so no individual reset rows are
    ' added. A clock row added just above is kept.
    If vm.IsCheckedResetAll Then
      CopyToCmdParameters("RESET_COMPLETE")
      Return
    End If

    If vm.ResetTotalRegisters.IsChecked Then
      CopyToCmdParameters("RESET_ENERGY_TOTAL")
    End If

    If vm.ResetTariffRegisters.IsChecked Then
      CopyToCmdParameters("RESET_ENERGY_TARIFF")
    End If

    If vm.ResetDemandRegisters.IsChecked Then
      CopyToCmdParameters("RESET_DEMAND_REGISTERS")
    End If

    If vm.ResetOperationgTimeRegisters.IsChecked Then
      CopyToCmdParameters("RESET_OPERATING_TIME")
    End If

    If vm.ResetPowerQualityCounterRegisters.IsChecked Then
      CopyToCmdParameters("RESET_PQ_COUNTERS")
    End If

    If vm.ResetMbusRegisters.IsChecked Then
      CopyToCmdParameters("RESET_MBUS_REGISTERS")
    End If

    If vm.ResetAlarmAndError.IsChecked Then
      CopyToCmdParameters("RESET_ALARM_ERROR")
    End If

    If vm.ResetEventLogs.IsChecked Then
      CopyToCmdParameters("RESET_EVENT_LOGS")
    End If

    If vm.ResetMbusEventLogs.IsChecked Then
      CopyToCmdParameters("RESET_MBUS_EVENT_LOGS")
    End If

    If vm.ResetMeterProfiles.IsChecked Then
      CopyToCmdParameters("RESET_METER_PROFILES")
    End If

    If vm.ResetMbusProfiles.IsChecked Then
      CopyToCmdParameters("RESET_MBUS_PROFILES")
    End If

  End Sub

  ''' <summary>
  ''' Turns the standard dialog's checkboxes into parameter rows. Most ids are filtered again by the
  ''' device's capabilities, so a checked item can still add nothing.
  ''' </summary>
  Private Sub UpdateModeMappingValues()
    Dim vm = DirectCast(Feature, PrepareMeterFeature).PrepareMeterFeatureViewModel

    ' Uses the same fixed clock values as the Picasso path.
    If vm.IsCheckedSetClockToPcTime Then
      If DeviceInfos.isJalaaliCalendarBase Then
        AddParameterRow("TIME_DATE", "00FFFFFFFFFFFFFFFF8000FF")
      Else
        AddParameterRow("TIME_DATE", "FF00FFFFFFFFFFFFFF8000FF")
      End If
    End If

    If vm.IsCheckedResetEnergy Then
      ' Vader firmware gets three separate energy and demand rows; every other firmware gets the
      ' single combined RESET_ENERGY_DEMAND row.
      If DeviceInfos.isVaderFirmware Then
        CopyToCmdParameters("RESET_ENERGY_TOTAL")
        CopyToCmdParameters("RESET_ENERGY_TARIFF")
        CopyToCmdParameters("RESET_DEMAND")
      Else
        CopyToCmdParameters("RESET_ENERGY_DEMAND")
      End If
    End If
    If vm.IsCheckedResetCounters Then
      CopyToCmdParameters("RESET_COUNTERS")
    End If
    If vm.IsCheckedResetError Then
      CopyToCmdParameters("RESET_ERROR_REGISTER")
    End If

    If vm.IsCheckedResetLoadProfile Then
      ' Each load profile is checked on its own. A meter with only the second profile adds only
      ' RESET_PROFILE_2.
      If DeviceInfos.hasLoadProfile Then
        CopyToCmdParameters("RESET_PROFILE_1")
      End If
      If DeviceInfos.has2ndLoadProfile Then
        CopyToCmdParameters("RESET_PROFILE_2")
      End If
    End If

    If vm.IsCheckedResetStoredValues Then
      If DeviceInfos.hasStoredValues Then
        CopyToCmdParameters("RESET_STORED_VALUES")
      End If
      If DeviceInfos.hasDailySnapshotProfile Then
        CopyToCmdParameters("RESET_DAILY_SNAPSHOT")
      End If
    End If

    If vm.IsCheckedResetEventLog Then
      ' The dedicated event log rows are added right after the general event log row, and only
      ' when that box is checked.
      CopyToCmdParameters("RESET_EVENT_LOG", True)
      UpdateDedEventLogs()
    End If

    If vm.IsCheckedResetAlert Then
      CopyToCmdParameters("RESET_ALARM_ALERT")
    End If

    ' Runs after every copy, because CopyToCmdParameters reads these mapping values. Each row's
    ' value is set to null and the change accepted, so the mapping no longer carries the values
    ' that were moved into Parameters.
    For Each row As CmdDataSet.ModelMappingRow In CmdHeader.ModelMapping.Rows
      row.SetValueNull()
      row.AcceptChanges()
    Next
  End Sub

  ''' <summary>
  ''' The B31+ model check comes first, so such a model takes the DIACOM branch even if the FOX flag
  ''' is also set. With neither, no dedicated event logs are added.
  ''' </summary>
  Private Sub UpdateDedEventLogs()
    If DeviceInfos.checkModelId("B31+") Then
      UpdateDedEventLogsDIACOM()
    ElseIf DeviceInfos.isFoxFirmware Then
      UpdateDedEventLogsFOX()
    End If
  End Sub

  ''' <summary>
  ''' Adds per-phase dedicated log rows, each included only when the view model's matching check
  ''' returns True. The boolean goes to CopyToCmdParameters as its copy flag.
  ''' </summary>
  Private Sub UpdateDedEventLogsDIACOM()
    Dim vm = DirectCast(Feature, PrepareMeterFeature).PrepareMeterFeatureViewModel
    If DeviceInfos.hasExtendedPowerQuality Then
      CopyToCmdParameters("RESET_DED_EV_SAGS_L1", vm.HasSags(PrepareMeterFeatureViewModel.PhaseTypes.L1))
      CopyToCmdParameters("RESET_DED_EV_SAGS_L2", vm.HasSags(PrepareMeterFeatureViewModel.PhaseTypes.L2))
      CopyToCmdParameters("RESET_DED_EV_SAGS_L3", vm.HasSags(PrepareMeterFeatureViewModel.PhaseTypes.L3))
      CopyToCmdParameters("RESET_DED_EV_SWELLS_L1", vm.HasSwells(PrepareMeterFeatureViewModel.PhaseTypes.L1))
      CopyToCmdParameters("RESET_DED_EV_SWELLS_L2", vm.HasSwells(PrepareMeterFeatureViewModel.PhaseTypes.L2))
      CopyToCmdParameters("RESET_DED_EV_SWELLS_L3", vm.HasSwells(PrepareMeterFeatureViewModel.PhaseTypes.L3))
      ' The three per-phase phase-fail rows are considered only when the view model reports phase
      ' losses for the Extended type.
      If vm.HasPhaseLosses(PrepareMeterFeatureViewModel.PhaseTypes.Extended) Then
        CopyToCmdParameters("RESET_DED_EV_PHASE_FAIL_L1", vm.HasPhaseLosses(PrepareMeterFeatureViewModel.PhaseTypes.L1))
        CopyToCmdParameters("RESET_DED_EV_PHASE_FAIL_L2", vm.HasPhaseLosses(PrepareMeterFeatureViewModel.PhaseTypes.L2))
        CopyToCmdParameters("RESET_DED_EV_PHASE_FAIL_L3", vm.HasPhaseLosses(PrepareMeterFeatureViewModel.PhaseTypes.L3))
      End If
    End If

    ' Line-to-line voltage logs depend on a separate capability. Over-voltage entries use the enum
    ' members with a trailing underscore; under-voltage entries use the plain ones.
    If DeviceInfos.hasExtendedNetworkMeasurements Then
      CopyToCmdParameters("RESET_DED_EV_OVER_VOLTAGE_LOG_L1L2", vm.HasLineToLineVoltageMonitor(PrepareMeterFeatureViewModel.VoltageTypes.L1L2_))
      CopyToCmdParameters("RESET_DED_EV_OVER_VOLTAGE_LOG_L2L3", vm.HasLineToLineVoltageMonitor(PrepareMeterFeatureViewModel.VoltageTypes.L2L3_))
      CopyToCmdParameters("RESET_DED_EV_OVER_VOLTAGE_LOG_L3L1", vm.HasLineToLineVoltageMonitor(PrepareMeterFeatureViewModel.VoltageTypes.L3L1_))
      CopyToCmdParameters("RESET_DED_EV_UNDER_VOLTAGE_LOG_L1L2", vm.HasLineToLineVoltageMonitor(PrepareMeterFeatureViewModel.VoltageTypes.L1L2))
      CopyToCmdParameters("RESET_DED_EV_UNDER_VOLTAGE_LOG_L2L3", vm.HasLineToLineVoltageMonitor(PrepareMeterFeatureViewModel.VoltageTypes.L2L3))
      CopyToCmdParameters("RESET_DED_EV_UNDER_VOLTAGE_LOG_L3L1", vm.HasLineToLineVoltageMonitor(PrepareMeterFeatureViewModel.VoltageTypes.L3L1))
    End If
  End Sub

  ''' <summary>
  ''' Adds one dedicated event log row for each event class the view model reports. The swell, sag
  ''' and phase-loss rows here use the Extended phase type rather than per-phase ids.
  ''' </summary>
  Private Sub UpdateDedEventLogsFOX()
    Dim vm = DirectCast(Feature, PrepareMeterFeature).PrepareMeterFeatureViewModel
    If vm.HasStrongDCFieldDetection Then
      CopyToCmdParameters("RESET_DED_EV_STRING_DC_FIELD")
    End If
    If vm.HasFrontCoverOpened Then
      CopyToCmdParameters("RESET_DED_EV_FRONT_COVER")
    End If
    If vm.HasTerminalCoverOpened Then
      CopyToCmdParameters("RESET_DED_EV_TERMINAL_COVER")
    End If
    If vm.HasPowerLosses Then
      CopyToCmdParameters("RESET_DED_EV_POWER_LOSSES")
    End If
    If vm.HasPhaseSequenceReversal Then
      CopyToCmdParameters("RESET_DED_EV_PHASE_SEQUENCE")
    End If
    If vm.HasOverCurrentInNeutral Then
      CopyToCmdParameters("RESET_DED_EV_OVER_CURRENT_NEUTRAL")
    End If
    If vm.HasDemandMonitoring1 Then
      CopyToCmdParameters("RESET_DED_EV_DEMAND_MONITOR_1")
    End If
    If vm.HasDemandMonitoring2 Then
      CopyToCmdParameters("RESET_DED_EV_DEMAND_MONITOR_2")
    End If
    If vm.HasDemandMonitoring3 Then
      CopyToCmdParameters("RESET_DED_EV_DEMAND_MONITOR_3")
    End If
    If vm.HasDemandMonitoring4 Then
      CopyToCmdParameters("RESET_DED_EV_DEMAND_MONITOR_4")
    End If
    If vm.Has10HighestMax Then
      CopyToCmdParameters("RESET_DED_EV_10_HIGHEST_MAX_DEMAND")
    End If
    If vm.HasSwells(PrepareMeterFeatureViewModel.PhaseTypes.Extended) Then
      CopyToCmdParameters("RESET_DED_EV_SWELLS")
    End If
    If vm.HasSags(PrepareMeterFeatureViewModel.PhaseTypes.Extended) Then
      CopyToCmdParameters("RESET_DED_EV_SAGS")
    End If
    If vm.HasPhaseLosses(PrepareMeterFeatureViewModel.PhaseTypes.Extended) Then
      CopyToCmdParameters("RESET_DED_EV_PHASE_LOSSES")
    End If
    If vm.HasNegativeActiveEnergy Then
      CopyToCmdParameters("RESET_DED_EV_NEGATIVE_ACTIVE_ENERGY")
    End If
    If vm.HasUnderVoltageWithCurrent Then
      CopyToCmdParameters("RESET_DED_EV_UNDER_VOLTAGE_WITH_CURRENT")
    End If
    If vm.HasOpenShortenedCT Then
      CopyToCmdParameters("RESET_DED_EV_OPEN_SHORTENED_CT")
    End If
    If vm.HasUnderCurrent Then
      CopyToCmdParameters("RESET_DED_EV_UNDER_CURRENT")
    End If
    If vm.HasOverCurrentInPhase Then
      CopyToCmdParameters("RESET_DED_EV_OVER_CURRENT_PHASE")
    End If
    If vm.HasVoltageQuality Then
      CopyToCmdParameters("RESET_DED_EV_VOLTAGE_QUALITY")
    End If
    If vm.HasLoggingOfParameterChange Then
      CopyToCmdParameters("RESET_DED_EV_PARAMETER_CHANGES")
    End If
  End Sub

  Private Sub AddParameterRow(aLogicalID As String, aValue As String)
    ' Appends a row with a null first column, the logical id and the value, then accepts changes
    ' so the row is not left as pending.
    CmdHeader.Parameters.AddParametersRow(Nothing, aLogicalID, aValue)
    CmdHeader.Parameters.AcceptChanges()
  End Sub

  ''' <summary>
  ''' Returns the value of the first model-mapping row whose LogicalID equals the id. If the header,
  ''' the mapping table or a matching row is missing, it returns String.Empty.
  ''' </summary>
  Private Function GetModelMappingValue(aLogicalID As String) As String
    If CmdHeader IsNot Nothing AndAlso CmdHeader.ModelMapping IsNot Nothing Then
      ' DataTable.Select takes a filter expression and returns a possibly empty array of matching
      ' rows; only the first match is used.
      Dim rows = CmdHeader.ModelMapping.Select(String.Format("LogicalID = '{0}'", aLogicalID))
      If rows IsNot Nothing AndAlso rows.Count > 0 Then
        Dim row As CmdDataSet.ModelMappingRow = TryCast(rows(0), CmdDataSet.ModelMappingRow)
        If row IsNot Nothing Then
          Return row.Value
        End If
      End If
    End If
    Return String.Empty
  End Function

  ''' <summary>
  ''' Copies the mapping value for an id into a new parameter row. When aDoCopy is False nothing
  ''' happens, which lets callers pass a condition directly.
  ''' </summary>
  Private Sub CopyToCmdParameters(aLogicalID As String, Optional aDoCopy As Boolean = True)
    If aDoCopy Then
      ' An id with no mapping row still adds a parameter row, with an empty value.
      AddParameterRow(aLogicalID, GetModelMappingValue(aLogicalID))
    End If
  End Sub

  ''' <summary>
  ''' Writes the defaults back to settings and saves them. The keys must match those added in
  ''' InitDefaultSettingsParameters.
  ''' </summary>
  Private Sub UpdateMAP110ClientSettings()
    MAP110Client.Settings.PrepareMeter_SetClock = m_DefaultSettingsParameters.Item("SetClock")
    MAP110Client.Settings.PrepareMeter_ResetEnergy = m_DefaultSettingsParameters.Item("ResetEnergy")
    MAP110Client.Settings.PrepareMeter_ResetCounters = m_DefaultSettingsParameters.Item("ResetCounters")
    MAP110Client.Settings.PrepareMeter_ResetError = m_DefaultSettingsParameters.Item("ResetError")
    ' Skipping the write when the meter lacks the capability keeps the saved preference. Otherwise
    ' the masked False from initialisation would overwrite a saved True.
    If DeviceInfos.hasStoredValues OrElse DeviceInfos.hasDailySnapshotProfile Then
      MAP110Client.Settings.PrepareMeter_ResetStoredValues = m_DefaultSettingsParameters.Item("ResetStoredValues")
    End If
    If DeviceInfos.hasLoadProfile OrElse DeviceInfos.has2ndLoadProfile Then
      MAP110Client.Settings.PrepareMeter_ResetLoadProfile = m_DefaultSettingsParameters.Item("ResetLoadProfile")
    End If
    MAP110Client.Settings.PrepareMeter_ResetEventLog = m_DefaultSettingsParameters.Item("ResetEventLog")
    MAP110Client.Settings.PrepareMeter_ResetAlert = m_DefaultSettingsParameters.Item("ResetAlert")
    MAP110Client.Settings.Save()
  End Sub

  ''' <summary>
  ''' One member per value passed to OutputString on the standard path, in the order CommandLogText
  ''' passes them.
  ''' </summary>
  Private Enum ParameterGroups
    SetClock
    ResetEnergy
    ResetCounters
    ResetError
    ResetStoredValues
    ResetLoadProfile
    ResetEventLog
    ResetAlert
  End Enum

  ''' <summary>
  ''' Same role for the Picasso path. Member order does not matter here, because CommandLogText
  ''' passes each member by name.
  ''' </summary>
  Private Enum Parameters
    SetClock
    ResetAllRegisters
    ResetError
    ResetAllEventLogs
    ResetAllProfiles
    ResetComplete
    ResetEnergyTotalRegisters
    ResetEnergyTarrifRegisters
    ResetDemandRegisters
    ResetOperatingTimeRegisters
    ResetPowerQualityCounters
    ResetMBusRegisters
    ResetEventLogs
    ResetMBusEventLogs
    ResetMeterProfiles
    ResetMBusProfiles
  End Enum

  ''' <summary>
  ''' Maps a group to the parameter value found for the first of its ids, or String.Empty when none
  ''' is present.
  ''' </summary>
  Private Function GetParameterGroupResult(aParameterGroup As ParameterGroups) As String
    Dim vm = DirectCast(Feature, PrepareMeterFeature).PrepareMeterFeatureViewModel
    Dim result As String = String.Empty
    Select Case aParameterGroup
      Case ParameterGroups.SetClock
        result = LookupParameterGroupResult("TIME_DATE")
      Case ParameterGroups.ResetEnergy
        ' RESET_ENERGY_ is a prefix, so it matches RESET_ENERGY_TOTAL, RESET_ENERGY_TARIFF or
        ' RESET_ENERGY_DEMAND, depending on which row exists.
        result = LookupParameterGroupResult("RESET_ENERGY_", "RESET_DEMAND")
      Case ParameterGroups.ResetCounters
        result = LookupParameterGroupResult("RESET_COUNTERS")
      Case ParameterGroups.ResetError
        result = LookupParameterGroupResult("RESET_ERROR_REGISTER")
      Case ParameterGroups.ResetStoredValues
        result = LookupParameterGroupResult("RESET_STORED_VALUES", "RESET_DAILY_SNAPSHOT")
      Case ParameterGroups.ResetLoadProfile
        result = LookupParameterGroupResult("RESET_PROFILE_1", "RESET_PROFILE_2")
      Case ParameterGroups.ResetEventLog
        ' RESET_DED_EV is a prefix shared by every dedicated event log id. It is tried only when
        ' no row matches RESET_EVENT_LOG.
        result = LookupParameterGroupResult("RESET_EVENT_LOG", "RESET_DED_EV")
      Case ParameterGroups.ResetAlert
        result = LookupParameterGroupResult("RESET_ALARM_ALERT")
    End Select
    Return result
  End Function

  ''' <summary>
  ''' Picasso counterpart of GetParameterGroupResult, looking up the ids that
  ''' UpdateModeMappingValuesPicasso writes.
  ''' </summary>
  Private Function GetParameterGroupResultPicasso(aParameters As Parameters) As String
    Dim vm = DirectCast(Feature, ResetMeterDataFeature).ResetMeterDataFeatureViewModel
    Dim result As String = String.Empty
    Select Case aParameters
      Case Parameters.SetClock
        result = LookupParameterGroupResult("TIME_DATE")
      ' The three aggregate entries have no parameter id of their own and always yield an empty
      ' string.
      Case Parameters.ResetAllRegisters
        result = String.Empty
      Case Parameters.ResetAllEventLogs
        result = String.Empty
      Case Parameters.ResetAllProfiles
        result = String.Empty
      Case Parameters.ResetComplete
        result = LookupParameterGroupResult("RESET_COMPLETE")
      Case Parameters.ResetEnergyTotalRegisters
        result = LookupParameterGroupResult("RESET_ENERGY_TOTAL")
      Case Parameters.ResetEnergyTarrifRegisters
        result = LookupParameterGroupResult("RESET_ENERGY_TARIFF")
      Case Parameters.ResetDemandRegisters
        result = LookupParameterGroupResult("RESET_DEMAND_REGISTERS")
      Case Parameters.ResetOperatingTimeRegisters
        result = LookupParameterGroupResult("RESET_OPERATING_TIME")
      Case Parameters.ResetPowerQualityCounters
        result = LookupParameterGroupResult("RESET_PQ_COUNTERS")
      Case Parameters.ResetMBusRegisters
        result = LookupParameterGroupResult("RESET_MBUS_REGISTERS")
      Case Parameters.ResetError
        result = LookupParameterGroupResult("RESET_ALARM_ERROR")
      Case Parameters.ResetEventLogs
        result = LookupParameterGroupResult("RESET_EVENT_LOGS")
      Case Parameters.ResetMBusEventLogs
        result = LookupParameterGroupResult("RESET_MBUS_EVENT_LOGS")
      Case Parameters.ResetMeterProfiles
        result = LookupParameterGroupResult("RESET_METER_PROFILES")
      Case Parameters.ResetMBusProfiles
        result = LookupParameterGroupResult("RESET_MBUS_PROFILES")
    End Select
    Return result
  End Function

  ''' <summary>
  ''' Tries each id in argument order against every parameter row and returns the StringValue of the
  ''' first row whose Label contains it. For example, ("RESET_PROFILE_1", "RESET_PROFILE_2") with
  ''' only a profile-2 row returns that row's value.
  ''' </summary>
  Private Function LookupParameterGroupResult(ParamArray aLogicalIds() As String) As String
    For Each logicalID As String In aLogicalIds
      For Each Parameter As CmdDataSet.ParametersRow In CmdHeader.Parameters
        ' The match is a substring test, not equality, so one id can match several longer labels;
        ' only the first row in table order wins.
        If Parameter.Label.IndexOf(logicalID) > -1 Then
          Return Parameter.StringValue
        End If
      Next
    Next
    Return String.Empty
  End Function

  ''' <summary>
  ''' Builds the command message from the command text and the per-group parameter values, taking
  ''' the same Picasso branch as the rest of the class.
  ''' </summary>
  Protected Overrides ReadOnly Property CommandLogText() As String
    Get
      If DeviceInfos.isPicassoFirmware Then
        Dim vm As ResetMeterDataFeatureViewModel = DirectCast(Feature, ResetMeterDataFeature).ResetMeterDataFeatureViewModel
        ' CommandText is padded to 20 characters and followed by a space and a tab. A 3-character
        ' text therefore gains 17 spaces before the separator. The arguments are positional and
        ' must line up with OutputString's parameters.
        Return String.Format("{0} {1}{2}", CommandText.PadRight(20), vbTab, vm.OutputString(GetParameterGroupResultPicasso(Parameters.SetClock),
                                                          GetParameterGroupResultPicasso(Parameters.ResetAllRegisters),
                                                          GetParameterGroupResultPicasso(Parameters.ResetError),
                                                          GetParameterGroupResultPicasso(Parameters.ResetAllEventLogs),
                                                          GetParameterGroupResultPicasso(Parameters.ResetAllProfiles),
                                                          GetParameterGroupResultPicasso(Parameters.ResetComplete),
                                                          GetParameterGroupResultPicasso(Parameters.ResetEnergyTotalRegisters),
                                                          GetParameterGroupResultPicasso(Parameters.ResetEnergyTarrifRegisters),
                                                          GetParameterGroupResultPicasso(Parameters.ResetDemandRegisters),
                                                          GetParameterGroupResultPicasso(Parameters.ResetOperatingTimeRegisters),
                                                          GetParameterGroupResultPicasso(Parameters.ResetPowerQualityCounters),
                                                          GetParameterGroupResultPicasso(Parameters.ResetMBusRegisters),
                                                          GetParameterGroupResultPicasso(Parameters.ResetEventLogs),
                                                          GetParameterGroupResultPicasso(Parameters.ResetMBusEventLogs),
                                                          GetParameterGroupResultPicasso(Parameters.ResetMeterProfiles),
                                                          GetParameterGroupResultPicasso(Parameters.ResetMBusProfiles)))
      Else
        Dim vm As PrepareMeterFeatureViewModel = DirectCast(Feature, PrepareMeterFeature).PrepareMeterFeatureViewModel
        ' Same layout on the standard path, with the eight group values in ParameterGroups order.
        Return String.Format("{0} {1}{2}", CommandText.PadRight(20), vbTab, vm.OutputString(GetParameterGroupResult(ParameterGroups.SetClock),
                                                        GetParameterGroupResult(ParameterGroups.ResetEnergy),
                                                        GetParameterGroupResult(ParameterGroups.ResetCounters),
                                                        GetParameterGroupResult(ParameterGroups.ResetError),
                                                        GetParameterGroupResult(ParameterGroups.ResetStoredValues),
                                                        GetParameterGroupResult(ParameterGroups.ResetLoadProfile),
                                                        GetParameterGroupResult(ParameterGroups.ResetEventLog),
                                                        GetParameterGroupResult(ParameterGroups.ResetAlert)))
      End If
    End Get
  End Property

End Class
