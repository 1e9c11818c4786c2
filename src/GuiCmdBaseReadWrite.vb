' Runs a device command as a read, then an optional dialog edit, then a write, with subclasses
' supplying the dialog through CreateDlg, SetDlgData, ValidateDlgData and GetDlgData.
' ExecuteCommand drives the sequence: DoExecuteRead fetches current values, InitDialog and
' DoShowDialog move them into and out of the dialog held in m_Dialog, DoExecuteWrite sends them,
' and UpdateCommandOutput builds CommandMessage. m_ValuesCollection carries the values between
' these steps and is rebuilt from BlValues after back-end exchanges. The effective command type
' comes from GetCommandType, so an "ExecuteAs" attribute can change which branch both the read and
' the write take. For write commands the read leaves the session open, and later steps either
' write or call CloseSession.
Imports System.Collections.Specialized

Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.My.Resources


Public MustInherit Class GuiCmdBaseReadWrite : Inherits GuiCmdBase

#Region "Member"

  ''' <summary>
  ''' Dialog built by CreateDlg; when KeepDialog is set, UpdateCommandOutputChildDialog reuses it
  ''' and only creates a new one if it is Nothing.
  ''' </summary>
  Protected m_Dialog As Form = Nothing
  ''' <summary>
  ''' Name/value pairs shared by the read, dialog and write steps; reassigned from BlValues through
  ''' Util.CastCollection after reads, and copied back into BlValues after the dialog closes with
  ''' OK.
  ''' </summary>
  Protected m_ValuesCollection As NameValueCollection = Nothing

#End Region

#Region "Properties"

  ''' <summary>
  ''' Starts True; DoExecuteRead sets it to KeepDialog for read commands and to False for execute
  ''' commands without a generic dialog configuration, and ExecuteCommand skips the whole dialog
  ''' stage when it is False.
  ''' </summary>
  Private _HasDialog As Boolean = True
  Protected Property HasDialog As Boolean
    Get
      Return _HasDialog
    End Get
    Set(value As Boolean)
      _HasDialog = value
    End Set
  End Property

  ''' <summary>
  ''' Set when the device does not support the read half of a write command; DoExecuteWrite then
  ''' only closes the session instead of writing.
  ''' </summary>
  Private _IsReadCommandCancelled As Boolean = False
  Protected Property IsReadCommandCancelled As Boolean
    Get
      Return _IsReadCommandCancelled
    End Get
    Set(value As Boolean)
      _IsReadCommandCancelled = value
    End Set
  End Property

  ''' <summary>
  ''' Last dialog outcome; DoShowDialog turns a failed validation into Retry to reopen the dialog,
  ''' and ExecuteCommand reacts to OK and Cancel.
  ''' </summary>
  Private _DialogResult As DialogResult = DialogResult.None
  Protected Property DialogResult As DialogResult
    Get
      Return _DialogResult
    End Get
    Set(value As DialogResult)
      _DialogResult = value
    End Set
  End Property

#End Region

#Region "CreateDlg"

  ''' <summary>
  ''' CreateDlg
  ''' </summary>
  Protected MustOverride Function CreateDlg(ByRef values As NameValueCollection) As Form

  ''' <summary>
  ''' SetDlgData
  ''' </summary>
  Protected MustOverride Function SetDlgData(ByRef dlg As Form, ByRef values As NameValueCollection) As Boolean

  ''' <summary>
  ''' ValidateDlgData
  ''' </summary>
  Protected MustOverride Function ValidateDlgData(ByRef dlg As Form) As Boolean

  ''' <summary>
  ''' GetDlgData
  ''' </summary>
  Protected MustOverride Function GetDlgData(ByRef dlg As Form, ByRef values As NameValueCollection) As Boolean

#End Region

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Tracer.Trace("New")
  End Sub

#End Region

