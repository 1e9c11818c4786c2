' Runs a device command with a dialog whose data travels through a DataSet that subclasses build
' and read via CreateDlg, SetDlgData and GetDlgData, all driven from one ExecuteCommand. Read
' commands fetch values and hand the filled dialog over as a child dialog; write commands read
' with the session left open, show the dialog modally and send a SetCmd that closes the session;
' execute commands send a SetCmd in one open-and-close step. m_DlgResult is reset on each run and
' records the dialog outcome, including Abort when the dialog could not be set up.
Imports System.Data

Imports NORLANIA.dMAP110.Common
Imports GuiLayer = NORLANIA.General.Client.GUILayer.Windows

Public MustInherit Class GuiCmdBaseReadWriteClass : Inherits GuiCmdBaseClass

#Region "Member"

  ''' <summary>
  ''' Reset to None at the start of each ExecuteCommand; Abort marks a dialog that failed to set up.
  ''' </summary>
  Protected m_DlgResult As DialogResult = DialogResult.None

#End Region

#Region "Constructor"

  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)
    Tracer.Trace("New")
  End Sub

  Public Sub New(ByRef aMainForm As dMAP110, ByVal aCmdHeader As CmdDataSet)
    MyBase.New(aMainForm, aCmdHeader)
  End Sub

#End Region

#Region "CreateDlg"

  ''' <summary>
  ''' CreateDlg
  ''' </summary>
  Protected MustOverride Function CreateDlg(ByRef CmdDataSet As DataSet) As Form

  ''' <summary>
  ''' SetDlgData
  ''' </summary>
  Protected MustOverride Function SetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean

  ''' <summary>
  ''' GetDlgData
  ''' </summary>
  Protected MustOverride Function GetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean

#End Region


#Region "Properties"

  ''' <summary>
  ''' DlgResult
  ''' </summary>
  Public Property DlgResult() As DialogResult
    Get
      Return m_DlgResult
    End Get
    Set(ByVal Value As DialogResult)
      m_DlgResult = Value
    End Set
  End Property

  ''' <summary>
  ''' DlgTitle
  ''' </summary>
  Public Overridable Overloads ReadOnly Property DlgTitle() As String
    Get
      ' Title is the command's tree text, always looked up with the Text type whatever CommandType
      ' is.
      Return CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.Text, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
    End Get
  End Property

#End Region


