Option Strict On

Imports System.IO
Imports System.Text

Namespace NORLANIA.General.Common

    ''' <summary>Owners (areas) and verbosity levels of trace output.</summary>
    Public NotInheritable Class TracingDataSet

        Private Sub New()
        End Sub

        ''' <summary>Area a tracer writes for (part of every trace line).</summary>
        Public Enum Owners
            Undefined = 0
            MAP = 1
            MAPGui = 2
            Client = 3
            Client_Common = 4
            CommandLog = 5
            DMAP_CLIENT = 6
            dMAPClientGui = 7
            Tools = 8
            BUILDERTOOLS = 9
            PZ120A01 = 10
        End Enum

        ''' <summary>
        ''' How important a trace line is; a tracer writes a line when its level is enabled.
        ''' Lower = more important. Names in use for the same level share its value.
        ''' </summary>
        Public Enum VerboseLevels
            None = 0
            [Error] = 1
            ErrorLevel01 = 1
            Fail = 1
            Exception = 1
            Warning = 2
            Production = 3
            Minimum = 3
            Low = 3
            Normal = 4
            Info = 4
            Information = 4
            Medium = 4
            Release_normal = 4
            High = 5
            ControlFlow = 6
            [Function] = 6
            API = 6
            Block = 6
            Detail = 7
            Data = 7
            Fine = 7
            Verbose = 7
            Volume = 7
            Debug = 8
            DebugInfo = 8
            Special = 8
            Full = 9
            All = 9
        End Enum
    End Class

    ''' <summary>
    ''' Writes trace lines "time [owner] name: message" to System.Diagnostics.Trace and, when
    ''' file tracing is on, to the shared trace file (TraceFileName). Each tracer enables the
    ''' levels up to its maximum level (Normal unless set); single levels can be switched with
    ''' <see cref="Enabled"/>.
    ''' </summary>
    Public Class TracingClass

        Private Shared ReadOnly s_Lock As New Object()
        Private Shared s_TraceFileName As String = Nothing
        Private Shared s_DefaultMaxLevel As TracingDataSet.VerboseLevels = TracingDataSet.VerboseLevels.Normal

        Private m_Name As String
        Private ReadOnly m_Owner As TracingDataSet.Owners
        Private ReadOnly m_TraceToDebug As Boolean
        Private ReadOnly m_TraceToFile As Boolean
        Private m_MaxLevel As TracingDataSet.VerboseLevels
        Private ReadOnly m_Switched As New Dictionary(Of TracingDataSet.VerboseLevels, Boolean)

        ''' <param name="aName">Name in every line (usually the class name).</param>
        ''' <param name="aOwner">Area of the tracer.</param>
        ''' <param name="aTraceToDebug">Write to System.Diagnostics.Trace.</param>
        ''' <param name="aTraceToFile">Write to the trace file (when one is set).</param>
        Public Sub New(ByVal aName As String, ByVal aOwner As TracingDataSet.Owners, ByVal aTraceToDebug As Boolean, ByVal aTraceToFile As Boolean)
            m_Name = aName
            m_Owner = aOwner
            m_TraceToDebug = aTraceToDebug
            m_TraceToFile = aTraceToFile
            m_MaxLevel = s_DefaultMaxLevel
        End Sub

        Public Sub New(ByVal aName As String, ByVal aOwner As TracingDataSet.Owners)
            Me.New(aName, aOwner, True, True)
        End Sub

        ''' <summary>File all tracers append to; Nothing = no file.</summary>
        Public Shared Property TraceFileName As String
            Get
                Return s_TraceFileName
            End Get
            Set(value As String)
                SyncLock s_Lock
                    s_TraceFileName = value
                End SyncLock
            End Set
        End Property

        ''' <summary>Maximum level of tracers created from now on.</summary>
        Public Shared Property DefaultMaxLevel As TracingDataSet.VerboseLevels
            Get
                Return s_DefaultMaxLevel
            End Get
            Set(value As TracingDataSet.VerboseLevels)
                s_DefaultMaxLevel = value
            End Set
        End Property

        Public Property Name As String
            Get
                Return m_Name
            End Get
            Set(ByVal value As String)
                m_Name = value
            End Set
        End Property

        Public ReadOnly Property Owner As TracingDataSet.Owners
            Get
                Return m_Owner
            End Get
        End Property

        Public Property MaxLevel As TracingDataSet.VerboseLevels
            Get
                Return m_MaxLevel
            End Get
            Set(value As TracingDataSet.VerboseLevels)
                m_MaxLevel = value
            End Set
        End Property

        ''' <summary>Whether lines of <paramref name="aLevel"/> are written; settable per level.</summary>
        Public Property Enabled(ByVal aLevel As TracingDataSet.VerboseLevels) As Boolean
            Get
                Dim lSwitched As Boolean
                If m_Switched.TryGetValue(aLevel, lSwitched) Then Return lSwitched
                Return aLevel <= m_MaxLevel
            End Get
            Set(value As Boolean)
                m_Switched(aLevel) = value
            End Set
        End Property

        Public Sub Trace(ByVal aMessage As String)
            Trace(aMessage, TracingDataSet.VerboseLevels.Normal)
        End Sub

        Public Sub Trace(ByVal aMessage As String, ByVal aLevel As TracingDataSet.VerboseLevels)
            If Not Enabled(aLevel) Then Return
            Dim lLine As String = String.Format(Globalization.CultureInfo.InvariantCulture, "{0:yyyy-MM-dd HH:mm:ss.fff} [{1}] {2} ({3}): {4}",
                                                DateTime.Now, m_Owner, m_Name, aLevel, aMessage)
            If m_TraceToDebug Then System.Diagnostics.Trace.WriteLine(lLine)
            If m_TraceToFile Then WriteToFile(lLine)
        End Sub

        Public Sub Trace(ByVal aException As Exception, Optional ByVal aLevel As TracingDataSet.VerboseLevels = TracingDataSet.VerboseLevels.Error)
            If aException Is Nothing Then Return
            Trace(aException.GetType().Name & ": " & aException.Message & Environment.NewLine & aException.StackTrace, aLevel)
        End Sub

        Private Shared Sub WriteToFile(ByVal aLine As String)
            SyncLock s_Lock
                If String.IsNullOrEmpty(s_TraceFileName) Then Return
                Try
                    File.AppendAllText(s_TraceFileName, aLine & Environment.NewLine, Encoding.UTF8)
                Catch ex As IOException
                Catch ex As UnauthorizedAccessException
                End Try
            End SyncLock
        End Sub
    End Class

End Namespace
