' Command that shows the passive-tariff activation feature in a WPF feature dialog. The
' constructor sets the initial message and the dialog options, and InitFeature builds an
' ActivatePassiveTariffFeature from the device information, the client, the model references and
' the command parameters. The read and write post-execute hooks run the base work first and then
' replace CommandMessage with CommandLogText. DoExecuteRead runs the group read for read, state
' and write commands, while ExecuteRead does the same for read and state commands only and returns
' the outcome as a Boolean.
Imports NORLANIA.dMAP.Client.WPF
Imports NORLANIA.dMAP110.WPF
Imports NORLANIA.dMAP110.Common

Public Class GuiCmdActivatePassiveTariff
	Inherits GuiCmdWpfFeatureDialogBaseClass

	Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
		'1st step: call constructor of Base class
		MyBase.New(aMainFrame, aCommandName, aCommandType)

		m_CommandType = aCommandType
		' The initial message is the command's tree text, and it stays until a read or write
		' replaces it.
		CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.Text, dMAP110CommandAndTreeTextManager.TextTypes.TREE_TEXT)
		UseScrollView = False

		ThrowGUIException = False
	End Sub

	Public Overrides ReadOnly Property CommandText() As String
		Get
			Return GetCommandTitle()
		End Get
	End Property

	Protected Overrides Function InitFeature(ByVal aFeatureTitle As String) As Boolean
		' WpfDeviceInformation is cast to the common DeviceInfo type that the feature constructor
		' takes; once the feature is assigned, True is returned in every case.
		Feature = New ActivatePassiveTariffFeature(aFeatureTitle, CType(WpfDeviceInformation, NORLANIA.dMAP.Common.DeviceInfo), MAP110Client, GetModelReferences(CmdHeader.ModelMapping), GetCommandParameters)

		Return True
	End Function

	Protected Overrides Sub DoPostExecute_ReadCommand()
		MyBase.DoPostExecute_ReadCommand()

		' On a GUI-layer error the message set earlier is kept instead of the log text.
		If Not HasGuiLayerError Then CommandMessage = CommandLogText

	End Sub

	Protected Overrides Sub DoPostExecute_WriteCommand()
		MyBase.DoPostExecute_WriteCommand()

		' A cancelled write keeps whatever message it already has.
		If Not CommandCancelled Then

			CommandMessage = CommandLogText

		End If

	End Sub

	''' <summary>
	''' Execute the read command
	''' </summary>
	Protected Overrides Sub DoExecuteRead()
		Dim CommandOK As Boolean = True

		' Check if device is a new one
		MAP110Client.CheckNewDevice(Me)

		MAP110Client.Cursor = Cursors.WaitCursor

		' Execute read session command
		Select Case CommandType
			' Write commands also take this branch and so read the group data too; ExecuteRead
			' below does not accept them.
			Case GuiCmdBase.CommandTypes.ReadCmd, GuiCmdBase.CommandTypes.StateCmd, GuiCmdBase.CommandTypes.WriteCmd
				Me.DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.GrpRead)
				Tracer.Trace("Execute: read")

				' A non-empty CommandErrorMessage after DoExecute marks the read as failed and
				' swaps the message for the command's read error text.
				If Not String.IsNullOrEmpty(CommandErrorMessage) Then
					CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
					CommandOK = False
				End If
			Case Else
				' Any other command type executes nothing and only gets a message naming the
				' command and its type.
				CommandMessage = "There is no implementation for the command " + CommandName + " of type " + CommandType.ToString + "!"
				CommandOK = False
		End Select

	End Sub

    ''' <summary>
    ''' Execute the read command
    ''' </summary>
    Private Function ExecuteRead(aGuiCmdDataSet As DataSet) As Boolean
        Dim CommandOK As Boolean = True

        ' Check if device is a new one
        MAP110Client.CheckNewDevice(Me)

        MAP110Client.Cursor = Cursors.WaitCursor

        ' Execute read session command
        Select Case CommandType
            Case GuiCmdBase.CommandTypes.ReadCmd, GuiCmdBase.CommandTypes.StateCmd
                Me.DoExecute(ExecutionManager.SessionActions.Open, CmdDataSet.CmdTypes.GrpRead)
                Tracer.Trace("Execute: read")

                If Not String.IsNullOrEmpty(CommandErrorMessage) Then
                    CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, GuiCmdBase.CommandTypes.ReadCmd, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
                    CommandOK = False
                End If
            Case Else
                CommandMessage = "There is no implementation for the command " + CommandName + " of type " + CommandType.ToString + "!"
                CommandOK = False
        End Select

        ' True only when the command type was accepted and the read left CommandErrorMessage
        ' empty.
        Return CommandOK
    End Function

End Class
