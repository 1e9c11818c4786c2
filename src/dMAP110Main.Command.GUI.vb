' Turns a saved device-description XML file into a GUI command object. LoadXMLFile reads the file
' into a DeviceDescriptionDataSet, records its subset and rebuilds three lookup tables. The tables
' map logical names to command names, and their contents depend on the model ID found in the file.
' CreateGUICommand picks a command class from the requested name, the table that name belongs to
' and whether the model matches the E355 message text. With no name it derives one from the subset
' instead. Most errors are reported through ErrorText and ErrorTitle, so callers load the file
' first and check ErrorText afterwards.
Imports System.Globalization
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Common
Imports NORLANIA.MAP.Client.GUILayer.WindowsForms
Imports System.Xml
Imports NORLANIA.dMAP110.WPF

Public Class dMAP110CommandDataLoader
#Region " Const "
    ''' <summary>
    ''' Command names used both as Select Case labels and as values of the mapper dictionaries. A
    ''' name reaches its case only when its text is identical, so renaming one constant changes
    ''' which command class a stored file produces.
    ''' </summary>
    Private Const BILLING_VALUES_WPF As String = "BillingValuesWPF"
    Private Const BILLING_VALUES_PICASSO As String = "BillingValuesPicasso"
    Private Const BILLING_VALUES_PICASSO_E355 As String = "BillingValuesPicassoE355"
    Private Const RIPPLE_TELEGRAM_EVENT_LOG_E355 As String = "BillingValuesPicassoE355"
    Private Const ENERGY_VALUES As String = "EnergyValues"
    Private Const TIME_OF_USE_MODEL As String = "TimeOfUseModel"
    Private Const TIME_OF_USE_PICASSO As String = "TimeOfUse_Picasso"
    Private Const VECTOR_2 As String = "Vector2"
    Private Const HARMONICS_VOLTAGE As String = "VoltageHarmonics"
    Private Const LIST_WIRELESS_DEVICES As String = "ListWirelessDevices"
    Private Const GSM_INSTALLATION As String = "GSMInstall"
    Private Const GSM_INSTALLATION_CU = "CU_GSMInstall"
    Private Const HARMONICS_CURRENT As String = "CurrentHarmonics"
    Private Const INTER_HARMONICS_VOLTAGE As String = "InterHarmonicsVoltage"
    Private Const INTER_HARMONICS_CURRENT As String = "InterHarmonicsCurrent"
    Private Const ANTITAMPERINGEVENTLOG As String = "AntitamperingEventLog"
    Private Const BREAKEREVENTLOG As String = "BreakerEventLog"
    Private Const EVENTLOG As String = "EventLog"
    Private Const EVENTLOGCERTIFIEDPARACHANGEVADER As String = "EventLogCertifiedParaChangeVADER"
    Private Const EVENTLOGOUTPUTCONTROL As String = "EventLogOutputControl"
    Private Const EVENTLOGPARACHANGEVADER As String = "EventLogParaChangeVADER"
    Private Const EVENTLOGPOWERLOSSESVADER As String = "EventLogPowerLossesVADER"
    Private Const EVENTLOGSECURITY As String = "EventLogSecurity"
    Private Const EVENTLOGWATCHDOG As String = "EventLogWatchdog"
    Private Const FRAUDDETECTIONLOGVADER As String = "FraudDetectionLogVADER"
    Private Const LINETOLINEOVERVOLTAGEL1L2LOG As String = "LineToLineOvervoltageL1L2Log"
    Private Const LINETOLINEOVERVOLTAGEL2L3LOG As String = "LineToLineOvervoltageL2L3Log"
    Private Const LINETOLINEOVERVOLTAGEL3L1LOG As String = "LineToLineOvervoltageL3L1Log"
    Private Const LINETOLINEUNDERVOLTAGEL1L2LOG As String = "LineToLineUndervoltageL1L2Log"
    Private Const LINETOLINEUNDERVOLTAGEL2L3LOG As String = "LineToLineUndervoltageL2L3Log"
    Private Const LINETOLINEUNDERVOLTAGEL3L1LOG As String = "LineToLineUndervoltageL3L1Log"
    Private Const LOADPROFILE As String = "LoadProfile"
    Private Const LOADPROFILE2 As String = "LoadProfile2"
    Private Const MIDNIGHTPROFILE As String = "MidNightSnapshotProfile"
    Private Const MAINQUALITYPROFILE As String = "MainQualityProfile"
    Private Const MBUSEVENTLOGVADER As String = "MBusEventLogVADER"
    Private Const METERINGPOINTACCESSLOG As String = "MeteringPointAccessLog"
    Private Const MULTIUTILITYPROFILE1 As String = "MultiUtilityProfile1"
    Private Const MULTIUTILITYPROFILE2 As String = "MultiUtilityProfile2"
    Private Const MULTIUTILITYPROFILE3 As String = "MultiUtilityProfile3"
    Private Const MULTIUTILITYPROFILE4 As String = "MultiUtilityProfile4"
    Private Const OVERVOLTAGEL1LOG As String = "OverVoltageL1Log"
    Private Const OVERVOLTAGEL2LOG As String = "OverVoltageL2Log"
    Private Const OVERVOLTAGEL3LOG As String = "OverVoltageL3Log"
    Private Const PHASEFAILUREL1LOG As String = "PhaseFailureL1Log"
    Private Const PHASEFAILUREL2LOG As String = "PhaseFailureL2Log"
    Private Const PHASEFAILUREL3LOG As String = "PhaseFailureL3Log"
    Private Const POWERQUALITYLOGVADER As String = "PowerQualityLogVADER"
    Private Const PREPAYMENTEVENTLOG As String = "PrepaymentEventLog"
    Private Const REMOTECOMMUNICATIONLOGVADER As String = "RemoteCommunicationLogVADER"
    Private Const SIGNALSTRENGTHLOGVADER As String = "SignalStrengthLogVADER"
    Private Const STOREDVALUE As String = "StoredValue"
    Private Const STOREDVALUE_E355 As String = "StoredValueE355"
    Private Const TOKENTRANSFERLOG As String = "TokenTransferLog"
    Private Const UNDERVOLTAGEL1LOG As String = "UnderVoltageL1Log"
    Private Const UNDERVOLTAGEL2LOG As String = "UnderVoltageL2Log"
    Private Const UNDERVOLTAGEL3LOG As String = "UnderVoltageL3Log"
    Private Const UTILITYDEFINEDEVENTLOG As String = "UtilityDefinedEventLog"
    Private Const VOLTAGEQUALITYLOGVADER As String = "VoltageQualityLogVADER"
    Private Const VOLTAGEQUALITYPROFILEVADER As String = "VoltageQualityProfile"
    Private Const QUALITYOFSUPPLYPICASSO As String = "QualitySupplyProfile"
    Private Const FIRMWAREUPDATELOGPICASSO As String = "FirmwareUpdateLogVADER"
    Private Const METERCOVEROPENPICASSO As String = "EventLogTerminalCoverWPF"
    Private Const MAGNECTICTAMPER As String = "MagneticTamperLog"
    Private Const QUALITYOFSUPPLYLOGPICASSO As String = "qualityOfSupplyLog"
    Private Const VOLTAGEDIPSWELLLOGPICASSO As String = "VoltageDipAndSwellEventLog"
    Private Const VOLTAGEINTERRUPTIONLOGPICASSO As String = "VoltageInterruptionLog"
    Private Const RVCLOGPICASSO As String = "RVCLog"
    Private Const POWERQUALTIYPROFILEPICASSO As String = "PowerQualityProfile"
    Private Const POWERFAILURELOGPICASSO As String = "PowerFailureLogWPF"
    Private Const FRAUDDETECTIONLOGPICASSO As String = "FraudDetectionLogWPF"
    Private Const REMOTECOMMUNICATIONLOGPICASSO As String = "CommunicationEventLogWPF"
    Private Const REMOTECOMMUNICATIONDETAILSLOGPICASSO As String = "CommunicationDetailsLogWPF"
    Private Const REMOTECOMMUNICATIONLOGPICASSOE36C As String = "CommunicationEventLogWPFE36C"
    Private Const METERINGPOINTACCESSLOGPICASSO As String = "MeteringPointAccessLogWPF"
    Private Const METERINGPOINTACCESSLOGPICASSOE36C As String = "MeteringPointAccessLogWPFE36C"
    Private Const VOLTAGEQUALITYLOGPICASSO As String = "VoltageQualityLog"
    Private Const EVENTLOGOUTPUTCONTROLPICASSO As String = "InputsAndOutputsChangeLog"
    Private Const POWERQUALITYLOGPICASSO As String = "PowerQualityLogWPF"
    Private Const SIGNALSTRENGTHLOGPICASSO As String = "CommunicationProfile"
    Private Const WATCHDOGSTATISTICSPROFILEVADER As String = "WatchdogStatisticsProfile"

    Private Const SIGNALSTRENGTHLOGPICASSOE355 As String = "CommunicationProfile_E355"
    Private Const EVENTLOGLOADCONTROL As String = "LoadControl"
    Private Const LOADPROFILE_E355 As String = "LoadProfile_E355"
    Private Const LOADPROFILE2_E355 As String = "LoadProfile2_E355"
    Private Const MIDNIGHTPROFILE_E355 As String = "MidNightSnapshotProfile_E355"
    Private Const RippleTelegram_E355 As String = "RippleTelegramEventLogE355"

    'Command & Documents handled by Commandveiwer
    Private Const PROFILECLASS As String = "Profile"


    'Map command names to log command captions
    Private Const LN_EVENTLOG As String = "0100636200FF"
    ''' <summary>
    ''' Instantaneous names of the WPF data-profile group. GetSubset maps both this name and the
    ''' E355 variant to DataProfileWPF, and InitCommandMapper puts only one of them in the WPF map,
    ''' depending on the model.
    ''' </summary>
    Private Const INSTANTANEOUSWPF As String = "InstantaneousWPF" 'Instantaneous
    Private Const INSTANTANEOUSWPFE355 As String = "InstantaneousWPFE355" 'Instantaneous
    'created in dmap to classify energy and it doesn't exist in meter extension.
    Private Const ENERGYTOTALSWPF As String = "EnergyTotalsWPF"
    'Phase-wise energy values instantaneous
    Private Const ENERGYWPF As String = "EnergysWPF"
    'Energy Values instantaneous
    Private Const ENERGYRATEWPF As String = "EnergysRateWPF"
    'Maximum Demand Values 
    Private Const PMAXSWPF As String = "PMaxsWPF"
    Private Const PMAXCUMSWPF As String = "PMaxCumsWPF"
    Private Const POWERFACTORSWPF As String = "PowerFactorsWPF"
    Private Const OPERATINGTIMESWPF As String = "OperatingTimesWPF"
    Private Const MULTIUTILITYREGISTERSWPF As String = "MultiUtilitysWPF"
    'STS Token Identification Log
    Private Const STSTOKENIDLOG As String = "STSTokenIDLog" 'has the same name in metermweextension
    'IECO 2.3 Meter Related commands
    Private Const STANDARDEVENTLOG As String = "StandardEventLog"
    Private Const IMPORTCONTRACTPOWEREVENTLOG As String = "ImportContractPowerEventLog"
    Private Const FIRMWAREUPDATEEVENTLOG As String = "FirmwareUpdateEventLog"
    Private Const SYNCHRONIZATIONEVENTLOG As String = "SynchronizationEventLog"
    Private Const DISCONNECTCONTROLEVENTLOG As String = "DisconnectControlEventLog"
    Private Const POWERQUALITYEVENTLOG As String = "PowerQualityEventLog"
    Private Const VOLTAGESDIPSANDSWELLEVENTLOG As String = "VoltagesDipsAndSwellEventLog"
    Private Const FRAUDDETECTIONEVENTLOG As String = "FraudDetectionEventLog"
    Private Const DEMANDMANAGEMENTEVENTLOG As String = "DemandManagementEventLog"
    Private Const COMMONFREQUENCYOCCURRENCEEVENTLOG As String = "CommonFrequencyOccurrenceEventLog"
    Private Const CORRECTSECURITYOPERATIONSEVENTLOG As String = "CorrectSecurityOperationsEventLog"
    Private Const FAILEDSECURITYOPERATIONSEVENTLOG As String = "FailedSecurityOperationsEventLog"
    Private Const CURRENTBILLINGPROFILE As String = "CurrentBillingProfile"
    Private Const DAILYBILLINGDATAPROFILE As String = "DailyBillingDataProfile"
    Private Const MONTHLYBILLINGDATAPROFILE As String = "MonthlyBillingDataProfile"
