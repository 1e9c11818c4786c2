' Opens saved command results and command logs from disk, shows them as child windows of the main
' form, and saves the command log. An XML result picked in OpenFromFile goes first through
' LoadXMLCommandDataFile, which builds a GUI command from the file. If that leaves
' m_NewChildDialog empty, it goes through LoadOldXmlFile, which scans elements for a TOU block or
' a command element with a read type. Both loaders set m_NewChildDialog, and callers test it to
' decide on fallbacks and whether Save As has a target. Text and RTF logs go straight to
' LoadTextFromFile. Changing the device series stores the choice, may switch the active channel's
' session protocol and rebuilds the command tree.
Imports System.Data
Imports System.IO
Imports System.Reflection
Imports System.Globalization
Imports System.Xml
Imports NORLANIA.MAP.Client
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows.TimeOfUse
Imports NORLANIA.MAP.Client.GUILayer.Windows.SpecialDays
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common
Imports EndDialogDelegate = NORLANIA.dMAP110.Common.MAPDialogs.EndDialogDelegate
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Server
Imports System.Windows.Forms.Form
Imports NORLANIA.dMAP110.Server

Partial Public Class dMAP110
    Inherits NORLANIA.MAP.Client.GUILayer.Windows.dMAPClient

#Region "Methods"

    ''' <summary>
    ''' Reads the file forward and opens a window for the first element it recognises as a result,
    ''' then returns. A Device element seen before that only supplies the device info used for the
    ''' title. It stops with an exception on a DeviceDescriptionDataSet element, on an unknown
    ''' ChildWindow type, or when the file ends without a result; OpenFromFile catches these and
    ''' only traces them.
    ''' </summary>
    Private Sub LoadOldXmlFile(ByVal aFilename As String)
        'Load XML file in GuiCommand NOT up to date

        Dim objXmlReader As XmlTextReader = Nothing
        ' Stays Nothing unless a Device element comes before the result element in document order;
        ' only then does the child title gain the device ID and model label.
        Dim objDeviceInfo As IDeviceInformation = Nothing
        Dim deviceID As String = ""
        Dim commandName As String = ""
        ' The Finally block reads this, so it must be set before each Return; it stays empty when
        ' nothing is shown, which leaves the detail view title empty.
        Dim commandTreeText As String = ""
        Dim windowType As String = ""
        Dim windowName As String = ""
        Dim touDialog As TouDlg = Nothing
        Dim touFrm As TOUForm = Nothing
        Dim touDS As TOUDataSet = Nothing

        Dim xmlFileStream As FileStream = Nothing

        Try
            xmlFileStream = New FileStream(aFilename, FileMode.Open, FileAccess.Read)
            objXmlReader = New XmlTextReader(xmlFileStream)

            While objXmlReader.Read

                'save correct data component 
                If (objXmlReader.NodeType = XmlNodeType.Element) Then

                    Select Case objXmlReader.Name

                        Case "Device"
                            ' Device information is read from the current element here, and the
                            ' loop then goes on to the next node.
                            GuiCmdBase.ReadDeviceInfo(objXmlReader, objDeviceInfo, deviceID)

                        Case "BlError"
                            'nothing to do

                        Case "DeviceDescriptionDataSet"
                            ' Leaves the old loader through an exception; the Finally block still
                            ' closes the stream and refreshes the view.
                            Throw New Exception

                        Case "TOU"
                            touDialog = New TouDlg
                            ' The TOU dialog loads the whole file itself from the path, so the
                            ' reader is not advanced further, and the table limits passed below
                            ' are the TOUGlobal defaults.
                            touDialog.openFile(aFilename)
                            touDialog.setTouConfiguration(TOUGlobal.DEFAULT_SEASON_TABLE_ITEM_COUNT, _
                                                       TOUGlobal.DEFAULT_DAY_TABLE_COUNT, _
                                                       TOUGlobal.DEFAULT_DAY_TABLE_ITEM_COUNT, _
                                                       TOUGlobal.DEFAULT_ALL_DAY_TABLES_ITEM_COUNT, _
                                                       TOUGlobal.DEFAULT_SPECIAL_DAY_TABLE_ITEM_COUNT, _
                                                       TOUGlobal.DEFAULT_CONTROL_SIGNAL_LIST)
                            ' The title uses the read-command text of TimeOfUse, and the tree text
                            ' below is looked up under the same command name.
                            touDialog.Text = GetWindowName("TimeOfUse", GuiCmdBase.CommandTypes.ReadCmd)

                            SetChildProperties(touDialog)

                            ' OK and Cancel are hidden because the dialog only displays data
                            ' loaded from a file.
                            touDialog.cmdOk.Visible = False
                            touDialog.cmdCancel.Visible = False
                            touDialog.Show()
                            m_NewChildDialog = touDialog

                            commandTreeText = m_CommandAndTreeTextManager.GetCommandTreeText("TimeOfUse", String.Empty)

                            Return

                        Case "TOUDataSet"
                            touFrm = New TOUForm()
                            ' OpenFile may return Nothing; the form is then still shown, only
                            ' without data and with a Gregorian calendar.
                            touDS = touFrm.TimeOfUseControl.OpenFile(aFilename)

                            Dim caledar As Calendar = Nothing
                            ' Only the first TOUProperties row decides the calendar; any
                            ' CalendarBase other than "PersianCalendar" gives Gregorian.
                            If touDS IsNot Nothing AndAlso touDS.TOUProperties(0).CalendarBase = "PersianCalendar" Then
                                caledar = New PersianCalendar()
                            Else
                                caledar = New GregorianCalendar()
                            End If

                            If Not touDS Is Nothing Then
                                ' The day table count is halved with integer division, so 8 rows
                                ' give 4 and 7 rows give 3.
                                touFrm.TimeOfUseControl.InitializeTOU(caledar, My.Application.UICulture, _
                                                         touDS.DayTable.Count \ 2, TOUGlobal.DEFAULT_CONTROL_SIGNAL_COUNT, TOUGlobal.DEFAULT_CONTROL_SIGNAL_STRING, _
                                                         TOUGlobal.DEFAULT_DAY_TABLE_ITEM_COUNT, TOUGlobal.DEFAULT_ALL_DAY_TABLES_ITEM_COUNT, _
                                                         TOUGlobal.DEFAULT_SEASON_TABLE_ITEM_COUNT, TOUGlobal.DEFAULT_SPECIAL_DAY_TABLE_ITEM_COUNT, _
                                                         False, False, _
                                                         oDeviceInfoBasis)

                                'Load the XML to preview in screen            
                                touFrm.TimeOfUseControl.Data = touDS
                                ' AcceptChanges marks every loaded row as unchanged, so the file
                                ' contents become the baseline rather than pending edits.
                                touFrm.TimeOfUseControl.Data.AcceptChanges()
                            End If

                            touFrm.Text = GetWindowName("TimeOfUseDS", GuiCmdBase.CommandTypes.ReadCmd)

                            SetChildProperties(touFrm)

                            ' Writing is disabled because the data comes from a file and not from
                            ' the device.
                            touFrm.TimeOfUseControl.DisableOkButton()
                            touFrm.TimeOfUseControl.WriteCancelButtonVisible = False
                            touFrm.Show()
                            m_NewChildDialog = touFrm

                            ' The TOUDataSet form reuses the TimeOfUse tree text, like the older
                            ' TOU dialog.
                            commandTreeText = m_CommandAndTreeTextManager.GetCommandTreeText("TimeOfUse", String.Empty)

                            Return


                        Case Else

                            ' Only elements that carry a Type attribute are treated as commands. All
                            ' others are skipped and reading continues.
                            If objXmlReader.HasAttributes AndAlso objXmlReader.GetAttribute("Type") IsNot Nothing Then
                                Dim commandTypeText As String = objXmlReader.GetAttribute("Type")
                                Dim isReadCommand As Boolean = False
                                ' The Type attribute is first matched by name against
                                ' GuiCmdBase.CommandTypes, then against CmdDataSet types, where
                                ' WriteFromFileCmd also counts as a read.
                                If [Enum].IsDefined(GetType(GuiCmdBase.CommandTypes), commandTypeText) Then
                                    ' Enum.IsDefined matches the exact member name, case included,
                                    ' so any other spelling falls through to the CmdDataSet
                                    ' branch.
                                    isReadCommand = GuiCmdBase.CCommandTypes(commandTypeText) = GuiCmdBase.CommandTypes.ReadCmd
                                Else
                                    Dim cmdType As CmdDataSet.CmdTypes = CmdDataSet.CCmdTypes(commandTypeText)
                                    isReadCommand = cmdType = CmdDataSet.CmdTypes.ReadCmd OrElse cmdType = CmdDataSet.CmdTypes.WriteFromFileCmd
                                End If

                                If isReadCommand Then

                                    'Set Parameters of GuiCmd                    
                                    Dim childBase As frmChildBase = Nothing

                                    ' The element name itself is the command name, which keys the
                                    ' window type, tree text and window name lookups.
                                    commandName = objXmlReader.Name

                                    windowType = GetWindowType(commandName)

                                    commandTreeText = m_CommandAndTreeTextManager.GetCommandTreeText(commandName, String.Empty)

                                    Select Case windowType
                                        ' For Grid windows the row-based layout flag comes from
                                        ' the ClassDefinitionRowBased entry of the command.
                                        Case "Grid"
                                            childBase = New frmChild(Session, objTranslation)
                                            childBase.IsClassDefinitionRowBased = GetClassDefinitionType(commandName)

                                        Case "SpecialEventLog"
                                            childBase = New frmChildSpecialEventLog(Session, objTranslation)

                                        Case Else
                                            ' An empty or unlisted ChildWindow entry ends loading
                                            ' here with an exception.
                                            Throw New InvalidDataException(String.Format("ChildWindow type '{0}' unknown.", windowType))

                                    End Select

                                    windowName = GetWindowName(commandName, GuiCmdBase.CommandTypes.ReadCmd)

                                    childBase.SetWindowName(windowName)
                                    ' objDeviceInfo is still Nothing here when no Device element
                                    ' came before this command.
                                    childBase.SetDeviceInfo(objDeviceInfo)

                                    childBase.CommandName = commandName
                                    childBase.CommandType = GuiCmdBase.CommandTypes.ReadCmd
                                    ' The child window reads its data from the reader while it is
                                    ' positioned on this command element.
                                    childBase.LoadXML(objXmlReader)

                                    SetChildProperties(childBase)

                                    childBase.Show()
                                    ' When device info is known, the title is set after Show and replaces the plain window
                                    ' name with the window name, device ID and model label.
                                    If objDeviceInfo IsNot Nothing Then
                                        childBase.Text = String.Format("{0} - {1} - {2}", windowName, objDeviceInfo.DlmsDeviceId, objDeviceInfo.ModelLabel)
                                    End If

                                    m_NewChildDialog = childBase

                                    Return

                                End If
                            End If

                    End Select

                End If
            End While
            ' Every recognised element returns above, so reaching here means the file holds no result.
            Throw New InvalidDataException("No result found in the file.")

        Finally
            ' Because Finally also runs on the early Returns, the stream is closed on every path.
            If xmlFileStream IsNot Nothing Then
                xmlFileStream.Close()
            End If

            ' Runs on success and failure alike, so the detail view title and toolstrip always
            ' reflect the outcome of this load.
            UpdateDetailViewTitle(commandTreeText)
            Me.HandleToolstripDetailView()

            If Not IsNothing(m_NewChildDialog) Then
                TryToSetFocusOnChildControl(m_NewChildDialog)
            End If
        End Try

    End Sub

    ''' <summary>
    ''' Load the XML Data file. Create the GuiCommand for the given Command and load the XML Data File.
    ''' </summary>
    ''' <param name="aCommandName">CommandName of the GuiCmd</param>
    ''' <param name="aFilename">The XML data file name</param>
    ''' <param name="aErrorText">Error Text - filled in the case of an error</param>
    ''' <remarks></remarks>
    Private Sub LoadXMLCommandDataFile(ByVal aCommandName As String, ByVal aFilename As String, _
                                       ByRef aErrorText As String, Optional ByVal aShowErrorMessage As Boolean = True)
        'Load XML file in GuiCommand 

        While Me.pnlCmdResult.HasChildren
            ' Every child of the result panel is expected to be a Form; closing one removes it
            ' from the panel, so index 0 names the next remaining window until the panel is empty.
            DirectCast(Me.pnlCmdResult.Controls.Item(0), Form).Close()
        End While

        'clear last error text
        aErrorText = String.Empty
        ' Cleared before loading so callers such as OpenFromFile can tell from m_NewChildDialog
        ' whether this load showed a window.
        m_NewChildDialog = Nothing

        HandleToolstripDetailView()

        ' Layout stays suspended until the outer Finally resumes it, on every path.
        Me.SuspendLayout()

        Dim src As String = String.Empty
        Dim header As String = String.Empty

        '<!--Call Read command of Gui Command-->
        Dim objGuiCmd As GuiCmdBase = Nothing

        Dim commandTreeText As String = ""

        Dim objCommandLoader As New dMAP110CommandDataLoader(aFilename)

        'First load the file 

        If objCommandLoader.LoadXMLFile Then

            ' A read-type command is tried first; only when none can be created is a command
            ' without an explicit type requested, and if that also fails the loader's error text
            ' is copied.
            objGuiCmd = objCommandLoader.CreateGUICommand(Me, aCommandName, GuiCmdBase.CommandTypes.ReadCmd)
            If objGuiCmd Is Nothing Then
                'ok then just create plain command
                objGuiCmd = objCommandLoader.CreateGUICommand(Me, aCommandName)

                If objGuiCmd Is Nothing Then
                    aErrorText = objCommandLoader.ErrorText
                End If
            End If

        Else
            'Load XML file error           
            aErrorText = objCommandLoader.ErrorText
        End If

        Try
            ' Only a created command with no error text goes on to load data, and this block
            ' returns whether or not a child dialog was produced.
            If Not IsNothing(objGuiCmd) AndAlso String.IsNullOrEmpty(aErrorText) Then 'if ok, then respons
                Try
                    'create a new document for loading data, otherwise the window will not show the correct data
                    ActiveDocument = New DeviceDescriptionDocument(Nothing)

                    ' LoadChildDialogData may fill aErrorText and header; the dialog is only shown
                    ' when the call returns True and a dialog exists.
                    If objGuiCmd.LoadChildDialogData(objCommandLoader, aErrorText, header) Then
                        If Not objGuiCmd.NewChildDialog Is Nothing Then
                            objGuiCmd.NewChildDialog.SuspendLayout()
                            objGuiCmd.NewChildDialog.Text = GetWindowName(aCommandName, GuiCmdBase.CommandTypes.ReadCmd)
                            UpdateDetailViewTitle(objGuiCmd.NewChildDialog.Text)

                            SetChildProperties(objGuiCmd.NewChildDialog)
                            ' Runs DisableForChildDialog over the dialog's controls before it is
                            ' shown, since the window displays file data.
                            GuiUtil.IterateControls(objGuiCmd.NewChildDialog, AddressOf DisableForChildDialog)
                            objGuiCmd.NewChildDialog.Show()
                            m_NewChildDialog = objGuiCmd.NewChildDialog

                            ' m_oGuiCmd holds the command only while this method runs; the outer
                            ' Finally sets it back to Nothing.
                            m_oGuiCmd = objGuiCmd

                            commandTreeText = m_CommandAndTreeTextManager.GetCommandTreeText(objGuiCmd.CommandName, String.Empty)
                            ' The status bar shows the device ID, model and config ID recorded
                            ' with the command, with an empty fourth field.
                            UpdateStatusToolstripText(objGuiCmd.DlmsDeviceId, _
                                                      objGuiCmd.DeviceModelID, _
                                                      objGuiCmd.ConfigId, _
                                                      String.Empty, _
                                                      objGuiCmd.DeviceInfos.isPicassoFirmware())
                        End If
                    End If

                Catch ex As Exception
                    Throw
                Finally
                    ' ResumeLayout pairs with the SuspendLayout above and is only called when a
                    ' dialog exists.
                    If Not objGuiCmd.NewChildDialog Is Nothing Then
                        objGuiCmd.NewChildDialog.ResumeLayout()

                    End If
                    Me.HandleToolstripDetailView()

                    If Not IsNothing(m_NewChildDialog) Then
                        TryToSetFocusOnChildControl(m_NewChildDialog)
                    End If
                End Try

                Return
            End If

            ' Reached only when no command was created or the file failed to load; an empty error
            ' text is replaced by the generic read error.
            If String.IsNullOrEmpty(aErrorText) Then
                aErrorText = My.Resources.IDS_ERROR_READ_FILE_DATA
            End If
            ' OpenFromFile passes False and shows the text itself after the old-format attempt.
            If aShowErrorMessage Then
                MAPInteraction.MsgBox(aErrorText, MsgBoxStyle.Critical, My.Resources.MAPMessages.IDS_FILEOPEN_ERROR)
            End If

        Catch ex As Exception
            Throw
        Finally
            Me.ResumeLayout()

            objGuiCmd = Nothing
            ' Cleared on every exit, so m_oGuiCmd never keeps a command beyond this call.
            m_oGuiCmd = objGuiCmd

            ' Runs after the title was set from the window name, so the final detail view title is
            ' the command tree text, or empty when nothing loaded.
            UpdateDetailViewTitle(commandTreeText)
        End Try

    End Sub

    ''' <summary>Open File and call needed commeand to read the Data from the File.</summary>
    ''' <param name="aCommandName">Command which needs to be called</param>
    ''' <param name="aTryLoadOldFormat">Try to load file with old format.</param>
    ''' <remarks></remarks>
    Public Sub OpenFromFile(ByVal aCommandName As String, ByVal aTryLoadOldFormat As Boolean)

        Using objOpenFileDialog As New OpenFileDialog()

            Try
                Dim dialogTitle As String = ""

                ' Only the listed command names get a dialog title; any other name leaves the
                ' title empty.
                Select Case aCommandName
                    Case "BillingValuesWPF"
                        dialogTitle = MAPDialogTitle.GetTitle(My.Resources.MAPMessages.IDS_OPEN_BILLLING_VALUES)

                    Case "TimeOfUseModel", "TimeOfUse_Picasso"
                        dialogTitle = MAPDialogTitle.GetTitle(My.Resources.MAPMessages.IDS_OPEN_TOU_FILE)

                    Case "Vector2"
                        dialogTitle = MAPDialogTitle.GetTitle(My.Resources.MAPMessages.IDS_OPEN_VECTOR_DIAGRAM)

                    Case "ListWirelessDevices"
                        dialogTitle = MAPDialogTitle.GetTitle(My.Resources.MAPMessages.IDS_OPEN_LIST_OF_WIRELESS_MBUS_DEVICES)
                    Case Else
                End Select

                ' Starts in the folder of the last opened file, which is updated after each load
                ' below.
                objOpenFileDialog.InitialDirectory = Me.MySaveAsDataPath
                objOpenFileDialog.DefaultExt = "xml"
                objOpenFileDialog.Title = dialogTitle
                objOpenFileDialog.Filter = FileFilterUtility.GetFileFilter(FileFilterUtility.Filter.FilterXML) '"Modified format (*.xml)|*.xml"
                objOpenFileDialog.FilterIndex = 1

                If objOpenFileDialog.ShowDialog(Me) = DialogResult.OK Then
                    ' Only filter index 1 is loaded; any other index reports a format error.
                    Select Case objOpenFileDialog.FilterIndex

                        Case 1
                            'Load XML File
                            Dim errorText As String = String.Empty
                            Using New ActiveFormWaitCursor(Nothing)
                                ' False suppresses the error box here so the old-format attempt
                                ' below can still succeed and clear the error.
                                LoadXMLCommandDataFile(aCommandName, objOpenFileDialog.FileName, errorText, False)
                                If IsNothing(Me.m_NewChildDialog) Then
                                    If aTryLoadOldFormat Then
                                        'when the command name is not corrct, try to load with the old loader
                                        Try
                                            ' Exceptions from the old loader are only traced; the
                                            ' error text from the first attempt is then kept and
                                            ' shown below.
                                            LoadOldXmlFile(objOpenFileDialog.FileName)
                                            If Not IsNothing(Me.m_NewChildDialog) Then
                                                errorText = String.Empty
                                            End If
                                        Catch ex As Exception
                                            Trace.WriteLine(ex.Message)
                                        End Try
                                    End If

                                End If

                                ' The folder is remembered even when neither loader showed a
                                ' window.
                                Me.MySaveAsDataPath = System.IO.Path.GetDirectoryName(objOpenFileDialog.FileName)
                            End Using

                            If Not String.IsNullOrEmpty(errorText) Then
                                MAPInteraction.MsgBox(errorText, MsgBoxStyle.Critical, My.Resources.MAPMessages.IDS_FILEOPEN_ERROR)
                            End If

                        Case Else
                            MAPInteraction.MsgBox(My.Resources.MAPMessages.IDS_FILE_FORMAT_ERROR, MsgBoxStyle.Information, My.Resources.MAPMessages.IDS_FILEOPEN_ERROR)
                    End Select
                End If

            Catch ex As Exception
                ' Any exception outside the old-format attempt ends with the generic read error,
                ' not the exception text.
                MAPInteraction.MsgBox(My.Resources.IDS_ERROR_READ_FILE_DATA, MsgBoxStyle.Critical, My.Resources.MAPMessages.IDS_FILEOPEN_ERROR)
            End Try

        End Using

        ' Runs after the dialog is disposed, also when the user cancelled.
        HandleToolstripDetailView()

    End Sub

    ''' <summary>
    ''' Lets the user pick an XML result and loads it through LoadXmlFile. The path is added to the
    ''' MRU list only when a child dialog reference exists afterwards, and any exception is shown
    ''' with its own message.
    ''' </summary>
    Friend Sub OpenFile()

        Using objOpenFileDialog As New OpenFileDialog()

            Try
                objOpenFileDialog.InitialDirectory = Me.MySaveAsDataPath
                objOpenFileDialog.DefaultExt = "xml"
                objOpenFileDialog.Title = MAPDialogTitle.GetTitle(My.Resources.MAPMessages.IDS_OPEN_RESULT)
                objOpenFileDialog.Filter = FileFilterUtility.FileFilterXML
                objOpenFileDialog.FilterIndex = 1

                If objOpenFileDialog.ShowDialog(Me) = DialogResult.OK Then
                    Select Case objOpenFileDialog.FilterIndex
                        Case 1
                            'Load XML File
                            Call LoadXmlFile(objOpenFileDialog.FileName)
                            If Not IsNothing(m_NewChildDialog) Then AddToMRUList(objOpenFileDialog.FileName)
                            Me.MySaveAsDataPath = System.IO.Path.GetDirectoryName(objOpenFileDialog.FileName)

                        Case Else
                            MAPInteraction.MsgBox(My.Resources.MAPMessages.IDS_FILE_FORMAT_ERROR, MsgBoxStyle.Information, My.Resources.MAPMessages.IDS_FILEOPEN_ERROR)
                    End Select
                End If
            Catch ex As Exception
                MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            End Try

        End Using

    End Sub

    ''' <summary>
    ''' Picks a loader by lowercase extension, so ".XML" loads like ".xml". It returns False for any
    ''' other extension, and also when a loader throws, after showing the exception message.
    ''' </summary>
    Private Function LoadFile(ByVal aFileName As String) As Boolean
        Try
            Dim extension As String = Path.GetExtension(aFileName).ToLowerInvariant
            Select Case extension
                Case ".xml"
                    LoadXmlFile(aFileName)

                Case ".txt"
                    LoadTextFromFile(aFileName, RichTextBoxStreamType.PlainText)

                Case ".rtf"
                    LoadTextFromFile(aFileName, RichTextBoxStreamType.RichText)

                Case Else
                    Return False
            End Select

        Catch ex As Exception
            MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Return False
        End Try

        Return True
    End Function

    ''' <summary>
    ''' For the first two choices the filter index, not the extension, picks the loader: 1 reads
    ''' plain text and 2 rich text. Choice 3 defers to LoadLogFile, which goes by extension.
    ''' </summary>
    Private Sub OpenLogFile()
        Using fd As New OpenFileDialog()
            Try
                fd.InitialDirectory = Me.MySaveAsDataPath

                fd.DefaultExt = "rft"
                fd.Title = MAPDialogTitle.GetTitle(My.Resources.MAPMessages.IDS_OPEN_COMMAND_LOG)
                fd.Filter = FileFilterUtility.GetFileFilter(FileFilterUtility.Filter.FilterTXT, _
                                           FileFilterUtility.Filter.FilterLOG, _
                                           FileFilterUtility.Filter.FilterData)
                ' Preselects the second filter, which is the log filter in the order passed above.
                fd.FilterIndex = 2

                If fd.ShowDialog(Me) = DialogResult.OK Then
                    Select Case fd.FilterIndex
                        Case 1

                            LoadTextFromFile(fd.FileName, RichTextBoxStreamType.PlainText)
                            Me.MySaveAsDataPath = System.IO.Path.GetDirectoryName(fd.FileName)

                        Case 2

                            LoadTextFromFile(fd.FileName, RichTextBoxStreamType.RichText)
                            Me.MySaveAsDataPath = System.IO.Path.GetDirectoryName(fd.FileName)

                        Case 3
                            ' The folder is only remembered when LoadLogFile accepted the file.
                            If LoadLogFile(fd.FileName) Then
                                Me.MySaveAsDataPath = System.IO.Path.GetDirectoryName(fd.FileName)
                            Else
                                MAPInteraction.MsgBox(My.Resources.MAPMessages.IDS_FILE_FORMAT_ERROR, MsgBoxStyle.Information, My.Resources.MAPMessages.IDS_FILEOPEN_ERROR)
                            End If

                        Case Else
                            MAPInteraction.MsgBox(My.Resources.MAPMessages.IDS_FILE_FORMAT_ERROR, MsgBoxStyle.Information, My.Resources.MAPMessages.IDS_FILEOPEN_ERROR)
                    End Select
                End If
            Catch ex As Exception
                MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            End Try
        End Using
    End Sub

    ''' <summary>
    ''' Works like LoadFile but refuses ".xml", so results cannot be opened as a log; it returns
    ''' True only for a .txt or .rtf file that loaded without an exception.
    ''' </summary>
    Private Function LoadLogFile(ByVal aFileName As String) As Boolean
        Try
            Dim extension As String = Path.GetExtension(aFileName).ToLowerInvariant
            Select Case extension
                Case ".xml"
                    Return False

                Case ".txt"
                    LoadTextFromFile(aFileName, RichTextBoxStreamType.PlainText)

                Case ".rtf"
                    LoadTextFromFile(aFileName, RichTextBoxStreamType.RichText)

                Case Else
                    Return False
            End Select

        Catch ex As Exception
            MAPInteraction.MsgBox(ex.Message, MsgBoxStyle.Critical, "Error")
            Return False
        End Try

        Return True
    End Function

    'generate the child window name
    Private Function GetWindowName(ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes) As String

        ' The tree text for the command and type serves as the window title; both loaders ask for
        ' the ReadCmd text.
        Return m_CommandAndTreeTextManager.GetCommandText(aCommandName, aCommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)

    End Function

    'read the window type from the ini file
    Private Function GetWindowType(ByVal aCommandName As String) As String

        'read type from Commands.xml file
        Return objCommands.GetElementString(aCommandName, "ChildWindow", "")

    End Function

    ''' <summary>
    ''' Boolean.TryParse ignores case, so "True" or "true" gives True, while an empty or unparsable
    ''' value leaves False.
    ''' </summary>
    Private Function GetClassDefinitionType(ByVal aCommandName As String) As Boolean

        Dim classDefinitionRowBased As Boolean = False
        Boolean.TryParse(objCommands.GetElementString(aCommandName, "ClassDefinitionRowBased", ""), _
                         classDefinitionRowBased)
        Return classDefinitionRowBased
    End Function


    ''' <summary>
    ''' With filter index 1, the log filter, the log is saved with RichTextBox.SaveFile's default
    ''' rich text format; any other index saves plain text. The chosen folder is stored in
    ''' SaveTracePath for the next save.
    ''' </summary>
    Private Sub SaveCommandLog()

        Dim sfd As New SaveFileDialog()
        With sfd
            .InitialDirectory = MySaveTracePath
            .RestoreDirectory = True

            .DefaultExt = "rft"
            .Title = MAPDialogTitle.GetTitle(MessageCenter.GetMessage("IDS_SAVE_TRACE_WINDOW"))
            .Filter = FileFilterUtility.GetFileFilter(FileFilterUtility.Filter.FilterLOG, _
                                                      FileFilterUtility.Filter.FilterTXT, _
                                                      FileFilterUtility.Filter.FilterData)

            .FilterIndex = 1
            ' The tracer title text is offered as the default file name.
            .FileName = tllCommandTracerTitle.Text

            If DialogResult.OK = .ShowDialog(Me) Then
                If sfd.FilterIndex = 1 Then
                    rtbCommandLog.SaveFile(sfd.FileName)
                Else
                    rtbCommandLog.SaveFile(sfd.FileName, RichTextBoxStreamType.PlainText)
                End If

                My.Settings.SaveTracePath = System.IO.Path.GetDirectoryName(sfd.FileName)

            End If

        End With
    End Sub

    Private Sub cboUserProfiles_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cboDeviceSerieSelection.SelectedIndexChanged
        ' Ignores selection changes raised before the form has finished loading.
        If Not Me.IsLoaded Then Return

        If Not IsNothing(cboDeviceSerieSelection.SelectedValue) Then

            Using New ActiveFormWaitCursor(Nothing)
                Dim newserie As String = CStr(Me.cboDeviceSerieSelection.SelectedValue)
                ' The setting is saved before UpdateSelectedDeviceSerie runs, and the firmware
                ' label below reads it back.
                My.Settings.Tool_ActiveDeviceSerie = newserie
                ApplicationSettings.Save()

                UpdateSelectedDeviceSerie(newserie)
            End Using

            UpdateFirmwareVersionLabelText(Me.picassoList, My.Settings.Tool_ActiveDeviceSerie)
        End If


    End Sub


    ''' <summary>
    ''' Set the New Device Series
    ''' </summary>
    ''' <param name="aNewDeviceSerie"></param>
    ''' <remarks></remarks>
    Private Sub UpdateSelectedDeviceSerie(ByVal aNewDeviceSerie As String)

        'is the new selected device serie another as the previous selected one
        Static lastSelectedProtocol As String = Nothing

        ' lastSelectedProtocol is Static, so it keeps the protocol name between calls on this
        ' form; it starts as Nothing.
        Dim activeConnection As IDeviceCommunication = Session.DeviceConnectionSettings.SelectedConnection
        ' Without an active connection and its channel row, the protocol is left alone and only
        ' the command tree is refreshed.
        If Not IsNothing(activeConnection) AndAlso Not IsNothing(activeConnection.CommunicationChannelsRow) Then
            Dim newDeviceSeries As CommandTreeDataSetV1.DeviceSeriesRow = CommandTreeManager.CommandTree.DeviceSeries.FindByName(aNewDeviceSerie)
            Dim newProtocol As DeviceCommunicationDataSet.SessionProtocolNames = DeviceCommunicationDataSet.SessionProtocolNames.Dlms
            If IsNothing(newDeviceSeries) Then
                ' An unknown series name falls back to the first series in the command tree.
                newDeviceSeries = CommandTreeManager.CommandTree.DeviceSeries.First()
            End If
            ' A support type that matches no case keeps the Dlms default.
            Select Case newDeviceSeries.ProtocolSupportTypeValue
                Case CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.AllCommands, _
                     CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.AllGenericCommands, _
                     CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.AllDeviceSpecificCommands
                    ' Series that support all command kinds take the protocol from the last
                    ' remembered choice instead of forcing one.
                    newProtocol = DeviceCommunicationDataSet.CSessionProtocolNames(lastSelectedProtocol)

                Case CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.IecCommands, _
                    CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.GenericIecCommands, _
                    CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.DeviceSpecificIecCommands

                    newProtocol = DeviceCommunicationDataSet.SessionProtocolNames.Iec

                Case CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.DlmsCommands, _
                    CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.GenericDlmsCommands, _
                    CommandTreeDataSetV1.DeviceSerieProtocolSupportTypeNames.DeviceSpecificDlmsCommands

                    newProtocol = DeviceCommunicationDataSet.SessionProtocolNames.Dlms

            End Select

            ' The channel is only reinitialised when the protocol name changes. For example, a
            ' remembered "Iec" and a DLMS-only series give "Dlms", which differs, so the channel
            ' is switched and "Dlms" is remembered.
            If Not String.Equals(newProtocol.ToString(), lastSelectedProtocol) Then
                activeConnection.CommunicationChannelsRow.ActiveSessionProtocol = newProtocol
                Session.DeviceConnectionSettings.InitializeGuiStateOfNewChannel(activeConnection.CommunicationChannelsRow)
                lastSelectedProtocol = newProtocol.ToString()
            End If
        End If

        ' Skipped while the form is loading, so the tree is only rebuilt once the form is ready.
        If Me.IsLoaded Then
            UpdateCommandTree()
        End If

    End Sub

    Private Sub CommandLogClear()
        Me.rtbCommandLog.Clear()
        ' Drops the remembered device info together with the log text.
        oLastDeviceInfo = Nothing
    End Sub

#End Region

#Region "Forms Handle"

#End Region

    Private Sub CommandLog_clear_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdClear.Click
        Me.CommandLogClear()
    End Sub

    Private Sub CommandLog_Save_as_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveAs.Click
        Me.SaveCommandLog()
    End Sub

    Private Sub cmdOpenResult_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOpenResult.Click
        Me.HandleOpenDocumentClick()
    End Sub

    Private Sub cmdSaveResultAs_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSaveResultAs.Click

        ' Save As acts only on a shown child whose handle exists and that implements
        ' ICommandResultTool; otherwise the click does nothing.
        If Not IsNothing(Me.m_NewChildDialog) Then
            'Test If Dialog is shown, otherwise the handle wil not created
            If Me.m_NewChildDialog.IsHandleCreated Then
                If TypeOf (Me.m_NewChildDialog) Is ICommandResultTool Then
                    DirectCast(Me.m_NewChildDialog, ICommandResultTool).SaveAs(Nothing)
                End If
            End If
        End If
    End Sub

End Class
