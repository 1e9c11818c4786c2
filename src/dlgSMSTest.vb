' Lets the user build an AT send-message command of the form "+CMGS=" + phone number + "<0D>" +
' text + "<1A>", either from separate number and text fields or by editing the whole command
' directly. The two views are kept in step by TextChanged handlers, and every change is trimmed so
' the command fits in 59 characters, with each "<..>" token counted as one. The dialog also serves
' as an ICallBackCmdProgressInfo progress callback. Buttons and outside callers set a numeric
' status through UpdateStatus, GetStatus reads it back, and status 0 is the signal that btnClose
' waits for. UI-touching methods marshal to the UI thread with Invoke and do nothing once the
' window handle is gone.
Imports System.Text.RegularExpressions
Imports System.Threading
Imports NORLANIA.dMAP110.Client.Forms.dlgCommand
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GuiLayer.Windows
Imports NORLANIA.MAP.Server

Public Class dlgSMSTest
    Inherits CommandExecutionDialogBase
    Implements ICallBackCmdProgressInfo

#Region "declaration"

    ' constants for commmand
    Private Const CHAR_CR As String = "<0D>"
    Private Const CHAR_CTRL_Z As String = "<1A>"

    ' constants for calling at msg string
    Private Const CALLING_AT_S1 As String = "+CMGS="
    ''' <summary>
    ''' CALLING_AT_S2 and S3 must equal CHAR_CR and CHAR_CTRL_Z, because CalcCallingAtMsgString
    ''' builds with the CHAR_ constants while ParseCallingAtMsgString splits and strips with these,
    ''' and the round trip breaks if they differ.
    ''' </summary>
    Private Const CALLING_AT_S2 As String = "<0D>"
    Private Const CALLING_AT_S3 As String = "<1A>"
    ''' <summary>
    ''' Counted with each token as one character, so "+CMGS=" (6) plus two tokens (2) leaves 51
    ''' characters for phone number and message together.
    ''' </summary>
    Private Const CALLING_AT_MSG_STR_MAX_LENGTH As Integer = 59

    ' variables
    Private m_Status As Integer = 1
    ''' <summary>
    ''' Set while a field handler rebuilds the command string, so the command box handler does not
    ''' parse it back into the fields.
    ''' </summary>
    Private m_IsValidatingNumberOrText As Boolean = False
    ''' <summary>
    ''' Set while the command box handler trims and parses, so the field handlers do not rebuild the
    ''' command and parsing does not change the lock checkbox.
    ''' </summary>
    Private m_IsValidatingMsgString As Boolean = False
    ''' <summary>
    ''' Set by GetStatus when it reports status 0; the wait loop in btnClose_Click spins until then.
    ''' </summary>
    Private m_ExitingStatusDetected As Boolean = False
    Private m_InitAtDefault As String = ""
    Private m_MainFrame As dMAP110 = Nothing
    Private m_StandardDate As Date = Date.MinValue
    Private m_GuiCmd As GuiCmdBase
    Private m_Firmware As String = Nothing
    Private m_DelayText As String = Nothing
    Private m_Translator As Translation = Nothing

    ''' <summary>
    ''' Values are used directly as lbStatusImage.ImageIndex (Ok=0, Fail=1, Com=2), so their order
    ''' must match the images in the list.
    ''' </summary>
    Public Enum StatusImageTypes As Integer
        smsStatus_Ok
        smsStatus_Fail
        smsStatus_Com
    End Enum

#End Region

