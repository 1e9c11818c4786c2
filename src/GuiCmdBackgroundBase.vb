' Base class for commands that run in repeated rounds driven by a progress dialog. ExecuteCommand
' stores the title, builds the XML command and starts the threaded part. SubProcedureToExecute
' then polls the dialog's status until it reports CloseDialog. On each SendNewCmd status it sends
' the command, updates the dialog's device info and title, and waits for the configured delay.
' UpdateDlg then refreshes the dialog on its own UI thread. SetProgressDialog has to be called
' before the loop starts, because the loop calls m_dlg directly.
Option Explicit On

Imports System.Threading
Imports NORLANIA.General.Common
Imports NORLANIA.General.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Client.Forms.MAP110Client
Imports NORLANIA.dMAP110.Client.BL.CmdHandlerHelper
Imports NORLANIA.dMAP110.Client.BL.DeviceInfos
Public MustInherit Class GuiCmdBackgroundBase
    Inherits GuiCmdBase
    Implements ICmdProgressInfo

    ' modeles onbedingung
    ' *************************************************************************************************
    Protected m_dlg As ICallBackCmdProgressInfo = Nothing
    ''' <summary>
    ''' Filled from GetTitle in ExecuteCommand and used as the prefix of the dialog title on every
    ''' round.
    ''' </summary>
    Private m_sDialogTitle As String = ""
    Public MustOverride Function GetProgressDialogType() As Type Implements ICmdProgressInfo.GetProgressDialogType

    Public Overridable Sub SetProgressDialog(ByRef oProgressDialog As IDlgProgressInfo) _
                           Implements ICmdProgressInfo.SetProgressDialog
        m_dlg = oProgressDialog
    End Sub

    Public Sub New(ByRef aMainFrame As dMAP110, _
                   ByVal aCommandName As String, _
                   ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    'Procedure, to initialize current command execution.
    '====================================================
    Public Overrides Sub SubProcedureToExecute()
        Dim sError As String = ""
        Tracer.Trace("SubProcedureToExecute")
        Try
            ' The error text and error flag are set first, so they stay in place unless at least
            ' one round succeeds.
            CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName, CommandType, dMAP110CommandAndTreeTextManager.TextTypes.ERROR_TEXT)
            HasGuiLayerError = True
            ' CloseDialog ends the loop and SendNewCmd runs one round; any other status sleeps 100
            ' ms. DoEvents on every pass keeps the message queue of the calling thread moving
            ' while it polls.
            While m_dlg.GetStatus() <> ICallBackCmdProgressInfo.Status.CloseDialog
                If m_dlg.GetStatus() = ICallBackCmdProgressInfo.Status.SendNewCmd Then
                    ' Wenn Cmd abgesetzt wurde ist das der auftrag zum absenden eines neuen Jobs in der WorkerQuere
                    ' * Daten werden vom Dlg abgeholt
                    ' * Command ausführen
                    ' * Dialog aus zustand setzen
                    Try

                        GUItoBL(XmlBlCommand,
                                "replace me with the current GUI command name")

                        m_dlg.SetDeviceInfo(deviceInfos)

                        ' Set Title to dialog
                        m_dlg.UpdateTitle(m_sDialogTitle & " - " & deviceInfos.DlmsDeviceId & " - " & deviceInfos.ModelId)
                        CommandMessage = CommandAndTreeTextManager.GetCommandText(CommandName,
                                                                                  CommandType,
                                                                                  dMAP110CommandAndTreeTextManager.TextTypes.OUTPUT_TEXT)

                        HasGuiLayerError = False
                        ' The pause comes after a successful round and uses the delay from the
                        ' client options.
                        System.Threading.Thread.Sleep(MAP110Client.Options.CockpitRepeatingDelayInMillisec)
                    Catch ex As Exception
                        ' The message of a GUIException is preferred over Message. The text is
                        ' shown with status "Error" and the loop keeps running.
                        If TypeOf ex Is GUIException Then
                            sError = CType(ex, GUIException).sErrorMsg
                        Else
                            sError = ex.Message
                        End If
                        m_dlg.UpdateStatus("Error", sError)
                    End Try
                    ' The dialog is refreshed after every round, whether it succeeded or failed.
                    UpdateDlg()
                Else
                    Thread.Sleep(100)
                End If
                System.Windows.Forms.Application.DoEvents()
            End While
        Catch ex As Exception
            ' Errors from the loop itself are traced with their stack and rethrown to the caller.
            Tracer.Trace(ex.Message & vbNewLine & ex.StackTrace, TracingDataSet.VerboseLevels.Error)
            Throw
        End Try
    End Sub

    Protected Overrides Sub ExecuteCommand()
        m_sDialogTitle = GetTitle()
        SetXmlCommand(CommandName, CBlCommandTypes(CommandType), Nothing, Nothing)
        ' The title is stored before the threaded part starts, and the session is opened and
        ' closed around it.
        ExecuteThreadedCommandPart(ExecutionManager.SessionActions.OpenAndClose)
    End Sub

    Protected Sub UpdateDlg()
        ' If the call originates from a thread other then the one created the control, we need to 
        ' invokeit because UpdateStausinfo accesses a control
        '======================================================================================
        If CType(m_dlg, Control).InvokeRequired Then
            Dim d As New InvokedMethod(AddressOf UpdateDlg)
            CType(m_dlg, Control).Invoke(d)
        Else
            ' Update repaints only once the window handle exists. Without a handle, a message box
            ' appears only when a debugger is attached.
            If CType(m_dlg, Control).IsHandleCreated Then
                CType(m_dlg, Form).Update()
            Else
                If Diagnostics.Debugger.IsAttached Then MsgBox("Missing control handle at method call.", MsgBoxStyle.Exclamation, Me.ToString)
            End If
        End If
    End Sub

    Private Delegate Sub InvokedMethod()

End Class
