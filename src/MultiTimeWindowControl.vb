' A settings tab that edits one time window or communication window: a start time, an end time and
' a recurrence that is daily, weekly on one day or monthly on one day. InitType captions the
' group, fills the day combos and places the group on the page. InitValues reads the stored keys
' into the pickers and radio buttons, and GetTabData writes them back. Both methods build the key
' names the same way, from a "TCPIP_" prefix for CommWindow and the number given to the
' constructor. Each picker or radio change reruns CheckRules, which refreshes the duration text
' and which day combo is enabled.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Public Class MultiTimeWindowControl
    Inherits ComSettingsTypeControl

#Region "Enumerations"
    Public Enum WindowTypes
        TimeWindow = 1
        CommWindow = 2
        ModemTimeWindow = 3
    End Enum

#End Region

#Region "Interface"
    ''' <summary>
    ''' Appended to every key name; it stays empty with the parameterless constructor, so the keys
    ''' then carry no number suffix.
    ''' </summary>
    Private m_WindowNumber As String = String.Empty
    Public Property WindowType() As WindowTypes = WindowTypes.TimeWindow
    ''' <summary>
    ''' Only CommWindow gets the communication caption; TimeWindow and ModemTimeWindow both show the
    ''' time window caption.
    ''' </summary>
    Protected Overrides Sub SetLabelText()
        If Me.WindowType = WindowTypes.CommWindow Then
            grpCommSettings.Text = My.Resources.CUStringResource.CommWindow
        Else
            grpCommSettings.Text = My.Resources.CUStringResource.TimeWindow
        End If
    End Sub

    ''' <summary>
    ''' WindowType must be set before this call, because SetLabelText reads it to choose the
    ''' caption.
    ''' </summary>
    Public Overloads Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
        SetType(rDynTabPage, rTranslation, rDlg)

        FillComboBoxes()

        SetLabelText()
        rDynTabPage.Controls.Add(grpCommSettings)
    End Sub

    Public Sub New()
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
    End Sub

    Public Sub New(ByVal aWindowNumber As Integer)
        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        m_WindowNumber = aWindowNumber.ToString
    End Sub

