''' <summary>
''' Writes application events to the Windows event log under a fixed source name. The constructor
''' registers that source with its own log when it is not yet registered; any exception there turns
''' logging off for the object's lifetime. WriteEntry writes only when the client permits tracing to
''' the system event log, except that SuccessAudit entries are written whenever the log is
''' available. Each entry is prefixed with the current user's domain\name and a carriage return, and
''' uses event ID 0 with the category enum's value.
''' </summary>
Public Class clsAppEventLog

#Region "Declarations"

    Public Enum EventLogCategories As Short
        LogError = 1
        LogConnectDevice
        LogCommandOutput
        LogModem
        LogStartupShutdown
        AccessGranted
    End Enum

    Private Const EVENT_LOG_SOURCE_NAME As String = "MAP110"
    Private Const EVENT_LOG_NAME As String = "MAP110Log"

    Private m_FileName As String = Nothing
    Private m_Client As dMAP110 = Nothing
    Private m_OShasEventLog As Boolean = False

    Private m_EventLog As EventLog = Nothing

#End Region

#Region "Creation and Destruction"

    Public Sub New(ByVal aFileName As String, ByVal aClient As dMAP110)
        m_FileName = aFileName
        m_Client = aClient

        'EventLog Setup
        Try
            m_EventLog = New EventLog
            If Not EventLog.SourceExists(EVENT_LOG_SOURCE_NAME) Then
                EventLog.CreateEventSource(EVENT_LOG_SOURCE_NAME, EVENT_LOG_NAME)
                m_EventLog.Log = EVENT_LOG_NAME
                m_EventLog.Source = EVENT_LOG_SOURCE_NAME
            End If
            m_OShasEventLog = True
        Catch ex As Exception
            m_OShasEventLog = False
        End Try
    End Sub

    Public Sub Dispose()
    End Sub

#End Region

#Region "Public Functions"

    Public Sub WriteEntry(ByVal aEventLogEntryType As System.Diagnostics.EventLogEntryType, _
                          ByVal aEventLogCategory As EventLogCategories, _
                          ByVal aEventLogInfo As String)
        If m_Client.TraceToSystemEventLogAllowed Or aEventLogEntryType = System.Diagnostics.EventLogEntryType.SuccessAudit Then
            If Not m_OShasEventLog Then
            Else
                Dim eventString As String = Environment.UserDomainName & "\" & Environment.UserName & vbCr & aEventLogInfo
                EventLog.WriteEntry(EVENT_LOG_SOURCE_NAME, eventString, aEventLogEntryType, 0, aEventLogCategory)
            End If
        End If
    End Sub

#End Region

End Class
