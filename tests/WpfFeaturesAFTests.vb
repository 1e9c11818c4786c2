Imports NORLANIA.dMAP110.Server
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing

''' <summary>
''' WPF feature commands A-F: from the main window they read the meter's objects as a
''' device description, choose their feature as their code says, and end where the WPF view would
''' open, with the error in the command log; the program goes on.
''' </summary>
<Collection("Main window")>
Public Class WpfFeaturesAFTests

    Private Const NO_WPF As String = "WPF is not available under Mono"

    Private Shared Function Run(ByVal aMain As dMAP110, ByVal aCommand As String, ByVal aType As GuiCmdBase.CommandTypes) As String
        Dim before As Integer = aMain.rtbCommandLog.TextLength
        aMain.ExecuteCommand(aCommand, DeviceCommunicationDataSet.SessionProtocolNames.DLMS, aType)
        Application.DoEvents()
        Return aMain.rtbCommandLog.Text.Substring(before)
    End Function

    Private Shared Function Meter(ByVal aMain As dMAP110) As SimulatedMeter
        Return CType(aMain.BlCommandManager, BlController).Meter
    End Function

    <Fact>
    Public Sub AFeatureCommandFromTheTreeEndsInItsErrorInTheLogAndTheProgramGoesOn()
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                Dim node = TreeNodes(main).FirstOrDefault(Function(n) n.Text = "Read battery data")
                Assert.NotNull(node)

                Dim log As String = Run(main, "BatteryData", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("Battery data could not be read.", log)
                Assert.Contains(NO_WPF, log)
                Assert.Contains("(BatteryDataFeature)", log)

                ' A command whose feature is looked up by name in a library that is not there
                ' ends in an error too.
                Assert.Contains("Fuse supervision could not be written.", Run(main, "FuseSupervision", GuiCmdBase.CommandTypes.WriteCmd))

                ' Commands that execute or write (or read and write) read the meter before their
                ' feature as the tree starts them.
                Assert.Contains(NO_WPF, Run(main, "ActivateNormalMode", GuiCmdBase.CommandTypes.ExecuteCmd))
                Assert.Contains(NO_WPF, Run(main, "ActivatePassiveTariff", GuiCmdBase.CommandTypes.WriteCmd))
                Assert.Contains(NO_WPF, Run(main, "EnableWirelessInstallation", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.Contains(NO_WPF, Run(main, "EnableWirelessInstallation", GuiCmdBase.CommandTypes.WriteCmd))

                ' The program goes on: the next command reads the meter.
                Assert.Contains("MTR-4711", Run(main, "Identification", GuiCmdBase.CommandTypes.ReadCmd))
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
                Assert.Contains("(DisconnectorArbitratorFeature)", Run(main, "DisconnectorArbitrator", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.Contains("(DisconnectorStateFeature)", Run(main, "DisconnectorState", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.Contains("(CapturePeriodsFeature)", Run(main, "CapturePeriodsWPF", GuiCmdBase.CommandTypes.ReadCmd))

                Meter(main).ModelId = "V750205"
                Assert.Contains("(DisconnectorArbitratorFeatureV2)", Run(main, "DisconnectorArbitrator", GuiCmdBase.CommandTypes.ReadCmd))
                Meter(main).ModelId = "E360G04"
                Assert.Contains("(DisconnectorStateFeatureV1)", Run(main, "DisconnectorState", GuiCmdBase.CommandTypes.ReadCmd))
                ' Vader firmware (E355) reads its capture periods with the _V feature.
                Meter(main).ModelId = "E355A01"
                Assert.Contains("(CapturePeriodsFeature_V)", Run(main, "CapturePeriodsWPF", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

End Class
