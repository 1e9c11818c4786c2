Option Strict On

Imports System.IO
Imports System.Text

Namespace NORLANIA.MAP.Common

    ''' <summary>
    ''' Record of one traceable write command: Initialize opens a text file in the tracing folder
    ''' ("yyyyMMdd_HHmmss_&lt;command&gt;.txt"), the parts that write to the device add lines with
    ''' <see cref="WriteLine"/>, Release closes it. The first error while writing is kept in
    ''' <see cref="FirstException"/> (the command then fails with it).
    ''' </summary>
    Public NotInheritable Class CommandTraceFile

        Private Shared ReadOnly s_Lock As New Object()
        Private Shared s_Writer As StreamWriter = Nothing
        Private Shared s_FileName As String = Nothing
        Private Shared s_FirstException As Exception = Nothing

        Private Sub New()
        End Sub

        Public Shared ReadOnly Property IsInitialized As Boolean
            Get
                SyncLock s_Lock
                    Return s_Writer IsNot Nothing
                End SyncLock
            End Get
        End Property

        Public Shared ReadOnly Property FileName As String
            Get
                Return s_FileName
            End Get
        End Property

        Public Shared ReadOnly Property FirstException As Exception
            Get
                Return s_FirstException
            End Get
        End Property

        ''' <summary>Opens the record of <paramref name="aCommandName"/> (an open one is closed first).</summary>
        Public Shared Sub Initialize(ByVal aCommandName As String, ByVal aCommandText As String, ByVal aDirectory As String)
            SyncLock s_Lock
                CloseWriter()
                s_FirstException = Nothing
                Try
                    Dim lDirectory As String = If(String.IsNullOrEmpty(aDirectory), NORLANIA.General.Common.AppDataPath.VersionedUserDocuments, aDirectory)
                    Directory.CreateDirectory(lDirectory)
                    Dim lName As String = String.Format(Globalization.CultureInfo.InvariantCulture, "{0:yyyyMMdd_HHmmss}_{1}.txt", DateTime.Now, SafeName(aCommandName))
                    s_FileName = Path.Combine(lDirectory, lName)
                    s_Writer = New StreamWriter(s_FileName, True, Encoding.UTF8)
                    s_Writer.WriteLine("{0:yyyy-MM-dd HH:mm:ss} {1}", DateTime.Now, aCommandName)
                    If Not String.IsNullOrEmpty(aCommandText) Then s_Writer.WriteLine(aCommandText)
                    s_Writer.Flush()
                Catch ex As Exception
                    s_FirstException = ex
                    CloseWriter()
                End Try
            End SyncLock
        End Sub

        ''' <summary>Adds a line to the open record (ignored when none is open).</summary>
        Public Shared Sub WriteLine(ByVal aText As String)
            SyncLock s_Lock
                If s_Writer Is Nothing Then Return
                Try
                    s_Writer.WriteLine(aText)
                    s_Writer.Flush()
                Catch ex As Exception
                    If s_FirstException Is Nothing Then s_FirstException = ex
                End Try
            End SyncLock
        End Sub

        ''' <summary>Closes the record.</summary>
        Public Shared Sub Release()
            SyncLock s_Lock
                CloseWriter()
            End SyncLock
        End Sub

        Private Shared Sub CloseWriter()
            If s_Writer IsNot Nothing Then
                Try
                    s_Writer.Dispose()
                Catch ex As IOException
                    If s_FirstException Is Nothing Then s_FirstException = ex
                End Try
                s_Writer = Nothing
            End If
        End Sub

        Private Shared Function SafeName(ByVal aName As String) As String
            Dim lText As New StringBuilder()
            For Each lChar As Char In If(aName, "Command")
                lText.Append(If(Array.IndexOf(Path.GetInvalidFileNameChars(), lChar) >= 0, "_"c, lChar))
            Next
            Return lText.ToString()
        End Function
    End Class

End Namespace
