Imports System.IO
Imports NORLANIA.dMAP110.Client
Imports NORLANIA.MAP.Licensing

''' <summary>The rules the start rests on: command classes, texts, group rights.</summary>
<Collection("Main window")>
Public Class StartRulesTests

    ''' <summary>
    ''' Builds the path from the temp folder and a new GUID in "N" format (32 hex digits, no
    ''' dashes), so each call gets its own file; the caller deletes it once its asserts are done.
    ''' </summary>
    Private Shared Function WriteTemp(ByVal aXml As String) As String
        Dim lFile As String = Path.Combine(Path.GetTempPath(), Guid.NewGuid().ToString("N") & ".xml")
        File.WriteAllText(lFile, aXml)
        Return lFile
    End Function

    <Fact>
    Public Sub GetCommandClassUsesTheClassElementsAndFallsBackToTheSimpleCommands()
        ' Three command shapes: Plain has no Class element at all, Untyped has one Class without a
        ' Type and one typed Read, and Typed has only a Class typed Write.
        Dim lFile As String = WriteTemp(
            "<Commands>" &
            "<Plain/>" &
            "<Untyped><Class>TimeDate</Class><Class Type=""Read"">ReadTimeDate</Class></Untyped>" &
            "<Typed><Class Type=""Write"">TariffTable</Class></Typed>" &
            "</Commands>")
        Dim lCommands As New Commands()
        lCommands.LoadXMLFile(lFile)

        ' Without any Class element the class falls back by command type: a read gives ReadSimple,
        ' a write and an execute both give WriteSimple, and type None returns the command name
        ' itself.
        Assert.Equal("ReadSimple", lCommands.GetCommandClass("Plain", GuiCmdBase.CommandTypes.ReadCmd))
        Assert.Equal("WriteSimple", lCommands.GetCommandClass("Plain", GuiCmdBase.CommandTypes.WriteCmd))
        Assert.Equal("WriteSimple", lCommands.GetCommandClass("Plain", GuiCmdBase.CommandTypes.ExecuteCmd))
        Assert.Equal("Plain", lCommands.GetCommandClass("Plain", GuiCmdBase.CommandTypes.None))
        ' An untyped Class element wins over the typed ones.
        Assert.Equal("TimeDate", lCommands.GetCommandClass("Untyped", GuiCmdBase.CommandTypes.ReadCmd))
        ' A typed Class answers only its own type: Typed gives TariffTable for a write, while a
        ' read finds no matching element and falls back to ReadSimple as Plain does.
        Assert.Equal("TariffTable", lCommands.GetCommandClass("Typed", GuiCmdBase.CommandTypes.WriteCmd))
        Assert.Equal("ReadSimple", lCommands.GetCommandClass("Typed", GuiCmdBase.CommandTypes.ReadCmd))
        File.Delete(lFile)
    End Sub

    <Fact>
    Public Sub TranslationPicksTheTextOfTheCommandTypeAndFillsItsTags()
        ' The file holds a key-value table, and for command Limit a tree text, one untyped and one
        ' Write-typed OutputText with a %MyValue tag, and a dialog with two numbered pre-labels.
        Dim lFile As String = WriteTemp(
            "<Translation>" &
            "<KeyValues><Table Name=""EnDisabled""><Item Key=""0"" Value=""Disabled""/><Item Key=""1"" Value=""Enabled""/></Table></KeyValues>" &
            "<Commands><Limit TreeText=""Demand limit"">" &
            "<OutputText>Limit %MyValue W</OutputText>" &
            "<OutputText Type=""Write"">Limit set to %MyValue W</OutputText>" &
            "<Dialog Title=""Limit""><PreLabel Nr=""1"">First</PreLabel><PreLabel Nr=""2"">Second</PreLabel></Dialog>" &
            "</Limit></Commands>" &
            "</Translation>")
        Dim lTranslation As New Translation()
        ' The second path names a device mapping file that the test never creates; the asserts
        ' below show the translation file is still used on its own.
        lTranslation.LoadXMLFiles(lFile, Path.Combine(Path.GetTempPath(), "no-device-mapping.xml"))
        ' The collection holds tag name and value in turn: "MyValue" followed by "12500", which
        ' replaces each %MyValue in the chosen text.
        Dim lValues As New Collection From {"MyValue", "12500"}

        ' For WriteCmd the Write-typed text is chosen: "Limit set to %MyValue W" becomes "Limit
        ' set to 12500 W"; a read has no typed text, so the untyped one gives "Limit 12500 W".
        Assert.Equal("Limit set to 12500 W", lTranslation.GetCommandText("Limit", GuiCmdBase.CommandTypes.WriteCmd, "OutputText", Nothing, lValues))
        Assert.Equal("Limit 12500 W", lTranslation.GetCommandText("Limit", GuiCmdBase.CommandTypes.ReadCmd, "OutputText", Nothing, lValues))
        ' A known command takes its TreeText attribute in place of the label; an unknown one keeps
        ' the label passed in.
        Assert.Equal("Demand limit", lTranslation.TranslateTreeText(GuiCmdBase.CommandTypes.ReadCmd, "Limit", "label"))
        Assert.Equal("label", lTranslation.TranslateTreeText(GuiCmdBase.CommandTypes.ReadCmd, "Unknown", "label"))
        ' The third argument is the attribute condition, so Nr="2" picks "Second"; for an element
        ' that is missing, the next assert shows the same argument is returned unchanged.
        Assert.Equal("Second", lTranslation.GetDialogInfo("Commands/Limit/Dialog", "PreLabel", "Nr=""2"""))
        Assert.Equal("fallback", lTranslation.GetDialogInfo("Commands/Limit/Dialog", "Missing", "fallback"))
        ' Items are looked up by their Key string, so "1" yields the KeyValueItem whose Value is
        ' "Enabled".
        Dim lItems As Collection = lTranslation.GetKeyValuesCollection("EnDisabled")
        Assert.Equal("Enabled", CType(lItems("1"), KeyValueItem).Value)
        File.Delete(lFile)
    End Sub

    <Fact>
    Public Sub GroupRightsFollowTheUserGroup()
        ' The watcher answers the licence message box that the window shows while it starts.
        Using watcher As New ModalFormWatcher()
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                ' Professional holds every one of the four rights checked here.
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                Assert.True(main.SaveDocumentAllowed)
                Assert.True(main.SwitchUserGroupAllowed)
                Assert.True(main.ContinuousCommandExecutionAllowed)
                Assert.True(main.ManufacturerClientAllowed)

                ' Reader may still save, but may neither switch the user group nor use the
                ' manufacturer client.
                SetUserGroup(main, LicenseClass.UserGroups.Reader)
                Assert.True(main.SaveDocumentAllowed)
                Assert.False(main.SwitchUserGroupAllowed)
                Assert.False(main.ManufacturerClientAllowed)

                ' Demo loses the device-specific trees.
                SetUserGroup(main, LicenseClass.UserGroups.Demo)
                Assert.False(main.DeviceSpecificTreesAllowed)

                ' A group that the user group table disables can't be set.
                Assert.False(main.License.SetUserGroup(LicenseClass.UserGroups.SalesSupport))
                Assert.Equal(LicenseClass.UserGroups.Demo, main.License.UserGroup)
            Finally
                ' Closing in Finally runs even when an assert fails, so the next test in the "Main
                ' window" collection does not find this window still open.
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

End Class
