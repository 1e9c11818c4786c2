Option Strict On

Imports System.IO

Namespace NORLANIA.General.Common

    ''' <summary>Trace output about the running process (memory, threads).</summary>
    Public NotInheritable Class ProcessDebug

        Private Sub New()
        End Sub

        ''' <summary>Traces memory use, thread count and handle count of this process.</summary>
        ''' <param name="aDetailed">Also trace the process's threads with their states.</param>
        Public Shared Sub ShowProcessInfos(ByVal aDetailed As Boolean, ByVal aTracer As TracingClass)
            If aTracer Is Nothing Then Return
            Using lProcess As Process = Process.GetCurrentProcess()
                aTracer.Trace(String.Format(Globalization.CultureInfo.InvariantCulture,
                                            "Process {0}: working set {1:N0} bytes, managed heap {2:N0} bytes, {3} threads, {4} handles",
                                            lProcess.Id, lProcess.WorkingSet64, GC.GetTotalMemory(False), lProcess.Threads.Count, lProcess.HandleCount),
                              TracingDataSet.VerboseLevels.Debug)
                If aDetailed Then
                    For Each lThread As ProcessThread In lProcess.Threads
                        aTracer.Trace(String.Format(Globalization.CultureInfo.InvariantCulture, "Thread {0}: {1}", lThread.Id, lThread.ThreadState), TracingDataSet.VerboseLevels.Debug)
                    Next
                End If
            End Using
        End Sub
    End Class

    ''' <summary>Files the program writes for the user (debug dumps, traces) in its per-user folder.</summary>
    Public NotInheritable Class MAPUserDataFile

        Private Sub New()
        End Sub

        ''' <summary>
        ''' Full name of <paramref name="aFileName"/> in the versioned per-user application data
        ''' folder; with <paramref name="aUnique"/> a time stamp is added so no file is overwritten.
        ''' </summary>
        Public Shared Function GetFullUserDataFileName(ByVal aFileName As String, ByVal aUnique As Boolean) As String
            Dim lName As String = Path.GetFileName(aFileName)
            If aUnique Then
                lName = String.Format(Globalization.CultureInfo.InvariantCulture, "{0}_{1:yyyyMMdd_HHmmssfff}{2}",
                                      Path.GetFileNameWithoutExtension(lName), DateTime.Now, Path.GetExtension(lName))
            End If
            Return Path.Combine(AppDataPath.VersionedLocalUserApplicationData, lName)
        End Function
    End Class

End Namespace
