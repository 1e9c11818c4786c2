Imports NORLANIA.dMAP110.Server
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing

''' <summary>
''' WPF feature commands P-Z: from the main window they read the meter's objects as a
''' device description, choose their feature as their code says, and end where the WPF view would
''' open, with the error in the command log; the program goes on.
''' </summary>
<Collection("Main window")>
Public Class WpfFeaturesPZTests

    Private Const NO_WPF As String = "WPF is not available under Mono"

    Private Shared Function Meter(ByVal aMain As dMAP110) As SimulatedMeter
        Return CType(aMain.BlCommandManager, BlController).Meter
    End Function

    <Fact>
    Public Sub AFeatureCommandFromTheTreeEndsInItsErrorInTheLogAndTheProgramGoesOn()
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                Assert.NotNull(TreeNodes(main).FirstOrDefault(Function(n) n.Text = "Read relay state"))

                Dim log As String = RunCommand(main, "RelayState", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("Relay state could not be read.", log)
                Assert.Contains(NO_WPF, log)
                Assert.Contains("(RelayStateFeature)", log)

                ' The command that is no partial of the main window (dMAP110.DebugBlock.vb).
                Assert.Contains("(MaximumDemandSupervisionFeature)", RunCommand(main, "MaximumDemandSupervision", GuiCmdBase.CommandTypes.WriteCmd))

                ' A feature looked up by name in a device library that is not there ends in an
                ' error too.
                Assert.Contains("PPP setup could not be written.", RunCommand(main, "PPPSetupFeature", GuiCmdBase.CommandTypes.WriteCmd))

                ' The program goes on: the next command reads the meter.
                Assert.Contains("MTR-4711", RunCommand(main, "Identification", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.True(main.Visible)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheFeatureIsChosenByTheMetersModel()
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' The seeded meter (model D12) gets the first feature of each command.
                Assert.Contains("(PasswordFeature)", RunCommand(main, "Password", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.Contains("(ClockFeature)", RunCommand(main, "TimeDateWPF", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.Contains("(SMSConfigurationFeature)", RunCommand(main, "SMSConfiguration", GuiCmdBase.CommandTypes.ReadCmd))

                ' Two exact V8 models come before the "V83" prefix.
                Meter(main).ModelId = "V830404"
                Assert.Contains("(PrimaryDataAdaptationFeatureV2)", RunCommand(main, "PDA_E570", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.Contains("(PasswordFeatureV2)", RunCommand(main, "Password", GuiCmdBase.CommandTypes.ReadCmd))
                Meter(main).ModelId = "V830505"
                Assert.Contains("(PrimaryDataAdaptationFeatureV3)", RunCommand(main, "PDA_E570", GuiCmdBase.CommandTypes.ReadCmd))

                Meter(main).ModelId = "E360G04"
                Assert.Contains("(ClockDayLightFeature)", RunCommand(main, "TimeDateWPF", GuiCmdBase.CommandTypes.ReadCmd))
                Meter(main).ModelId = "T23"
                Assert.Contains("(SMSConfigurationFeature_T2x)", RunCommand(main, "SMSConfiguration", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub PowerSupervisionRunsOnlyWhenTheModelEnablesIt()
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' The seeded meter has the supervision setup switched off: the command refuses
                ' before any feature is built.
                Dim log As String = RunCommand(main, "PowerSupervisionMonitor", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("Power supervision monitor could not be read.", log)
                Assert.Contains("Power_Supervision_Setup_Enabled", log)

                ' Only the exact "True" enables it; then the feature is looked up (no device
                ' library here, so it ends in an error of its own).
                Meter(main).SetValue("PowerSupervisionMonitor", "POWER_SUPERVISION_SETUP_ENABLED", "true")
                Assert.Contains("Power_Supervision_Setup_Enabled", RunCommand(main, "PowerSupervisionMonitor", GuiCmdBase.CommandTypes.ReadCmd))
                Meter(main).SetValue("PowerSupervisionMonitor", "POWER_SUPERVISION_SETUP_ENABLED", "True")
                log = RunCommand(main, "PowerSupervisionMonitor", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("Power supervision monitor could not be read.", log)
                Assert.DoesNotContain("Power_Supervision_Setup_Enabled", log)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheFeaturesLookedUpByNameAreFoundAndEachTreeCommandEndsAtTheWpfBoundary()
        ' Tree item of each command (A-Z) and the feature class its code looks up by name (or, for
        ' the image transfers, creates).
        Dim features As New Dictionary(Of String, String) From {
            {"DLMS_ReadCmd_BillingDataProfile", "StoredBillingValuesProfileFeature"},
            {"DLMS_ReadCmd_ClientSecuritySettings", "DefinitionAccessRoleFeatureV1"},
            {"DLMS_WriteCmd_ClientSecuritySettings", "DefinitionAccessRoleFeatureV1"},
            {"DLMS_ReadCmd_CoordinatedAndOffsets", "AstronomicalEventFeature"},
            {"DLMS_WriteCmd_CoordinatedAndOffsets", "AstronomicalEventFeature"},
            {"DLMS_ReadCmd_CurrentUnbalanceMonitorThresholds", "CurrentUnbalanceMonitoringFeature"},
            {"DLMS_WriteCmd_CurrentUnbalanceMonitorThresholds", "CurrentUnbalanceMonitoringFeature"},
            {"DLMS_ReadCmd_DailySnapshotProfile", "DailySnapshotFeature"},
            {"DLMS_ReadCmd_DisableTerminalCoverOpening", "DisableTerminalCoverOpeningFeature"},
            {"DLMS_WriteCmd_DisableTerminalCoverOpening", "DisableTerminalCoverOpeningFeature"},
            {"DLMS_ReadCmd_HourlySnapshotProfile", "HourlySnapshotFeature"},
            {"DLMS_ReadCmd_IntegrationPeriodPicasso", "IntegrationPeriodFeatureV2"},
            {"DLMS_ReadCmd_LoadProfileWPF", "GeneralValuesProfileFeature"},
            {"DLMS_ReadCmd_MonthlySnapshotProfile", "MonthlySnapshotFeature"},
            {"DLMS_ReadCmd_PDA_E360", "NetworkCTVTFeatureV2"},
            {"DLMS_WriteCmd_PDA_E360", "NetworkCTVTFeatureV2"},
            {"DLMS_ReadCmd_QoSFrequencyMonitoringThresholds", "QoSFrequencyMonitoringFeature"},
            {"DLMS_WriteCmd_QoSFrequencyMonitoringThresholds", "QoSFrequencyMonitoringFeature"},
            {"DLMS_ReadCmd_QoSInstantaneousValues", "QoSInstantaneousValuesFeature"},
            {"DLMS_ReadCmd_STSTokenID", "STSTokenIDFeature"},
            {"DLMS_ReadCmd_TransceiverConfiguration", "TransceiverConfigurationFeature"},
            {"DLMS_WriteCmd_TransceiverConfiguration", "TransceiverConfigurationFeature"},
            {"DLMS_ReadCmd_VoltageMonitorThresholds", "QoSVoltageMonitoringFeature"},
            {"DLMS_WriteCmd_VoltageMonitorThresholds", "QoSVoltageMonitoringFeature"},
            {"DLMS_ReadCmd_VoltageUnbalanceMonitorThresholds", "VoltageUnbalanceMonitoringFeature"},
            {"DLMS_WriteCmd_VoltageUnbalanceMonitorThresholds", "VoltageUnbalanceMonitoringFeature"},
            {"DLMS_WriteCmd_ReactivePulseConstant", "ReactivePulseConstantFeature"},
            {"DLMS_ReadCmd_IoTTechnologySelection", "IoTTechnologySelectionSchedulerFeature"},
            {"DLMS_ReadCmd_VoltageQualityIndicationFeature", "VoltageQualityIndicationFeature"},
            {"DLMS_WriteCmd_ImageTransferBulkPicasso", "ImageTransferBulkPicassoFeature"},
            {"DLMS_WriteCmd_ImageTransferBulkPicassoV1", "ImageTransferBulkPicassoFeatureV1"},
            {"DLMS_WriteCmd_ImageTransferPicasso", "ImageTransferPicassoFeature"},
            {"DLMS_WriteCmd_ImageTransferPicassoE355", "ImageTransferPicassoE355Feature"},
            {"DLMS_WriteCmd_ImageTransferVader", "ImageTransferVaderFeature"}}
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                Dim nodes = TreeNodes(main)
                ' The bulk image transfer (V1) is for E360 models only: the D12 refuses it. The
                ' image transfers start from the tree without an image file chosen yet.
                Dim bulkV1 = nodes.First(Function(n) n.Name = "DLMS_WriteCmd_ImageTransferBulkPicassoV1")
                Assert.Contains("(ER23)", RunCommand(main, bulkV1.CommandName, bulkV1.CommandType, bulkV1.CommandProtocol))
                Global.NORLANIA.dMAP110.Client.Forms.My.MySettings.Default.Tool_FirmwareFileSelection = String.Empty
                For Each feature In features
                    ' The IoT technology selection names a feature for E360 models only; the
                    ' voltage quality indication's feature is in the E360 device library.
                    If feature.Value = "IoTTechnologySelectionSchedulerFeature" Then Meter(main).ModelId = "E360M01"
                    Dim node = nodes.First(Function(n) n.Name = feature.Key)
                    Dim log As String = RunCommand(main, node.CommandName, node.CommandType, node.CommandProtocol)
                    Assert.Contains(NO_WPF & ": the control of feature '" & node.Text & "' (" & feature.Value & ")", log)
                    Assert.DoesNotContain("Object reference", log)
                Next
                ' Time of use (IEC) and display list (IEC) reach their features with the meter's fields.
                Assert.Contains("(IECTOUModelFeature)", RunCommand(main, "IECTimeOfUse", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.Contains("(IECDisplayListDataGridFeature)", RunCommand(main, "DisplayList", GuiCmdBase.CommandTypes.WriteCmd, DeviceCommunicationDataSet.SessionProtocolNames.IEC))

                ' The program goes on: the next command reads the meter.
                Assert.Contains("MTR-4711", RunCommand(main, "Identification", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

End Class
