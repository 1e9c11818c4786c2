' Runs a GUI command delegate on a worker thread, wrapped in session opening and closing handlers
' taken from the command's own GuiCmdBase target. DoExecute stores the command, its group and the
' session action in fields, starts a worker if none is alive, and shows a progress dialog on the
' calling thread for every group except InternalCommands. It then pumps messages until the worker
' ends. ExecutionThreadProc reads those same fields, waits for the dialog, closes or opens the
' session, runs the command and stops the dialog. Errors from either thread go to m_Exception,
' which DoExecute rethrows, and SessionState carries over from one call to the next.
Option Explicit On
Option Strict On

Imports NORLANIA.dMAP110.Server
Imports System.Threading

Public Class ExecutionManager

	''' <summary>
	''' The owning form; it supplies the simulation flag and starts, stops and reports the progress
	''' dialog.
	''' </summary>
	Private m_Client As Forms.dMAP110 = Nothing
       ''' <summary>
       ''' Kept between calls so that DoExecute starts a new thread only when the previous one has
       ''' finished.
       ''' </summary>
       Private m_ExecutionThread As Thread = Nothing
       ''' <summary>
       ''' Bound in DoExecute to the OpenSession and CloseSession of the command's target, so the
       ''' worker can call them without knowing the command type.
       ''' </summary>
       Private m_pExecOpenSession As OpenCmdExecDelegate = Nothing
       Private m_pExecCmd As CmdExecDelegate = Nothing
	Private m_pExecCloseSession As CmdExecDelegate = Nothing
	''' <summary>
	''' Written by both the calling thread and the worker, and read only after the worker has been
	''' joined. It stays set until the next DoExecute or ResetLastException.
	''' </summary>
	Private m_Exception As Exception = Nothing
	Private m_Tracer As New General.Common.TracingClass(Me.GetType.Name, General.Common.TracingDataSet.Owners.Client, True, True)

	Public Delegate Sub CmdExecDelegate()
       Private Delegate Function OpenCmdExecDelegate() As IBlController.MapSessionProtocols
       Private m_CommandGroup As CommandGroups = CommandGroups.DeviceCommands
	Private m_SessionAction As SessionActions = SessionActions.OpenAndClose
	''' <summary>
	''' Not reset by DoExecute, so a session opened by one command is still Opened when the next
	''' command's worker starts.
	''' </summary>
	Private m_SessionState As SessionStates = SessionStates.Closed

	Public Property SessionAction() As SessionActions
		Get
			Return m_SessionAction
		End Get
		Set(ByVal value As SessionActions)
			m_SessionAction = value
		End Set
	End Property

	Public ReadOnly Property SessionState() As SessionStates
		Get
			Return m_SessionState
		End Get
	End Property

	Public ReadOnly Property LastException() As Exception
		Get
			Return m_Exception
		End Get
	End Property

	Private ReadOnly Property Client() As Forms.dMAP110
		Get
			Return m_Client
		End Get
	End Property

	''' <summary>
	''' This class handles the execution of a GUI command in a separat thread.
	''' The method "DoExecute" is the interface to start the execution.
	''' </summary>
       Public Sub New(ByVal aClient As Forms.dMAP110)
           m_Client = aClient
       End Sub

	Public Sub ResetLastException()
           m_Exception = Nothing
       End Sub

	''' <summary>
	''' Blocks the caller until the worker finishes. aMethod must be an instance method of a
	''' GuiCmdBase, because its Target is cast to GuiCmdBase to bind the session handlers and choose
	''' the dialog.
	''' </summary>
	Public Sub DoExecute(ByVal aMethod As CmdExecDelegate, ByVal aSessionAction As SessionActions, ByVal aCommandGroup As CommandGroups)
		Dim ActiveGuiCmd As GuiCmdBase
		''TRACE
		m_Tracer.Trace("DoExecute")

		Try
 
			m_Exception = Nothing

			'Set command group
               m_CommandGroup = aCommandGroup

			'Set command
               m_pExecCmd = aMethod

			' In simulation mode the command runs directly on the calling thread, with no session
			' handling, worker thread or progress dialog, and SessionAction keeps its previous
			' value.
			If Client.bBlGuiSimulationFile Then
				m_pExecCmd()
				Exit Sub
			End If


			'Set session action
               m_SessionAction = aSessionAction

               'Instanciate execution procedure
               m_pExecOpenSession = AddressOf CType(m_pExecCmd.Target, GuiCmdBase).OpenSession
			m_pExecCloseSession = AddressOf CType(m_pExecCmd.Target, GuiCmdBase).CloseSession

			If IsNothing(m_ExecutionThread) OrElse Not (m_ExecutionThread.IsAlive) Then
				''TRACE
				m_Tracer.Trace("DoExecute: Instanciate new thread", General.Common.TracingDataSet.VerboseLevels.Fine)
				m_ExecutionThread = New System.Threading.Thread(AddressOf ExecutionThreadProc)
				m_ExecutionThread.Priority = ThreadPriority.AboveNormal
				m_ExecutionThread.Name = "ExecutionManager.ExecutionThreadProc"
				' Copies the caller's cultures so that formatting and resource lookups inside the
				' command match the GUI thread.
				m_ExecutionThread.CurrentCulture = System.Threading.Thread.CurrentThread.CurrentCulture
				m_ExecutionThread.CurrentUICulture = System.Threading.Thread.CurrentThread.CurrentUICulture
				''TRACE
				m_Tracer.Trace("DoExecute: Start thread '" & m_ExecutionThread.Name & "'")
                   'Start, but don't synchronize because due to a hanging procedure in the new thread, this could hang the complete client
                   m_ExecutionThread.Start()
			End If

			Try

				' Internal commands get no progress dialog, and the worker does not wait for one
				' for them either.
				Select Case m_CommandGroup
					Case Is <> CommandGroups.InternalCommands
						''TRACE
						m_Tracer.Trace("DoExecute: Start progress dialog", General.Common.TracingDataSet.VerboseLevels.Normal)
						ActiveGuiCmd = CType(m_pExecCmd.Target, GuiCmdBase)

						' The checks run in order, so the group wins over the interfaces. For
						' example, a command implementing both ICmdProgressInfo and
						' ICommandManager gets SpecificDialog, and any dial connection command
						' gets RemoteDialog whatever it implements.
						Dim ProgressDlgMode As Forms.dMAP110.ProgressDialogModes = dMAP110.ProgressDialogModes.DefaultDialog
						If m_CommandGroup = CommandGroups.DialConnectionCommands Then
							ProgressDlgMode = dMAP110.ProgressDialogModes.RemoteDialog
						ElseIf TypeOf ActiveGuiCmd Is ICmdProgressInfo Then
							ProgressDlgMode = dMAP110.ProgressDialogModes.SpecificDialog
                           ElseIf TypeOf ActiveGuiCmd Is ICommandManager Then
                               ProgressDlgMode = dMAP110.ProgressDialogModes.DialogManager
                           ElseIf TypeOf ActiveGuiCmd Is ICmdCockpitBase Then
                               ProgressDlgMode = dMAP110.ProgressDialogModes.CockpitDialog
                           Else
                               ProgressDlgMode = dMAP110.ProgressDialogModes.DefaultDialog
                           End If

                           ' Runs on the calling thread while the worker polls
                           ' IsProgressDlgCreated, which releases the worker's wait.
                           Client.StartProgressDlg(ProgressDlgMode, ActiveGuiCmd)
                   End Select

               Catch ex As Exception
				'An error occured witch prevents start of progress dialog -> Abort processing thread
				m_ExecutionThread.Abort()
			Finally

				' Runs whether or not the dialog started. It joins with a 100 ms timeout and calls
				' DoEvents between tries, so the GUI thread keeps handling messages and the dialog
				' while the worker runs.
				Using New General.Client.GUILayer.Windows.ActiveFormWaitCursor(Nothing)
					While Not m_ExecutionThread.Join(100)
                           'NOTE: Currently (2014) this code is supposed to reduce load on GUI thread which is also used for piping
                           '      which again can cause strange behavior.
                           '      Ideally this "busy-waiting" is replaced with added synchronization (ManualResetEvent)
                           '      such that the client waits at the correct point.
                           Application.DoEvents()
                       End While
				End Using

			End Try
		Catch ex As Exception
			' Errors raised on this thread are caught here. Worker errors are already in
			' m_Exception once Join has returned.
			m_Exception = ex
		Finally
               'THROW EXCEPTION
			If Not (m_Exception Is Nothing) Then
				' Rethrown from Finally so that a worker exception reaches the caller even though
				' nothing was thrown on this thread.
				Throw m_Exception
			End If

		End Try

	End Sub

	''' <summary>
	''' Thread entry point. It takes all of its inputs from the fields that DoExecute set just
	''' before starting it.
	''' </summary>
	Private Sub ExecutionThreadProc()
		Dim OpenError As Boolean = False

		Try


			''TRACE
               General.Common.ProcessDebug.ShowProcessInfos(False, m_Tracer)

               'Prevent that the thread continues before progress dialog is started.
               If Not (m_CommandGroup = CommandGroups.InternalCommands) Then
                   ' Commands that implement ICommandManager start without waiting. All other
                   ' non-internal commands poll every 50 ms, with no timeout, until the dialog
                   ' exists.
                   Dim oCommandManager = TryCast(m_pExecCmd.Target, ICommandManager)
                   If (oCommandManager Is Nothing) Then
                       While Not (Client.IsProgressDlgCreated)
                           Thread.Sleep(50)
                       End While
                   End If
               End If

               'Execute procedure
               Try
                   ' A session left open by an earlier command is closed first for these four
                   ' actions, so they start on a fresh session. Close failures are swallowed and
                   ' the state is forced to Closed.
                   If m_SessionState = SessionStates.Opened Then
                       Select Case m_SessionAction
                           Case SessionActions.Open, SessionActions.OpenDespiteUnsupportedDevice, SessionActions.OpenAndClose, SessionActions.StayClosed
                               Try
                                   m_SessionState = SessionStates.Closing
                                   m_pExecCloseSession()
                               Catch ex As Exception
                               Finally
                                   m_SessionState = Forms.ExecutionManager.SessionStates.Closed
                               End Try
                       End Select
                   End If

                   ' Only these four actions open a session. If OpenSession throws, the state
                   ' stays Opening, and the catches below treat that as an open error.
                   If m_SessionState = SessionStates.Closed Then
                       Select Case m_SessionAction
                           Case SessionActions.Open, SessionActions.OpenDespiteUnsupportedDevice, SessionActions.OpenAndClose, SessionActions.StayOpen
                               m_SessionState = SessionStates.Opening
                               m_pExecOpenSession()
                               m_SessionState = Forms.ExecutionManager.SessionStates.Opened
                       End Select
                   End If

                   ''TRACE
                   m_Tracer.Trace("ExecutionThreadProc, GUI command: invoke called")
                   m_pExecCmd()
                   ''TRACE
                   m_Tracer.Trace("ExecutionThreadProc, GUI command: invoke done")

                   ' Close and OpenAndClose end the session here. Open and StayOpen leave it
                   ' Opened, so the next call sees it. For example, StayOpen on an open session
                   ' skips both the close and the open steps and only runs the command.
                   If m_SessionState = SessionStates.Opened Then
                       Select Case m_SessionAction
                           Case SessionActions.Open, SessionActions.StayOpen
                               'NOP

                           Case SessionActions.Close, SessionActions.OpenAndClose
                               m_SessionState = SessionStates.Closing
                               m_pExecCloseSession()
                               m_SessionState = SessionStates.Closed

                       End Select
                   End If


               Catch GuiEx As GUIException
                   'BITW 13790 Corrected code to output processing exception instead of progress dialog
                   '           exception.
                   If (m_SessionState = SessionStates.Opening Or m_SessionState = SessionStates.Opened) Then
                       ' For OpenDespiteUnsupportedDevice, an error whose message equals the
                       ' IDS_NoDevice resource is tolerated: the session is treated as Opened and
                       ' kept. Any other message or action marks an open error.
                       Select Case m_SessionAction
                           Case SessionActions.OpenDespiteUnsupportedDevice

                               OpenError = Not String.Equals(Global.NORLANIA.dMAP110.Client.Forms.My.Resources.MAPMessages.IDS_NoDevice, GuiEx.sErrorMsg)
                               If Not OpenError Then
                                   m_SessionState = SessionStates.Opened
                               End If


                           Case Else
                               OpenError = True
                       End Select
                   End If
                   m_Exception = GuiEx

               Catch ex As Exception
                   ' Any other exception while the session is opening or open also forces the
                   ' session closed below. Errors raised while closing leave the state unchanged.
                   If (m_SessionState = SessionStates.Opening Or m_SessionState = SessionStates.Opened) Then
                       OpenError = True
                   End If
                   m_Exception = ex
               Finally
                   ' Close failures here are ignored, and the state always ends Closed.
                   If OpenError Then
                       Try
                           m_SessionState = SessionStates.Closing
                           m_pExecCloseSession()
                       Catch ex As Exception
                       Finally
                           m_SessionState = SessionStates.Closed
                       End Try
                   End If

                   ' Runs after every command, including internal ones. On Cancel, the recorded
                   ' exception, which may be Nothing, becomes the inner exception of a
                   ' GuiCmdCancelledException.
                   If Client.StopProgressDlg() = Windows.Forms.DialogResult.Cancel Then
                       If Not (IsNothing(Client.ActiveGuiCmd)) Then
                           m_Exception = New GuiCmdCancelledException(Client.ActiveGuiCmd, m_Exception)
                       End If
                   End If
               End Try

           Catch ex As ThreadAbortException
               ' Records the abort that DoExecute issues when the dialog fails to start. The
               ' runtime re-raises ThreadAbortException at the end of this handler.
               m_Exception = ex
           End Try
       End Sub

       ''' <summary>
       ''' Selects how DoExecute presents progress: no dialog for InternalCommands, a RemoteDialog
       ''' for DialConnectionCommands, and a dialog chosen by the command's interfaces for
       ''' DeviceCommands.
       ''' </summary>
       Public Enum CommandGroups
		InternalCommands
		DeviceCommands
           DialConnectionCommands
       End Enum

       ''' <summary>
       ''' ExecutionThreadProc acts only on the first six values. Any other value skips every
       ''' session step and just runs the command.
       ''' </summary>
       Public Enum SessionActions
           Open
           OpenDespiteUnsupportedDevice
           Close
           OpenAndClose
           StayOpen
           StayClosed
           ' Names the commands use (NORLANIA.dMAP110.Server.ExecutionManager derives from this
           ' class); appended so the values above stay unchanged.
           EndPhase
           OpenSession
           CloseSession
           EvaluateSignOnCmdPolicy
       End Enum


	''' <summary>
	''' Opening and Closing are set only while the matching session handler is running on the
	''' worker.
	''' </summary>
	Public Enum SessionStates
		Opening
		Opened
		Closing
		Closed
	End Enum

End Class