#Region "GetCommandType"

  ''' <summary>
  ''' Liefert den Command-Type
  ''' </summary>
  Protected Overridable Function GetCommandType() As CommandTypes
    ' Starts from the constructor's type and switches only if the "ExecuteAs" attribute parses as
    ' a CommandTypes name, e.g. ExecuteAs="ReadCmd" on a WriteCmd sends both DoExecuteRead and
    ' DoExecuteWrite down their read branches; empty or unparsable text keeps the original type.
    Dim result As CommandTypes = Me.CommandType
    Dim typeString As String = CommandManager.GetCommandAttribut(Me.CommandName, "ExecuteAs", "")
    If Not String.IsNullOrEmpty(typeString) Then
      Dim type As CommandTypes = CommandTypes.ReadCmd
      If [Enum].TryParse(Of CommandTypes)(typeString, type) Then
        result = type
      End If
    End If
    Return result
  End Function

#End Region

#Region "DoExecuteRead"

  Protected Overridable Function DoExecuteRead() As Boolean
    Dim result As Boolean = True
    Dim cmdType As CommandTypes = GetCommandType()

    Select Case cmdType
      Case CommandTypes.ReadCmd

        ' Read commands show a dialog only when it is kept as a child; the read opens and closes
        ' the session in one step and its result lands in BlValues.
        Me.HasDialog = KeepDialog
        SetXmlCommand(Me.CommandName, CmdDataSet.CmdTypes.GetCmd)
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)
        m_ValuesCollection = Util.CastCollection(BlValues)

      Case CommandTypes.WriteCmd, CommandTypes.TraceableWriteCmd

        Tracer.Trace("Execute: read")
        SetXmlCommand(Me.CommandName, CmdDataSet.CmdTypes.GetCmd)

        Try

          ' Open only, so the session stays open for the write in DoExecuteWrite; each failure
          ' below therefore has to close it.
          ExecuteThreadedCommandPart(ExecutionManager.SessionActions.Open)

          ' A non-empty CommandErrorMessage means the read failed without throwing: the read error
          ' text replaces the message, the session is closed and False stops ExecuteCommand.
          If String.Empty <> CommandErrorMessage Then
            CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
            CloseSession()
            result = False
          End If

        Catch gx As GUIException

          Dim availabilityResult As Boolean = False
          ' Only a "no device" error for a command that CheckCommandAvailability accepts counts as
          ' an unsupported read; any other GUIException is rethrown to the caller.
          If MAPMessages.IDS_NoDevice = gx.sErrorMsg AndAlso MAP110Client.BlCommandManager.CheckCommandAvailability(Me.CommandName, CBlCommandTypes(Me.CommandType), Me.DeviceInfos, False, availabilityResult) Then

            ' Read ist NICHT möglich, da vom Gerät das Lesen nicht unterstützt wird
            Tracer.Trace("Execute, read error ignored: command from device not supported")
            CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
            ' Clearing the stored exception and setting IsReadCommandCancelled lets the dialog
            ' still run, after which DoExecuteWrite only closes the session.
            ThreadedCommandPartExecutionManager.ResetLastException()
            IsReadCommandCancelled = True
          Else
            ' Read IST möglich, es hat wohl einen KONFIGURATIONS- oder KOMMUNIKATIONS-Fehler gegeben
            Throw
          End If

        End Try

      Case CommandTypes.ExecuteCmd

        ' With a generic dialog configuration the fields become the dialog values; without one the
        ' dialog is skipped and ExecuteCommand sends the command directly.
        If CommandManager.HasGenericDialogConfiguration(Me.CommandName) Then

          BlValues = CommandManager.GetFields(Me.CommandName)
          CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
        Else
          HasDialog = False
        End If

      ' Any other type produces an explanatory message and returns False, so nothing is sent.
      Case Else

        CommandMessage = "There is no implementation for the command " + Me.CommandName + " of type " + Me.CommandType.ToString + "!"
        CommandMessage = String.Format("There is no implementation for the command {0} of type {1}!", Me.CommandName, Me.CommandType.ToString)
        result = False

    End Select

    Return result
  End Function

#End Region

#Region "InitDialog"

  Protected Overridable Function InitDialog() As Boolean
    ' CreateDlg receives m_ValuesCollection ByRef and may replace it before SetDlgData fills the
    ' new form.
    m_Dialog = CreateDlg(m_ValuesCollection)
    Return SetDlgData(m_Dialog, m_ValuesCollection)
  End Function

#End Region

#Region "ShowDlg"

  Protected Overridable Function DoShowDialog() As Boolean
    Dim result As Boolean = True
    Do
      ' Shown modally over the main client; the loop below reopens the same form, so the user's
      ' entries survive a Retry.
      DialogResult = m_Dialog.ShowDialog(MAP110Client)
      If DialogResult.OK = DialogResult Then
        ' Invalid data becomes Retry, which reopens the dialog instead of writing.
        If ValidateDlgData(m_Dialog) Then
          result = GetDlgData(m_Dialog, m_ValuesCollection)
          ' BlValues is refreshed even when GetDlgData returns False, but the XML set command is
          ' only prepared on success.
          BlValues = Util.CastNameValueCollection(m_ValuesCollection)
          If result Then
            SetXmlCommand(Me.CommandName, GuiCmdBase.CBlCommandTypes(Me.CommandType), Nothing, m_ValuesCollection)
          End If
        Else
          DialogResult = System.Windows.Forms.DialogResult.Retry
        End If
      ElseIf GuiCmdBase.CommandTypes.WriteCmd = CommandType OrElse GuiCmdBase.CommandTypes.TraceableWriteCmd = CommandType Then
        CloseSession()
      End If
    Loop While DialogResult.Retry = DialogResult AndAlso False <> result
    Return result
  End Function

#End Region

#Region "HandleCurrentDateTimeOutput"

  Protected Sub HandleCurrentDateTimeOutput()
    Select Case CommandName

      ' Appends a tab and the current local time, in Persian form when the device calendar is a
      ' PersianCalendar, otherwise as yyyy-MM-dd HH:mm:ss; the JALAALI command always uses Persian
      ' form.
      Case "CurrentTimeDate", "IEC_C001_NOW"

        If TypeOf DeviceInfos.Calendar Is System.Globalization.PersianCalendar Then
          CommandMessage += vbTab & GetPersianDateNow()
        Else
          CommandMessage += vbTab & DateTime.Now.ToString("yyyy-MM-dd HH:mm:ss")
        End If

      Case "IEC_C001_NOW_JALAALI"

        CommandMessage += vbTab & GetPersianDateNow()

    End Select
  End Sub

#End Region

  Protected Overridable Sub UpdateCommandOutput()
    ' An error replaces the output with ErrorText; otherwise the output text is built, the time
    ' suffix appended and the kept child dialog refreshed, in that order.
    If False = String.IsNullOrEmpty(CommandErrorMessage) Then
      CommandMessage = ErrorText
    Else
      CommandMessage = GetOutputString(m_ValuesCollection)
      HandleCurrentDateTimeOutput()
      UpdateCommandOutputChildDialog()
    End If
  End Sub

#Region "UpdateCommandOutputChildDialog"

  Protected Overridable Sub UpdateCommandOutputChildDialog()
    ' Only with KeepDialog; if SetDlgData fails the message becomes ErrorText and a GUI error is
    ' flagged instead of attaching the dialog.
    If KeepDialog Then
      If m_Dialog Is Nothing Then
        m_Dialog = CreateDlg(m_ValuesCollection)
      End If
      If m_Dialog IsNot Nothing Then
        If SetDlgData(m_Dialog, m_ValuesCollection) Then
          NewChildDialog = m_Dialog
        Else
          CommandMessage = ErrorText
          HasGuiLayerError = True
        End If
      End If
    End If
  End Sub

#End Region

#Region "DoExecuteWrite"

  Protected Sub DoExecuteWrite()
    ' Uses the same GetCommandType as DoExecuteRead so the read and write halves agree on the
    ' branch.
    Dim cmdType As CommandTypes = GetCommandType()
    Select Case cmdType

      Case CommandTypes.WriteCmd, CommandTypes.TraceableWriteCmd

        If IsReadCommandCancelled Then
          ' Read was cancelled and nothing has been changed? No write needed, only a close is necessary.
          ExecuteThreadedCommandPart(ExecutionManager.SessionActions.Close)
        Else
          ' Sends the values prepared by SetXmlCommand in DoShowDialog.
          ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)
        End If

      Case CommandTypes.ExecuteCmd

        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)
        ' Execute results are read back so GetOutputString can format them.
        m_ValuesCollection = Util.CastCollection(BlValues)
    End Select
  End Sub

#End Region

  Protected Overrides Sub ExecuteCommand()
    Dim bResult As Boolean = True
    Tracer.Trace("Execute")

    ' Existing child dialogs are closed first so UpdateCommandOutputChildDialog can attach a fresh
    ' one.
    If KeepDialog Then
      CloseChildren()
    End If

    bResult = DoExecuteRead()
    If bResult Then

      If HasDialog Then
        ' Rebuilt from BlValues, which the read or GetFields filled.
        m_ValuesCollection = Util.CastCollection(BlValues)
        bResult = InitDialog()
        If HasErrorInfo Then
          MAP110Client.TraceCommand(CommandMessage, "", True)
        End If
        If bResult Then
          bResult = DoShowDialog()
        End If

        ' Setup or dialog-data failure: write commands close their open session and show the error
        ' text; read and execute commands just stop.
        If Not bResult Then
          If GuiCmdBase.CommandTypes.WriteCmd = CommandType OrElse GuiCmdBase.CommandTypes.TraceableWriteCmd = CommandType Then
            CloseSession()
            CommandMessage = GetErrorText(Me.CommandName, Me.CommandType) 'from GuiCmdBaseReadWrite 
            HasGuiLayerError = True
          End If
        ElseIf DialogResult.OK <> DialogResult Then
          ' Cancel keeps only the text before the first tab and appends the cancelled message,
          ' e.g. "Clock" & vbTab & "12:00" becomes "Clock" & vbCrLf & the cancelled text; other
          ' non-OK results stop without a message.
          If DialogResult.Cancel = DialogResult Then
            Dim n As Integer = CommandMessage.IndexOf(vbTab)
            If -1 = n Then
              CommandMessage &= vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED")
            Else
              CommandMessage = CommandMessage.Substring(0, n) & vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED")
            End If
            HasGuiLayerError = True
          End If
          bResult = False
        End If
      Else
        'send read command stored in BlValues to communication layer (e.g IEC_C001_NOW (2100 length)
        SetXmlCommand(Me.CommandName, CBlCommandTypes(Me.CommandType))
      End If

      ' Reached only after an OK dialog or when no dialog was needed.
      If bResult Then

        DoExecuteWrite()
        UpdateCommandOutput()

      End If
    End If
  End Sub

#Region "Helper"

  Private Function GetPersianDateNow() As String
    Dim pcal As New Globalization.PersianCalendar
    Dim dtDate As DateTime = DateTime.Now
    ' Year is unpadded and every other part two digits, e.g. Persian year 1402, month 5, day 3 at
    ' 9:07:01 gives "1402-05-03 09:07:01".
    Return String.Format("{0}-{1}-{2} {3}:{4}:{5}", pcal.GetYear(dtDate).ToString, pcal.GetMonth(dtDate).ToString("D2"), pcal.GetDayOfMonth(dtDate).ToString("D2"), pcal.GetHour(dtDate).ToString("D2"), pcal.GetMinute(dtDate).ToString("D2"), pcal.GetSecond(dtDate).ToString("D2"))
  End Function

#End Region

#Region "OutputString"

  ''' <summary>
  ''' GetOutputString
  ''' </summary>
  Protected Overridable Function GetOutputString(ByRef values As NameValueCollection) As String
    Dim result As String = ""
    Dim s As String = ""

    result = CommandAndTreeTextManager.GetCommandText(Me.CommandName, Me.CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
    ' Placeholders are filled only when BlValues has exactly two entries, using the entry at index
    ' 2; %MyValue wins over %OutputStatus, and otherwise the plain output text is returned.
    If 2 = BlValues.Count Then

      s = BlValues.Item(2).ToString

      If -1 < result.IndexOf("%MyValue") Then

        ' A failed replacement is only traced, leaving the unreplaced text as the result.
        Try
          result = result.Replace("%MyValue", s)
        Catch ex As Exception
          Trace.WriteLine("GuiCmdBaseReadWrite: " & ex.Message)
        End Try

      Else
        If -1 < result.IndexOf("%OutputStatus") Then
          'texte aus stdCmdBuilder.ini unter Kapitel CommandEnumText liefern

          result = CommandAndTreeTextManager.GetCommandEnumText(Me.CommandName, result, "%OutputStatus", s)
        End If
      End If

    End If
    Return result
  End Function

#End Region

#Region "ErrorText"

  ''' <summary>
  ''' GetErrorText
  ''' </summary>
  Protected Overridable Function GetErrorText(ByVal aCommandName As String, ByVal aCommandType As CommandTypes) As String
    ' Looks up the command's configured error text for the given type.
    Return CommandAndTreeTextManager.GetCommandText(aCommandName, aCommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
  End Function

#End Region

End Class
