Imports System.IO
Imports System.Xml
Imports DocumentFormat.OpenXml
Imports DocumentFormat.OpenXml.Packaging
Imports DocumentFormat.OpenXml.Spreadsheet
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Licensing

''' <summary>
''' The command tree editor: opened from the tree's menu "UserCmdTrees", which follows the
''' licence (developer mode = UseExpertConfigurationAllowed), so every test sets the user group
''' NORLANIADevelopment by its own call first.
''' </summary>
<Collection("Main window")>
Public Class CommandTreeEditorTests

    ''' <summary>
    ''' Ordered answers tried by Answer for each modal form. WithEditor puts its opener in front,
    ''' and tests append others. xUnit creates a new instance per test, so the list starts empty in
    ''' each test.
    ''' </summary>
    Private ReadOnly m_Answers As New List(Of Func(Of Form, Boolean))

    Private Function Answer(ByVal f As Form) As Boolean
        ' ToList iterates a copy, so answers added or removed while a form is being answered do
        ' not break the loop.
        For Each a In m_Answers.ToList()
            ' The first answer that claims the form wins, and the rest are not tried for it.
            If a(f) Then Return True
        Next
        Return False
    End Function

    ''' <summary>Starts the main window with the development group, as its licence would.</summary>
    Private Function StartAsDeveloper(ByVal aWatcher As ModalFormWatcher) As dMAP110
        ' The group is set after the window starts, so the editor's menu item follows the
        ' development licence.
        Dim main As dMAP110 = StartMainWindow(aWatcher)
        SetUserGroup(main, LicenseClass.UserGroups.NORLANIADevelopment)
        Return main
    End Function

    ''' <summary>
    ''' Opens the editor through the tree's menu item and runs aAction on it inside its modal loop,
    ''' then closes it; an exception of aAction is rethrown here.
    ''' </summary>
    Private Sub WithEditor(ByVal main As dMAP110, ByVal aAction As Action(Of dMAP110CommandTreeEditor))
        ' failure and ran are captured by the posted action and read only after the click below
        ' returns, once the editor has closed.
        Dim failure As Exception = Nothing
        Dim ran As Boolean = False
        Dim opener As Func(Of Form, Boolean) =
            Function(f)
                Dim editor As dMAP110CommandTreeEditor = TryCast(f, dMAP110CommandTreeEditor)
                If editor Is Nothing Then Return False
                ' BeginInvoke posts aAction to the editor's own message loop, so it runs while the
                ' editor is shown modally rather than inside the watcher's call.
                editor.BeginInvoke(New Action(
                    Sub()
                        Try
                            aAction(editor)
                        Catch ex As Exception
                            failure = ex
                        Finally
                            ran = True
                            ' Closing in Finally ends the editor whether or not aAction threw, so
                            ' the menu click can return and the outcome be checked.
                            editor.Close()
                        End Try
                    End Sub))
                Return True
            End Function
        ' Inserted at index 0 so the editor is claimed before any other answer can see it.
        m_Answers.Insert(0, opener)
        Try
            Dim item As ToolStripMenuItem = main.CmdTreeViewControl.UserCmdTreesToolStripMenuItem
            Assert.True(item.Available, "the editor's menu item is hidden")
            item.PerformClick()
        Finally
            ' Removed after each opening, so a second WithEditor in the same test adds a fresh
            ' opener with its own captured state.
            m_Answers.Remove(opener)
        End Try
        Assert.True(ran, "the editor did not open")
        ' The original exception is kept as InnerException, and its full text with stack trace
        ' goes into the message.
        If failure IsNot Nothing Then Throw New Exception("in the editor: " & failure.ToString(), failure)
    End Sub

    ''' <summary>Pumps messages until aDone or 20 s.</summary>
    Private Shared Sub WaitFor(ByVal aDone As Func(Of Boolean), ByVal aWhat As String)
        Dim start As DateTime = DateTime.Now
        While Not aDone()
            ' The 20 seconds count from the first check. DoEvents keeps the UI thread handling
            ' messages so work that finishes through the UI can complete, and Sleep avoids a busy
            ' loop.
            If (DateTime.Now - start).TotalSeconds > 20 Then Throw New TimeoutException(aWhat)
            Application.DoEvents()
            Threading.Thread.Sleep(10)
        End While
    End Sub

    ''' <summary>The editor's grid row of a command ID.</summary>
    Private Shared Function GridRow(ByVal editor As dMAP110CommandTreeEditor, ByVal aCommandId As String) As DataGridViewRow
        ' Equals(Object, Object) compares the cell's value, which may be DBNull, with the ID
        ' without throwing. Single fails on a missing or duplicated ID.
        Return editor.gvCommands.Rows.Cast(Of DataGridViewRow)().Single(Function(r) Equals(r.Cells("Commands_ID").Value, aCommandId))
    End Function

    ''' <summary>Text of the MessageDialog the next time one opens (answered with OK).</summary>
    Private Function CaptureMessageDialogs() As List(Of String)
        ' The list is filled later, as dialogs are answered. The answer stays in m_Answers, so
        ' every MessageDialog for the rest of the test is recorded.
        Dim texts As New List(Of String)
        m_Answers.Add(Function(f)
                          If TypeOf f IsNot NORLANIA.General.Client.GUILayer.Windows.MessageDialog Then Return False
                          texts.Add(f.Controls("lblMessage").Text)
                          ' Setting DialogResult on a modal form closes it with that result.
                          f.DialogResult = DialogResult.OK
                          Return True
                      End Function)
        Return texts
    End Function

    ''' <summary>The shipped tree file the program loads, kept aside and put back after a test that saves.</summary>
    Private Shared ReadOnly Property TreeFile As String
        Get
            Return Path.Combine(AppDataPath.LocalToProgramFiles, "CommandTreeV1.xml")
        End Get
    End Property

    Private Shared Sub RestoreTreeFile(ByVal aCopy As String)
        ' The copy overwrites the tree and is then deleted, along with the backup, error and spec
        ' files a save or validation writes beside it. File.Delete does nothing for a file that is
        ' absent.
        File.Copy(aCopy, TreeFile, True)
        File.Delete(aCopy)
        For Each extra In {"CommandTreeV1_bak.xml", "CommandTreeV1_ERR.xml", "CommandTreeV1_spec.xml", "CommandTreeV1_spec_ERR.xml"}
            File.Delete(Path.Combine(AppDataPath.LocalToProgramFiles, extra))
        Next
    End Sub

    <Fact>
    Public Sub EditorIsOfferedByTheDevelopmentLicenceAndOpensOnTheShippedTree()
        Using watcher As New ModalFormWatcher(AddressOf Answer)
            Dim main As dMAP110 = StartMainWindow(watcher)
            Try
                SetUserGroup(main, LicenseClass.UserGroups.Professional)
                ' Under Professional the editor's menu item is hidden.
                Assert.False(main.CmdTreeViewControl.UserCmdTreesToolStripMenuItem.Available)

                SetUserGroup(main, LicenseClass.UserGroups.NORLANIADevelopment)
                ' The tree's data set is taken before the editor opens, to compare its command
                ' count with the grid.
                Dim shipped As DataSet = main.CmdTreeViewControl.DataSource
                WithEditor(main, Sub(editor)
                                     ' One grid row per command, a check column per user group and device series.
                                     Assert.Equal(shipped.Tables("Commands").Rows.Count, editor.gvCommands.Rows.Count)
                                     Assert.True(editor.gvCommands.Columns.Contains("Professional"))
                                     Assert.True(editor.gvCommands.Columns.Contains("DlmsMeters"))
                                     Dim row As DataGridViewRow = GridRow(editor, "DLMS_ReadCmd_Identification")
                                     Assert.Equal("Identification", row.Cells("Commands_Name").Value)
                                     Assert.Equal(True, row.Cells("DlmsMeters").Value)
                                     Assert.Equal(DBNull.Value, row.Cells("IecMeters").Value)
                                     ' The tree shows the folders with their commands.
                                     Dim folder As TreeNode = editor.tvCommands.Nodes.Cast(Of TreeNode)().Single(Function(n) n.Text = "Identification")
                                     ' The shipped Identification folder holds four items.
                                     Assert.Equal(4, folder.Nodes.Count)
                                 End Sub)
            Finally
                CloseMainWindow(main)
            End Try
        End Using
    End Sub

    <Fact>
    Public Sub GroupSeriesAndFolderEditsAreSavedAndShownAfterARestart()
        ' GetTempFileName creates an empty file, and Copy with overwrite fills it with the tree.
        ' RestoreTreeFile in Finally puts it back whatever the test does.
        Dim copy As String = Path.GetTempFileName()
        File.Copy(TreeFile, copy, True)
        Try
            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartAsDeveloper(watcher)
                Try
                    WithEditor(main, Sub(editor)
                                         ' Taken from the user groups a Professional sees, given to another one.
                                         For Each group As String In [Enum].GetNames(GetType(LicenseClass.UserGroups))
                                             If group <> "NORLANIADevelopment" AndAlso editor.gvCommands.Columns.Contains(group) Then GridRow(editor, "DLMS_ReadCmd_Identification").Cells(group).Value = False
                                         Next
                                         GridRow(editor, "DLMS_ReadCmd_Identification").Cells("Superuser").Value = True
                                         ' Taken from its device series.
                                         GridRow(editor, "DLMS_WriteCmd_Identification").Cells("DlmsMeters").Value = False
                                         ' Moved into another folder.
                                         Dim demand As DataGridViewRow = GridRow(editor, "DLMS_ReadCmd_DemandThreshold")
                                         ' Checking the starting folder first makes the move a
                                         ' real change.
                                         Assert.NotEqual("Identification", demand.Cells("TreeItems_Parent").Value)
                                         demand.Cells("TreeItems_Parent").Value = "Identification"
                                         editor.cmdSave.PerformClick()
                                     End Sub)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using

            ' A second main window is started after the first closed, so the checks below see what
            ' the save wrote and not the editor's state in memory.
            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartMainWindow(watcher)
                Try
                    SetUserGroup(main, LicenseClass.UserGroups.Professional)
                    Dim nodes As List(Of CommandTreeNodeV1) = TreeNodes(main)
                    ' A function rather than a list, so it is evaluated again after the group
                    ' changes further down.
                    Dim identification As Func(Of List(Of String)) =
                        Function() TreeNodes(main).Where(Function(n) n.IsExecutable AndAlso n.CommandName = "Identification").
                            Select(Function(n) n.CommandProtocol.ToString() & " " & n.CommandType.ToString()).ToList()
                    ' Under Professional neither DLMS identification command appears: the read
                    ' lost its groups and the write its series.
                    Assert.DoesNotContain("DLMS ReadCmd", identification())
                    Assert.DoesNotContain("DLMS WriteCmd", identification())
                    Dim demand As CommandTreeNodeV1 = nodes.First(Function(n) n.IsExecutable AndAlso n.CommandName = "DemandThreshold" AndAlso n.CommandType = GuiCmdBase.CommandTypes.ReadCmd)
                    Assert.Equal("Identification", CType(demand.Parent, CommandTreeNodeV1).TreeItemID)
                    ' Rows.Find uses the table's key, the group name and the command ID joined by
                    ' an underscore: Superuser plus DLMS_ReadCmd_Identification.
                    Assert.NotNull(CType(main.CmdTreeViewControl.DataSource, DataSet).Tables("UserGroupCommands").Rows.Find("Superuser_DLMS_ReadCmd_Identification"))
                    ' The group it kept still sees it.
                    SetUserGroup(main, LicenseClass.UserGroups.NORLANIADevelopment)
                    Assert.Contains("DLMS ReadCmd", identification())
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            RestoreTreeFile(copy)
        End Try
    End Sub

    <Fact>
    Public Sub ReportWritesTheGridWithAMarkPerFirmwareThatReadsBack()
        ' A unique folder per run. The report is expected to create it, which is why the wait
        ' checks both that it exists and that it holds a file.
        Dim folder As String = Path.Combine(Path.GetTempPath(), "EditorReport" & Guid.NewGuid().ToString("N"))
        ' OutputFolder sends the report's workbook into this folder and is reset to Nothing in
        ' Finally.
        ExcelStandIn.Application.OutputFolder = folder
        Try
            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartAsDeveloper(watcher)
                Try
                    WithEditor(main, Sub(editor)
                                         editor.cmdReport.PerformClick()
                                         ' The workbook may be written after the click returns, so
                                         ' the action pumps messages until a file appears, before
                                         ' WithEditor closes the editor.
                                         WaitFor(Function() Directory.Exists(folder) AndAlso Directory.GetFiles(folder).Length > 0, "no workbook written")
                                     End Sub)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
            ' Single fails if the report wrote more than one file. Each row comes back keyed by
            ' the header texts.
            Dim rows As List(Of Dictionary(Of String, String)) = ReadSpreadsheetML(Directory.GetFiles(folder).Single())
            ' A column per firmware the business layer serves (the meter's model), a row per command.
            Dim read As Dictionary(Of String, String) = rows.First(Function(r) r("Commands_Name") = "Identification" AndAlso r("Commands_Type") = "ReadCmd")
            ' The firmware column D12 holds "(X)" for the identification read, while the
            ' Professional group column holds "X".
            Assert.Equal("(X)", read("D12"))
            Assert.Equal("GuiCmdReadSimple", read("GuiCmdClass"))
            Assert.Equal("X", read("Professional"))
            ' A command the meter does not implement gets no mark.
            Assert.Equal("", rows.First(Function(r) r("Commands_Name") = "ManufacturerTestRegister")("D12"))
            Assert.Equal("UnitScaleLookUp", rows.Last()("Commands_Name"))
        Finally
            ExcelStandIn.Application.OutputFolder = Nothing
            ' The folder is deleted with its contents, and only if the report created it.
            If Directory.Exists(folder) Then Directory.Delete(folder, True)
        End Try
    End Sub

    <Fact>
    Public Sub ValidationChecksTheTreeAgainstADeviceFunctionSheet()
        ' The GUID in the name keeps each run's sheet apart.
        Dim sheet As String = Path.Combine(Path.GetTempPath(), "DeviceFunctions" & Guid.NewGuid().ToString("N") & ".xlsx")
        Dim copy As String = Path.GetTempFileName()
        File.Copy(TreeFile, copy, True)
        ' Index 0 of each array is the outline level. The header's D12 and X99 sit at the index
        ' where the identification rows put "1.0", so those rows carry a release for D12 only.
        ' Rows land on sheet rows 3, 6, 7, 8 and 9, making "Odd" row 9.
        WriteSpecification(sheet,
            {1, "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "", "D12", "X99"},
            {1, "1.0", "x", "f", "Identification", "Identification"},
            {2, "1.0", "x", "r", "Read identification", "DLMS_ReadCmd_Identification", "dlms", "g", "x", "", "", "", "", "", "", "", "", "", "1.0"},
            {2, "1.0", "x", "r", "Read nothing known", "Nothing", "dlms", "g", "x", "", "", "", "", "", "", "", "", "", "1.0"},
            {1, "1.0", "x", "z", "Odd"})
        Try
            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartAsDeveloper(watcher)
                Try
                    ' Registered before the editor opens, so the dialog that closes the validation
                    ' is recorded.
                    Dim reports As List(Of String) = CaptureMessageDialogs()
                    WithEditor(main, Sub(editor)
                                         ' Added inside the action because they need the editor's
                                         ' file dialog. They stay in the list until the test ends.
                                         m_Answers.Add(Function(f) AnswerFileDialog(editor.dlgOpenXlsxFile, f, sheet))
                                         m_Answers.Add(Function(f)
                                                           If TypeOf f IsNot NORLANIA.General.Client.GUILayer.Windows.SelectStringFromListDialog Then Return False
                                                           Assert.Equal("Device Functions", CType(f, NORLANIA.General.Client.GUILayer.Windows.SelectStringFromListDialog).SelectedItem)
                                                           f.DialogResult = DialogResult.OK
                                                           Return True
                                                       End Function)
                                         editor.cmdValidate.PerformClick()
                                         ' Validation ends with a message mentioning the export
                                         ' functions table; waiting for it keeps the editor open
                                         ' until then.
                                         WaitFor(Function() watcher.Messages.Any(Function(m) m.Contains("export functions table")), "validation did not end")
                                     End Sub)
                    ' Single requires exactly one MessageDialog during the validation.
                    Dim report As String = reports.Single()
                    ' Sheet level: the meter's firmware is served; one without series nor object list is not.
                    Assert.DoesNotContain("D12  :  ", report)
                    Assert.Contains("X99  :  " & vbTab & "missing device series definition", report)
                    Assert.Contains("X99  :  " & vbTab & "missing object list file according to required tested", report)
                    ' Rows: an unknown type letter; a command the tool tree lacks gets a placeholder.
                    Assert.Contains("row 9  ~  'Odd'  :  " & vbTab & "invalid tree item type InternalCmd", report)
                    Assert.Contains("Identification_DLMS_ReadCmd_Readnothingknown' - Text  :  " & vbTab & "tree item not found", report)
                    ' A sheet row of protocol "dlms" matches the tool's DLMS command of that ID: the
                    ' two trees' user groups are compared, and the command is not reported missing.
                    Assert.Contains("DLMS - ReadCmd - DLMS_ReadCmd_Identification - 'Read identification' - STPD_Verifikation  :  " & vbTab & "missing command user group activation", report)
                    Assert.Contains("DLMS - ReadCmd - DLMS_ReadCmd_Identification - 'Read identification' - Professional  :  " & vbTab & "missing specified command user group activation", report)
                    Assert.DoesNotContain("DLMS_ReadCmd_Identification - 'Read identification' - ID  :  ", report)
                    ' Tool tree items the sheet does not specify.
                    Assert.Contains("DLMS_ReadCmd_DemandThreshold - 'Read demand threshold' - ID  :  " & vbTab & "specified tree item not found", report)
                    ' The sheet's tree is written beside the tool tree: its group (column H) and the
                    ' series of its released firmware (D12) come from the sheet.
                    Dim spec As String = File.ReadAllText(Path.Combine(AppDataPath.LocalToProgramFiles, "CommandTreeV1_spec.xml"))
                    ' Spec IDs join the group or series, the folder, the protocol, the type and
                    ' the text without spaces. "Read nothing known" under Identification gives
                    ' Identification_DLMS_ReadCmd_Readnothingknown, prefixed with
                    ' STPD_Verifikation_ or DlmsMeters_.
                    Assert.Contains("<ID>STPD_Verifikation_Identification_DLMS_ReadCmd_Readnothingknown</ID>", spec)
                    Assert.Contains("<ID>DlmsMeters_Identification_DLMS_ReadCmd_Readnothingknown</ID>", spec)
                    ' The row with the unknown type letter is not written into the spec tree.
                    Assert.DoesNotContain("Odd", spec)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            File.Delete(sheet)
            RestoreTreeFile(copy)
        End Try
    End Sub

    <Fact>
    Public Sub RefusedEditsAreReportedAndLeaveTheTreeFileAlone()
        ' The tree is copied aside and restored in Finally, as in the other saving tests.
        Dim copy As String = Path.GetTempFileName()
        File.Copy(TreeFile, copy, True)
        Try
            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartAsDeveloper(watcher)
                Try
                    Dim reports As List(Of String) = CaptureMessageDialogs()
                    ' A command without a name.
                    WithEditor(main, Sub(editor)
                                         ' DBNull empties the command's name.
                                         GridRow(editor, "DLMS_ReadCmd_Identification").Cells("Commands_Name").Value = DBNull.Value
                                         editor.cmdSave.PerformClick()
                                     End Sub)
                    ' A command given the ID of another one.
                    WithEditor(main, Sub(editor)
                                         ' The write command takes the read command's ID, so two
                                         ' rows share one key.
                                         GridRow(editor, "DLMS_WriteCmd_Identification").Cells("Commands_ID").Value = "DLMS_ReadCmd_Identification"
                                         editor.cmdSave.PerformClick()
                                     End Sub)
                    ' One dialog per refused save.
                    Assert.Equal(2, reports.Count)
                    ' Both are refused when the grid is written back into the tree's constrained tables.
                    Assert.All(reports, Sub(r) Assert.StartsWith("Failed to enable constraints", r))
                    ' Nothing was written over the tree; the refused state went to the error file.
                    Assert.Equal(File.ReadAllText(copy), File.ReadAllText(TreeFile))
                    ' RestoreTreeFile removes this error file afterwards.
                    Assert.True(File.Exists(Path.Combine(AppDataPath.LocalToProgramFiles, "CommandTreeV1_ERR.xml")))
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            RestoreTreeFile(copy)
        End Try
    End Sub

    ''' <summary>Answers the (Mono) open-file dialog of aDialog with aFile.</summary>
    Private Shared Function AnswerFileDialog(ByVal aDialog As FileDialog, ByVal f As Form, ByVal aFile As String) As Boolean
        ' These non-public members belong to the WinForms implementation in which the file dialog
        ' runs as a Form. GetField returns Nothing where they are absent, and the calls below then
        ' throw.
        Dim flags = Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance
        ' Only the form of this dialog is answered; any other form goes on to the remaining
        ' answers.
        If f IsNot GetType(CommonDialog).GetField("form", flags).GetValue(aDialog) Then Return False
        CType(GetType(FileDialog).GetField("fileNameComboBox", flags).GetValue(aDialog), ComboBox).Text = aFile
        ' Calling the open button's handler makes the dialog take the typed name and close, as if
        ' Open had been clicked.
        GetType(FileDialog).GetMethod("OnClickOpenSaveButton", flags).Invoke(aDialog, {Nothing, EventArgs.Empty})
        Return True
    End Function

    ''' <summary>
    ''' Writes a one-sheet workbook "Device Functions": each row is its one-based outline level
    ''' followed by the texts of columns A, B, ... (sheet rows 3 and 4 are the firmware rows, data from row 6).
    ''' </summary>
    Private Shared Sub WriteSpecification(ByVal aFile As String, ByVal aHeaderRow As Object(), ByVal ParamArray aDataRows As Object()())
        ' Disposing the document at the end of Using writes the package to aFile.
        Using document As SpreadsheetDocument = SpreadsheetDocument.Create(aFile, SpreadsheetDocumentType.Workbook)
            Dim workbook As WorkbookPart = document.AddWorkbookPart()
            workbook.Workbook = New Workbook()
            Dim worksheet As WorksheetPart = workbook.AddNewPart(Of WorksheetPart)()
            Dim data As New SheetData()
            Dim rows As New List(Of Object()) From {aHeaderRow}
            rows.AddRange(aDataRows)
            ' The header goes to row 3 and data rows from row 6 on; with four data rows, numbers
            ' is {3, 6, 7, 8, 9}.
            Dim numbers As Integer() = {3}.Concat(Enumerable.Range(6, aDataRows.Length)).ToArray()
            For i As Integer = 0 To rows.Count - 1
                Dim row As New Row() With {.RowIndex = CUInt(numbers(i))}
                ' Level 1 gets no outline level; level 2 becomes OutlineLevel 1.
                If CInt(rows(i)(0)) > 1 Then row.OutlineLevel = CByte(CInt(rows(i)(0)) - 1)
                For c As Integer = 1 To rows(i).Length - 1
                    ' An empty text writes no cell at all, so that column stays blank in the row.
                    If CStr(rows(i)(c)) = "" Then Continue For
                    ' The text is stored in the cell itself, and no shared string table is built.
                    row.Append(New Cell() With {.CellReference = ExcelDocumentDataSet.ColumnLetters(c) & numbers(i), .DataType = CellValues.String, .CellValue = New CellValue(CStr(rows(i)(c)))})
                Next
                data.Append(row)
            Next
            worksheet.Worksheet = New Worksheet(data)
            ' The sheet's name, Device Functions, is the one the validation's sheet picker must
            ' offer.
            workbook.Workbook.AppendChild(New Sheets(New Sheet() With {.Id = workbook.GetIdOfPart(worksheet), .SheetId = 1UI, .Name = "Device Functions"}))
        End Using
    End Sub

    ''' <summary>Rows of the first sheet of a SpreadsheetML 2003 file, keyed by the header row's texts.</summary>
    Private Shared Function ReadSpreadsheetML(ByVal aFile As String) As List(Of Dictionary(Of String, String))
        Dim doc As New XmlDocument()
        doc.Load(aFile)
        Dim ns As New XmlNamespaceManager(doc.NameTable)
        ns.AddNamespace("ss", "urn:schemas-microsoft-com:office:spreadsheet")
        ' Cells are keyed by their ss:Index. A cell without it gives an empty string that CInt
        ' cannot convert, and a cell without ss:Data reads as "".
        Dim cells = Function(row As XmlNode) row.SelectNodes("ss:Cell", ns).Cast(Of XmlElement)().
            ToDictionary(Function(c) CInt(c.GetAttribute("Index", "urn:schemas-microsoft-com:office:spreadsheet")), Function(c) If(c.SelectSingleNode("ss:Data", ns)?.InnerText, ""))
        ' Worksheet[1] selects the first sheet; its first row is taken as the header.
        Dim rows As List(Of XmlNode) = doc.SelectNodes("//ss:Worksheet[1]/ss:Table/ss:Row", ns).Cast(Of XmlNode)().ToList()
        Dim header As Dictionary(Of Integer, String) = cells(rows(0))
        Return rows.Skip(1).Select(Function(r)
                                       Dim values As Dictionary(Of Integer, String) = cells(r)
                                       ' Every row gets every header text as a key, "" where it
                                       ' has no cell, so lookups such as r("D12") do not throw.
                                       ' Duplicate header texts would make ToDictionary throw.
                                       Return header.ToDictionary(Function(h) h.Value, Function(h) If(values.ContainsKey(h.Key), values(h.Key), ""))
                                   End Function).ToList()
    End Function

    <Fact>
    Public Sub ARenamedItemIsSavedAndShownUnderItsNewNameAfterARestart()
        Dim copy As String = Path.GetTempFileName()
        File.Copy(TreeFile, copy, True)
        Try
            Dim textOf As Func(Of dMAP110, String, CommandTreeNodeV1) =
                Function(main, id) TreeNodes(main).First(Function(n) n.TreeItemID = id)
            Dim newName As String
            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartAsDeveloper(watcher)
                Try
                    ' newName is DemandThreshold's current tree text. The assertion below shows
                    ' the rename is a real change.
                    newName = textOf(main, "DLMS_ReadCmd_DemandThreshold").Text
                    Assert.NotEqual(newName, textOf(main, "DLMS_ReadCmd_Identification").Text)
                    ' A tree text "%Name" names the item after the tree text of command Name.
                    WithEditor(main, Sub(editor)
                                         GridRow(editor, "DLMS_ReadCmd_Identification").Cells("TreeItems_Text").Value = "%DemandThreshold"
                                         editor.cmdSave.PerformClick()
                                     End Sub)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using

            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartAsDeveloper(watcher)
                Try
                    Dim renamed As CommandTreeNodeV1 = textOf(main, "DLMS_ReadCmd_Identification")
                    Assert.Equal(newName, renamed.Text)
                    ' Only the text changes; the command behind the item is still Identification.
                    Assert.Equal("Identification", renamed.CommandName)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            RestoreTreeFile(copy)
        End Try
    End Sub

    <Fact>
    Public Sub AnEditedTextIsSavedAndShownAfterARestartWithTheFolderTexts()
        Dim copy As String = Path.GetTempFileName()
        File.Copy(TreeFile, copy, True)
        Try
            Dim textOf As Func(Of dMAP110, String, String) =
                Function(main, id) TreeNodes(main).First(Function(n) n.TreeItemID = id).Text
            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartAsDeveloper(watcher)
                Try
                    ' The folder text is checked before the save, to compare with after the
                    ' restart.
                    Assert.Equal("Communication unit", textOf(main, "CommunicationUnit"))
                    WithEditor(main, Sub(editor)
                                         GridRow(editor, "DLMS_ReadCmd_Identification").Cells("TreeItems_Text").Value = "Read ID edited"
                                         editor.cmdSave.PerformClick()
                                     End Sub)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
            ' The backup of the tree before the save keeps the folder texts as well.
            Assert.Contains("<Text>Communication unit</Text>", File.ReadAllText(Path.Combine(AppDataPath.LocalToProgramFiles, "CommandTreeV1_bak.xml")))

            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartAsDeveloper(watcher)
                Try
                    Assert.Equal("Read ID edited", textOf(main, "DLMS_ReadCmd_Identification"))
                    Assert.Equal("Communication unit", textOf(main, "CommunicationUnit"))
                    ' The root's text also survives the save.
                    Assert.Equal("Commands", CType(main.CmdTreeViewControl.DataSource, CommandTreeDataSetV1).TreeItems.FindByID("Root").Text)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            RestoreTreeFile(copy)
        End Try
    End Sub

    <Fact>
    Public Sub TheTypeListOffersTheEightRunTypesAndAChangedTypeStartsAgain()
        Dim copy As String = Path.GetTempFileName()
        File.Copy(TreeFile, copy, True)
        Try
            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartAsDeveloper(watcher)
                Try
                    WithEditor(main, Sub(editor)
                                         ' The type column's list comes from a DataTable with a
                                         ' Name column; Assert.Equal compares the names in order.
                                         Dim offered As DataTable = CType(CType(editor.gvCommands.Columns("Commands_Type"), DataGridViewComboBoxColumn).DataSource, DataTable)
                                         Assert.Equal({"InternalCmd", "Folder", "ExecutableFolder", "ReadCmd", "WriteCmd", "TraceableWriteCmd", "ExecuteCmd", "Text"},
                                                      offered.Rows.Cast(Of DataRow)().Select(Function(r) CStr(r("Name"))))
                                         ' Cells entered and left without a pick keep their values.
                                         For Each column As String In {"Commands_Type", "Commands_Protocol"}
                                             ' Each cell is entered and edited on the IEC row,
                                             ' then left for another row without a pick. The
                                             ' second window checks that the IEC row still holds
                                             ' ReadCmd and IEC.
                                             editor.gvCommands.CurrentCell = GridRow(editor, "IEC_ReadCmd_Identification").Cells(column)
                                             editor.gvCommands.BeginEdit(True)
                                             editor.gvCommands.CurrentCell = GridRow(editor, "DLMS_ReadCmd_Identification").Cells(column)
                                         Next
                                         ' Only this command's type changes, to ExecuteCmd, and
                                         ' the restarted tree must show that type.
                                         GridRow(editor, "DLMS_ReadCmd_DemandThreshold").Cells("Commands_Type").Value = "ExecuteCmd"
                                         editor.cmdSave.PerformClick()
                                     End Sub)
                Finally
                    CloseMainWindow(main)
                End Try
            End Using

            Using watcher As New ModalFormWatcher(AddressOf Answer)
                Dim main As dMAP110 = StartAsDeveloper(watcher)
                Try
                    Assert.Equal(GuiCmdBase.CommandTypes.ExecuteCmd, TreeNodes(main).First(Function(n) n.TreeItemID = "DLMS_ReadCmd_DemandThreshold").CommandType)
                    Dim iec As CommandTreeDataSetV1.CommandsRow = CType(main.CmdTreeViewControl.DataSource, CommandTreeDataSetV1).Commands.FindByID("IEC_ReadCmd_Identification")
                    Assert.Equal({"ReadCmd", "IEC"}, {iec.Type, iec.Protocol})
                Finally
                    CloseMainWindow(main)
                End Try
            End Using
        Finally
            RestoreTreeFile(copy)
        End Try
    End Sub

End Class
