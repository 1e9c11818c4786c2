' Records the command log and device connection history for the main form, keeps the device status
' labels current, and handles the log, tree and file-open toolbar actions. A finished command
' reaches TraceCommandAnswer, which calls CheckNewDevice and then splits the message and passes it
' to TraceCommand. TraceCommand writes each part to the tracer and the rich text log, then writes
' one combined event log entry. CheckNewDevice compares each command's device data with the last
' device it stored and calls TraceDeviceConnection when a new device or protocol appears.
' LoadXmlFile tries several loaders in turn until one opens a result dialog.
Option Strict On
Option Explicit On
Imports NORLANIA.MAP.Common.Globals.Devices
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayerDevices.Windows.Tools
Imports NORLANIA.MAP.OBIS
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common.Globals
Imports NORLANIA.MAP.Client.GUILayerDevices.Windows
Imports NORLANIA.dMAP.WPF
Imports NORLANIA.E.Client.WPF
Imports NORLANIA.dMAP.GenericDoc.WPF
Imports System.Windows
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP.Common

Partial Public Class dMAP110
    Inherits dMAPClient

#Region "Properties and Fields"

#End Region

#Region "Trace and Log"


    ''' <summary>
    ''' Either argument may be null or empty and is then skipped. If both are empty, nothing is
    ''' traced or logged. The command and status texts are written separately to the tracer and the
    ''' log view, but only one event log entry is written, holding both texts joined by a line feed.
    ''' </summary>
    Public Sub TraceCommand(ByVal aCommandText As String, ByVal aStatusText As String, ByVal HasError As Boolean)
        Dim _sCommandMessage As String = String.Empty
        Dim iIndex As Integer = -1
        Dim bListCommand As Boolean = False
        Dim sCommand As String = String.Empty

        If Not String.IsNullOrEmpty(aCommandText) Then
            Tracer.Trace(aCommandText)
            If HasError Then
                TraceLineToRichTextBox(aCommandText, 40, Color.Red)
            Else
                TraceLineToRichTextBox(aCommandText, 40, Color.Black)
            End If

            _sCommandMessage = aCommandText
        End If
        ' Only error texts are reshaped. Line breaks are normalized, blank lines are removed, and
        ' each line gets a capital first letter. For example, "error:" CR LF CR LF "bad value."
        ' becomes "Error:" CR LF "Bad value".
        If Not String.IsNullOrEmpty(aStatusText) Then
            If HasError Then
                aStatusText = aStatusText.Replace(CR & LF, CR)

                aStatusText = aStatusText.Replace(LF, CR)

                ' The loop repeats because one Replace pass turns three CRs into two, so runs of
                ' any length need several passes to collapse to one.
                While aStatusText.IndexOf(CR & CR) > -1
                    aStatusText = aStatusText.Replace(CR & CR, CR)
                End While

                aStatusText = aStatusText.Trim(CrChr)

                ' Periods are trimmed from both ends of the whole text, not from each line, so
                ' inner lines keep their trailing period.
                aStatusText = aStatusText.Trim(CChar("."))

                Dim aMultiLine() As String = aStatusText.Split(CrChr)
                Dim aLine As String = Nothing
                aStatusText = String.Empty

                Dim i As Integer
                Dim lastIndex As Integer = aMultiLine.Length - 1

                For i = 0 To lastIndex
                    aLine = aMultiLine(i).TrimEnd()
                    ' Lines that are empty after TrimEnd are dropped. If the dropped line is the
                    ' last one, the line before it keeps its CR LF.
                    If Not String.IsNullOrEmpty(aLine) Then
                        aLine = Char.ToUpper(aLine.Chars(0), My.Application.UICulture) & aLine.Substring(1)

                        ' Every branch appends CR LF unless the line is the last one, so the lines
                        ' are rejoined with CR LF and no break is left trailing.
                        Select Case aLine.Chars(aLine.Length - 1)
                            Case "!"c, "."c, ":"c, ";"c, "="c, "?"c
                                If lastIndex > i Then
                                    aLine &= CrLf
                                End If
                            Case Else
                                Select Case aLine.Chars(0)
                                    Case "-"c
                                        If lastIndex > i Then
                                            aLine &= CrLf
                                        End If
                                    Case Else
                                        If lastIndex > i Then
                                            aLine &= CrLf
                                        End If
                                End Select
                        End Select
                        aStatusText &= aLine
                    End If
                Next i

            End If

            ' The first word is inspected only when a space follows at least one character, so a
            ' text starting with a space is never taken as a command. A leading "?list" word is
            ' removed in any letter case, and the rest is shown.
            iIndex = aStatusText.IndexOf(" "c)
            If iIndex > 0 Then
                sCommand = aStatusText.Substring(0, iIndex)

                If "?list" = sCommand.ToLowerInvariant Then
                    bListCommand = True
                    aStatusText = aStatusText.Substring(iIndex + 1)
                End If
            End If

            ' The tracer gets the status after reshaping and after any "?list" word has been
            ' removed. The second argument given to the log view depends on the case: 60 for
            ' errors and list output, and 400 otherwise.
            Tracer.Trace(aStatusText)
            If HasError Then
                TraceLineToRichTextBox(aStatusText, 60, Color.Red)
            Else
                If bListCommand Then
                    TraceLineToRichTextBox(aStatusText, 60, Color.Black)
                Else
                    TraceLineToRichTextBox(aStatusText, 400, Color.Black)
                End If
            End If

            If _sCommandMessage.Length = 0 Then
                _sCommandMessage = aStatusText
            Else
                _sCommandMessage &= Msg.LF & aStatusText
            End If
        End If

        ' The entry goes to the error category when HasError is set, and to the command output
        ' category otherwise.
        If _sCommandMessage.Length > 0 Then
            If HasError Then
                Log.WriteEntry(EventLogEntryType.[Error], clsAppEventLog.EventLogCategories.LogError, _sCommandMessage)
            Else
                Log.WriteEntry(EventLogEntryType.Information, clsAppEventLog.EventLogCategories.LogCommandOutput, _sCommandMessage)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only non-GUI-layer commands, or GUI-layer commands that failed, reach the trace.
    ''' CheckNewDevice runs first, so any device connection line appears in the log before the
    ''' command's own text.
    ''' </summary>
    Private Sub TraceCommandAnswer(ByRef aGuiCmd As GuiCmdBase)
        Dim sCommandText As String = Nothing
        Dim sStatusText As String = Nothing
        Dim iIndex As Integer = Nothing

        If (aGuiCmd.CommandType <> GuiCmdBase.CommandTypes.GUILayer) OrElse ((aGuiCmd.CommandType = GuiCmdBase.CommandTypes.GUILayer) AndAlso (aGuiCmd.HasGuiLayerError)) Then
            CheckNewDevice(aGuiCmd)
            If Not String.IsNullOrEmpty(aGuiCmd.CommandMessage) Then
                iIndex = m_oGuiCmd.CommandMessage.IndexOf(CrLf, StringComparison.Ordinal)
                If iIndex > -1 Then
                    sCommandText = m_oGuiCmd.CommandMessage.Substring(0, iIndex)
                    ' A CR LF pair is found first, so the status text starts two characters
                    ' after the CR. A bare CR or LF is skipped by one. With no line break the
                    ' whole message is the command text and the status stays Nothing.
                    sStatusText = m_oGuiCmd.CommandMessage.Substring(iIndex + 2)
                Else
                    ' IndexOfAny splits at whichever bare CR or LF comes first. For example,
                    ' "Read" LF "OK" gives the command "Read" and the status "OK".
                    iIndex = m_oGuiCmd.CommandMessage.IndexOfAny(New Char() {CrChr, LfChr})
                    If iIndex > -1 Then
                        sCommandText = m_oGuiCmd.CommandMessage.Substring(0, iIndex)
                        sStatusText = m_oGuiCmd.CommandMessage.Substring(iIndex + 1)
                    Else
                        sCommandText = m_oGuiCmd.CommandMessage
                    End If
                End If

                TraceCommand(sCommandText, sStatusText, aGuiCmd.HasGuiLayerError)
            Else
                ' An empty message is reported only to the tracer. Nothing is logged or shown in
                ' the log view.
                Tracer.Trace("TraceCommandAnswer(): aGuiCmd.CommandMessage is null or empty.")
            End If
        End If

    End Sub

    ''' <summary>
    ''' The exception is always traced as an error. When aCmdName is empty, the command text stays
    ''' Nothing, so TraceCommand writes only the status part.
    ''' </summary>
    Public Sub TraceCommandException(ByRef aException As Exception, Optional ByVal aCmdName As String = "", Optional ByVal aCmdType As GuiCmdBase.CommandTypes = GuiCmdBase.CommandTypes.InternalCmd)
        Dim sCommandText As String = Nothing
        Dim sStatusText As String = Nothing

        If aCmdName.Length > 0 Then
            ' CheckNewDevice returns at once when m_oGuiCmd is Nothing, so this call comes before
            ' the Nothing check further down.
            CheckNewDevice(m_oGuiCmd)

            ' A cancellation takes its own path. The command text comes from GetCommandOutputText,
            ' the status is the exception message, and the method returns before the status choice
            ' below.
            If TypeOf aException Is GuiCmdCancelledException Then
                Dim bCancelled As Boolean = True
                sCommandText = m_oGuiCmd.GetCommandOutputText(aCmdName, aCmdType, aException, bCancelled)
                ' bCancelled starts as True. If it is still True after the call, only the text
                ' before the first TAB is kept.
                If bCancelled Then
                    Dim iIndex As Integer = sCommandText.IndexOf(TAB)
                    If iIndex > -1 Then
                        sCommandText = sCommandText.Substring(0, iIndex)
                    End If
                End If

                If Not String.IsNullOrEmpty(sCommandText) AndAlso Not IsNothing(aException) Then
                    TraceCommand(sCommandText, aException.Message, True)
                End If
                Return
            End If

            ' The error text comes from the command's own text manager when a command object
            ' exists, and from the form's manager otherwise.
            If Not IsNothing(m_oGuiCmd) Then
                sCommandText = m_oGuiCmd.CommandAndTreeTextManager.GetCommandText(aCmdName, aCmdType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
            Else
                sCommandText = CommandAndTreeTextManager.GetCommandText(aCmdName, aCmdType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
            End If
        End If

        ' A pending local connection error message takes priority over the exception's own text.
        ' After that, GUIException and MAPException supply their specific message fields, and any
        ' other exception supplies Message.
        If Not IsNothing(Session.LocalConnectionWatcher.LocalConnectionErrorMessage) Then
            sStatusText = Session.LocalConnectionWatcher.LocalConnectionErrorMessage
        ElseIf TypeOf aException Is GUIException Then
            sStatusText = CType(aException, GUIException).sErrorMsg
        ElseIf TypeOf aException Is NORLANIA.dMAP110.Common.MAPException Then
            sStatusText = CType(aException, NORLANIA.dMAP110.Common.MAPException).MAPMessage
        Else
            sStatusText = aException.Message
        End If

        TraceCommand(sCommandText, sStatusText, True)
    End Sub

    ''' <summary>
    ''' Builds a "device connected" line from a message template for the given protocol, writes it
    ''' to the event log, and shows it in blue in the log view. The protocol is matched without
    ''' regard to letter case.
    ''' </summary>
    Private Sub TraceDeviceConnection(ByVal aDeviceInfo As NORLANIA.MAP.Common.IDeviceInformation, ByVal aProtocol As String)
        Dim _LogMessage As String = Nothing

        Select Case aProtocol.ToUpperInvariant
            Case "DLMS"
                Dim sDlmsId As String = Nothing
                Dim sConfigId As String = Nothing

                ' Invalid identifiers are replaced by the resource texts for an unknown device ID
                ' and an unknown config ID, so every placeholder in the template is filled.
                If aDeviceInfo.IsDlmsDeviceIdValid Then
                    sDlmsId = aDeviceInfo.DlmsDeviceId
                Else
                    sDlmsId = My.Resources.MAPMessages.IDS_SESSION_UNKNOWN_DEVICEID
                End If
                If aDeviceInfo.IsConfigIdValid Then
                    sConfigId = aDeviceInfo.ConfigId
                Else
                    sConfigId = My.Resources.MAPMessages.IDS_SESSION_UNKNOWN_CONFIGID
                End If

                _LogMessage = MessageCenter.GetMessage("IDS_DeviceConnected_DLMS")
                _LogMessage = _LogMessage.Replace("%DLMSID", sDlmsId)
                Select Case aDeviceInfo.ModelId
                    ' The ASN and ALN models show the fixed COSEM model text in place of their
                    ' model label. CheckNewDevice also treats these two models as one firmware
                    ' family.
                    Case "ASN", "ALN"
                        _LogMessage = _LogMessage.Replace("%FIRMWARE", COSEM_MODEL_INFO_TEXT)
                    Case Else
                        _LogMessage = _LogMessage.Replace("%FIRMWARE", aDeviceInfo.ModelLabel)
                End Select

                _LogMessage = _LogMessage.Replace("%CONFIGID", sConfigId)

            Case "IEC"
                _LogMessage = MessageCenter.GetMessage("IDS_DeviceConnected_IEC")

                _LogMessage = _LogMessage.Replace("%CONFIGID", aDeviceInfo.SoftwareConfigId)
                _LogMessage = _LogMessage.Replace("%FIRMWARE", aDeviceInfo.ModelLabel)
        End Select

        ' A protocol other than DLMS or IEC leaves the message as Nothing, so no connection entry
        ' is written. Trim removes spaces around the text left by the template.
        If _LogMessage IsNot Nothing Then
            _LogMessage = _LogMessage.Trim
            Log.WriteEntry(EventLogEntryType.Information, clsAppEventLog.EventLogCategories.LogConnectDevice, _LogMessage)
        End If

        ' The address postfix is written as its own event log entry and is also appended to the
        ' line for the log view. DLMS uses the HDLC address and every other protocol uses the IEC
        ' address. Each applies only when the address is defined and addressing is enabled on the
        ' active link.
        If Not IsNothing(Session.DeviceConnectionSettings.SelectedConnection) AndAlso Not IsNothing(Session.DeviceConnectionSettings.SelectedConnection.DevicesRow) Then
            If aProtocol.ToUpperInvariant = "DLMS" Then
                If Session.DeviceConnectionSettings.SelectedConnection.DevicesRow.ActiveHdlcAddressDefined AndAlso Session.DeviceConnectionSettings.SelectedConnection.ActiveLinkHdlcAddressingEnabled Then
                    Dim _Tmp As String = MessageCenter.GetMessage("IDS_DeviceConnected_AddressPostfix")
                    _Tmp = _Tmp.Replace("%ADDRESS", Session.DeviceConnectionSettings.SelectedConnection.DevicesRow.ActiveHdlcAddress)
                    Log.WriteEntry(EventLogEntryType.Information, clsAppEventLog.EventLogCategories.LogConnectDevice, _Tmp)
                    _LogMessage &= " " & _Tmp
                End If
            Else
                If Session.DeviceConnectionSettings.SelectedConnection.DevicesRow.ActiveIecAddressDefined AndAlso Session.DeviceConnectionSettings.SelectedConnection.ActiveLinkIecAddressingEnabled Then
                    Dim _Tmp As String = MessageCenter.GetMessage("IDS_DeviceConnected_AddressPostfix")
                    _Tmp = _Tmp.Replace("%ADDRESS", Session.DeviceConnectionSettings.SelectedConnection.DevicesRow.ActiveIecAddress)
                    Log.WriteEntry(EventLogEntryType.Information, clsAppEventLog.EventLogCategories.LogConnectDevice, _Tmp)
                    ' Appending to Nothing gives a string in VB, so for an unmatched protocol the
                    ' log view can show the postfix on its own, with a leading space.
                    _LogMessage &= " " & _Tmp
                End If
            End If
        End If

        If _LogMessage IsNot Nothing Then
            TraceLineToRichTextBox(_LogMessage, 20, Color.Blue)
        End If
    End Sub

    ''' <summary>
    ''' Clears both stored device snapshots and the status labels. oLastDeviceInfo and the stored
    ''' protocol stay as they are, so the next CheckNewDevice still compares against the last device
    ''' seen.
    ''' </summary>
    Public Sub ResetDeviceInformation()
        oDeviceInfoCu = Nothing
        oDeviceInfoBasis = Nothing

        stlConfigId.Text = ""
        stlDlmsId.Text = ""
        stlFwv.Text = ""

    End Sub

#End Region

#Region "Update Track Data Fields"

    ''' <summary>
    ''' The status labels are refreshed on every call that has device data. The stored device state
    ''' changes only when the protocol, firmware, DLMS ID or config ID differs from the last stored
    ''' device.
    ''' </summary>
    Public Sub CheckNewDevice(ByRef aGuiCmd As GuiCmdBase)

        ' The Static local keeps its value between calls on this instance. It starts as Nothing,
        ' so the first command with device data always counts as a protocol change.
        Static sLastProtocol As String

        Dim bProtocolChanged As Boolean
        Dim bFwvChanged As Boolean = False
        Dim bDlmsIdChanged As Boolean
        Dim bConfigIdChanged As Boolean
        Dim bModelIdIsChanging As Boolean
        Dim bNewModelIdIsValid As Boolean
        Dim bDlmsIdIsChanging As Boolean
        Dim bNewDlmsIdIsValid As Boolean
        Dim bConfigIdIsChanging As Boolean
        Dim bNewConfigIdIsValid As Boolean

        If Not aGuiCmd Is Nothing AndAlso Not aGuiCmd.DeviceInfos Is Nothing AndAlso Session IsNot Nothing Then

            UpdateStatusToolstripText(aGuiCmd.DlmsDeviceId, aGuiCmd.DeviceModelID, _
                aGuiCmd.DeviceMeterType, aGuiCmd.DeviceIdToolTipText, aGuiCmd.DeviceInfos.isPicassoFirmware())


            bNewModelIdIsValid = aGuiCmd.DeviceInfos.IsModelIdValid
            bNewDlmsIdIsValid = aGuiCmd.DeviceInfos.IsDlmsDeviceIdValid
            bNewConfigIdIsValid = aGuiCmd.DeviceInfos.IsConfigIdValid


            bProtocolChanged = Not String.Equals(sLastProtocol, aGuiCmd.CommandProtocol.ToUpperInvariant)
            ' Despite their names, the three "IsChanging" flags mean that the previously stored
            ' device had a valid value for that field.
            bModelIdIsChanging = (Not IsNothing(oLastDeviceInfo)) AndAlso oLastDeviceInfo.IsModelIdValid
            bDlmsIdIsChanging = (Not IsNothing(oLastDeviceInfo)) AndAlso oLastDeviceInfo.IsDlmsDeviceIdValid
            bConfigIdIsChanging = (Not IsNothing(oLastDeviceInfo)) AndAlso oLastDeviceInfo.IsConfigIdValid

            ' Firmware counts as changed in these cases. The old model is valid and the new one is
            ' not. Either model is ASN or ALN and the other is not (ASN to ALN counts as no
            ' change). Otherwise, the model IDs differ. With no valid old model, it counts as
            ' changed only if the new model is valid.
            If bModelIdIsChanging Then
                If bNewModelIdIsValid Then
                    Select Case oLastDeviceInfo.ModelId
                        Case "ASN", "ALN"
                            Select Case aGuiCmd.DeviceInfos.ModelId
                                Case "ASN", "ALN"
                                    bFwvChanged = False
                                Case Else
                                    bFwvChanged = True
                            End Select

                        Case Else
                            bFwvChanged = (Not String.Equals(oLastDeviceInfo.ModelId, aGuiCmd.DeviceInfos.ModelId))
                    End Select
                Else
                    bFwvChanged = True
                End If
            Else
                bFwvChanged = bNewModelIdIsValid
            End If

            ' An ID counts as changed only when the new value is valid and there was no valid old
            ' value or the two values differ. A new ID that becomes invalid is never a change.
            bDlmsIdChanged = (bNewDlmsIdIsValid AndAlso (Not bDlmsIdIsChanging OrElse (bDlmsIdIsChanging AndAlso Not String.Equals(oLastDeviceInfo.DlmsDeviceId, aGuiCmd.DeviceInfos.DlmsDeviceId))))
            bConfigIdChanged = (bNewConfigIdIsValid AndAlso _
                    (Not bConfigIdIsChanging OrElse (bConfigIdIsChanging AndAlso Not String.Equals(oLastDeviceInfo.ConfigId, aGuiCmd.DeviceInfos.ConfigId))))

            ' The connection line is written only with a valid model. A change of config ID alone
            ' updates the stored state below but writes no connection line.
            If bNewModelIdIsValid Then
                If bProtocolChanged OrElse bFwvChanged OrElse bDlmsIdChanged Then
                    TraceDeviceConnection(aGuiCmd.DeviceInfos, aGuiCmd.CommandProtocol)
                End If
            End If

            If bProtocolChanged OrElse bFwvChanged OrElse bDlmsIdChanged OrElse bConfigIdChanged Then
                Dim o As NORLANIA.MAP.Common.IDeviceInformation

                ' A new DeviceInformation is built from the command's device infos and stored. It
                ' goes into either the CU slot or the basis slot, decided by isCuFirmware, and the
                ' other slot is cleared.
                o = New NORLANIA.MAP.Common.DeviceInformation(aGuiCmd.DeviceInfos)

                If o.isCuFirmware Then
                    oDeviceInfoBasis = Nothing
                    oDeviceInfoCu = o
                Else
                    oDeviceInfoCu = Nothing
                    oDeviceInfoBasis = o
                End If

                sLastProtocol = aGuiCmd.CommandProtocol.ToUpperInvariant
                oLastDeviceInfo = o

                ' Command highlighting in the tree is refreshed after the state changes, following
                ' the user's setting for highlighting available commands.
                CmdTreeViewControl.HighlightActiveCommands(My.Settings.Tool_HighlightAvailableCommands)
            End If
        End If

    End Sub

    ''' <summary>
    ''' The third label is filled from the caller's third argument. The firmware tooltip is set only
    ''' for Picasso firmware, so otherwise it keeps its earlier text.
    ''' </summary>
    Private Sub UpdateStatusToolstripText(ByVal aDeviceId As String, ByVal aFirmware As String, ByVal aConfigId As String, ByVal aDeviceIdToolTipText As String, ByVal aIsPicassoFirmware As Boolean)
        stlDlmsId.Text = aDeviceId
        stlFwv.Text = aFirmware
        stlConfigId.Text = aConfigId

        stlDlmsId.ToolTipText = aDeviceIdToolTipText

        If aIsPicassoFirmware Then
            stlFwv.ToolTipText = My.Resources.Resources.Interface_Version
        End If
    End Sub

#End Region

#Region "Tracer Menustrip Handling"

    Private Sub MenuItemTraceClear_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCtxTrace_Clear.Click
        CommandLogClear()
    End Sub

    Private Sub MenuItemTraceCopy_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdCopyToClipboard.Click, mnuCtxTrace_Copy.Click
        ' The rich text box stores line breaks as LF, so they are converted to CR LF before the
        ' log is placed on the clipboard.
        System.Windows.Forms.Clipboard.SetDataObject(rtbCommandLog.Text.Replace(LF, CrLf))
    End Sub

    Private Sub mnuCtxTrace_CopySelected_Click(sender As Object, e As EventArgs) Handles mnuCtxTrace_CopySelected.Click
        ' Copy runs only when there is a selection, so an empty selection does not change the
        ' clipboard.
        If rtbCommandLog.SelectedText.Length > 0 Then
            rtbCommandLog.Copy()
        End If
    End Sub

    Private Sub MenuItemTraceSave_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles mnuCtxTrace_Save.Click
        SaveCommandLog()
    End Sub

    Private Sub CommandLog_MouseLeave(sender As Object, e As EventArgs) Handles rtbCommandLog.MouseLeave
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default
    End Sub

    ''' <summary>
    ''' Every change of text moves focus to the log and scrolls it to the caret, so newly traced
    ''' lines stay visible.
    ''' </summary>
    Private Sub CommandLog_TextChanged(sender As Object, e As EventArgs) Handles rtbCommandLog.TextChanged
        rtbCommandLog.Focus()
        rtbCommandLog.ScrollToCaret()
    End Sub


#End Region

#Region "Tabs and Treeview Handling"


    ''' <summary>
    ''' These toolbar buttons call PerformClick on the tree control's menu items, so the toolbar and
    ''' the context menu share one handler.
    ''' </summary>
    Private Sub cmdExecuteSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExecuteSelection.Click
        CmdTreeViewControl.ExecuteToolStripMenuItem.PerformClick()
    End Sub

    Private Sub cmdExpandTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdExpandTree.Click
        CmdTreeViewControl.ExpandAllToolStripMenuItem.PerformClick()
    End Sub

    Private Sub cmdColapseTree_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdColapseTree.Click
        CmdTreeViewControl.CollapseAllToolStripMenuItem.PerformClick()
    End Sub


    Private Sub cmdContinuousExecuteSelection_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdContinuousExecuteSelection.Click
        CmdTreeViewControl.ContinuousExecuteToolStripMenuItem.PerformClick()
    End Sub

    ''' <summary>
    ''' Both session flags are set before the progress is reset. Any exception is written only to
    ''' the trace output.
    ''' </summary>
    Private Sub tlsCancelContinuousExecute_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles tlsCancelContinuousExecute.Click
        Try
            Session.IsContinuousExecution = False
            Session.ContinuousExecutionCancelled = True
            SetContinuousExecutionProgress(0, -1)
        Catch ex As Exception
            Trace.WriteLine(String.Format("{0}: {1}", "dMAP110.tlsCancelContinuousExecute_Click", ex.Message))
        End Try
    End Sub

#End Region 'TabsAndTreeviewHandling

#Region "Save/Open buttons"


    Private Sub cmdTreeOpenFile_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdTreeOpenFile.Click
        HandleOpenDocumentClick()
    End Sub

    ''' <summary>
    ''' Plain text is read directly into Text. Other stream types are loaded by the rich text box
    ''' itself.
    ''' </summary>
    Private Sub LoadTextFromFile(ByVal filename As String, ByVal type As System.Windows.Forms.RichTextBoxStreamType)
        If type = System.Windows.Forms.RichTextBoxStreamType.PlainText Then
            rtbCommandLog.Text = IO.File.ReadAllText(filename)
        Else
            rtbCommandLog.LoadFile(filename, type)
        End If
    End Sub

    ''' <summary>
    ''' Tries loaders in order, each one only if the previous one gave no result. First the general
    ''' command data loader, then a command result dialog built from the file, then the time-of-use
    ''' model loader, and last the old XML format. An exception in these steps shows a file read
    ''' error box.
    ''' </summary>
    Public Sub LoadXmlFile(ByVal aFilename As String)
        Dim sErrorMessage As String = String.Empty

        Using New ActiveFormWaitCursor(Nothing)
            Me.LoadXMLCommandDataFile("", aFilename, sErrorMessage, False)

            If Not String.IsNullOrEmpty(sErrorMessage) Then
                Try
                    ' The loop ends only because closing each form removes it from the panel.
                    ' Controls(0) is a different form on each pass.
                    While (Me.pnlCmdResult.HasChildren)
                        DirectCast(pnlCmdResult.Controls(0), System.Windows.Forms.Form).Close()
                    End While
                    m_NewChildDialog = Nothing
                    HandleToolstripDetailView()

                    Using oCmdDataSetDummy As New CmdDataSet
                        Dim bIsCmdDataxml As Boolean = False

                        ' The file counts as command data only if it reads into the command data
                        ' set without an exception and holds at least one command row.
                        Try
                            Dim oDsArray As New Dictionary(Of Integer, DataSet)
                            oDsArray.Add(0, oCmdDataSetDummy)

                            DataSetUtility.ReadXmlDataSetBundle(aFilename, oDsArray, AppDataPath.TechnicalProductName)

                            bIsCmdDataxml = (oCmdDataSetDummy.Commands.Rows.Count > 0)
                        Catch ex As Exception
                            bIsCmdDataxml = False
                        End Try

                        If bIsCmdDataxml Then

                            ' The result class name is "GuiCmd" followed by the command class
                            ' name. Type.GetType resolves it in this form's namespace. Without an
                            ' assembly name, it searches only the executing assembly and the core
                            ' library. If no type is found, CreateInstance throws, and the outer
                            ' handler shows the read error box.
                            Dim sGuiCmdClass As String = "GuiCmd" & objCommands.GetCommandClass(oCmdDataSetDummy.Command.CommandName, GuiCmdBase.CCommandTypes(oCmdDataSetDummy.Command.CommandTypeValue))
                            Dim objarray() As Object = {Me, oCmdDataSetDummy}

                            Dim clsGuiCmd As GuiCmdBaseClass = DirectCast(Activator.CreateInstance(Type.GetType(Me.GetType.Namespace & "." & sGuiCmdClass), objarray), GuiCmdBaseClass)

                            Me.SuspendLayout()
                            Try
                                Try
                                    Dim strMsg As String = String.Empty
                                    sErrorMessage = String.Empty

                                    Dim loader As New dMAP110CommandDataLoader(aFilename)

                                    ' The dialog is set up and shown unless loading fails with
                                    ' both an error text and a caption. In that case, the error
                                    ' text is shown in an information box instead.
                                    If Not clsGuiCmd.LoadChildDialogData(loader, sErrorMessage, strMsg) AndAlso Not String.IsNullOrEmpty(sErrorMessage) AndAlso Not String.IsNullOrEmpty(strMsg) Then
                                        MAPInteraction.MsgBox(sErrorMessage, MsgBoxStyle.OkOnly + MsgBoxStyle.Information, strMsg)
                                    Else

                                        clsGuiCmd.NewChildDialog.SuspendLayout()
                                        ' The window title is made of the command's window name,
                                        ' the device ID and the model ID, joined by " - ".
                                        clsGuiCmd.NewChildDialog.Text = GetWindowName(oCmdDataSetDummy.Command.CommandName, GuiCmdBase.CCommandTypes(oCmdDataSetDummy.Command.CommandTypeValue)) & " - " & oCmdDataSetDummy.DeviceInfo.DeviceID & " - " & oCmdDataSetDummy.DeviceInfo.ModelID

                                        UpdateDetailViewTitle(GetWindowName(oCmdDataSetDummy.Command.CommandName, GuiCmdBase.CCommandTypes(oCmdDataSetDummy.Command.CommandTypeValue)))

                                        SetChildProperties(clsGuiCmd.NewChildDialog)
                                        GuiUtil.IterateControls(clsGuiCmd.NewChildDialog, AddressOf DisableForChildDialog)

                                        clsGuiCmd.NewChildDialog.Show()

                                        m_NewChildDialog = clsGuiCmd.NewChildDialog

                                    End If
                                    ' Return ends the whole method once both Finally blocks have
                                    ' run. The Finally blocks restore the layout, refresh the
                                    ' toolstrip and focus the new dialog. The Catch blocks rethrow
                                    ' so that this cleanup still runs before the outer handler
                                    ' shows the error box.
                                    Return
                                Catch ex As Exception
                                    Throw
                                Finally
                                    clsGuiCmd.NewChildDialog.ResumeLayout()
                                    HandleToolstripDetailView()
                                    TryToSetFocusOnChildControl(m_NewChildDialog)
                                End Try
                            Catch ex As Exception
                                Throw
                            Finally
                                Me.ResumeLayout()
                                clsGuiCmd = Nothing
                            End Try
                        End If

                    End Using

                    ' This point is reached only when the file was not command data.
                    ' m_NewChildDialog was cleared above, so a non-Nothing value here means the
                    ' time-of-use loader opened a dialog.
                    If IsNothing(Me.m_NewChildDialog) Then
                        Try
                            Me.LoadXMLCommandDataFile("TimeOfUseModel", aFilename, sErrorMessage, False)
                            If Not IsNothing(m_NewChildDialog) Then
                                Return
                            End If
                        Catch ex As Exception
                            Trace.WriteLine(ex.Message)
                        End Try
                    End If

                    ' The old XML format is the last resort when neither of the loaders above
                    ' opened a dialog.
                    Me.LoadOldXmlFile(aFilename)

                Catch ex As Exception
                    MAPInteraction.MsgBox(My.Resources.Resources.IDS_ERROR_READ_FILE_DATA, MsgBoxStyle.Critical, My.Resources.MAPMessages.IDS_FILEOPEN_ERROR)
                End Try
            End If
        End Using
    End Sub

#End Region

End Class
