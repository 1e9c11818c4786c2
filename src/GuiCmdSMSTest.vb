' Runs an SMS test against the device from a progress dialog that stays open until its status
' drops to 0. SubProcedureToExecute first reads the SMS control value and aborts with an error if
' SMS is disabled. It then polls the dialog every 100 ms. DoDlg answers status 2 by reading the
' SMS status, and status 3 by writing a test message, waiting the configured delay and then
' reading the status. Each status read updates the dialog's text and image and writes a trace
' chosen by m_OutputType. Errors are kept in CommandErrorMessage and HasGuiLayerError, which
' GetCommandOutputText reports.
Imports System.Collections.Specialized
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdSMSTest
    Inherits GuiCmdBackgroundBase

    ''' <summary>
    ''' Milliseconds to wait between sending the test message and reading its status, taken from the
    ''' client options. When it is 0, no delay text is shown in the dialog.
    ''' </summary>
    Private m_delay As Integer = 0

    ''' <summary>
    ''' Selects which trace layout TraceCommand writes. DoDlg sets it before each action, and
    ''' TraceCommand resets it to smsTest_none.
    ''' </summary>
    Private Enum OutputTypes
        smsTest_none
        smsTest_write
        smsTest_read
    End Enum

    'Custom Delegate to invokve
    Private Delegate Sub DoDlgInvokedMethod()

    Private m_OutputType As GuiCmdSMSTest.OutputTypes = GuiCmdSMSTest.OutputTypes.smsTest_none
    ''' <summary>
    ''' Maps the status code string read from the device to its display text; InitStatusTypes fills
    ''' it.
    ''' </summary>
    Private m_StatusTypes As Dictionary(Of String, String) = New Dictionary(Of String, String)

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Me.m_delay = Me.MAP110Client.Options.SmsTest_DelayBeforeStatusRead
        ' Starts with two items, so BlValues is not empty before the first device read.
        Me.BlValues = New Collection()
        Me.BlValues.Add("SmsStatusInitValue")
        Me.BlValues.Add("-1")
        InitStatusTypes()
    End Sub

    Private Sub InitStatusTypes()
        ' Cleared first so that a repeated call does not fail on duplicate keys in Dictionary.Add.
        Me.m_StatusTypes.Clear()
        Me.m_StatusTypes.Add("0", My.Resources.SMS_Transmission_failed)
        Me.m_StatusTypes.Add("1", My.Resources.SMS_Transmission_ok)
        Me.m_StatusTypes.Add("2", My.Resources.GSM_Modul_busy)
        Me.m_StatusTypes.Add("3", My.Resources.Processing_SMS)
        Me.m_StatusTypes.Add("4", My.Resources.Incompatible_CU_for_SMS)
        Me.m_StatusTypes.Add("5", My.Resources.SPI_channel_busy)
    End Sub

    Public Overrides Function GetProgressDialogType() As Type
        Return GetType(dlgSMSTest)
    End Function


    Private Sub DoDlg()
        ' When called from a thread other than the dialog's, it re-runs itself on the dialog
        ' thread through Invoke and returns, so every dialog access below happens on that thread.
        If CType(Me.m_dlg, Control).InvokeRequired Then
            Dim DoDlg As New DoDlgInvokedMethod(AddressOf Me.DoDlg)
            CType(Me.m_dlg, Control).Invoke(DoDlg)
            Exit Sub
        End If

        Dim gipErrMsg As String = ""
        ' Set before the work and cleared only when the selected action ends without an exception.
        ' After an exception the flag stays set, and the message is shown in the dialog instead of
        ' being rethrown.
        Me.HasGuiLayerError = True

        Try

            ' Any status other than 2 or 3 does nothing and clears the error flag.
            Select Case Me.m_dlg.GetStatus()
                Case 2
                    Me.m_OutputType = GuiCmdSMSTest.OutputTypes.smsTest_read
                    Me.DlgSMSTest.SetCursor(Cursors.WaitCursor)
                    Me.ClearSmsStatus()
                    Me.m_dlg.UpdateStatus("Busy", "")
                    Me.ReadSmsStatus()
                    Me.DlgSMSTest.SetCursor(Cursors.Default)
                    Me.m_dlg.UpdateStatus("Idle", "")
                ' Status 3 sends the dialog's text as TestMessageString in a write command, waits
                ' m_delay milliseconds, then reads the status the device reports. For example,
                ' with 5000 the dialog shows Waiting for five seconds before Read.
                Case 3
                    Me.m_OutputType = GuiCmdSMSTest.OutputTypes.smsTest_write
                    Dim CallingAt As NameValueCollection = Nothing
                    Me.DlgSMSTest.SetCursor(Cursors.WaitCursor)
                    Me.ClearSmsStatus()
                    Me.m_dlg.UpdateStatus("Busy", "")
                    CallingAt = New NameValueCollection
                    CallingAt("TestMessageString") = Me.DlgSMSTest.GetCallingAtMsgString()
                    Me.SetXmlCommand(Me.CommandName, CmdDataSet.CmdTypes.WriteCmd, , CallingAt)
                    GUItoBL(Me.XmlBlCommand, "replace me with the current GUI command name")
                    Me.m_dlg.UpdateStatus("Waiting", "")
                    System.Threading.Thread.Sleep(Me.m_delay)
                    Me.m_dlg.UpdateStatus("Read", "")
                    Me.ReadSmsStatus()
                    Me.m_dlg.UpdateStatus("Idle", "")
                    Me.DlgSMSTest.SetCursor(Cursors.Default)
            End Select
            Me.HasGuiLayerError = False
        Catch ex As Exception
            If TypeOf ex Is GUIException Then
                gipErrMsg = CType(ex, GUIException).sErrorMsg
            Else
                gipErrMsg = ex.Message
            End If
            Me.m_dlg.UpdateStatus("Error", gipErrMsg)
        End Try
    End Sub

    Public ReadOnly Property DlgSMSTest() As dlgSMSTest
        Get
            Return CType(Me.m_dlg, dlgSMSTest)
        End Get
    End Property

    ''' <summary>
    ''' Looks up the SmsStatus entry in m_StatusTypes. A missing or empty collection, a missing or
    ''' empty entry, or a code outside "0" to "5" all give the undefined text. For example, "1"
    ''' gives the transmission-ok text and "7" gives the undefined text.
    ''' </summary>
    Private Function GetStatusText(ByVal aBlValues As Collection) As String
        Dim sStatus As String = Nothing

        If aBlValues IsNot Nothing AndAlso 0 < aBlValues.Count Then
            sStatus = Util.CastCollection(aBlValues).Item("SmsStatus")
        End If
        If Not String.IsNullOrEmpty(sStatus) AndAlso Me.m_StatusTypes.ContainsKey(sStatus) Then
            Return Me.m_StatusTypes(sStatus)
        Else
            Return My.Resources.IDS_UNDEFINED
        End If

    End Function

    Public Overrides Sub SubProcedureToExecute()
        Try
            ' m_delay is in milliseconds but shown in seconds. CInt rounds half to even, so 2500
            ' shows as 2 and 3500 as 4.
            If 0 < Me.m_delay Then
                Me.DlgSMSTest.DelayText = CInt(Me.m_delay / 1000).ToString
            End If

            Me.DlgSMSTest.SetCursor(Cursors.WaitCursor)
            ' DoEvents lets the dialog repaint the cursor and the cleared status before the
            ' blocking device read.
            Application.DoEvents()
            Me.DlgSMSTest.SetStatusText(String.Empty)
            Me.DlgSMSTest.SetStatusImageVisibility(False)
            Application.DoEvents()

            ' Throws a GUIException when the SMS control value is missing, unparsable or has bit 0
            ' clear, so the polling loop never starts for such a device.
            Me.ReadSmsControl()
            Me.DlgSMSTest.SetDlgReady()
            Application.DoEvents()

            ' Polls every 100 ms, running the requested read or write and refreshing the dialog,
            ' until the dialog status becomes 0.
            While Me.m_dlg.GetStatus <> 0
                Me.DoDlg()
                Me.UpdateDlg()
                System.Threading.Thread.Sleep(100)
                Application.DoEvents()
            End While
            ' The status text of the values last read becomes the command message.
            If Not (Me.BlValues.Count = 0) Then
                Me.CommandMessage = Me.GetStatusText(Me.BlValues)
            End If

        Catch ex As Exception

            Dim gipEx As GUIException = TryCast(ex, GUIException)
            ' Once the user has closed the dialog, its window is gone, and an exception that is no
            ' GUIException comes from calling it; the command then ends without an error.
            If IsNothing(gipEx) AndAlso Not CType(Me.m_dlg, Control).IsHandleCreated Then
                Exit Sub
            End If
            ' Every other exception ends the command with an error, rethrown as a GUIException: a
            ' GUIException gives its sErrorMsg, any other exception its Message.
            Me.HasGuiLayerError = True
            If Not IsNothing(gipEx) Then
                Me.CommandErrorMessage = gipEx.sErrorMsg
            Else
                Me.CommandErrorMessage = ex.Message
            End If
            Throw New GUIException(Me, CommandErrorMessage)
        End Try
    End Sub

    Private Sub ClearSmsStatus()
        Me.DlgSMSTest.SetStatusText(MessageCenter.GetMessage("IDS_STATUS_COMMUNICATING"))
        Me.DlgSMSTest.SetStatusImageVisibility(False)
    End Sub


    ''' <summary>
    ''' Sends a read command and shows the returned SmsStatus. A known code shows its text, while a
    ''' missing SmsStatus entry counts as "-1" and shows the command's error text. Only code "1"
    ''' gets the ok image; every other code, including "-1", gets the fail image. Afterwards it
    ''' traces the action chosen by m_OutputType.
    ''' </summary>
    Private Function ReadSmsStatus() As Integer
        Dim iReturn As Integer
        '----------------------------------------
        ' read sms status from device
        Dim smsStatus As String = ""
        Dim statusText As String
        Me.SetXmlCommand(Me.CommandName, CmdDataSet.CmdTypes.ReadCmd)
        Me.GUItoBL(Me.XmlBlCommand, "replace me with the current GUI command name")
        Dim smsstatusValues As NameValueCollection = Util.CastCollection(Me.BlValues)
        smsStatus = smsstatusValues.Item("SmsStatus")
        If smsStatus IsNot Nothing Then
            statusText = Me.GetStatusText(Me.BlValues)
        Else
            smsStatus = "-1"
            statusText = CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
        End If
        Me.DlgSMSTest.SetStatusText(statusText)
        Me.DlgSMSTest.SetStatusImageVisibility(True)

        If smsStatus = "1" Then
            Me.DlgSMSTest.SetStatusImage(dlgSMSTest.StatusImageTypes.smsStatus_Ok)
        Else
            Me.DlgSMSTest.SetStatusImage(dlgSMSTest.StatusImageTypes.smsStatus_Fail)
        End If

        Me.TraceCommand()
        Me.DlgSMSTest.SetCursor(Cursors.Default)
        Return iReturn

    End Function

    ''' <summary>
    ''' Reads the SmsControl value before the test can start. The value must be non-empty and either
    ''' numeric or parsable as a hexadecimal unsigned integer; otherwise the command fails with its
    ''' error text.
    ''' </summary>
    Private Function ReadSmsControl() As Integer
        Dim iReturn As Integer
        Me.SetXmlCommand(Me.CommandName, CmdDataSet.CmdTypes.ReadCmd)
        Me.GUItoBL(Me.XmlBlCommand, "replace me with the current GUI command name")
        Dim smsControlValues As NameValueCollection = Util.CastCollection(Me.BlValues)
        Dim SmsControl As String = smsControlValues.Item("SmsControl")
        Dim hexValue As UInteger
        If Not String.IsNullOrEmpty(SmsControl) AndAlso (IsNumeric(SmsControl) OrElse UInteger.TryParse(SmsControl, System.Globalization.NumberStyles.HexNumber, Nothing, hexValue)) Then
            ' Only bit 0 of the converted value is tested. A result of 6 gives 6 And 1 = 0, so SMS
            ' counts as disabled and the command fails with the tree text, a tab and the disabled
            ' message. A result of 7 gives 1, and the test goes on.
            Dim Active As Boolean = Convert.ToInt32(NORLANIA.MAP.Common.StringNumberConversionUtility.Hex2UInt(SmsControl)) And &H1
            If Not Active Then
                Dim gipErrorMsg As New System.Text.StringBuilder
                gipErrorMsg.Append(CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT))
                gipErrorMsg.Append(ControlChars.Tab)
                gipErrorMsg.Append(MessageCenter.GetMessage("IDS_SMS_DISABLED"))
                Me.HasGuiLayerError = True
                Me.CommandErrorMessage = gipErrorMsg.ToString
                Throw New GUIException(Me, Me.CommandErrorMessage)
            End If
        Else
            Me.HasGuiLayerError = True
            Me.CommandErrorMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
            Throw New GUIException(Me, Me.CommandErrorMessage)
        End If
        Me.DlgSMSTest.SetCursor(Cursors.Default)
        Return iReturn
    End Function

    ''' <summary>
    ''' A GUI-layer error is returned as the stored message, with aTovbTab set to False. Otherwise
    ''' the base text is used, except that a cancelled command returns an empty text and clears
    ''' aException through ByRef so that it is not reported.
    ''' </summary>
    Public Overrides Function GetCommandOutputText(ByVal aCommandName As String, ByVal aCommandType As CommandTypes, ByRef aException As Exception, Optional ByRef aTovbTab As Boolean = True) As String
        Dim sReturn As String = ""
        If Me.HasGuiLayerError Then
            aTovbTab = False
            sReturn = Me.CommandErrorMessage
        Else
            sReturn = MyBase.GetCommandOutputText(aCommandName, aCommandType, aException, True)
            If Not IsNothing(TryCast(aException, GuiCmdCancelledException)) Then
                sReturn = String.Empty
                aException = Nothing
            End If


        End If
        Return sReturn
    End Function

    Public Sub TraceCommand()
        Dim gipTraceString As New System.Text.StringBuilder
        Dim s As String
        ' A write trace lists the tree text, then tab-separated label and value pairs for phone
        ' number, message text and status. A read trace lists the tree text, the status button
        ' caption with its "&" access-key markers removed, and the status.
        Select Case Me.m_OutputType
            Case OutputTypes.smsTest_write
                gipTraceString.AppendLine(CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT))
                gipTraceString.Append(ControlChars.Tab)
                gipTraceString.Append(Me.DlgSMSTest.lbPhoneNumber.Text)
                gipTraceString.Append(ControlChars.Tab)
                gipTraceString.AppendLine(Me.DlgSMSTest.txtPhoneNumber.Text)
                gipTraceString.Append(ControlChars.Tab)
                gipTraceString.Append(Me.DlgSMSTest.lbMsgText.Text)
                gipTraceString.Append(ControlChars.Tab)
                gipTraceString.AppendLine(Me.DlgSMSTest.txtMsgText.Text)
                gipTraceString.Append(ControlChars.Tab)
                gipTraceString.Append(Me.DlgSMSTest.gbStatus.Text)
                gipTraceString.Append(ControlChars.Tab)
                gipTraceString.Append(Me.DlgSMSTest.lbStatus.Text)
                Me.MAP110Client.TraceCommand(gipTraceString.ToString, "", False)
            Case OutputTypes.smsTest_read
                gipTraceString.AppendLine(CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT))
                gipTraceString.Append(ControlChars.Tab)
                s = DlgSMSTest.btnStatus.Text
                gipTraceString.Append(s.Replace("&", String.Empty))
                gipTraceString.Append(ControlChars.Tab)
                gipTraceString.Append(Me.DlgSMSTest.lbStatus.Text)
                Me.MAP110Client.TraceCommand(gipTraceString.ToString, "", False)
            Case Else
        End Select
        ' Reset so that a later TraceCommand without a new read or write action writes nothing.
        Me.m_OutputType = GuiCmdSMSTest.OutputTypes.smsTest_none
    End Sub

    Protected Overrides Sub ExecuteCommand()
        Try
            MyBase.ExecuteCommand()
        Catch ex As Exception
            ' Closing the dialog cancels the command; a cancel with no error behind it stays a
            ' cancel, which GetCommandOutputText reports as no error.
            If TypeOf ex Is GuiCmdCancelledException AndAlso IsNothing(ex.InnerException) Then Throw

            ' The inner exception takes precedence: its MAPMessage, then its sErrorMsg, then
            ' its Message. The outer message, the sErrorMsg of a GUIException, is used only when
            ' there is no inner exception.
            Dim gipMAPException As MAPException = TryCast(ex.InnerException, MAPException)
            Dim gipEx As GUIException = TryCast(ex.InnerException, GUIException)
            If Not IsNothing(ex.InnerException) Then
                If Not IsNothing(gipMAPException) Then
                    Me.CommandErrorMessage = gipMAPException.MAPMessage
                ElseIf Not IsNothing(gipEx) Then
                    Me.CommandErrorMessage = gipEx.sErrorMsg
                Else
                    Me.CommandErrorMessage = ex.InnerException.Message
                End If
            ElseIf TypeOf ex Is GUIException Then
                Me.CommandErrorMessage = CType(ex, GUIException).sErrorMsg
            Else
                Me.CommandErrorMessage = ex.Message
            End If
            ' Every failure other than a plain cancel ends with the chosen message rethrown as a
            ' GUIException and the error flag set, so GetCommandOutputText reports that message.
            Me.HasGuiLayerError = True
            Throw New GUIException(Me, Me.CommandErrorMessage)
        End Try
    End Sub
End Class
