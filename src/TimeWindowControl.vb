' Provides a settings panel for one time or communication window: start and end time, a daily,
' weekly or monthly recurrence, a window setting, an operating mode and ring counts. InitType
' builds the panel. InitValues then loads it from a CmdKeyValueDataSet, and GetTabData writes it
' back under the same keys. The window keys get a "TCPIP_" prefix when WindowType is CommWindow.
' The recurrence is packed into a four-character string under Reccurence0, and times are stored as
' "dd.MM.yyyy HH:mm:ss" text that ParseStoredTime reads back. Control events lead to CheckRules
' and CheckRulesCommWindowSetting, which recompute the shown duration and enable or disable the
' dependent inputs.
Imports System.Collections.ObjectModel
Imports System.Globalization
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common

Public Class TimeWindowControl
    Inherits ComSettingsTypeControl

#Region " Windows Form Designer generated code "

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        'Fügen Sie Initialisierungen nach dem InitializeComponent()-Aufruf hinzu.

    End Sub

#End Region
    ''' <summary>
    ''' Selects the panel's flavour. CommWindow switches the window keys to the "TCPIP_" prefix and
    ''' the comm-window labels. Only ModemTimeWindow keeps the operating-mode controls and the
    ''' ring-count controls visible.
    ''' </summary>
    Public Enum WindowTypes
        TimeWindow = 1
        CommWindow
        ModemTimeWindow
    End Enum

    ''' <summary>
    ''' Must be set before InitType, because InitControls, SetLabelText, InitValues, GetTabData and
    ''' CheckRules all branch on it.
    ''' </summary>
    Public Property WindowType As WindowTypes = WindowTypes.TimeWindow

    Protected Overrides Sub SetLabelText()
        ' TimeWindow and ModemTimeWindow both take the time-window texts; only CommWindow uses the
        ' comm-window texts.
        If WindowTypes.CommWindow = Me.WindowType Then
            Me.grpCommSettings.Text = My.Resources.CUStringResource.CommWindow
            Me.lblCommWindowSetting.Text = My.Resources.CUStringResource.lblCommWindowSetting
        Else
            Me.grpCommSettings.Text = My.Resources.CUStringResource.TimeWindow
            Me.lblCommWindowSetting.Text = My.Resources.CUStringResource.lblCommWindowSetting2
        End If
    End Sub

    Protected Overrides Sub InitControls()
        MyBase.InitControls()

        'Nur beim modemspezifischen Zeitfenster das Operating Mode anzeigen
        If (Not WindowType = WindowTypes.ModemTimeWindow) Then
            Me.lblOperatingMode.SetVisible(False)
            Me.cboOperatingMode.SetVisible(False)
        End If
    End Sub

    ''' <summary>
    ''' The order matters. SetType stores the tab page, translation and dialog that FillComboBoxes
    ''' needs through m_Translation. The combos are filled before the labels are set, and the group
    ''' box is attached to the tab page last.
    ''' </summary>
    Public Overrides Sub InitType(ByRef rDynTabPage As DynTabPage, ByRef rTranslation As Translation, ByRef rDlg As Form)
        SetType(rDynTabPage, rTranslation, rDlg)
        InitControls()
        FillComboBoxes()
        SetLabelText()
        rDynTabPage.Controls.Add(Me.grpCommSettings)
    End Sub

    Protected Overrides Sub FillComboBoxes()
        ' Fills the window-setting and operating-mode combos from the translation lists, and
        ' builds the two recurrence lists by hand so their keys match the codes stored in
        ' Reccurence0.
        Dim kvi As KeyValueItem = Nothing, i As Int32 = 0

        'DS2010-1502 Translate
        m_Translation.GetKeyValues("TimeWindowSetting", Me.cboCommWindowSetting)
        m_Translation.GetKeyValues("TimeWindowOpMode", Me.cboOperatingMode)
        'end DS2010-1502 Translate

        'DS2010-3751 First
        Me.cboWeekly.ValueMember = "Key"
        Me.cboWeekly.DisplayMember = "Value"
        Dim lcWeekly As New Collection
        ' Weekday keys are "1" to "7", shown with localized day names for m_Calender and the UI
        ' culture. InitValues and GetTabData convert the same keys into and out of the recurrence
        ' string.
        For i = 1 To 7
            kvi = New KeyValueItem(CType(i, String), General.Common.GlobalizedDateUtility.GetDayName( _
                i, m_Calender, My.Application.UICulture))
            'For German and text is "Monday", in Arabic and text is "Sunday", in Turkish and text is "Pazartesi"
            lcWeekly.Add(kvi)
        Next
        Me.cboWeekly.DataSource = lcWeekly
        Me.cboMonthly.ValueMember = "Key"
        Me.cboMonthly.DisplayMember = "Value"
        ' Monthly keys are "254" (first), "251" (last), "1" (second last) and then the plain day
        ' numbers "2" to "28". Key "1" therefore means second last, not day 1.
        Dim lcData As New Collection
        lcData.Add(New KeyValueItem("254", My.Resources.IDS_FIRST))
        lcData.Add(New KeyValueItem("251", My.Resources.IDS_LAST))
        lcData.Add(New KeyValueItem("1", My.Resources.IDS_2ND_LAST))
        For i = 2 To 28
            kvi = New KeyValueItem(CType(i, String), CType(i, String))
            lcData.Add(kvi)
        Next
        Me.cboMonthly.DataSource = lcData

    End Sub

    ''' <summary>
    ''' Loads the controls from aValues. Missing keys leave the control defaults, except that the
    ''' window setting is first forced to "1". Device-specific defaults are written into aValues
    ''' before anything is read, so they take effect in the same pass.
    ''' </summary>
    Protected Overrides Sub InitValues(ByRef aValues As CmdKeyValueDataSet)

        'DS2010-4389
        'For the Gas comm modem, by default this should be set as Rings out of time window TW =0 , Rings within TW = 2
        Dim versionPart As String = m_DeviceInfo.ConfigId.Substring(2, 2)
        If versionPart = "38" Or versionPart = "39" Or versionPart = "40" Then
            aValues.SetValue("RingsOutTimeWin", "0", True)
            aValues.SetValue("RingsInTimeWin", "2", True)
            aValues.SetValue("TimeWindowOpMode", "0", True)
        End If
        'DS2010-4389

        Dim sPrefix As String = String.Empty
        If WindowType = WindowTypes.CommWindow Then
            sPrefix = "TCPIP_"
        End If

        ' Preselects key "1", so the window setting has a value even when aValues has no
        ' TimeWindowSetting entry.
        Me.cboCommWindowSetting.SelectedValue = "1"
        If aValues.Contains(sPrefix & "TimeWindowSetting") Then
            If m_DeviceInfo.isAdvantisGSM Then
                'For Advantis, empty is value 1 in meta, but the code is the same code as ERZ
                KeyValueItem.SetSelectedIndexOrFirst(cboCommWindowSetting, Invert(aValues.GetValue(sPrefix & "TimeWindowSetting")))
            Else
                KeyValueItem.SetSelectedIndexOrFirst(cboCommWindowSetting, aValues.GetValue(sPrefix & "TimeWindowSetting"))
            End If
            
        End If
        If aValues.Contains("TimeWindowOpMode") Then
            KeyValueItem.SetSelectedIndexOrFirst(cboOperatingMode, aValues.GetValue("TimeWindowOpMode"))
        End If
        If aValues.Contains(sPrefix & "StartTime0") Then
            ' Accepts the invariant stored format first and falls back to CDate, so a value that
            ' fits neither raises an exception here.
            Me.dtpStartTime.Value = ParseStoredTime(aValues.GetValue(sPrefix & "StartTime0"))
        End If
        If aValues.Contains(sPrefix & "EndTime0") Then
            Me.dtpEndTime.Value = ParseStoredTime(aValues.GetValue(sPrefix & "EndTime0"))
        End If
        If aValues.Contains(sPrefix & "Reccurence0") Then
            Dim Recurrence As String = aValues.GetValue(sPrefix & "Reccurence0")

            ' Decoding of Reccurence0. "FFFF" means daily. Otherwise, if characters 2–3 are not
            ' "FF", the value is weekly; if they are "FF", it is monthly. Any value other than
            ' "FFFF" must be at least four characters long, or Substring throws.
            Select Case Recurrence
                Case "FFFF"
                    Me.rboDaily.Checked = True
                Case Else
                    If Recurrence.Substring(2, 2) <> "FF" Then
                        Me.rboWeekly.Checked = True
                        ' Applies to Country Ireland
                        'In case of Weekly value is defined 3x because it depends on the type of customer and type of region
                        'Take a look at codesnippet OPTOBV_WeekdayID_IE
                        KeyValueItem.SetSelectedIndexOrFirst(cboWeekly, Recurrence.Substring(2, 2).Trim("0"c))
                    Else
                        Me.rboMonthly.Checked = True
                        'Applies to Country Ireland
                        'In case of Monthly value is defined as direct DEC number
                        'Take a look at codesnippet OPTOBV_MonthlyMessageReceiver_DEC
                        KeyValueItem.SetSelectedIndexOrFirst(cboMonthly, NORLANIA.MAP.Common.StringNumberConversionUtility.Hex2UInt(Recurrence.Substring(0, 2)).ToString)
                    End If
            End Select
        End If

        'DS2010-4579 
        If aValues.Contains("RingsInTimeWin") Then
            Me.tboRingsWithinTW.Text = aValues.GetValue("RingsInTimeWin")
        End If
        If aValues.Contains("RingsOutTimeWin") Then
            Me.tboRingsOutsideTW.Text = aValues.GetValue("RingsOutTimeWin")
        End If
        'end DS2010-4579

    End Sub

    ''' <summary>
    ''' Writes the panel back into aValues and always returns True. The base class is called first,
    ''' so the writes below override any same-named keys it sets.
    ''' </summary>
    Protected Overrides Function GetTabData(ByRef aValues As CmdKeyValueDataSet) As Boolean

        'DS2010-4579

        Dim sPrefix As String = String.Empty
        If WindowType = WindowTypes.CommWindow Then
            sPrefix = "TCPIP_"
        End If

        MyBase.GetTabData(aValues)
        aValues.SetValue("TimeWindowOpMode", KeyValueItem.GetKeyValue(Me.cboOperatingMode, Me.cboOperatingMode.SelectedIndex), False) 'DS2010-5079
        'end DS2010-4579

        If m_DeviceInfo.isAdvantisGSM Then
            'For GSM advantis the 1st window should be enabled when deviceinfo configid is 4Mx
            aValues.SetValue(sPrefix & "TimeWindowSetting", KeyValueItem.GetKeyValue(Me.cboCommWindowSetting, CType(Invert(Me.cboCommWindowSetting.SelectedIndex), Integer)), False)
        Else
            aValues.SetValue(sPrefix & "TimeWindowSetting", KeyValueItem.GetKeyValue(Me.cboCommWindowSetting, Me.cboCommWindowSetting.SelectedIndex), False)
        End If

        If aValues.Contains(sPrefix & "RingsInTimeWin") Then
            aValues.SetValue("RingsInTimeWin", tboRingsWithinTW.Text, False)
        End If
        If aValues.Contains(sPrefix & "RingsOutTimeWin") Then
            aValues.SetValue("RingsOutTimeWin", tboRingsOutsideTW.Text, False)
        End If

        ' If the window setting is not "0", both times are always written. With "0", each time is
        ' written only while its picker is enabled; otherwise the key is removed from aValues.
        If CStr(Me.cboCommWindowSetting.SelectedValue) <> "0" Then
            aValues.SetValue(sPrefix & "StartTime0", String.Format("{0} {1}", Me.dtpStartTime.Value.ToString("dd.MM.yyyy"), Me.dtpStartTime.Value.ToString("HH:mm:ss")), False)
            aValues.SetValue(sPrefix & "EndTime0", String.Format("{0} {1}", Me.dtpEndTime.Value.ToString("dd.MM.yyyy"), Me.dtpEndTime.Value.ToString("HH:mm:ss")), False)
        Else
            If dtpStartTime.Enabled Then
                aValues.SetValue(sPrefix & "StartTime0", String.Format("{0} {1}", Me.dtpStartTime.Value.ToString("dd.MM.yyyy"), Me.dtpStartTime.Value.ToString("HH:mm:ss")), False)
            Else
                aValues.Remove(sPrefix & "StartTime0")
            End If

            If dtpEndTime.Enabled Then
                'DS2014-1106
                aValues.SetValue(sPrefix & "EndTime0", String.Format("{0} {1}", Me.dtpEndTime.Value.ToString("dd.MM.yyyy"), Me.dtpEndTime.Value.ToString("HH:mm:ss")), False)
                'End DS2014-1106
            Else
                aValues.Remove(sPrefix & "EndTime0")
            End If
            'end DS2010-4579
        End If

        ' A recurrence button counts only while it is both checked and enabled. When nothing
        ' qualifies, daily "FFFF" is written, so Reccurence0 is always set.
        If rboDaily.Checked AndAlso rboDaily.Enabled Then
            'void
            'DS2010-1476 Activate void
            aValues.SetValue(sPrefix & "Reccurence0", "FFFF", False)
        ElseIf rboWeekly.Checked AndAlso rboWeekly.Enabled Then
            ' Weekly is encoded as "FF" followed by the two-character hex form of the day key. For
            ' example, day "3" gives "FF03", which InitValues reads back through characters 2–3.
            aValues.SetValue(sPrefix & "Reccurence0", "FF" & Util.addZero(2, NORLANIA.MAP.Common.StringNumberConversionUtility.Int2Hex(KeyValueItem.GetKeyValue(Me.cboWeekly, Me.cboWeekly.SelectedIndex), 1)), False)
        ElseIf rboMonthly.Checked AndAlso rboMonthly.Enabled Then
            'hex related remarks in case of Monthly value is defined as direct DEC number
            aValues.SetValue(sPrefix & "Reccurence0", Util.addZero(2, NORLANIA.MAP.Common.StringNumberConversionUtility.Int2Hex(KeyValueItem.GetKeyValue(Me.cboMonthly, Me.cboMonthly.SelectedIndex), 1)) + "FF", False)
        Else
            aValues.SetValue(sPrefix & "Reccurence0", "FFFF", False)
        End If

        Return True
    End Function

    ''' <summary>
    ''' Hides controls that do not apply to the current device or window type, then recomputes the
    ''' duration text from the two pickers and refreshes the recurrence combos. Only the hour and
    ''' minute are used; dates and seconds are ignored.
    ''' </summary>
    Protected Overrides Sub CheckRules()

        'Bei ERZ_GSM: Operating Mode ausblenden
        If m_DeviceInfo.isAdvantisGSM Then
            Me.lblOperatingMode.SetVisible(False)
            Me.cboOperatingMode.SetVisible(False)
        End If

        If WindowType = WindowTypes.CommWindow OrElse WindowType = WindowTypes.TimeWindow Then
            'For Gas Comm, remove rings out of surveillance window and rings within surveillance window
            Me.tboRingsOutsideTW.SetVisible(False)
            Me.tboRingsWithinTW.SetVisible(False)
            Me.lblRingsOutsideTW.SetVisible(False)
            Me.lblRingsWithinTW.SetVisible(False)
        End If

        Dim iMinute As Int32 = Me.dtpStartTime.Value.Minute + 60 * Me.dtpStartTime.Value.Hour
        Dim iEndTimeMinute As Int32 = Me.dtpEndTime.Value.Minute + 60 * Me.dtpEndTime.Value.Hour

        Dim rMinutes As Int32
        Dim rHours As Int32

        ' The forward case is a plain difference. For example, 08:10 to 10:05 gives 600 − 490 =
        ' 115 minutes, shown as "1 h 55 min".
        If iMinute < iEndTimeMinute Then
            rHours = (iEndTimeMinute - iMinute) \ 60
            rMinutes = iEndTimeMinute - iMinute - 60 * rHours
        ElseIf iMinute > iEndTimeMinute Then
            rHours = 23 - (iMinute - iEndTimeMinute) \ 60
            rMinutes = 60 - (iMinute - iEndTimeMinute - 60 * ((iMinute - iEndTimeMinute) \ 60))
        Else
            ' Equal start and end times are shown as "0 h 0 min", not as 24 hours.
            rMinutes = 0
            rHours = 0
        End If

        If rMinutes < 0 Then
            rHours = rHours - 1
            rMinutes = 60 + rMinutes
        End If

        ' This catches whole-hour wraps. For example, 10:00 to 08:00 first gives 21 h 60 min,
        ' which is normalized here to 22 h 0 min.
        If rMinutes > 59 Then
            rHours = rHours + 1
            rMinutes = rMinutes - 60
        End If

        Me.tboDuration.Text = String.Format("{0} h {1} min", rHours.ToString, rMinutes.ToString)
        HandleRecurrence()

    End Sub

    ''' <summary>
    ''' Enables only the combo that belongs to the checked recurrence button. If no button is
    ''' checked, the combos keep their current state.
    ''' </summary>
    Private Sub HandleRecurrence()

        If Me.rboDaily.Checked Then
            Me.cboWeekly.Enabled = False
            Me.cboMonthly.Enabled = False
            Me.lblEveryMonth.Enabled = False
        ElseIf Me.rboWeekly.Checked Then
            Me.cboWeekly.Enabled = True
            Me.cboMonthly.Enabled = False
            Me.lblEveryMonth.Enabled = False
        ElseIf Me.rboMonthly.Checked Then
            Me.cboWeekly.Enabled = False
            Me.cboMonthly.Enabled = True
            Me.lblEveryMonth.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Window-setting key "0" unlocks the times, all recurrence choices and the ring counts. Any
    ''' other key locks them to daily and calls resetTimeWindow, so GetTabData writes the default
    ''' values. The enable rules are skipped while CheckRulesAllowed is False, but the tooltips are
    ''' refreshed in either case.
    ''' </summary>
    Private Sub CheckRulesCommWindowSetting()
        If CheckRulesAllowed Then
            If KeyValueItem.GetKeyValue(Me.cboCommWindowSetting, Me.cboCommWindowSetting.SelectedIndex) = "0" Then
                Me.dtpStartTime.Enabled = True
                Me.dtpEndTime.Enabled = True
                Me.rboDaily.Enabled = True
                Me.rboMonthly.Enabled = True
                Me.rboWeekly.Enabled = True
                'DS2010-4579
                Me.tboRingsWithinTW.ReadOnly = False
                Me.tboRingsOutsideTW.ReadOnly = False
                'end DS2010-4579
            Else
                Me.dtpStartTime.Enabled = False
                Me.dtpEndTime.Enabled = False
                Me.rboDaily.Enabled = True
                Me.rboMonthly.Enabled = False
                Me.rboWeekly.Enabled = False
                'DS2010-4579
                Me.tboRingsWithinTW.ReadOnly = True
                Me.tboRingsOutsideTW.ReadOnly = True
                resetTimeWindow()
                'end DS2010-4579
            End If
        End If
        SetToolTipText() 'DS2010-4643
    End Sub
    
    ' DS2010-4579 Reset Time Window parameters values to default value, when the window is disabled
    Private Sub resetTimeWindow()
        ' The defaults are a full day, 00:00 to 23:59, daily, with 2 rings both inside and outside
        ' the window. Only the time of day matters, because CheckRules and GetTabData read the
        ' hours and minutes and ParseStoredTime accepts the stored date part.
        Me.dtpStartTime.Value = New DateTime(1900, 1, 1, 0, 0, 0)
        Me.dtpEndTime.Value = New DateTime(1900, 1, 1, 23, 59, 0)
        Me.rboDaily.Checked = True
        Me.tboRingsOutsideTW.Text = "2"
        Me.tboRingsWithinTW.Text = "2"
    End Sub
    ' End DS2010-4579

    Private Sub dtpStartTime_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpStartTime.ValueChanged
        ConditionalCheckRules()
    End Sub

    Private Sub dtpEndTime_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles dtpEndTime.ValueChanged
        ConditionalCheckRules()
    End Sub

    Private Sub rboDaily_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rboDaily.CheckedChanged
        ConditionalCheckRules()
    End Sub

    Private Sub rboMonthly_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rboMonthly.CheckedChanged
        ConditionalCheckRules()
    End Sub

    Private Sub rboWeekly_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rboWeekly.CheckedChanged
        ConditionalCheckRules()
    End Sub

    Private Sub cboCommWindowSetting_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles cboCommWindowSetting.SelectedIndexChanged
        ' The enable rules run before CheckRulesAllowed is set. A change that arrives while the
        ' flag is still False therefore does not lock or reset the inputs, and every later change
        ' does.
        CheckRulesCommWindowSetting()
        'DS2010-4579
        CheckRulesAllowed = True
        ConditionalCheckRules() 'DS2012-0675
        'end DS2010-4579
    End Sub

    Private Sub tboRingsOutsideTW_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboRingsOutsideTW.TextChanged
        ' Both ring counts are checked against the range 0 to 10, the same range that
        ' SetToolTipText shows.
        CheckIntError(tboRingsOutsideTW, 0, 10)
    End Sub
    Private Sub tboRingsWithinTW_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles tboRingsWithinTW.TextChanged
        CheckIntError(tboRingsWithinTW, 0, 10)
    End Sub

    Protected Overrides Sub SetToolTipText()
        MyBase.SetToolTipText()
        Me.tboRingsOutsideTW.SetToolTip(GetTextIntBetween("0", "10"))
        tboRingsWithinTW.SetToolTip(GetTextIntBetween("0", "10"))
    End Sub

    Private Function Invert(ByVal aValue As String) As String
        Select Case aValue
            Case "1"
            Case "0"
        End Select
        Return aValue
    End Function

    ''' <summary>
    ''' This format is the same one GetTabData writes, parsed with the invariant culture so the
    ''' result does not depend on the user's locale. Other text goes through CDate, which uses the
    ''' current culture.
    ''' </summary>
    Friend Shared Function ParseStoredTime(ByVal sValue As String) As Date
        Dim dtValue As Date
        If Date.TryParseExact(sValue, "dd.MM.yyyy HH:mm:ss", CultureInfo.InvariantCulture, DateTimeStyles.None, dtValue) Then
            Return dtValue
        End If
        Return CDate(sValue)
    End Function

    Private Sub tboRingsWithinTW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tboRingsWithinTW.KeyPress
        ' Setting Handled to True discards the key, so characters that KeyValidation rejects for
        ' the numeral rule never reach the text box.
        e.Handled = Not New KeyValidation(CharValidationTypes.IsNumeral, CharacterCasing.Normal, False, True, True).Validate(e.KeyChar)
    End Sub

    Private Sub tboRingsOutsideTW_KeyPress(sender As Object, e As KeyPressEventArgs) Handles tboRingsOutsideTW.KeyPress
        e.Handled = Not New KeyValidation(CharValidationTypes.IsNumeral, CharacterCasing.Normal, False, True, True).Validate(e.KeyChar)
    End Sub

    Private Sub grpCommSettings_Enter(sender As Object, e As EventArgs) Handles grpCommSettings.Enter

    End Sub
End Class