#Region "Methods"

  ''' <summary>
  ''' ExecuteCommand
  ''' </summary>
  Protected Overrides Sub ExecuteCommand()
    Dim Dlg As Form = Nothing
    ' Starts as Nothing; CreateDlg receives it ByRef to fill it, then SetDlgData and GetDlgData
    ' work on that same set.
    Dim dlgDataSet As DataSet = Nothing
    ' Becomes False only for execute commands without a generic dialog configuration, which then
    ' send their SetCmd directly.
    Dim bHasDlg As Boolean = True
    Dim bResult As Boolean = True
    ' True once the dialog is handed over as a child, so it must not be disposed at the end.
    Dim bDlgKept As Boolean = False


    Tracer.Trace("Execute")


    ' Clears a previous run's Abort so it cannot block this run's dialog.
    m_DlgResult = DialogResult.None

    If KeepDialog Then
      CloseChildren()
    End If


    'read command
    Select Case CommandType
      Case GuiCmdBase.CommandTypes.ReadCmd

        ' Read commands open and close the session within the GetCmd itself.
        DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.GetCmd)
        Tracer.Trace("Execute: read")

        If False = String.IsNullOrEmpty(CommandErrorMessage) Then
          'etwas im GetCmd war fehlerhaft
          CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
          bResult = False
        End If

      Case GuiCmdBase.CommandTypes.WriteCmd, GuiCmdBase.CommandTypes.TraceableWriteCmd

        ' The session stays open after the read. The SetCmd with Close, or CloseSession on
        ' any other outcome, ends it.
        DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.GetCmd)
        Tracer.Trace("Execute: read")

        If False = String.IsNullOrEmpty(CommandErrorMessage) Then
          'etwas im GetCmd war fehlerhaft
          CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
          CloseSession()
          bResult = False
        End If

      Case GuiCmdBase.CommandTypes.ExecuteCmd

        If CommandManager.HasGenericDialogConfiguration(Me.CommandName) Then

          Me.BlValues = CommandManager.GetFields(Me.CommandName)

        Else
          'Print, InOut, Service, OutputDisconnect RTU,....andere Commands ohne GetCmd
          bHasDlg = False
        End If

      Case Else

        ' Unknown types get an explanatory message and nothing is sent.
        CommandMessage = "There is no implementation for the command " + Me.CommandName + " of type " + Me.CommandType.ToString + "!"
        bResult = False

    End Select


    If bResult Then

      If bHasDlg Then

        MAP110Client.CheckNewDevice(Me)
        ' A wait cursor covers dialog creation and filling.
        Using aw As New GuiLayer.ActiveFormWaitCursor(Nothing)
          Dlg = CreateDlg(dlgDataSet)
          bResult = SetDlgData(Dlg, dlgDataSet)
        End Using
        ' Setup failure sets Abort, which makes the branches below skip showing the dialog.
        If Not bResult Then
          CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
          HasGuiLayerError = True
          DlgResult = DialogResult.Abort
        End If

        Select Case Me.CommandType

          Case GuiCmdBase.CommandTypes.ReadCmd

            ' On success a read command's filled dialog becomes the child dialog and the method
            ' returns without any SetCmd; on Abort it falls through with the error message already
            ' set.
            If DlgResult = DialogResult.Abort Then
            Else
              NewChildDialog = Dlg
              Return
            End If

          Case GuiCmdBase.CommandTypes.WriteCmd, GuiCmdBase.CommandTypes.TraceableWriteCmd

            If DlgResult <> DialogResult.Abort Then

              ' Shows the dialog modally again as long as it closes without a result.
              Do
                '!!! da dialoginhalt (felder-werte) im ersten schritt gesetzt wurden
                ' dlg anzeigen
                DlgResult = Dlg.ShowDialog(NewChild)

              Loop While DlgResult = DialogResult.None

              Using aw As New GuiLayer.ActiveFormWaitCursor(Nothing)
                ' OK copies the dialog into the data set and then sends the SetCmd.
                If DlgResult = Windows.Forms.DialogResult.OK Then
                  'set command to BL with parameter
                  '!!! zwischenspeicher GetCmd und SetCmd werte auslesen 
                  '-------- SET-KOMMANDO --------------------
                  [bResult] = GetDlgData(Dlg, dlgDataSet)
                  If Not [bResult] Then
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                    HasGuiLayerError = True
                    ' The write is abandoned, so the session opened by the read is closed here.
                    CloseSession()
                  Else

                  ' Close ends the session that the read left open.
                  DoExecute(ExecutionManager.SessionActions.Close, CmdDataSet.CmdTypes.SetCmd)

                  If False = String.IsNullOrEmpty(CommandErrorMessage) Then
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                  Else
                    ' true: Child-Dialoge bleiben erhalten
                    If KeepDialog Then
                      ' With KeepDialog the same dialog is refilled after the write and kept as
                      ' the child dialog; bDlgKept then stops it being disposed.
                      If Dlg Is Nothing Then
                        Dlg = CreateDlg(dlgDataSet)
                      End If
                      If Dlg IsNot Nothing Then
                        [bResult] = SetDlgData(Dlg, dlgDataSet)
                        If [bResult] Then
                          NewChildDialog = Dlg
                          bDlgKept = True
                        Else
                          CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                          HasGuiLayerError = True
                        End If
                      End If
                    End If
                  End If
                  End If
                ElseIf DlgResult = DialogResult.Cancel Then
                  ' Cancel closes the session and trims the message at its first tab before
                  ' appending the cancelled text, the same way as in GuiCmdBaseReadWrite.
                  CloseSession()
                  Dim pos As Integer = 0

                  pos = CommandMessage.IndexOf(vbTab)
                  If -1 = pos Then
                    CommandMessage &= vbCrLf + MessageCenter.GetMessage("IDS_CANCELLED")
                  Else
                    CommandMessage = CommandMessage.Substring(0, pos) & vbCrLf & MessageCenter.GetMessage("IDS_CANCELLED")
                  End If
                  HasGuiLayerError = True
                Else
                  ' Any other result closes the session without a message.
                  CloseSession()
                End If

              End Using
              If Not bDlgKept Then
                ' Only dialogs not handed over as children are disposed here.
                Dlg.Dispose()
              End If
            Else
              ' The dialog failed to set up, so the session left open by the read is closed
              ' without showing it.
              CloseSession()
            End If

          Case GuiCmdBase.CommandTypes.ExecuteCmd
            Using aw As New GuiLayer.ActiveFormWaitCursor(Nothing)
              ' The dialog built above is not shown here; the command goes out as a SetCmd in a
              ' single open-and-close session.
              DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.SetCmd)
            End Using

        End Select
        '_ if bHasDlg
      Else
        ' bHasDlg is only cleared in the execute branch, so this sends the SetCmd for execute
        ' commands without a dialog.
        If Me.CommandType = CommandTypes.ExecuteCmd Then
          'Print, Service, OutputDisconnect RTU,....andere Commands ohne GetCmd
          Using aw As New GuiLayer.ActiveFormWaitCursor(Nothing)
            DoExecute(ExecutionManager.SessionActions.OpenAndClose, CmdDataSet.CmdTypes.SetCmd)
          End Using
        End If
      End If

      '_if bResult
    End If


    '_ ExecuteCommand()
  End Sub

#End Region

End Class