#End Region

    ''' <summary>
    ''' The weekly list holds keys "1" to "7" with day names taken from m_Calender in the UI
    ''' culture. The monthly list holds the special keys "254", "251" and "1", then keys "2" to "28"
    ''' shown as plain numbers.
    ''' </summary>
    Protected Overrides Sub FillComboBoxes()
        Dim KeyValueItem As KeyValueItem = Nothing
        Dim lIndex As Integer = 0

        Me.cboWeekly.ValueMember = "Key"
        Me.cboWeekly.DisplayMember = "Value"

        Dim Days As New Collection
        For lIndex = 1 To 7
            KeyValueItem = New KeyValueItem(CStr(lIndex), General.Common.GlobalizedDateUtility.GetDayName(lIndex, m_Calender, My.Application.UICulture))
            ' Passing no collection key adds the item without a key, so the items stay in the
            ' order they were added.
            Days.Add(KeyValueItem, Key:=Nothing)
        Next
        Me.cboWeekly.DataSource = Days


        Me.cboMonthly.ValueMember = "Key"
        Me.cboMonthly.DisplayMember = "Value"

        Dim Months As New Collection
        Months.Add(New KeyValueItem("254", My.Resources.IDS_FIRST), Key:=Nothing)
        Months.Add(New KeyValueItem("251", My.Resources.IDS_LAST), Key:=Nothing)
        Months.Add(New KeyValueItem("1", My.Resources.IDS_2ND_LAST), Key:=Nothing)
        For lIndex = 2 To 28
            KeyValueItem = New KeyValueItem(CStr(lIndex), CStr(lIndex))

            Months.Add(KeyValueItem, Key:=Nothing)
        Next
        Me.cboMonthly.DataSource = Months

    End Sub

    Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)
        Dim DriverId As String = m_DeviceInfo.ConfigId.Substring(2, 2)
        Dim Prefix As String = ""
        If Me.WindowType = WindowTypes.CommWindow Then
            Prefix = "TCPIP_"
        End If

        ' For example, CommWindow number 2 gives "TCPIP_StartTime2", while TimeWindow number 2
        ' gives "StartTime2".
        Dim StartTime As String = Prefix & "StartTime" & m_WindowNumber
        Dim EndTime As String = Prefix & "EndTime" & m_WindowNumber
        Dim Reccurence As String = Prefix & "Reccurence" & m_WindowNumber

        If aValues.Contains(StartTime) = True Then
            Me.dtpStartTime.Value = TimeWindowControl.ParseStoredTime(aValues.GetValue(StartTime))
        End If

        If aValues.Contains(EndTime) = True Then
            Me.dtpEndTime.Value = TimeWindowControl.ParseStoredTime(aValues.GetValue(EndTime))
        End If

        ' The recurrence value has four characters, two for the month day and then two for the
        ' weekday, where "FF" marks a part as unused. "FF03" selects weekday key "3" after its
        ' zeros are trimmed. "0AFF" parses the hex "0A" to 10 and selects monthly key "10". A
        ' missing key leaves the current controls unchanged.
        If aValues.Contains(Reccurence) = True Then
            If aValues.GetValue(Reccurence) = "FFFF" Then
                Me.rboDaily.Checked = True
            Else
                If aValues.GetValue(Reccurence).Substring(2, 2) <> "FF" Then
                    Me.rboWeekly.Checked = True
                    KeyValueItem.SetSelectedIndexOrFirst(Me.cboWeekly, aValues.GetValue(Reccurence).Substring(2, 2).Trim("0"c))
                Else
                    Me.rboMonthly.Checked = True
                    KeyValueItem.SetSelectedIndexOrFirst(Me.cboMonthly, StringNumberConversionUtility.Hex2UInt(aValues.GetValue(Reccurence).Substring(0, 2)).ToString)
                End If
            End If
        End If
    End Sub

    Protected Overrides Function GetTabData(ByRef aValues As NORLANIA.dMAP110.Common.CmdKeyValueDataSet) As Boolean
        Dim Prefix As String = ""
        If Me.WindowType = WindowTypes.CommWindow Then
            Prefix = "TCPIP_"
        End If
        Dim StartTime As String = Prefix & "StartTime" & m_WindowNumber
        Dim EndTime As String = Prefix & "EndTime" & m_WindowNumber
        Dim Reccurence As String = Prefix & "Reccurence" & m_WindowNumber

        ' The base values are written first, then this tab's keys are set or removed on the same
        ' dataset.
        MyBase.GetTabData(aValues)

        ' A disabled picker removes its key instead of writing a value.
        If Me.dtpStartTime.Enabled = True Then
            ' Stored as day.month.year and a 24-hour time, e.g. "01.01.1900 23:59:00", which
            ' ParseStoredTime reads back in InitValues.
            aValues.SetValue(StartTime, Me.dtpStartTime.Value.ToString("dd.MM.yyyy") & " " & Me.dtpStartTime.Value.ToString("HH:mm:ss"), False)
        Else
            aValues.Remove(StartTime)
        End If

        If Me.dtpEndTime.Enabled = True Then
            aValues.SetValue(EndTime, Me.dtpEndTime.Value.ToString("dd.MM.yyyy") & " " & Me.dtpEndTime.Value.ToString("HH:mm:ss"), False)
        Else
            aValues.Remove(EndTime)
        End If

        If Me.rboDaily.Checked = True AndAlso Me.rboDaily.Enabled = True Then
            aValues.SetValue(Reccurence, "FFFF", False)
        Else
            If Me.rboWeekly.Checked = True AndAlso Me.rboWeekly.Enabled = True Then
                ' The weekday key is written as hex after "FF", padded to two digits, the same
                ' layout InitValues parses.
                aValues.SetValue(Reccurence, "FF" & Util.addZero(2, StringNumberConversionUtility.Int2Hex(CLng(KeyValueItem.GetKeyValue(Me.cboWeekly, Me.cboWeekly.SelectedIndex)), 1)), False)
            ElseIf Me.rboMonthly.Checked = True AndAlso Me.rboMonthly.Enabled = True Then
                ' The month-day key goes in front of "FF", e.g. key 10 gives "0AFF" and special
                ' key 254 gives "FEFF".
                aValues.SetValue(Reccurence, Util.addZero(2, StringNumberConversionUtility.Int2Hex(CLng(KeyValueItem.GetKeyValue(Me.cboMonthly, Me.cboMonthly.SelectedIndex)), 1)) & "FF", False)
            Else
                ' If no radio button is both checked and enabled, the value falls back to daily.
                aValues.SetValue(Reccurence, "FFFF", False)
            End If
        End If

        Return True
    End Function
    Protected Overrides Sub CheckRules()
        ' Both times become minutes since midnight; the date and the seconds are ignored.
        Dim StartTimeInt As Integer = dtpStartTime.Value.Minute + (60 * dtpStartTime.Value.Hour)
        Dim EndTimeInt As Integer = dtpEndTime.Value.Minute + (60 * dtpEndTime.Value.Hour)
        Dim mins As Integer
        Dim hours As Integer
        ' With equal times the duration is 0 h 0 min, not a full day.
        If StartTimeInt < EndTimeInt Then
            hours = (EndTimeInt - StartTimeInt) \ 60
            mins = (EndTimeInt - StartTimeInt) - (60 * hours)

        ElseIf StartTimeInt > EndTimeInt Then
            ' An end before the start wraps past midnight. Start 22:30 (1350) and end 01:15 (75)
            ' give a difference of 1275, so hours = 23 - 21 = 2 and mins = 60 - 15 = 45.
            hours = (23 - ((StartTimeInt - EndTimeInt) \ 60))
            mins = (60 - ((StartTimeInt - EndTimeInt) - (60 * ((StartTimeInt - EndTimeInt) \ 60))))
        Else
            mins = 0
            hours = 0
        End If
        If mins < 0 Then
            hours -= 1
            mins = 60 + mins
        End If
        ' A whole-hour wrap leaves mins at 60. Start 23:00 and end 01:00 give hours 1 and mins 60,
        ' which becomes 2 h 0 min here.
        If mins > 59 Then
            hours += 1
            mins = mins - 60
        End If
        tboDuration.Text = String.Format("{0} h {1} min", hours.ToString, mins.ToString)
        ' This runs after the duration so the combo enablement always follows the radio buttons on
        ' each rule check.
        HandleRecurrence()
    End Sub

    Private Sub HandleRecurrence()
        ' If no radio button is checked, both combos keep their current enabled state.
        If Me.rboDaily.Checked Then
            cboWeekly.Enabled = False
            cboMonthly.Enabled = False
        ElseIf Me.rboWeekly.Checked Then
            cboWeekly.Enabled = True
            cboMonthly.Enabled = False
        ElseIf Me.rboMonthly.Checked Then
            cboWeekly.Enabled = False
            cboMonthly.Enabled = True
        End If

    End Sub

    Private Sub ResetTimeWindow()
        dtpStartTime.Value = New Date(1900, 1, 1, 0, 0, 0)
        dtpEndTime.Value = New Date(1900, 1, 1, 23, 59, 0)
        rboDaily.Checked = True
    End Sub

    ''' <summary>
    ''' Picker and radio changes go through ConditionalCheckRules instead of calling CheckRules
    ''' directly.
    ''' </summary>
    Private Sub dtpStartTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpStartTime.ValueChanged
        ConditionalCheckRules()
    End Sub

    Private Sub dtpEndTime_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles dtpEndTime.ValueChanged
        ConditionalCheckRules()
    End Sub

    Private Sub rboDaily_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rboDaily.CheckedChanged
        ConditionalCheckRules()
    End Sub

    Private Sub rboMonthly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rboMonthly.CheckedChanged
        ConditionalCheckRules()
    End Sub

    Private Sub rboWeekly_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles rboWeekly.CheckedChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboCommWindowSetting_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        CheckRulesAllowed = True
        ConditionalCheckRules()
    End Sub

    Private Function Invert(ByVal vValue As String) As String
        If vValue = "1" Then
            Return "0"
        ElseIf vValue = "0" Then
            Return "1"
        Else
            Return vValue
        End If
    End Function

End Class