#End Region

#Region " Private Member "
    ''' <summary>
    ''' Subset recorded from the loaded file's DD row. Zero means no usable file is loaded, and in
    ''' that case CreateGUICommand with an empty name falls back to CommandFromFileFactory.
    ''' </summary>
    Private m_Subset As DeviceDescriptionDataSet.Subsets = CType(0, DeviceDescriptionDataSet.Subsets)
    ''' <summary>
    ''' Filled by LoadXMLFile and Nothing until a file passes CheckFileName. While it is Nothing,
    ''' every model-dependent public property returns Nothing or False.
    ''' </summary>
    Private m_ModelDataSet As DeviceDescriptionDataSet = Nothing
    Private m_FileName As String = String.Empty
    ''' <summary>
    ''' Empty means no error. Only LoadXMLFile clears it, so once any call sets it, the first
    ''' CreateGUICommand overload returns Nothing until the file is loaded again.
    ''' </summary>
    Private m_ErrorText As String = String.Empty
    Private m_ErrorTitle As String = String.Empty
    ''' <summary>
    ''' Maps a logical name to a command name for files whose subset is Log. CommandName looks names
    ''' up here, and CreateGUICommand treats any value found here as a profile-buffer command.
    ''' Several keys share the value STOREDVALUE.
    ''' </summary>
    Private m_CommandMapper As New Dictionary(Of String, String)
    ''' <summary>
    ''' Maps a logical name to a command name for the DataProfileWPF subset. GetCommandNameWPF scans
    ''' its keys, and CreateGUICommand routes its values to the instantaneous and billing WPF
    ''' command classes.
    ''' </summary>
    Private m_CommandMapperWPF As New Dictionary(Of String, String)
    ''' <summary>
    ''' Used instead of m_CommandMapper when the model is IECO. CreateGUICommand sends its values to
    ''' GuiCmdReadProfileBuffer2.
    ''' </summary>
    Private m_CommandMapperIECO As New Dictionary(Of String, String)
