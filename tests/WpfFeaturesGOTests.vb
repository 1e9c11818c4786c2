Imports NORLANIA.dMAP110.Server
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Licensing

''' <summary>
''' WPF feature commands G-O: from the main window they read the meter's objects (as a
''' device description, or with XML for the IEC value collections), choose their feature as their
''' code says, and end where the WPF view would open, with the error in the command log; the
''' program goes on.
''' </summary>
<Collection("Main window")>
Public Class WpfFeaturesGOTests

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
                Dim node = TreeNodes(main).FirstOrDefault(Function(n) n.Text = "Read IP address")
                Assert.NotNull(node)
                Assert.Equal("Device features (G-O)", node.Parent.Text)

                Dim log As String = RunCommand(main, node.CommandName, node.CommandType, node.CommandProtocol)
                Assert.Contains("IP address could not be read.", log)
                Assert.Contains(NO_WPF, log)
                Assert.Contains("(IPAddressFeature)", log)

                ' An IEC value collection reads with XML and ends in its error text.
                Assert.Contains("Identification number (IEC) could not be read.", RunCommand(main, "IECIdentificationNumber", GuiCmdBase.CommandTypes.ReadCmd, DeviceCommunicationDataSet.SessionProtocolNames.IEC))
                ' A continuous read reads the meter before its feature.
                Assert.Contains(NO_WPF, RunCommand(main, "ListOfWirelessDevices", GuiCmdBase.CommandTypes.ReadCmd))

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
                Assert.Contains("(LoadControlCmdFeature)", RunCommand(main, "LoadControlCmd", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.Contains("(IntegrationPeriodFeature)", RunCommand(main, "IntegrationPeriodWPF", GuiCmdBase.CommandTypes.ReadCmd))

                ' E355 model 1 from version 2 on, and model 2, get the V2 load-control feature;
                ' E355 (Vader) reads its integration period with the _V feature.
                Meter(main).ModelId = "E355A01"
                Assert.Contains("(LoadControlCmdFeature)", RunCommand(main, "LoadControlCmd", GuiCmdBase.CommandTypes.ReadCmd))
                Assert.Contains("(IntegrationPeriodFeature_V)", RunCommand(main, "IntegrationPeriodWPF", GuiCmdBase.CommandTypes.ReadCmd))
                Meter(main).ModelId = "E355A02"
                Assert.Contains("(LoadControlCmdFeatureV2)", RunCommand(main, "LoadControlCmd", GuiCmdBase.CommandTypes.ReadCmd))
                Meter(main).ModelId = "E355B01"
                Assert.Contains("(LoadControlCmdFeatureV2)", RunCommand(main, "LoadControlCmd", GuiCmdBase.CommandTypes.ReadCmd))
                ' E360 reads its integration period with the feature of its device library.
                Meter(main).ModelId = "E360M01"
                Assert.Contains("(IntegrationPeriodFeature)", RunCommand(main, "IntegrationPeriodPicasso", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub TheLoadControlStateIsRefusedOnAnE355AWhoseSixthConfigurationSegmentIs6()
        Using watcher As New ModalFormWatcher(Function(f) False)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                Meter(main).ModelId = "E355A06"
                Meter(main).ConfigId = "1.2.3.4.5.[ 6 ]"
                Dim log As String = RunCommand(main, "LoadControlState_1", GuiCmdBase.CommandTypes.ReadCmd)
                Assert.Contains("No device", log)
                Assert.DoesNotContain(NO_WPF, log)

                ' Another segment, or another model, reaches the feature.
                Meter(main).ConfigId = "1.2.3.4.5.0"
                Assert.Contains("(LoadControlStateFeatureV2)", RunCommand(main, "LoadControlState_1", GuiCmdBase.CommandTypes.ReadCmd))
                Meter(main).ModelId = "E355B06"
                Meter(main).ConfigId = "1.2.3.4.5.6"
                Assert.Contains("(LoadControlStateFeatureV2)", RunCommand(main, "LoadControlState_1", GuiCmdBase.CommandTypes.ReadCmd))
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

End Class