#Region "new and properties"

    ''' <summary>
    ''' Parameterless constructor; it throws when an entry assembly exists and the configuration
    ''' forbids default construction.
    ''' </summary>
    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

        ' throw exception immediately if construction is not supported
        If Not IsNothing(AppDataPath.EntryAssembly) AndAlso
           Not ApplicationConfiguration.AllowDefaultConstruction Then
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If
    End Sub

    ''' <summary>
    ''' Keeps the command and translator, defaults DialogResult to Ignore, and requests the wait
    ''' cursor, which in SetCursor also disables the buttons.
    ''' </summary>
    Public Sub New(ByVal aSession As dMAP110ClientSession, ByVal aTranslator As Translation, ByVal aGuiCmd As GuiCmdBase)
        MyBase.New(aSession)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' scale images

        Dim scaler As ImageScaler = ImageScaler.Instance(Me)
        ' Image lists are rescaled only when the scale factor is above 1.
        If 1 < scaler.Scaler Then
            scaler.ScaleImageList(Me.ImageListStatus, -1, -1)
            scaler.ScaleImageList(Me.ImageList1, -1, -1)
        End If

        ' Add any initialization after the InitializeComponent() call.
        m_GuiCmd = aGuiCmd
        m_Translator = aTranslator

        DialogResult = DialogResult.Ignore  ' default assignment. It will become OK whe successful
        SetCursor(Cursors.WaitCursor)

    End Sub

    ''' <summary>
    ''' Gives the base class the session's existing local connection and watcher rather than opening
    ''' a new connection.
    ''' </summary>
    Protected Overrides Sub GetNewDeviceConnection(ByRef aDeviceConnectionCommand As DeviceConnectionCommandBase, ByRef aDeviceConnectionWatcher As MAP.Common.IDeviceConnectionWatchingBase)
        aDeviceConnectionCommand = Session.LocalConnection
        aDeviceConnectionWatcher = Session.LocalConnectionWatcher
    End Sub

    Public Sub SetInitAtDefault(vInitAtDefault As String)
        m_InitAtDefault = vInitAtDefault
    End Sub

#End Region