#End Region

#Region " Public Property "
    ''' <summary>
    ''' Builds the mappers right away. With no data set yet, DeviceModelID is Nothing, so the maps
    ''' hold the non-Picasso, non-E355 entries until LoadXMLFile rebuilds them.
    ''' </summary>
    Public Sub New(ByVal aFileName As String)
        m_FileName = aFileName
        InitCommandMapper()
    End Sub

    Public ReadOnly Property FileName() As String
        Get
            Return m_FileName
        End Get
    End Property

    Public ReadOnly Property ErrorText() As String
        Get
            Return m_ErrorText
        End Get
    End Property

    Public ReadOnly Property ErrorTitle() As String
        Get
            Return m_ErrorTitle
        End Get
    End Property

    ''' <summary>
    ''' Passes only for a non-empty path to an existing file. Otherwise it fills both error fields
    ''' and returns False without touching the data set.
    ''' </summary>
    Private Function CheckFileName() As Boolean
        If Not String.IsNullOrEmpty(m_FileName) AndAlso IO.File.Exists(m_FileName) Then
            Return True
        Else
            m_ErrorText = My.Resources.Resources.IDS_FILE_DOES_NOT_EXIST ' "File must exist!"
            m_ErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
            Return False
        End If
    End Function

    ''' <summary>
    ''' Resets all loaded state first, so a failed load leaves no subset from an earlier file
    ''' behind. Returns True only when the file exists and holds exactly one DDs row and at least
    ''' one Objects row. Exceptions thrown by ReadXml, such as for malformed XML, are not caught
    ''' here and reach the caller.
    ''' </summary>
    Public Function LoadXMLFile() As Boolean
        m_ModelDataSet = Nothing
        m_Subset = CType(0, DeviceDescriptionDataSet.Subsets)
        m_ErrorText = String.Empty
        m_ErrorTitle = String.Empty

        Dim tSuccessful As Boolean = CheckFileName()
        If tSuccessful Then
            m_ModelDataSet = New DeviceDescriptionDataSet()
            ' IgnoreSchema skips any inline schema in the file and reads only data that fits the
            ' typed data set's own tables and columns.
            m_ModelDataSet.ReadXml(m_FileName, Data.XmlReadMode.IgnoreSchema)
            ' A file with two DDs rows, or with one DDs row and no Objects rows, fails here.
            ' m_ModelDataSet still keeps what was read, so DeviceModelID may return a value after
            ' a failed load.
            If 1 <> ModelDataSet.DDs.Count OrElse 0 >= ModelDataSet.Objects.Count Then
                m_ErrorText = My.Resources.MAPMessages.IDS_FILE_FORMAT_ERROR
                m_ErrorTitle = My.Resources.MAPMessages.IDS_FILEOPEN_ERROR
                tSuccessful = False
            Else
                tSuccessful = True
                ' m_Subset is set only when SingletonDD gives a row, so a nonzero subset implies a
                ' DD row exists. GetCommandName and GetCommandNameWPF rely on this when they read
                ' DDModelID.
                Dim tDDRow As DeviceDescriptionDataSet.DDsRow = m_ModelDataSet.SingletonDD
                If tDDRow IsNot Nothing Then
                    m_Subset = tDDRow.DDSubsetValue
                End If
            End If
        End If

        ' Runs on success and failure alike, so the mapper contents always follow the model ID of
        ' whatever data set is held now, or the defaults when there is none.
        InitCommandMapper()

        Return tSuccessful
    End Function

    Public ReadOnly Property Subset() As DeviceDescriptionDataSet.Subsets
        Get
            Return m_Subset
        End Get
    End Property

    Public ReadOnly Property ModelDataSet() As DeviceDescriptionDataSet
        Get
            Return m_ModelDataSet
        End Get
    End Property
#End Region

