Imports System.Windows.Forms
Imports NORLANIA.dMAP110.Common

''' <summary>The GuiCmd class for the OverrideRelayFeature class.</summary>
Public Class GuiCmdOverrideRelay
    Inherits GuiCmdWpfFeatureDialogBaseClass

    ''' <summary>Initializes a new instance of the <see cref="GuiCmdOverrideRelay" /> class.</summary>
    ''' <param name="aMainFrame">An instance of the NORLANIA.dMAP110.Client.Forms.dMAP110 object.</param>
    ''' <param name="aCommandName">Name of the command.</param>
    ''' <param name="aCommandType">Type of the command.</param>
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        ' Dialog command for OverrideRelayFeature. GUI exceptions are suppressed until the first
        ' read has finished.
        MyBase.New(aMainFrame, aCommandName, aCommandType)

        m_CommandType = aCommandType
        ' Until a read or write replaces it, the message is the command's tree text.
        CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.Text, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)

        'used to block exception throwing by the base class ExecutionManager class
        ThrowGUIException = False
    End Sub

    ''' <summary>
    ''' The title from GetCommandTitle replaces the base command text.
    ''' </summary>
    Public Overrides ReadOnly Property CommandText As String
        Get
            Return GetCommandTitle()
        End Get
    End Property

    ''' <summary>Creates the <see cref="NORLANIA.dMAP110.WPF.OverrideRelayFeature">OverrideRelay</see> feature.</summary>
    ''' <param name="aFeatureTitle">The title of the feature.</param>
    ''' <returns>True if the feature is successfully created; otherwise, false.</returns>
    Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
        Feature = New NORLANIA.dMAP110.WPF.OverrideRelayFeature(aFeatureTitle, WpfDeviceInformation, MAP110Client, GetModelReferences(CmdHeader.ModelMapping, Nothing), GetCommandParameters)
        Return True
    End Function

    Protected Overrides Sub DoPostExecute_ReadCommand()
        MyBase.DoPostExecute_ReadCommand()
        ' The GUI-layer check covers the message only. Exception throwing is re-enabled below
        ' whether or not the read failed.
        If HasGuiLayerError = False Then
            CommandMessage = CommandLogText
        End If

        'allow throwing of exceptions again - it is needed in this specific case for error handling
        ThrowGUIException = True
    End Sub

    Protected Overrides Sub DoPostExecute_WriteCommand()
        MyBase.DoPostExecute_WriteCommand()
        ' After a write, the message is set unless the command was cancelled, even when the GUI
        ' layer reported an error.
        If CommandCancelled = False Then
            CommandMessage = CommandLogText
        End If
    End Sub

    ''' <summary>
    ''' Only ReadCmd and ContinuousReadCmd read from the device. A failed read replaces the message
    ''' with the command's ERROR_TEXT, and any other type only gets an explanatory message.
    ''' </summary>
    Protected Overrides Sub DoExecuteRead()
        Dim retVal = True
        ' The device check runs before the wait cursor is shown and before the read.
        MAP110Client.CheckNewDevice(Me)

        MAP110Client.Cursor = Cursors.WaitCursor

        Select Case CommandType

            Case CommandTypes.ReadCmd, CommandTypes.ContinuousReadCmd
                DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.Read)
                Tracer.Trace("Execute: read")

                If Not String.IsNullOrEmpty(CommandErrorMessage) Then
                    'set the command message = error string 
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                    retVal = False
                End If

                Return
            Case Else
                CommandMessage = "There is no implementation for the command " & Me.CommandName & " of type " & Me.CommandType.ToString & "!"
                retVal = False
                Return
        End Select

    End Sub

    Private Function ExecuteRead(ByVal aGuiCmdDataSet As DataSet) As Boolean
        Dim RetVal As Boolean = True
        MAP110Client.CheckNewDevice(Me)

        MAP110Client.Cursor = Cursors.WaitCursor

        Select Case CommandType

            Case CommandTypes.ReadCmd, CommandTypes.ContinuousReadCmd
                DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.Read)
                Tracer.Trace("Execute: read")

                If Not String.IsNullOrEmpty(CommandErrorMessage) Then
                    'set the command message = error string 
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(Me.CommandName, CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                    RetVal = False
                End If

            Case Else
                CommandMessage = "There is no implementation for the command " & Me.CommandName & " of type " & Me.CommandType.ToString & "!"
                RetVal = False
        End Select
        Return RetVal
    End Function

End Class