#Region "events"

    ''' <summary>
    ''' If setting the lock checkbox changes its state, the handler rebuilds the command from the
    ''' still-empty fields, and ParseCallingAtMsgString then splits whatever the command box holds
    ''' back into number and text.
    ''' </summary>
    Private Sub dlgSMSTest_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load

        ' set max length of calling at msg string
        txtCallingAtMsgString.BinMaxLength = CALLING_AT_MSG_STR_MAX_LENGTH

        ' set title
        If Not IsNothing(m_GuiCmd) Then
            Me.Text = m_GuiCmd.MAP110Client.CommandAndTreeTextManager.GetCommandText(m_GuiCmd.CommandName, m_GuiCmd.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
        End If

        ' init frame and form
        cbLockCallingAtMsgString.Checked = True
        Me.CenterToParent()
        MAPDialogTitle.UpdateTitle(Me, "")

        ' parse/adjust calling at msg string
        ParseCallingAtMsgString()

        ' at first empty phone number--> user can not send message
        btnSend.Enabled = Not String.IsNullOrEmpty(txtPhoneNumber.Text)

        ' this dialog is ready to use since sms page of e360 takes care of setting mode to SMS
        SetStatusText(MessageCenter.GetMessage("IDS_STATUS_CONNECTING"))
        ' The wait cursor keeps Close, Send and Status disabled until a caller reports "Idle" or
        ' "Error" through UpdateStatus.
        SetCursor(Cursors.WaitCursor)

    End Sub

    ''' <summary>
    ''' "Cancelling" is not a known status, so UpdateStatus sets m_Status to 0; the handler then
    ''' blocks until GetStatus has reported that 0 to a caller.
    ''' </summary>
    Private Sub btnClose_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnClose.Click

        ' do not try to exit during command execution when exit button is still enabled
        Static activeExit As Boolean = False
        If activeExit Then
            Exit Sub
        End If

        ' prevent double execution of this function
        activeExit = True
        ' The Finally block clears the re-entry flag even when an exception is rethrown.
        Try

            ' disable button
            btnClose.Enabled = False

            Using waitCursor As New ActiveFormWaitCursor(Nothing)

                ' wait until command execution has been stopped
                UpdateStatus("Cancelling", "")
                ' DoEvents lets the UI thread run GetStatus calls marshalled by Invoke from other
                ' threads; without it the flag could never be set and the loop would not end.
                While Not m_ExitingStatusDetected
                    Thread.Sleep(100)
                    System.Windows.Forms.Application.DoEvents()
                End While

            End Using

        Catch ex As Exception
            Throw
        Finally
            ' release variable for closing dialog
            activeExit = False
        End Try

    End Sub

    ''' <summary>
    ''' Sets status 3, which callers see through GetStatus; the wait cursor disables the buttons
    ''' meanwhile.
    ''' </summary>
    Private Sub btnSend_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnSend.Click
        SetCursor(Cursors.WaitCursor)
        UpdateStatus("Send", "")
    End Sub

    ''' <summary>
    ''' Sets status 2 for callers polling GetStatus.
    ''' </summary>
    Private Sub btnStatus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnStatus.Click
        SetCursor(Cursors.WaitCursor)
        UpdateStatus("Read", "")
    End Sub

    ''' <summary>
    ''' The caret target is computed before the insert, because assigning Text resets the selection.
    ''' With the caret at 6, the token goes in at 6 and the caret moves to 10. The assignment also
    ''' triggers the command box TextChanged handler, which may trim the text and re-parse it.
    ''' </summary>
    Private Sub btnCR_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCR.Click
        Dim pos As Integer = txtCallingAtMsgString.SelectionStart + CHAR_CR.Length
        txtCallingAtMsgString.Text = txtCallingAtMsgString.Text.Insert(txtCallingAtMsgString.SelectionStart, CHAR_CR)
        txtCallingAtMsgString.SelectionStart = pos
        txtCallingAtMsgString.Focus()
    End Sub

    ''' <summary>
    ''' Same as btnCR_Click, but inserts the CHAR_CTRL_Z token.
    ''' </summary>
    Private Sub btnCtrlZ_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles btnCtrlZ.Click
        Dim pos As Integer = txtCallingAtMsgString.SelectionStart + CHAR_CTRL_Z.Length
        txtCallingAtMsgString.Text = txtCallingAtMsgString.Text.Insert(txtCallingAtMsgString.SelectionStart, CHAR_CTRL_Z)
        txtCallingAtMsgString.SelectionStart = pos
        txtCallingAtMsgString.Focus()
    End Sub

    Private Delegate Sub UpdateStatusInvoke(ByVal sAStatus As String, ByVal sAText As String)
    ''' <summary>
    ''' Maps status names to codes: Idle and Busy give 1, Read 2, Send 3, Error 4, Waiting 5, and
    ''' any other name 0. Calls from other threads are re-run on the UI thread.
    ''' </summary>
    Public Sub UpdateStatus(ByVal sAStatus As String, Optional ByVal sAText As String = "") Implements ICallBackCmdProgressInfo.UpdateStatus
        If Me.InvokeRequired Then
            Dim d As New UpdateStatusInvoke(AddressOf UpdateStatus)
            Me.Invoke(d, New Object() {sAStatus, sAText})
        Else
            ' do not write to label if the current Form has been closed
            If Me.IsHandleCreated Then
                Static StatusLock As ReaderWriterLock = New ReaderWriterLock()
                ' Once the status is 0 (exit requested), later updates are ignored so they cannot
                ' overwrite it.
                If 0 < m_Status Then
                    Try
                        StatusLock.AcquireWriterLock(Timeout.Infinite) ' re-acquire the lock
                        lbStatus.ForeColor = Color.Black
                        Select Case sAStatus
                            Case "Idle"
                                m_Status = 1
                                SetCursor(Cursors.Default)
                            Case "Busy"
                                m_Status = 1
                                SetCursor(Cursors.WaitCursor)
                            Case "Read"
                                m_Status = 2
                                lbStatus.ForeColor = Color.Black
                                lbStatus.Visible = True
                                lbStatusImage.Visible = True
                                SetStatusText(MessageCenter.GetMessage("IDS_STATUS_COMMUNICATING"))
                                SetStatusImage(StatusImageTypes.smsStatus_Com)
                                SetStatusImageVisibility(True)
                            Case "Send"
                                m_Status = 3
                                lbStatus.ForeColor = Color.Black
                                lbStatus.Visible = True
                                lbStatusImage.Visible = True
                                SetStatusText(MessageCenter.GetMessage("IDS_STATUS_COMMUNICATING"))
                                SetStatusImage(StatusImageTypes.smsStatus_Com)
                                SetStatusImageVisibility(True)
                            ' Shows the caller's text in red and restores the default cursor,
                            ' which re-enables the buttons.
                            Case "Error"
                                m_Status = 4
                                SetStatusText(sAText)
                                lbStatus.ForeColor = Color.Red
                                SetCursor(Cursors.Default)
                            ' Sets Cursor.Current directly instead of calling SetCursor, so the
                            ' button states stay as they are; the delay text appears only if
                            ' DelayText was set to a non-empty value.
                            Case "Waiting"
                                m_Status = 5
                                If Not String.IsNullOrEmpty(m_DelayText) Then
                                    System.Windows.Forms.Cursor.Current = Cursors.WaitCursor
                                    SetStatusText(String.Format(MessageCenter.GetMessage("IDS_STATUS_WAITING"), m_DelayText))
                                End If
                                SetStatusImageVisibility(True)
                                SetStatusImage(StatusImageTypes.smsStatus_Com)

                            ' Reached by "Cancelling" from btnClose_Click and by any misspelled
                            ' status name.
                            Case Else
                                m_Status = 0
                        End Select

                    Catch ex As Exception

                    Finally
                        StatusLock.ReleaseWriterLock()
                    End Try
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Required by ICallBackCmdProgressInfo; it takes no action here.
    ''' </summary>
    Public Sub SetDeviceInfo(ByVal vDeviceInfo As MAP.Common.IDeviceInformation) Implements ICallBackCmdProgressInfo.SetDeviceInfo

    End Sub

    ''' <summary>
    ''' Required by ICallBackCmdProgressInfo; it takes no action here.
    ''' </summary>
    Public Sub UpdateTitle(ByVal sATitle As String) Implements ICallBackCmdProgressInfo.UpdateTitle

    End Sub

    Private Delegate Function GetStatusInvoke() As Integer
    ''' <summary>
    ''' Returns the current status code. Reporting 0 also sets the flag that releases
    ''' btnClose_Click, and if the handle is not created the function ends without a Return, so it
    ''' yields 0 without setting that flag.
    ''' </summary>
    Public Function GetStatus() As Integer Implements ICallBackCmdProgressInfo.GetStatus
        ' if called from a differen thread then use a callback
        If Me.InvokeRequired Then
            Dim d As New GetStatusInvoke(AddressOf GetStatus)
            Return CInt(Me.Invoke(d))
        Else
            ' do not write to label if the current Form has been closed
            If Me.IsHandleCreated Then
                If 0 = m_Status Then
                    m_ExitingStatusDetected = True
                End If
                Return m_Status
            End If
        End If
    End Function

    Public Function GetCallingAtMsgString() As String
        Return txtCallingAtMsgString.binaryTextFilled
    End Function

#End Region

#Region "functions"

    ''' <summary>
    ''' "&lt;..&gt;" matches any two characters between angle brackets, and each match is replaced
    ''' by one "x". For example, "+CMGS=123&lt;0D&gt;hi&lt;1A&gt;" becomes "+CMGS=123xhix", which
    ''' has length 13.
    ''' </summary>
    Private Function checkLength(ByVal str As String, ByVal maxlen As Integer) As Boolean
        Dim ctrlchString As Regex = New Regex("<..>")
        checkLength = (ctrlchString.Replace(str, "x").Length <= maxlen)
    End Function

    ''' <summary>
    ''' When checked, the command box is read-only and rebuilt from the fields, except while a
    ''' TextChanged handler is already running. When unchecked, the box is editable, and the token
    ''' buttons are enabled only once it gets focus.
    ''' </summary>
    Private Sub cbLockCallingAtMsgString_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLockCallingAtMsgString.CheckedChanged
        If cbLockCallingAtMsgString.Checked Then
            cbLockCallingAtMsgString.ImageIndex = 0
            ' disable txtCallingAtMsgString to prevent crap from being put in
            txtCallingAtMsgString.ReadOnly = True
            ' also the function s should be disabled
            btnCR.Enabled = False
            btnCtrlZ.Enabled = False
            ' in case value is changed pizzle with it, because that field is now readonly so user has no other option but to unlock checkbox, and then mess the things up
            If Not m_IsValidatingNumberOrText And Not m_IsValidatingMsgString Then
                CalcCallingAtMsgString()
            End If
        Else
            cbLockCallingAtMsgString.ImageIndex = 1
            ' enable txtCallingAtMsgString to allow user to modify content
            txtCallingAtMsgString.ReadOnly = False
        End If
    End Sub


    ''' <summary>
    ''' The text is accepted only if it starts with "+CMGS=", ends with "&lt;1A&gt;" and contains
    ''' "&lt;0D&gt;". It splits at the first "&lt;0D&gt;": "+CMGS=123&lt;0D&gt;hello&lt;1A&gt;"
    ''' gives number "123" and text "hello". Replace strips every "&lt;1A&gt;" from the text part. A
    ''' string that does not match clears both fields and unlocks the box.
    ''' </summary>
    Private Function ParseCallingAtMsgString() As Boolean
        Dim callingAtStr As String = txtCallingAtMsgString.Text
        Dim callingAtS1 As String = Nothing
        Dim callingAtS2 As String = Nothing

        Dim splitPos As Integer = callingAtStr.IndexOf(CALLING_AT_S2) ' "<0D>"

        If (callingAtStr.StartsWith(CALLING_AT_S1) And callingAtStr.EndsWith(CALLING_AT_S3) And splitPos > 0) Then

            callingAtS1 = callingAtStr.Substring(0, splitPos)
            callingAtS2 = callingAtStr.Substring(splitPos + CALLING_AT_S2.Length)
            txtPhoneNumber.Text = callingAtS1.Replace(CALLING_AT_S1, "")
            txtMsgText.Text = callingAtS2.Replace(CALLING_AT_S3, "")

            ' While the user is editing the command box, the lock is left alone, so typing a valid
            ' command does not suddenly make the box read-only.
            If Not m_IsValidatingMsgString Then
                cbLockCallingAtMsgString.Checked = True
            End If
        Else
            If Not m_IsValidatingMsgString Then
                cbLockCallingAtMsgString.Checked = False
            End If
            txtPhoneNumber.Text = ""
            txtMsgText.Text = ""
        End If
    End Function

    ''' <summary>
    ''' Only a locked box is rebuilt; an unlocked box keeps the user's own command. Number "123" and
    ''' text "hi" give "+CMGS=123&lt;0D&gt;hi&lt;1A&gt;".
    ''' </summary>
    Private Sub CalcCallingAtMsgString()
        If cbLockCallingAtMsgString.Checked Then
            txtCallingAtMsgString.Text = CALLING_AT_S1 & txtPhoneNumber.Text & CHAR_CR & txtMsgText.Text & CHAR_CTRL_Z
        End If
    End Sub

    ''' <summary>
    ''' The token buttons insert into the command box only, so they are disabled while another field
    ''' has focus.
    ''' </summary>
    Private Sub txtMsgText_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMsgText.GotFocus
        btnCR.Enabled = False
        btnCtrlZ.Enabled = False
    End Sub

    ''' <summary>
    ''' Removes the last message character, one at a time, until the rebuilt command fits. For
    ''' example, with a 10-character number (6+10+1+1=18) the message is cut to 41 characters.
    ''' </summary>
    Private Sub txtMsgText_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMsgText.TextChanged
        If Not m_IsValidatingMsgString Then
            m_IsValidatingNumberOrText = True
            ' re calc calling-at string
            CalcCallingAtMsgString()
            While Not checkLength(txtCallingAtMsgString.Text, CALLING_AT_MSG_STR_MAX_LENGTH)
                txtMsgText.Text = txtMsgText.Text.Remove(txtMsgText.Text.Length - 1, 1)
                txtMsgText.SelectionStart = txtMsgText.Text.Length
                ' re calc calling-at string again
                CalcCallingAtMsgString()
            End While
            m_IsValidatingNumberOrText = False

        End If
    End Sub

    Private Sub txtPhoneNumber_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhoneNumber.GotFocus
        btnCR.Enabled = False
        btnCtrlZ.Enabled = False
    End Sub

    ''' <summary>
    ''' Same trimming as for the message, but it cuts the phone number; with a 40-character message
    ''' the number is limited to 11 characters. Send is then enabled only if a number remains.
    ''' </summary>
    Private Sub txtPhoneNumber_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtPhoneNumber.TextChanged
        If Not m_IsValidatingMsgString Then
            m_IsValidatingNumberOrText = True
            ' re calc calling-at string
            CalcCallingAtMsgString()
            While Not checkLength(txtCallingAtMsgString.Text, CALLING_AT_MSG_STR_MAX_LENGTH)
                txtPhoneNumber.Text = txtPhoneNumber.Text.Remove(txtPhoneNumber.Text.Length - 1, 1)
                txtPhoneNumber.SelectionStart = txtPhoneNumber.Text.Length
                ' re calc calling-at string again
                CalcCallingAtMsgString()
            End While
            m_IsValidatingNumberOrText = False

            ' enable/disable send button according phone number availability
            btnSend.Enabled = Not String.IsNullOrEmpty(txtPhoneNumber.Text)
        End If
    End Sub

    ''' <summary>
    ''' The token buttons are usable only while the unlocked command box has focus.
    ''' </summary>
    Private Sub txtCallingAtMsgString_GotFocus(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCallingAtMsgString.GotFocus
        If Not cbLockCallingAtMsgString.Checked Then
            btnCR.Enabled = True
            btnCtrlZ.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Runs for direct edits and for command text set outside the field handlers. It cuts
    ''' characters from the end until the counted length is within 59, then splits the result back
    ''' into number and text. The flag keeps those field updates from rebuilding the command.
    ''' </summary>
    Private Sub txtCallingAtMsgString_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtCallingAtMsgString.TextChanged
        If Not m_IsValidatingNumberOrText Then
            m_IsValidatingMsgString = True
            While Not checkLength(txtCallingAtMsgString.Text, CALLING_AT_MSG_STR_MAX_LENGTH)
                txtCallingAtMsgString.Text = txtCallingAtMsgString.Text.Remove(txtCallingAtMsgString.Text.Length - 1, 1)
                txtCallingAtMsgString.SelectionStart = txtCallingAtMsgString.Text.Length
            End While
            ParseCallingAtMsgString()
            m_IsValidatingMsgString = False
        End If
    End Sub

    Private Delegate Sub SetStatusImageInvoke(ByVal aImageType As StatusImageTypes)
    ''' <summary>
    ''' The enum value is used as the image index, which is why StatusImageTypes must follow the
    ''' order of the image list.
    ''' </summary>
    Public Sub SetStatusImage(ByVal aImageType As StatusImageTypes)
        If Me.InvokeRequired Then
            Dim d As New SetStatusImageInvoke(AddressOf SetStatusImage)
            Me.Invoke(d, New Object() {CInt(aImageType)})
        Else
            ' do not write to label if the current Form has been closed
            If Me.IsHandleCreated Then
                Me.Refresh()
                lbStatusImage.ImageIndex = aImageType
                lbStatusImage.Refresh()
            End If
        End If
    End Sub

    Private Delegate Sub StatusImageVisibilityInvoke(ByVal bVisible As Boolean)
    ''' <summary>
    ''' Shows or hides the status image, marshalling to the UI thread when needed.
    ''' </summary>
    Public Sub SetStatusImageVisibility(ByVal bVisible As Boolean)
        If Me.InvokeRequired Then
            Dim d As New StatusImageVisibilityInvoke(AddressOf SetStatusImageVisibility)
            Me.Invoke(d, New Object() {bVisible})
        Else
            ' do not write to label if the current Form has been closed
            If Me.IsHandleCreated Then
                Me.Refresh()
                lbStatusImage.Visible = bVisible
                lbStatusImage.Refresh()
            End If
        End If
    End Sub

    Private Delegate Sub SetStatusTextInvoke(ByVal aStatusText As String)
    ''' <summary>
    ''' Writes the status label and repaints it at once, so the text is visible even during a
    ''' blocking wait.
    ''' </summary>
    Public Sub SetStatusText(ByVal aStatusText As String)
        If Me.InvokeRequired Then
            Dim d As New SetStatusTextInvoke(AddressOf SetStatusText)
            Me.Invoke(d, New Object() {aStatusText})
        Else
            If Me.IsHandleCreated Then
                lbStatus.Text = aStatusText
                lbStatus.Refresh()
            End If
        End If
    End Sub

    Private Delegate Sub SetDlgReadyInvoke()
    ''' <summary>
    ''' Enables the number, message and lock controls; nothing in this class calls it, so the caller
    ''' decides when input opens up.
    ''' </summary>
    Public Sub SetDlgReady()
        If Me.InvokeRequired Then
            Dim d As New SetDlgReadyInvoke(AddressOf SetDlgReady)
            Me.Invoke(d, New Object() {})
        Else
            If Me.IsHandleCreated Then
                txtPhoneNumber.Enabled = True
                txtMsgText.Enabled = True
                cbLockCallingAtMsgString.Enabled = True
                Me.Refresh()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Read only by the "Waiting" status, which puts it into the IDS_STATUS_WAITING message.
    ''' </summary>
    WriteOnly Property DelayText As String
        Set(value As String)
            m_DelayText = value
        End Set
    End Property

    Private Delegate Sub SetCursorInvoke(ByVal aCursor As Cursor)
    ''' <summary>
    ''' The default cursor re-enables Close and Status, and enables Send only when a phone number
    ''' exists; any other cursor disables all three. The wait cursor therefore also blocks the
    ''' buttons during communication.
    ''' </summary>
    Public Sub SetCursor(ByVal aCursor As Cursor)
        If Me.InvokeRequired Then
            Dim d As New SetCursorInvoke(AddressOf SetCursor)
            Me.Invoke(d, New Object() {aCursor})
        Else
            If Me.IsHandleCreated Then
                If (aCursor = Cursors.Default) Then
                    btnClose.Enabled = True
                    btnSend.Enabled = Not String.IsNullOrEmpty(txtPhoneNumber.Text)
                    btnStatus.Enabled = True
                Else
                    btnClose.Enabled = False
                    btnSend.Enabled = False
                    btnStatus.Enabled = False
                End If
                System.Windows.Forms.Cursor.Current = aCursor
            End If
        End If
    End Sub

#End Region

End Class