#Region " Public Methods "
    ''' <summary>
    ''' Picks the command class for a requested name, checked against the loaded file's subset. The
    ''' order of tests matters: m_CommandMapper values come first and take the profile-buffer path,
    ''' then the WPF map, then the IECO map, and only then the explicit Select Case. With an empty
    ''' name the command comes from the subset or from CommandFromFileFactory. Returns Nothing when
    ''' no case matches or ErrorText is set.
    ''' </summary>
    Public Function CreateGUICommand(ByRef aMainFrame As dMAP110, ByRef aCommandName As String, _
                                     Optional ByVal aCommandType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.ReadCmd) As GuiCmdBaseClass

        Dim tGuiCmdBaseClass As GuiCmdBaseClass = Nothing
        'Check subset;
        CheckSubset(aCommandName) 'aCommandName may be updated
        ' CheckSubset reports a mismatch through ErrorText, which this test reads, and an error
        ' left by any earlier call since LoadXMLFile stops here too. Example: a file with subset
        ' BillingValues asked for "LoadProfile" gets Log from GetSubset, so ErrorText is set and
        ' Nothing is returned.
        If String.IsNullOrEmpty(m_ErrorText) Then

            If Not String.IsNullOrEmpty(aCommandName) Then
                ' ContainsValue scans every value, so membership depends on the model-specific
                ' contents built by InitCommandMapper. Example: on an E355 model
                ' "CommunicationEventLogWPFE36C" is a value here and takes this branch; on other
                ' models it is not, and it reaches the Select Case below.
                If m_CommandMapper.ContainsValue(aCommandName) Then
                    ' For E355 models the requested name must equal the name CommandName derives
                    ' from the file, so a file holding one log cannot open as a different log of
                    ' the same Log subset. These tests call Contains on DeviceModelID, so they
                    ' need a loaded model with a DD row.
                    If DeviceModelID.Contains(MessageCenter.GetMessage("IDS_METER_E355")) Then
                        If StrComp(CommandName, aCommandName) <> 0 Then
                            m_ErrorText = My.Resources.Resources.Err_Command_Load_From_File
                            Return (Nothing)
                        End If
                    End If

                    If DeviceModelID.Contains(MessageCenter.GetMessage("IDS_METER_E355")) Then
                        tGuiCmdBaseClass = New GuiCmdReadProfileBufferE355(aMainFrame, aCommandName, aCommandType)
                    Else
                        tGuiCmdBaseClass = New GuiCmdReadProfileBuffer2(aMainFrame, aCommandName, aCommandType)
                    End If
                    Return tGuiCmdBaseClass
                ElseIf m_CommandMapperWPF.ContainsValue(aCommandName) Then
                    ' Of the WPF map values, only the instantaneous, rate and totals names get a
                    ' class on E355 models. Others such as "PMaxsWPF" leave tGuiCmdBaseClass as
                    ' Nothing, which is returned as is. Other models use GuiCmdInstantaneousWPF
                    ' for every WPF name.
                    If DeviceModelID.Contains(MessageCenter.GetMessage("IDS_METER_E355")) Then
                        Select Case aCommandName
                            Case BILLING_VALUES_PICASSO_E355
                                tGuiCmdBaseClass = New GuiCmdBillingValuesWpfE355(aMainFrame, aCommandName, aCommandType)
                            Case INSTANTANEOUSWPFE355, ENERGYRATEWPF, ENERGYTOTALSWPF
                                tGuiCmdBaseClass = New GuiCmdInstantaneousWPFE355(aMainFrame, aCommandName, aCommandType)
                        End Select
                    Else
                        tGuiCmdBaseClass = New GuiCmdInstantaneousWPF(aMainFrame, aCommandName, aCommandType)
                    End If
                    Return tGuiCmdBaseClass
                ElseIf m_CommandMapperIECO.ContainsValue(aCommandName) Then
                    tGuiCmdBaseClass = New GuiCmdReadProfileBuffer2(aMainFrame, aCommandName, aCommandType)
                    Return tGuiCmdBaseClass
                End If
                ' Fallback for names in none of the maps, matched by exact constant. A name not
                ' listed here leaves the result Nothing without setting ErrorText.
                Select Case aCommandName
                    Case BILLING_VALUES_WPF
                        If DeviceModelID.Contains(MessageCenter.GetMessage("IDS_METER_E355")) Then
                            tGuiCmdBaseClass = New GuiCmdBillingValuesWpfE355(aMainFrame, aCommandName, aCommandType)
                        Else
                            tGuiCmdBaseClass = New GuiCmdBillingValuesWpf(aMainFrame, aCommandName, aCommandType)
                        End If
                    Case ENERGY_VALUES
                        tGuiCmdBaseClass = New GuiCmdEnergyValues(aMainFrame, aCommandName, aCommandType)
                    Case STSTOKENIDLOG
                        tGuiCmdBaseClass = New GuiCmdSTSTokenIDLog(aMainFrame, aCommandName, aCommandType)
                    Case ANTITAMPERINGEVENTLOG
                        tGuiCmdBaseClass = New GuiCmdReadProfileBuffer2(aMainFrame, aCommandName, aCommandType)
                    ' The time-of-use command is rebuilt by CommandFromFileFactory from the file
                    ' itself. It is kept only when the name left in tSubCmdName equals the
                    ' requested one, so a mismatch yields Nothing with no ErrorText set.
                    Case TIME_OF_USE_MODEL, TIME_OF_USE_PICASSO
                        Dim tSubCmdName As String = String.Empty
                        tGuiCmdBaseClass = CommandFromFileFactory.CreateCommand(aMainFrame, m_FileName, tSubCmdName)
                        If StrComp(tSubCmdName, aCommandName) = 0 Then
                            'everything is OK!
                        Else
                            tGuiCmdBaseClass = Nothing
                        End If
                    Case VECTOR_2
                        tGuiCmdBaseClass = New GuiCmdVector(aMainFrame, aCommandName, aCommandType)
                    Case HARMONICS_VOLTAGE
                        tGuiCmdBaseClass = New GuiCmdReadVoltageCurrentHarmonics(aMainFrame, aCommandName, aCommandType)
                    Case HARMONICS_CURRENT
                        tGuiCmdBaseClass = New GuiCmdReadVoltageCurrentHarmonics(aMainFrame, aCommandName, aCommandType)
                    Case INTER_HARMONICS_VOLTAGE
                        tGuiCmdBaseClass = New GuiCmdReadVoltageCurrentHarmonics(aMainFrame, aCommandName, aCommandType)
                    Case INTER_HARMONICS_CURRENT
                        tGuiCmdBaseClass = New GuiCmdReadVoltageCurrentHarmonics(aMainFrame, aCommandName, aCommandType)
                    Case LIST_WIRELESS_DEVICES
                        tGuiCmdBaseClass = New GuiCmdListOfWirelessDevices(aMainFrame, aCommandName, aCommandType)
                    Case GSM_INSTALLATION
                        tGuiCmdBaseClass = New GuiCmdGSMInstallation2(aMainFrame, aCommandName, aCommandType)
                    ' Both GSM installation names share one command class and differ only in the
                    ' subset GetSubset gives them.
                    Case GSM_INSTALLATION_CU
                        tGuiCmdBaseClass = New GuiCmdGSMInstallation2(aMainFrame, aCommandName, aCommandType)

                    ' These E36C and E355 log cases are reached only when the name is not already
                    ' a value of m_CommandMapper. InitCommandMapper adds them as values for E355
                    ' models (and the details log for Lanterel models), so these cases serve the
                    ' other models.
                    Case REMOTECOMMUNICATIONLOGPICASSOE36C
                        tGuiCmdBaseClass = New GuiCmdReadProfileBuffer2(aMainFrame, aCommandName, aCommandType)

                    Case REMOTECOMMUNICATIONDETAILSLOGPICASSO
                        tGuiCmdBaseClass = New GuiCmdReadProfileBuffer2(aMainFrame, aCommandName, aCommandType)

                    Case METERINGPOINTACCESSLOGPICASSOE36C
                        tGuiCmdBaseClass = New GuiCmdReadProfileBufferE355(aMainFrame, aCommandName, aCommandType)

                    Case SIGNALSTRENGTHLOGPICASSOE355
                        tGuiCmdBaseClass = New GuiCmdReadProfileBufferE355(aMainFrame, aCommandName, aCommandType)

                    ' BILLING_VALUES_PICASSO always gets the non-E355 billing class here, while
                    ' BILLING_VALUES_WPF above switches on the model. GetSubset maps all three
                    ' billing names to BillingValues.
                    Case BILLING_VALUES_PICASSO
                        tGuiCmdBaseClass = New GuiCmdBillingValuesWpf(aMainFrame, aCommandName, aCommandType)

                    Case BILLING_VALUES_PICASSO_E355
                        tGuiCmdBaseClass = New GuiCmdBillingValuesWpfE355(aMainFrame, aCommandName, aCommandType)

                End Select
            ElseIf m_Subset <> CType(0, DeviceDescriptionDataSet.Subsets) Then
                tGuiCmdBaseClass = CreateSubsetBasedGUICommand(aMainFrame, aCommandType)
            Else
                ' No subset recorded, so the factory builds whatever the file describes. The name
                ' it leaves in tSubCmdName replaces aCommandName for the caller.
                Dim tSubCmdName As String = String.Empty
                tGuiCmdBaseClass = CommandFromFileFactory.CreateCommand(aMainFrame, m_FileName, tSubCmdName)
                aCommandName = tSubCmdName
            End If
        End If

        Return tGuiCmdBaseClass
    End Function

    ''' <summary>
    ''' Builds an IEC readout command straight from the file's XML and needs only m_FileName, not a
    ''' prior LoadXMLFile. It returns Nothing without an error when the root is missing, or when no
    ''' name is given and the file holds another command. It sets ErrorText whenever a name was
    ''' given but no IEC readout command results.
    ''' </summary>
    Public Function CreateGUICommand(ByRef aMainFrame As dMAP110, ByVal aCommandName As String) As GuiCmdBase

        Dim tGuiCmdBase As GuiCmdBase = Nothing

        'Erzeugt ein neues Kommando aus Dateidaten'
        Dim tXmlDoc As XmlDocument = Nothing
        Try
            tXmlDoc = New XmlDocument()
            ' XmlDocument.Load throws on a missing file or malformed XML, and the Catch turns that
            ' into ErrorText holding the exception message.
            tXmlDoc.Load(m_FileName)
            Dim tXmlDocHelper As New XmlDocHelper(tXmlDoc)
            Dim tNode As XmlNode = tXmlDocHelper.GetNode("/MAP110")
            If tNode IsNot Nothing Then
                Dim tCommandName As String = GetCommandName(tNode.ChildNodes, aCommandName)
                ' Only the two IEC readout names produce a command, and the whole loaded document
                ' is handed to it rather than the matched child node.
                If tCommandName = "IECReadout" OrElse tCommandName = "IECShortReadout" Then
                    tGuiCmdBase = New GuiCmdIECReadoutWpf(aMainFrame, tCommandName, GuiCmdBase.CommandTypes.ReadCmd, tXmlDoc)
                ElseIf Not String.IsNullOrEmpty(aCommandName) Then
                    m_ErrorText = My.Resources.Resources.IDS_ERROR_READ_COMMAND_DATA ' "Error reading command data!"
                End If
            End If
        Catch ex As Exception
            m_ErrorText = ex.Message
        End Try

        Return tGuiCmdBase

    End Function

    ''' <summary>
    ''' Reads the command name from a root with exactly two children: an optional leading "Device"
    ''' element and the command element. Example: children Device and IECReadout give "IECReadout",
    ''' but with aCommandName "IECShortReadout" the same file gives an empty string.
    ''' </summary>
    Private Function GetCommandName(ByVal aChildNodeList As XmlNodeList, ByVal aCommandName As String) As String
        If aChildNodeList IsNot Nothing AndAlso 2 = aChildNodeList.Count Then
            Dim tCurrentIndex As Integer = 0
            ' When the first child is not "Device", the first child is taken as the command, even
            ' if the second one is "Device".
            If "Device" = aChildNodeList.Item(0).Name Then
                tCurrentIndex += 1
            End If
            Dim tCurrentCmd As String = aChildNodeList.Item(tCurrentIndex).Name
            ' With a requested name, a mismatch falls through to the empty result instead of
            ' returning the name the file actually holds.
            If Not String.IsNullOrEmpty(aCommandName) Then
                If tCurrentCmd = aCommandName Then
                    Return aCommandName
                End If
            Else
                Return tCurrentCmd
            End If
        End If
        Return String.Empty
    End Function

    ''' <summary>
    ''' Maps a command name to the subset a file must have to open as that command. Any name not
    ''' listed falls to Log, including every log and profile name from the mappers and the IECO
    ''' names.
    ''' </summary>
    Private Function GetSubset(ByVal aCommandName As String) As DeviceDescriptionDataSet.Subsets
        Dim tResult As DeviceDescriptionDataSet.Subsets = CType(0, DeviceDescriptionDataSet.Subsets)

        Select Case aCommandName
            Case BILLING_VALUES_WPF
                tResult = DeviceDescriptionDataSet.Subsets.BillingValues
            Case ENERGY_VALUES
                tResult = DeviceDescriptionDataSet.Subsets.EnergyValues
            Case TIME_OF_USE_MODEL, TIME_OF_USE_PICASSO
                tResult = DeviceDescriptionDataSet.Subsets.ActivityCalendar
            Case VECTOR_2
                tResult = DeviceDescriptionDataSet.Subsets.PhasorDiagram2
            Case HARMONICS_VOLTAGE
                tResult = DeviceDescriptionDataSet.Subsets.VoltageHarmonics
            Case HARMONICS_CURRENT
                tResult = DeviceDescriptionDataSet.Subsets.CurrentHarmonics
            Case INTER_HARMONICS_VOLTAGE
                tResult = DeviceDescriptionDataSet.Subsets.InterHarmonicsVoltage
            Case INTER_HARMONICS_CURRENT
                tResult = DeviceDescriptionDataSet.Subsets.InterHarmonicsCurrent
            Case LIST_WIRELESS_DEVICES
                tResult = DeviceDescriptionDataSet.Subsets.ListWirelessDevices
            Case GSM_INSTALLATION
                tResult = DeviceDescriptionDataSet.Subsets.GSMInstall
            Case GSM_INSTALLATION_CU
                tResult = DeviceDescriptionDataSet.Subsets.GSMInstallCU
            ' All WPF instantaneous-group names share one subset, so CheckSubset accepts any of
            ' them for a DataProfileWPF file. Which one the file actually holds is found by
            ' GetCommandNameWPF.
            Case INSTANTANEOUSWPF, ENERGYTOTALSWPF, ENERGYWPF, ENERGYRATEWPF, PMAXSWPF, PMAXCUMSWPF, _
                POWERFACTORSWPF, OPERATINGTIMESWPF, MULTIUTILITYREGISTERSWPF, INSTANTANEOUSWPFE355
                tResult = DeviceDescriptionDataSet.Subsets.DataProfileWPF
            Case STSTOKENIDLOG
                tResult = DeviceDescriptionDataSet.Subsets.STSTokenIDLog
            Case BILLING_VALUES_PICASSO
                tResult = DeviceDescriptionDataSet.Subsets.BillingValues
            Case BILLING_VALUES_PICASSO_E355
                tResult = DeviceDescriptionDataSet.Subsets.BillingValues

            Case Else
                tResult = DeviceDescriptionDataSet.Subsets.Log
        End Select

        Return tResult
    End Function

    ''' <summary>
    ''' True for an empty name, or when the name's subset equals the loaded one. A mismatch records
    ''' Err_Command_Load_From_File in ErrorText.
    ''' </summary>
    Public Function CheckSubset(ByVal aCommandName As String) As Boolean
        Dim tIsOK As Boolean = True
        If Not String.IsNullOrEmpty(aCommandName) Then
            tIsOK = (Subset = GetSubset(aCommandName))
            If Not tIsOK Then
                m_ErrorText = My.Resources.Resources.Err_Command_Load_From_File
            End If
        End If
        Return tIsOK
    End Function

    ''' <summary>
    ''' Reverse of GetSubset: derives the command name the loaded file stands for. BillingValues
    ''' always yields BILLING_VALUES_WPF, while Log and DataProfileWPF search the data set's
    ''' objects. Subsets with no case give an empty name, which makes CreateSubsetBasedGUICommand
    ''' return Nothing.
    ''' </summary>
    Private ReadOnly Property CommandName() As String
        Get
            Dim tCommandName As String = String.Empty
            Select Case Subset
                Case DeviceDescriptionDataSet.Subsets.BillingValues
                    tCommandName = BILLING_VALUES_WPF
                Case DeviceDescriptionDataSet.Subsets.EnergyValues
                    tCommandName = ENERGY_VALUES
                Case DeviceDescriptionDataSet.Subsets.Log
                    tCommandName = GetCommandName()
                Case DeviceDescriptionDataSet.Subsets.ActivityCalendar
                    tCommandName = TIME_OF_USE_MODEL
                    ' Example: a model ID containing "E660" turns the name into
                    ' "TimeOfUse_Picasso"; with no model ID it stays "TimeOfUseModel".
                    If IsPicasso Then
                        tCommandName = TIME_OF_USE_PICASSO
                    End If
                Case DeviceDescriptionDataSet.Subsets.PhasorDiagram2
                    tCommandName = VECTOR_2
                Case DeviceDescriptionDataSet.Subsets.VoltageHarmonics
                    tCommandName = HARMONICS_VOLTAGE
                Case DeviceDescriptionDataSet.Subsets.CurrentHarmonics
                    tCommandName = HARMONICS_CURRENT
                Case DeviceDescriptionDataSet.Subsets.InterHarmonicsVoltage
                    tCommandName = INTER_HARMONICS_VOLTAGE
                Case DeviceDescriptionDataSet.Subsets.InterHarmonicsCurrent
                    tCommandName = INTER_HARMONICS_CURRENT
                Case DeviceDescriptionDataSet.Subsets.ListWirelessDevices
                    tCommandName = LIST_WIRELESS_DEVICES
                Case DeviceDescriptionDataSet.Subsets.GSMInstall
                    tCommandName = GSM_INSTALLATION
                Case DeviceDescriptionDataSet.Subsets.GSMInstallCU
                    tCommandName = GSM_INSTALLATION_CU

                Case DeviceDescriptionDataSet.Subsets.DataProfileWPF
                    tCommandName = GetCommandNameWPF()
                Case DeviceDescriptionDataSet.Subsets.STSTokenIDLog
                    tCommandName = STSTOKENIDLOG
                Case Else
                    'Handled by CommandViewer
            End Select

            Return tCommandName
        End Get
    End Property

    ''' <summary>
    ''' Returns Nothing when CommandName is empty. Otherwise it hands the derived name to
    ''' CreateGUICommand, which runs its usual checks on it.
    ''' </summary>
    Public Function CreateSubsetBasedGUICommand(ByRef aMainFrame As dMAP110, Optional ByVal aCommandType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.ReadCmd) As GuiCmdBaseClass
        Dim tGuiCmdBaseClass As GuiCmdBaseClass = Nothing
        Dim tCommandName As String = CommandName
        If Not String.IsNullOrEmpty(tCommandName) Then
            tGuiCmdBaseClass = CreateGUICommand(aMainFrame, tCommandName, aCommandType)
        End If
        Return tGuiCmdBaseClass
    End Function

    ''' <summary>
    ''' False before any file has been read. After a read it compares the stored subset, which stays
    ''' zero when the format check failed or the file had no DD row.
    ''' </summary>
    Public Function CheckSubset(ByVal aSubset As DeviceDescriptionDataSet.Subsets) As Boolean
        If (m_ModelDataSet IsNot Nothing) Then
            Return (Me.m_Subset = aSubset)
        Else
            Return False
        End If
    End Function

    ''' <summary>
    ''' Reads the proprietary configuration field of the DD row. A value that is a hex string is
    ''' converted to ASCII text, and if the conversion fails the raw field value is returned. The
    ''' result is Nothing when no model, DD row or field exists.
    ''' </summary>
    Public ReadOnly Property ConfigID() As String
        Get
            Dim tResult As String = Nothing
            If m_ModelDataSet IsNot Nothing AndAlso m_ModelDataSet.SingletonDD IsNot Nothing Then
                Dim tConfigIDFieldRow As DeviceDescriptionDataSet.FieldsRow = m_ModelDataSet.SingletonDD.ProprietaryConfigIdField
                If tConfigIDFieldRow IsNot Nothing Then
                    tResult = tConfigIDFieldRow.FieldValue
                    If ExtString.IsHexString(tResult, False) Then
                        Dim tAsciiText As String = String.Empty
                        If ExtString.ConvertHexStreamToAsciiText(tResult, tAsciiText, 0, False, False, False) Then
                            tResult = tAsciiText
                        End If
                    End If
                End If
            End If
            Return tResult
        End Get
    End Property

    Public ReadOnly Property DeviceID() As String
        Get
            Dim tResult As String = Nothing
            If m_ModelDataSet IsNot Nothing AndAlso m_ModelDataSet.SingletonDD IsNot Nothing Then
                tResult = m_ModelDataSet.SingletonDD.DDID
            End If

            Return tResult
        End Get
    End Property

    ''' <summary>
    ''' The E355, IECO, Lanterel and Picasso tests all search this value by substring. It is Nothing
    ''' until a data set with a DD row is loaded.
    ''' </summary>
    Public ReadOnly Property DeviceModelID() As String
        Get
            Dim tResult As String = Nothing
            If m_ModelDataSet IsNot Nothing AndAlso m_ModelDataSet.SingletonDD IsNot Nothing Then
                tResult = m_ModelDataSet.SingletonDD.DDModelID
            End If

            Return tResult
        End Get
    End Property

    ''' <summary>
    ''' Nothing when no data set or DD row is loaded.
    ''' </summary>
    Public ReadOnly Property CalendarObject() As Calendar
        Get
            Dim tResult As Calendar = Nothing
            If m_ModelDataSet IsNot Nothing AndAlso m_ModelDataSet.SingletonDD IsNot Nothing Then
                tResult = m_ModelDataSet.SingletonDD.DDCalendarObject
            End If

            Return tResult
        End Get
    End Property

    Private Function GetCommandName() As String
        Dim tLogicalName As String = String.Empty

        ' Reached only through CommandName with a Log subset, which LoadXMLFile sets only when
        ' SingletonDD returned a row. That is why DDModelID is read here without a check.
        Dim tModelID As String = ModelDataSet.SingletonDD.DDModelID
        Dim tCommandName As String = String.Empty
        ' The logical name comes from the Objects row that FindByClassID(7, False) returns. With
        ' no such row the name stays empty, matches no key, and the command name is empty.
        ModelDataSet.Objects.BeginFind()
        Dim tSelectedRow As DeviceDescriptionDataSet.ObjectsRow = ModelDataSet.Objects.FindByClassID(7, False)
        ModelDataSet.Objects.EndFind()
        If tSelectedRow IsNot Nothing Then
            tLogicalName = tSelectedRow.ObjectLogicalName
        End If

        ' A special case checked before either map: a three-character model ID starting with "I"
        ' whose object has logical name LN_EVENTLOG opens as ANTITAMPERINGEVENTLOG instead of
        ' EVENTLOG. Example: model ID "IXY" gives the anti-tampering log, while "IXYZ" falls
        ' through to the map. CreateGUICommand reaches that name through its Select Case.
        If tLogicalName = LN_EVENTLOG AndAlso (tModelID.Length = 3) AndAlso (tModelID.Substring(0, 1) = "I") Then
            tCommandName = ANTITAMPERINGEVENTLOG
        Else
            ' IECO models use only the IECO map. A logical name missing from the chosen map yields
            ' an empty name, and CreateSubsetBasedGUICommand then returns Nothing.
            If Me.IsIECO Then
                If m_CommandMapperIECO.ContainsKey(tLogicalName) Then
                    tCommandName = m_CommandMapperIECO(tLogicalName)
                End If
            Else
                If m_CommandMapper.ContainsKey(tLogicalName) Then
                    tCommandName = m_CommandMapper(tLogicalName)
                End If
            End If
        End If

        Return tCommandName
    End Function
    ''' <summary>
    ''' True when the model ID contains one of three E360 type codes. With no model ID or no match,
    ''' the getter ends without a Return and yields the Boolean default, False.
    ''' </summary>
    Public ReadOnly Property IsIECO() As Boolean
        Get
            If DeviceModelID IsNot Nothing Then
                If DeviceModelID.Contains("E360M01") OrElse DeviceModelID.Contains("E360N01") OrElse DeviceModelID.Contains("E360P01") Then
                    Return True
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Same pattern as IsIECO with four codes: no match or no model ID gives False.
    ''' InitCommandMapper uses it to add the communication details log.
    ''' </summary>
    Public ReadOnly Property IsLanterel As Boolean
        Get
            If DeviceModelID IsNot Nothing Then
                If DeviceModelID.Contains("E360K01") OrElse DeviceModelID.Contains("E360L01") OrElse DeviceModelID.Contains("E360K02") OrElse DeviceModelID.Contains("E360L02") Then
                    Return True
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Returns the command of the first WPF-map key that names an object in the file. If several
    ''' keys match, the dictionary's enumeration order decides; if none match, the name is empty.
    ''' </summary>
    Private Function GetCommandNameWPF() As String

        Dim tModelID As String = ModelDataSet.SingletonDD.DDModelID
        Dim tCommandName As String = String.Empty
        Dim tLogicalName As String
        ModelDataSet.Objects.BeginFind()
        For Each tItem As KeyValuePair(Of String, String) In m_CommandMapperWPF
            tLogicalName = tItem.Key
            If ModelDataSet.Objects.FindByObjectLogicalName(tLogicalName, False) IsNot Nothing Then
                tCommandName = tItem.Value
                Exit For
            End If
        Next
        ModelDataSet.Objects.EndFind()

        Return tCommandName


    End Function

    ''' <summary>
    ''' Rebuilds the main and WPF maps on every call, and the IECO map only for IECO models. The
    ''' entries depend on DeviceModelID, so it must run after the data set changes. Dictionary.Add
    ''' throws on a repeated key, so each logical name is added once: for example "0100636100FF"
    ''' appears in three branches, but only one of them runs.
    ''' </summary>
    Private Sub InitCommandMapper()
        'Map command names to log command captions
        m_CommandMapper.Clear()
        m_CommandMapper.Add("0001180300FF", MULTIUTILITYPROFILE1)
        m_CommandMapper.Add("0002180300FF", MULTIUTILITYPROFILE2)
        m_CommandMapper.Add("0003180300FF", MULTIUTILITYPROFILE3)
        m_CommandMapper.Add("0004180300FF", MULTIUTILITYPROFILE4)
        m_CommandMapper.Add("0100638000FF", MAINQUALITYPROFILE)
        m_CommandMapper.Add("00006201007E", STOREDVALUE)
        m_CommandMapper.Add("00006202007E", STOREDVALUE)
        m_CommandMapper.Add("0000631100FF", TOKENTRANSFERLOG)
        m_CommandMapper.Add("0000636200FF", EVENTLOG)
        m_CommandMapper.Add("0000636202FF", BREAKEREVENTLOG)
        m_CommandMapper.Add("0000636203FF", MBUSEVENTLOGVADER)
        m_CommandMapper.Add("0000636209FF", EVENTLOGSECURITY)
        m_CommandMapper.Add("000063620BFF", EVENTLOGWATCHDOG)
        m_CommandMapper.Add("000063620CFF", EVENTLOGPARACHANGEVADER)
        m_CommandMapper.Add("000063620DFF", EVENTLOGCERTIFIEDPARACHANGEVADER)
        m_CommandMapper.Add("0000636210FF", PREPAYMENTEVENTLOG)
        m_CommandMapper.Add("0000636211FF", UTILITYDEFINEDEVENTLOG)
        ' E355 models get their own load-profile, midnight and stored-value commands. Here
        ' "0000620100FF" maps to STOREDVALUE_E355; otherwise it maps to STOREDVALUE, in addition
        ' to the two STOREDVALUE keys above.
        If (DeviceModelID IsNot Nothing) AndAlso (DeviceModelID.Contains(MessageCenter.GetMessage("IDS_METER_E355"))) Then
            m_CommandMapper.Add("0100630100FF", LOADPROFILE_E355) 'OBIS code = A-1:99.1
            m_CommandMapper.Add("0100630200FF", LOADPROFILE2_E355)  'OBIS code = A-1:99.2
            m_CommandMapper.Add("0100638100FF", MIDNIGHTPROFILE_E355)  'OBIS code = A-1:99.129
            m_CommandMapper.Add("0000636226FF", RippleTelegram_E355)
            m_CommandMapper.Add("0000620100FF", STOREDVALUE_E355)
        Else
            m_CommandMapper.Add("0100630100FF", LOADPROFILE)
            m_CommandMapper.Add("0100630200FF", LOADPROFILE2)
            m_CommandMapper.Add("0100638100FF", MIDNIGHTPROFILE)
            m_CommandMapper.Add("0000620100FF", STOREDVALUE)
        End If

        ' This maps to the ordinary event log; GetCommandName overrides it for three-character
        ' model IDs starting with "I".
        m_CommandMapper.Add(LN_EVENTLOG, EVENTLOG)

        m_CommandMapper.Add("0101636298FF", UNDERVOLTAGEL1LOG)
        m_CommandMapper.Add("0101636299FF", UNDERVOLTAGEL2LOG)
        m_CommandMapper.Add("010163629AFF", UNDERVOLTAGEL3LOG)
        m_CommandMapper.Add("010163629BFF", OVERVOLTAGEL1LOG)
        m_CommandMapper.Add("010163629CFF", OVERVOLTAGEL2LOG)
        m_CommandMapper.Add("010163629DFF", OVERVOLTAGEL3LOG)
        m_CommandMapper.Add("010163629EFF", PHASEFAILUREL1LOG)
        m_CommandMapper.Add("010163629FFF", PHASEFAILUREL2LOG)
        m_CommandMapper.Add("01016362A0FF", PHASEFAILUREL3LOG)
        m_CommandMapper.Add("01016362A5FF", LINETOLINEUNDERVOLTAGEL1L2LOG)
        m_CommandMapper.Add("01016362A6FF", LINETOLINEUNDERVOLTAGEL2L3LOG)
        m_CommandMapper.Add("01016362A7FF", LINETOLINEUNDERVOLTAGEL3L1LOG)
        m_CommandMapper.Add("01016362A8FF", LINETOLINEOVERVOLTAGEL1L2LOG)
        m_CommandMapper.Add("01016362A9FF", LINETOLINEOVERVOLTAGEL2L3LOG)
        m_CommandMapper.Add("01016362AAFF", LINETOLINEOVERVOLTAGEL3L1LOG)


        m_CommandMapper.Add("0105638000FF", QUALITYOFSUPPLYPICASSO)


        m_CommandMapper.Add("000063620AFF", FIRMWAREUPDATELOGPICASSO)
        m_CommandMapper.Add("0000636217FF", METERCOVEROPENPICASSO)

        m_CommandMapper.Add("0000636218FF", MAGNECTICTAMPER)

        m_CommandMapper.Add("000063621EFF", QUALITYOFSUPPLYLOGPICASSO)
        m_CommandMapper.Add("000063621AFF", VOLTAGEDIPSWELLLOGPICASSO)
        m_CommandMapper.Add("000063621DFF", VOLTAGEINTERRUPTIONLOGPICASSO)
        m_CommandMapper.Add("0000636223FF", RVCLOGPICASSO)

        'To handle Picasso and its variants with single dictionary 
        'mapping from a logical name to command name
        If IsPicasso Then

            ' The Picasso test comes first, so a model ID containing both "E360" and the E355
            ' message text gets the Picasso entries. Picasso maps "0100630E00FF" to the
            ' power-quality profile, the last branch maps it to the VADER voltage-quality profile,
            ' and E355 leaves it out.
            m_CommandMapper.Add("0100630E00FF", POWERQUALTIYPROFILEPICASSO)

            m_CommandMapper.Add("0100636100FF", POWERFAILURELOGPICASSO)
            m_CommandMapper.Add("0000636201FF", FRAUDDETECTIONLOGPICASSO)
            m_CommandMapper.Add("0000636205FF", REMOTECOMMUNICATIONLOGPICASSO)
            m_CommandMapper.Add("000063620EFF", METERINGPOINTACCESSLOGPICASSO)

            m_CommandMapper.Add("0000636208FF", VOLTAGEQUALITYLOGPICASSO)
            m_CommandMapper.Add("0000636212FF", EVENTLOGOUTPUTCONTROLPICASSO)
            m_CommandMapper.Add("0000636204FF", POWERQUALITYLOGPICASSO)
            m_CommandMapper.Add("0000630100FF", SIGNALSTRENGTHLOGPICASSO)

        ElseIf (DeviceModelID IsNot Nothing) AndAlso (DeviceModelID.Contains(MessageCenter.GetMessage("IDS_METER_E355"))) Then

            ' E355 models use the E36C variants of the communication and metering-point logs,
            ' which CreateGUICommand sends to GuiCmdReadProfileBufferE355 through its
            ' m_CommandMapper branch. They also use the load-control name for "0000636212FF".
            m_CommandMapper.Add("0100636100FF", POWERFAILURELOGPICASSO)
            m_CommandMapper.Add("0000636201FF", FRAUDDETECTIONLOGPICASSO)
            m_CommandMapper.Add("0000636205FF", REMOTECOMMUNICATIONLOGPICASSOE36C)
            m_CommandMapper.Add("000063620EFF", METERINGPOINTACCESSLOGPICASSOE36C)

            m_CommandMapper.Add("0000636208FF", VOLTAGEQUALITYLOGPICASSO)
            m_CommandMapper.Add("0000636212FF", EVENTLOGLOADCONTROL)
            m_CommandMapper.Add("0000636204FF", POWERQUALITYLOGPICASSO)
            m_CommandMapper.Add("0000630100FF", SIGNALSTRENGTHLOGPICASSOE355)
        Else
            ' Default branch, also taken before any file is loaded. Only this branch maps
            ' "0000630101FF", to the watchdog statistics profile.
            m_CommandMapper.Add("0100636100FF", EVENTLOGPOWERLOSSESVADER)
            m_CommandMapper.Add("0000636201FF", FRAUDDETECTIONLOGVADER)
            m_CommandMapper.Add("0000636205FF", REMOTECOMMUNICATIONLOGVADER)
            m_CommandMapper.Add("000063620EFF", METERINGPOINTACCESSLOG)

            m_CommandMapper.Add("0000636208FF", VOLTAGEQUALITYLOGVADER)
            m_CommandMapper.Add("0100630E00FF", VOLTAGEQUALITYPROFILEVADER)
            m_CommandMapper.Add("0000636212FF", EVENTLOGOUTPUTCONTROL)
            m_CommandMapper.Add("0000636204FF", POWERQUALITYLOGVADER)
            m_CommandMapper.Add("0000630100FF", SIGNALSTRENGTHLOGVADER)
            m_CommandMapper.Add("0000630101FF", WATCHDOGSTATISTICSPROFILEVADER)
        End If

        ' The WPF map always holds eight keys; only the instantaneous and per-rate entries change
        ' with the E355 test.
        m_CommandMapperWPF.Clear()
        m_CommandMapperWPF.Add("0100010800FF", ENERGYTOTALSWPF)
        If (DeviceModelID IsNot Nothing) AndAlso (DeviceModelID.Contains(MessageCenter.GetMessage("IDS_METER_E355"))) Then
            m_CommandMapperWPF.Add("0100200700FF", INSTANTANEOUSWPFE355)
            m_CommandMapperWPF.Add("0100010801FF", ENERGYRATEWPF)
        Else
            m_CommandMapperWPF.Add("0100200700FF", INSTANTANEOUSWPF)
            m_CommandMapperWPF.Add("0100010801FF", ENERGYWPF)
        End If
        m_CommandMapperWPF.Add("0100010600FF", PMAXSWPF)
        m_CommandMapperWPF.Add("0100010500FF", PMAXCUMSWPF)
        m_CommandMapperWPF.Add("01000D0500FF", POWERFACTORSWPF)
        m_CommandMapperWPF.Add("0000600800FF", OPERATINGTIMESWPF)
        m_CommandMapperWPF.Add("0001180201FF", MULTIUTILITYREGISTERSWPF)


        ' Lanterel models are also Picasso, and the Picasso branch does not add 0000636206FF, so
        ' this Add cannot collide with a key added earlier.
        If IsLanterel Then
            m_CommandMapper.Add("0000636206FF", REMOTECOMMUNICATIONDETAILSLOGPICASSO)
        End If

        ' GetCommandName consults this map instead of m_CommandMapper whenever IsIECO is true. Its
        ' keys overlap m_CommandMapper's with different command names: for example "0000636200FF"
        ' gives STANDARDEVENTLOG here and EVENTLOG there.
        If Me.IsIECO Then
            m_CommandMapperIECO.Clear()
            m_CommandMapperIECO.Add("0000636200FF", STANDARDEVENTLOG)
            m_CommandMapperIECO.Add("0000636203FF", IMPORTCONTRACTPOWEREVENTLOG)
            m_CommandMapperIECO.Add("0000636204FF", FIRMWAREUPDATEEVENTLOG)
            m_CommandMapperIECO.Add("0000636208FF", SYNCHRONIZATIONEVENTLOG)
            m_CommandMapperIECO.Add("0000636202FF", DISCONNECTCONTROLEVENTLOG)
            m_CommandMapperIECO.Add("0000636209FF", POWERQUALITYEVENTLOG)
            m_CommandMapperIECO.Add("000063621AFF", VOLTAGESDIPSANDSWELLEVENTLOG)
            m_CommandMapperIECO.Add("0000636201FF", FRAUDDETECTIONEVENTLOG)
            m_CommandMapperIECO.Add("0000636206FF", DEMANDMANAGEMENTEVENTLOG)
            m_CommandMapperIECO.Add("0000636207FF", COMMONFREQUENCYOCCURRENCEEVENTLOG)
            m_CommandMapperIECO.Add("000063620BFF", CORRECTSECURITYOPERATIONSEVENTLOG)
            m_CommandMapperIECO.Add("000063620CFF", FAILEDSECURITYOPERATIONSEVENTLOG)
            m_CommandMapperIECO.Add("000015000BFF", CURRENTBILLINGPROFILE)
            m_CommandMapperIECO.Add("0000620200FF", DAILYBILLINGDATAPROFILE)
            m_CommandMapperIECO.Add("0000620100FF", MONTHLYBILLINGDATAPROFILE)
        End If

    End Sub
    ''' <summary>
    ''' Matches "E660" or "E360" anywhere in the model ID, not only at the start, and is False when
    ''' there is no model ID.
    ''' </summary>
    Public ReadOnly Property IsPicasso() As Boolean
        Get
            ' "E360" also matches every IECO and Lanterel model ID, so those devices count as
            ' Picasso too. They take the Picasso branch of InitCommandMapper and the Picasso
            ' calendar command name.
            If DeviceModelID IsNot Nothing AndAlso (DeviceModelID.Contains("E660") OrElse DeviceModelID.Contains("E360")) Then
                Return True
            End If
            Return False
        End Get
    End Property

#End Region

End Class
