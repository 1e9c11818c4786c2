Imports System.IO
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common

Namespace NORLANIA.MAP.Server

    ''' <summary>
    ''' A device description document: the device description data set a client or a connection
    ''' works on, and the file it was loaded from. DD is the description read from a file
    ''' (Nothing for a new document).
    ''' </summary>
    Public Class DeviceDescriptionDocument
        Implements IDisposable

        Private m_DeviceDescription As DeviceDescriptionDataSet
        Private m_DD As DeviceDescriptionDataSet = Nothing
        Private m_FileName As String = Nothing
        Private m_IsDisposed As Boolean = False

        ''' <summary>
        ''' New, empty document.
        ''' </summary>
        Public Sub New()
            m_DeviceDescription = New DeviceDescriptionDataSet()
        End Sub

        ''' <summary>
        ''' Document on an existing device description (Nothing: an empty one).
        ''' </summary>
        Public Sub New(ByVal aDeviceDescription As DeviceDescriptionDataSet)
            m_DeviceDescription = If(aDeviceDescription, New DeviceDescriptionDataSet())
            If aDeviceDescription IsNot Nothing Then m_DD = aDeviceDescription
        End Sub

        Public ReadOnly Property DeviceDescription As DeviceDescriptionDataSet
            Get
                Return m_DeviceDescription
            End Get
        End Property

        ''' <summary>
        ''' The device description loaded into this document (Nothing while it is new).
        ''' </summary>
        Public ReadOnly Property DD As DeviceDescriptionDataSet
            Get
                Return m_DD
            End Get
        End Property

        Public ReadOnly Property FileName As String
            Get
                Return m_FileName
            End Get
        End Property

        Public ReadOnly Property DocumentName As String
            Get
                If String.IsNullOrEmpty(m_FileName) Then Return "Untitled"
                Return Path.GetFileName(m_FileName)
            End Get
        End Property

        ''' <summary>
        ''' Loads a device description file into this document.
        ''' </summary>
        Public Function Load(ByVal aFileName As String, Optional ByVal aTracer As TracingClass = Nothing) As Boolean
            Dim dd As DeviceDescriptionDataSet = m_DeviceDescription
            If Open(aFileName, dd, aTracer) Then
                m_DD = dd
                m_FileName = aFileName
                Return True
            End If
            Return False
        End Function

        ''' <summary>
        ''' Reads a device description file (XML with schema) into aDeviceDescription (created when
        ''' Nothing). False, with a trace, when the file is missing or not a device description.
        ''' </summary>
        Public Shared Function Open(ByVal aFileName As String, ByRef aDeviceDescription As DeviceDescriptionDataSet, ByVal aTracer As TracingClass, Optional ByVal aVerboseLevel As Integer = 0, Optional ByVal aProgress As Object = Nothing, Optional ByVal aModelFilterResolution As Object = Nothing, Optional ByVal aKeepExisting As Boolean = False) As Boolean
            Try
                If String.IsNullOrEmpty(aFileName) OrElse Not File.Exists(aFileName) Then
                    TraceFailure(aTracer, String.Format("Device description file '{0}' not found.", aFileName))
                    Return False
                End If
                If aDeviceDescription Is Nothing Then aDeviceDescription = New DeviceDescriptionDataSet()
                If Not aKeepExisting Then aDeviceDescription.Clear()
                aDeviceDescription.ReadXml(aFileName, Data.XmlReadMode.IgnoreSchema)
                Return True
            Catch ex As Exception
                TraceFailure(aTracer, String.Format("Device description file '{0}' not read: {1}", aFileName, ex.Message))
                Return False
            End Try
        End Function

        ''' <summary>
        ''' Reads a device description file onto an existing model: the values of the file are
        ''' merged into aDeviceDescription (its objects stay).
        ''' </summary>
        Public Shared Function OpenOnModel(ByVal aFileName As String, ByRef aDeviceDescription As DeviceDescriptionDataSet, ByVal aTracer As TracingClass, Optional ByVal aVerboseLevel As Integer = 0, Optional ByVal aProgress As Object = Nothing, Optional ByVal aModelFilterResolution As Object = Nothing, Optional ByVal aKeepExisting As Boolean = True) As Boolean
            Return Open(aFileName, aDeviceDescription, aTracer, aVerboseLevel, aProgress, aModelFilterResolution, True)
        End Function

        Private Shared Sub TraceFailure(ByVal aTracer As TracingClass, ByVal aMessage As String)
            If aTracer IsNot Nothing Then
                aTracer.Trace(aMessage, TracingDataSet.VerboseLevels.Fail)
            End If
        End Sub

        Public Sub Dispose() Implements IDisposable.Dispose
            If Not m_IsDisposed Then
                m_IsDisposed = True
                If m_DD IsNot Nothing AndAlso m_DD IsNot m_DeviceDescription Then m_DD.Dispose()
                If m_DeviceDescription IsNot Nothing Then m_DeviceDescription.Dispose()
                m_DD = Nothing
            End If
        End Sub

    End Class

End Namespace
