Imports NORLANIA.MAP.Licensing

''' <summary>The start: the main window through the program's own path, and the rules it rests on.</summary>
<Collection("Main window")>
Public Class StartTests

    <Fact>
    Public Sub MainWindowStartsWithoutLicenceAndShowsTheSeriesTreeOnceAGroupIsSet()
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                ' No licence: the program says so and goes on for an unlicensed user.
                Assert.Contains(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.Resources.IDS_LIC_NOT_REGISTERED, watcher.Messages)
                Assert.Equal(LicenseClass.UserGroups.NoUserGroup, main.License.UserGroup)
                Assert.False(main.SaveDocumentAllowed)

                SetUserGroup(main, LicenseClass.UserGroups.Professional)

                Dim series As List(Of String) = main.cboDeviceSerieSelection.Items.Cast(Of Object)().
                    Select(Function(o) CStr(CType(o, DataRowView)("Name"))).ToList()
                Assert.Contains("DlmsMeters", series)
                Assert.Contains("IecMeters", series)
                Dim commands As List(Of String) = TreeNodes(main).Where(Function(n) n.IsExecutable).Select(Function(n) n.CommandName).ToList()
                Assert.Contains("Identification", commands)
                Assert.Contains("DemandThreshold", commands)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

End Class
