''' <summary>
''' Edits time-of-use calendar data as XML through a WinForms TouDlg. SetDlgData parses the XML in
''' the MyValue entry into the dialog along with the device calendar and the TOU limits. GetDlgData
''' serialises the dialog's data back into the same entry.
''' </summary>
Public Class GuiCmdTimeOfUse
    Inherits GuiCmdBaseReadWrite

    ''' <summary>
    ''' One dialog instance per command object, created with it and returned by every CreateDlg
    ''' call, so its state carries over between executions.
    ''' </summary>
    Private m_dlg As New TouDlg
    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function CreateDlg(ByRef values As System.Collections.Specialized.NameValueCollection) As Form
        Return m_dlg
    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As Form, ByRef values As System.Collections.Specialized.NameValueCollection) As Boolean
        Dim XmlData As String = ""
        Dim TextReader As Xml.XmlTextReader
        ' Assigning Nothing gives these Integers the value 0 before getTouConfiguration is asked
        ' for the limits.
        Dim MaxActiveTouCalendarNames As Integer = Nothing
        Dim MaxPassiveTouCalendarNames As Integer = Nothing
        Dim MaxSeasons As Integer = Nothing
        Dim MaxWeeks As Integer = Nothing
        Dim MaxDays As Integer = Nothing
        Dim WeekNames() As String = Nothing
        ' Daten des Kalenders holen
        XmlData = values.Item("MyValue")
        TextReader = New Xml.XmlTextReader(New System.IO.StringReader(XmlData))
        m_dlg.Calendar = Me.DeviceInfos.Calendar
        m_dlg.readTouData(TextReader)
        ' Den Dialog mit Daten des Kalenders versorgen
        m_dlg.setDeviceInformation(Me.DeviceInfos)
        ' When this returns False, the XML data is already loaded into the dialog. Only the limits
        ' are skipped.
        If (Me.DeviceInfos.getTouConfiguration(MaxActiveTouCalendarNames, MaxPassiveTouCalendarNames, _
                MaxSeasons, MaxWeeks, MaxDays, WeekNames)) Then
            m_dlg.setTouConfiguration(MaxActiveTouCalendarNames, MaxPassiveTouCalendarNames, _
                                      MaxSeasons, MaxWeeks, MaxDays, WeekNames)
            Return True
        Else
            Return False
        End If
    End Function
    Protected Overrides Function ValidateDlgData(ByRef dlg As Form) As Boolean
        Return True
    End Function

    Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef values As System.Collections.Specialized.NameValueCollection) As Boolean
        Dim aWriter As IO.StringWriter = Nothing
        Dim aXmlWriter As Xml.XmlTextWriter = Nothing
        aWriter = New IO.StringWriter
        aXmlWriter = New Xml.XmlTextWriter(aWriter)
        m_dlg.writeTouData(aXmlWriter)
        ' Replaces the MyValue entry with the XML text, which is the same key SetDlgData reads.
        values.Item("MyValue") = aWriter.ToString
        aXmlWriter.Close()
        Return True
    End Function

    Protected Overrides Function GetOutputString(ByRef values As System.Collections.Specialized.NameValueCollection) As String
        Return Me.CommandText
    End Function
End Class
