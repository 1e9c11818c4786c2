Imports System.Threading
Imports NORLANIA.dMAP110.Common

''' <summary>
''' The refresh loop of a cockpit command: while its cockpit dialog (the main window's progress
''' dialog, a dlgCockpitBase) is up, the command reads again and again and hands each answer to
''' the dialog; Stop pauses the reading, Start resumes it, Close ends the command.
''' </summary>
Partial Public Class GuiCmdCockpitBase

    ''' <summary>Pause between two reads of a running cockpit, in milliseconds.</summary>
    Public Shared Property RefreshInterval As Integer = 500

    ''' <summary>Pause while a stopped cockpit waits for Start or Close, in milliseconds.</summary>
    Private Const IDLE_INTERVAL As Integer = 50

    Private Delegate Sub ShowAnswer(ByVal aDialog As dlgCockpitBase, ByVal aHeader As CmdDataSet)

    ''' <summary>Number of reads the cockpit has shown so far.</summary>
    Public ReadOnly Property RefreshCount As Integer
        Get
            Return m_RefreshCount
        End Get
    End Property
    Private m_RefreshCount As Integer = 0

    ''' <summary>
    ''' Runs on the execution thread with the session open. Without a cockpit dialog the command
    ''' reads once.
    ''' </summary>
    Public Overrides Sub SubProcedureToExecute()
        Dim lDialog As dlgCockpitBase = TryCast(MAP110Client.m_ProgressDlg, dlgCockpitBase)
        If lDialog Is Nothing Then
            MyBase.SubProcedureToExecute()
            Return
        End If

        Do While Not lDialog.IsDisposed
            Select Case lDialog.Status
                Case ICmdCockpitBase.CmdStates.Reading
                    MyBase.SubProcedureToExecute()
                    If lDialog.IsDisposed OrElse Not lDialog.IsHandleCreated Then Exit Do
                    Try
                        lDialog.Invoke(New ShowAnswer(AddressOf ShowInDialog), lDialog, CmdHeader)
                    Catch ex As Reflection.TargetInvocationException When ex.InnerException IsNot Nothing
                        Throw ex.InnerException
                    End Try
                    m_RefreshCount += 1
                    WaitWhileReading(lDialog)
                Case ICmdCockpitBase.CmdStates.Closing, ICmdCockpitBase.CmdStates.Loaded
                    Exit Do
                Case Else
                    Thread.Sleep(IDLE_INTERVAL)
            End Select
        Loop
    End Sub

    Private Shared Sub ShowInDialog(ByVal aDialog As dlgCockpitBase, ByVal aHeader As CmdDataSet)
        If aDialog.IsDisposed Then Return
        aDialog.Init(aHeader)
        aDialog.DisplayData()
    End Sub

    ''' <summary>Waits the refresh interval, ending early when the user stops or closes.</summary>
    Private Shared Sub WaitWhileReading(ByVal aDialog As dlgCockpitBase)
        Dim lWatch As Stopwatch = Stopwatch.StartNew()
        While lWatch.ElapsedMilliseconds < RefreshInterval AndAlso Not aDialog.IsDisposed AndAlso aDialog.Status = ICmdCockpitBase.CmdStates.Reading
            Thread.Sleep(IDLE_INTERVAL)
        End While
    End Sub

End Class
