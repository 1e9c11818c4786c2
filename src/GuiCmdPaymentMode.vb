' Reads key-value data from the device in an open session and checks the "AccountMode" value
' before writing an alarm descriptor with an execute command that closes the session. An
' AccountMode of "1", or one that is empty or missing, goes on to the write. Any other AccountMode
' throws a MAPException keyed "Payment_Mode". The outcome is reported through CommandMessage, and
' CommandText maps command types to their output texts.
Imports NORLANIA.dMAP.Common
Imports NORLANIA.dMAP.Common.Interface
Imports NORLANIA.dMAP110.Common.CmdDataSet
Imports NORLANIA.dMAP110.Common

''' <summary>
''' The constructor passes WriteCmd to the base whatever aCommandType is, so the given type only
''' matters where a caller reads it elsewhere.
''' </summary>
Public Class GuiCmdPaymentMode
    Inherits GuiCmdKeyValueReadWriteBase

    ' Constructor
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String,
                   ByVal aCommandType As GuiCmdBase.CommandTypes)
        ' Just pass the write command constant, this constant is used for command text determination
        MyBase.New(aMainFrame, aCommandName, GuiCmdBase.CommandTypes.WriteCmd)
        Tracer.Name = Me.GetType.Name
    End Sub

    ' Return nothing to not use base method DoEditSet
    Protected Overrides Function CreateDlg(ByRef CmdDataSet As System.Data.DataSet) As System.Windows.Forms.Form
        Return Nothing
    End Function

    ' Return False to not use base method DoEditSet
    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
    End Function

    Protected Overrides Sub ExecuteCommand()
        Dim bSuccess As Boolean = True
        Tracer.Trace("Execute")
        ' Opens the session. The execute in ExceuteClearTamperCondition closes it; a failed read or
        ' data that is not a key-value set closes it below, and the main window closes it when
        ' this method throws.
        DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.ReadCmd)
        Tracer.Trace("Execute: read")
        ' A failed read takes the read error text, and bSuccess stays False so the branch below
        ' ends in CloseSession.
        If (Not String.IsNullOrEmpty(CommandErrorMessage)) Then
            CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
            bSuccess = False
        End If

        ' The session is closed here when the read failed or when CmdData is not a
        ' CmdKeyValueDataSet.
        If (bSuccess AndAlso Not IsNothing(TryCast(CmdData, CmdKeyValueDataSet))) Then
            m_CmdValueKeyValue = CmdData
            ' AccountMode is looked up only after the key-value data has been stored in
            ' m_CmdValueKeyValue.
            Dim accountMode As String = GetValue("AccountMode")
            ' "1" and an empty value both lead to the descriptor write, but "2" throws.
            If Not String.IsNullOrEmpty(accountMode) Then
                If accountMode = "1" Then
                    ExceuteClearTamperCondition()
                Else
                    Throw New MAPException("Payment_Mode", MAPException.ExceptionInfoTypes.Error)
                End If
            Else
                ExceuteClearTamperCondition()
            End If

        Else
            CloseSession()
        End If
    End Sub

    Private Sub ExceuteClearTamperCondition()
        Dim value As String = "0"
        ' The descriptor value stays "0" unless the header supplies an AlarmDescriptorExecuteValue
        ' parameter.
        Dim parameters = GetParameters(CmdHeader.Parameters)
        If parameters.ContainsKey("AlarmDescriptorExecuteValue") Then
            value = parameters("AlarmDescriptorExecuteValue")
        End If
        ' The value is set before the execute, and that execute also closes the session.
        SetValue("AlarmDescriptor", value)
        DoExecute(ExecutionManager.SessionActions.Close, CmdDataSet.CmdTypes.ExecuteCmd)

        If (Not String.IsNullOrEmpty(CommandErrorMessage)) Then
            ' The failure text uses CommandType, while the success text below asks for the
            ' ExecuteCmd tree text.
            CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
        Else
            CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.ExecuteCmd, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
        End If
    End Sub

    ''' <summary>
    ''' Dictionary.Add throws when two rows share a label, and an empty table gives an empty
    ''' dictionary.
    ''' </summary>
    Protected Overridable Function GetParameters(aParameterTable As ParametersDataTable) As Dictionary(Of String, String)
        Dim parameters As New Dictionary(Of String, String)
        Dim parameterRow As ParametersRow = Nothing
        For Each parameterRow In aParameterTable
            parameters.Add(parameterRow.Label, parameterRow.StringValue)
        Next parameterRow
        Return parameters
    End Function

    Public Overrides ReadOnly Property CommandText() As String
        Get
            Dim composedText As String = Nothing

            ' Write and Execute share the write output text. Other types fall through to
            ' BlCommandType.
            Select Case CommandType
                Case GuiCmdBase.CommandTypes.ReadCmd
                    composedText = CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                Case GuiCmdBase.CommandTypes.WriteCmd, GuiCmdBase.CommandTypes.ExecuteCmd
                    composedText = CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.WriteCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                Case Else

                    ' In case short time execute combo command (at manual capture)
                    Select Case BlCommandType
                        ' EditSet is reported with the read output text, the same as a plain read.
                        Case CmdDataSet.CmdTypes.ReadCmd, CmdDataSet.CmdTypes.EditSet
                            composedText = CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                        Case CmdDataSet.CmdTypes.ExecuteCmd
                            composedText = CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.WriteCmd, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                        ' Any other BlCommandType falls back to the text for CommandType itself.
                        Case Else
                            composedText = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)
                    End Select

            End Select

            Return composedText
        End Get
    End Property

End Class
