' Edits the schedule on which a device resets a period (billing or snapshot) by moving values
' between a CmdKeyValueDataSet and the form's controls. The caller constructs the form with the
' device information, calls SetValues to load the stored TimeDateArray_Date_n and
' TimeDateArray_Time_n entries, shows it through ShowResetDialog and then calls GetValues to write
' the user's choice back. SetDateTimeValues sorts the stored date strings into one radio-button
' mode and fills the matching date or day controls; GetValues rebuilds the strings from whichever
' mode is checked. Indexed lists of date pickers, date checkboxes, day checkboxes and day combos
' let these methods reach the numbered controls by position. The CheckedChanged handlers keep
' visibility, enabling and the info text in step with the selected mode and the device checks.
Option Strict On
Option Explicit On
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP110.Common.Util
Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common
Imports System.Globalization

Partial Public Class dlgMeterReset : Implements IBaseResetDlg

#Region " Windows Form Designer generated code "

    ''' <summary>
    ''' Builds only the designer controls and leaves the device info, title and control lists unset.
    ''' It throws NotSupportedException when an entry assembly exists and the configuration
    ''' disallows default construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'Dieser Aufruf ist für den Windows Form-Designer erforderlich.
        InitializeComponent()

        If NORLANIA.General.Common.AppDataPath.EntryAssembly IsNot Nothing AndAlso _
            NORLANIA.General.Common.ApplicationConfiguration.AllowDefaultConstruction = False Then
            Throw New NotSupportedException(My.Resources.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If

        'Hinzufügen jeglicher Initialisierungen nach dem InitializeComponent()-Aufruf.

    End Sub

#End Region
    ''' <summary>
    ''' m_Message holds the current mode's template with its %TIME placeholder, and m_ShownMessage
    ''' holds the text after substitution. cbotime_SelectedIndexChanged reuses m_Message for the
    ''' every-day and daylight modes, so it must still be the template their handlers set.
    ''' </summary>
    Private m_Message As String
    Private m_ShownMessage As String
    Private m_DeviceInfo As IDeviceInformation
    ''' <summary>
    ''' Each list maps a position to a numbered control: index n is picker, date checkbox, day
    ''' checkbox or day combo n+1. The Init methods fill them in the constructor, and every
    ''' index-based method depends on that order. The date lists hold 12 controls and the day lists
    ''' hold 6.
    ''' </summary>
    Private m_DateTimePickersCol As New List(Of GlobalizedDateControl)
    Private m_CheckBoxDatesCol As New List(Of CheckBox)
    Private m_CheckBoxDaysCol As New List(Of CheckBox)
    Private m_ComboBoxDaysCol As New List(Of ComboBox)
    ''' <summary>
    ''' Number of timestamp slots read from the data set. It stays -1 when SetValues finds no
    ''' MaxNumberOfTimeStamps entry, and then the GetValues loops that run up to it do nothing.
    ''' </summary>
    Private m_MaxNumOfTimeStamps As Integer = -1
    ''' <summary>
    ''' Selects the snapshot messages over the billing ones in every handler that sets an info text.
    ''' </summary>
    Private m_IsSnapShot As Boolean = False
    Private m_Mainframe As dMAP110
    ''' <summary>
    ''' Placeholder given to pickers whose date is unchecked or unused; it also supplies the year
    ''' for dates parsed in SetYearDateTime.
    ''' </summary>
    Private m_StandardDate As Date
    Private m_Title As String = "<need <Title> in Translation>"

    ''' <summary>
    ''' The order matters. InitializeComponent must create the controls before the Init methods put
    ''' them in lists, and m_Title must be read before NameControls appends it to the enable
    ''' checkbox text. Without device info the pickers fall back to a Gregorian calendar.
    ''' </summary>
    Public Sub New(ByRef rMainframe As dMAP110, ByVal vCommandName As String, ByVal vFirmware As String, ByVal vDeviceInfo As IDeviceInformation)
        MyBase.New()
        m_Mainframe = rMainframe
        m_DeviceInfo = vDeviceInfo
        m_StandardDate = GlobalizedDateUtility.GetReferenceLeapYearDate()
        InitializeComponent()
        InitDateTimePickerCollection()
        InitCheckBoxDatesCollection()
        InitDaysCollection()

        Dim iDateTimePicker As Integer = Nothing 'Loop counter in first for loop
        Dim iCheckBoxDate As Integer = Nothing 'Loop counter in second for loop
        Dim iCheckBoxDays As Integer = Nothing 'Loop counter in third for loop
        For iDateTimePicker = 0 To m_DateTimePickersCol.Count - 1
            m_DateTimePickersCol(iDateTimePicker).CultureInformation = My.Application.UICulture
        Next
        If vDeviceInfo Is Nothing Then
            SetCalender(New GregorianCalendar)
        Else
            SetCalender(vDeviceInfo.Calendar)
        End If

        ' Set defaults so that Day1 is always active

        cbday1.Enabled = False
        ' Day row 1 starts at the first combo entry. Because cbday1 and cbdate1 are disabled here,
        ' the user can never uncheck the first day or first date, and the chained handlers never
        ' re-enable them.
        cboday1.SelectedIndex = 0

        'Set defaults so that Date1 is always active

        cbdate1.Enabled = False

        ' Mask out the weekday controls
        If vDeviceInfo IsNot Nothing AndAlso vDeviceInfo.isEosFirmware() Then
            ' isEosFirmware devices get only three day rows and no every-day option.
            rbEveryDay.Hide()
            cbday4.Hide()
            cbday5.Hide()
            cbday6.Hide()
            cboday6.Hide()
            cboday5.Hide()
            cboday4.Hide()
        End If

        m_Title = m_Mainframe.objTranslation.GetCommandText(vCommandName, GuiCmdBase.CommandTypes.Properties, "TreeText")
        NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, m_Title)

        ' The command name alone decides snapshot mode; every other name uses the billing
        ' messages.
        If "EnergySnapshot" = vCommandName Then
            m_IsSnapShot = True
        End If

        NameControls()

        ' All twelve date checkboxes share this one handler, which is wired here rather than
        ' through Handles clauses.
        For CheckBoxes As Integer = 0 To m_CheckBoxDatesCol.Count - 1
            AddHandler m_CheckBoxDatesCol(CheckBoxes).CheckedChanged, AddressOf cbdateAll_CheckedChanged
        Next
        ' Sets the initial visibility; SetValues sets both again from the same device checks.
        cbPerformDemandReset.Visible = m_DeviceInfo IsNot Nothing AndAlso m_DeviceInfo.isFoxFunctionalRangeKorea()
        grpMaxResetsPerMonth.Visible = m_DeviceInfo IsNot Nothing AndAlso m_DeviceInfo.isFoxFunctionalRangeTedas()

        Me.ResizeRedraw = True
    End Sub

    ''' <summary>
    ''' A missing or empty key leaves its control unchanged. The time array is parsed before the
    ''' daylight, recovery and device-specific options are applied. Unlike the constructor, this
    ''' method expects m_DeviceInfo to be set.
    ''' </summary>
    Public Sub SetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet) Implements IBaseResetDlg.SetValues
        If IsNothing(aKeyValueDataSet) = False Then
            Dim tmpValue As String = String.Empty

            tmpValue = aKeyValueDataSet.GetValue("MaxNumberOfTimeStamps")
            ' The count must be known before SetDateTimeValues runs, because checking rbYearly
            ' there calls ShowFollowingDates, which reads it.
            If String.IsNullOrEmpty(tmpValue) = False Then m_MaxNumOfTimeStamps = CInt(tmpValue)

            SetDateTimeValues(aKeyValueDataSet)

            tmpValue = aKeyValueDataSet.GetValue("DaylightSavingsEnabled")

            ' For isFoxFunctionalRangeKorea devices the daylight option stays disabled whatever is
            ' stored. Otherwise the stored "True" or "False" text, as GetValues writes it, sets
            ' Enabled.
            If String.IsNullOrEmpty(tmpValue) = False Then
                If m_DeviceInfo.isFoxFunctionalRangeKorea Then
                    rbAtDaylight.Enabled = False
                Else
                    rbAtDaylight.Enabled = CBool(tmpValue)
                End If
            End If

            tmpValue = aKeyValueDataSet.GetValue("ResetRecovery")

            If String.IsNullOrEmpty(tmpValue) = False Then
                ' The stored number is used directly as the combo index, which matches what
                ' GetValues writes.
                cboResetRecovery.SelectedIndex = CInt(tmpValue)
            End If

            tmpValue = aKeyValueDataSet.GetValue("MaxNumberOfTimeStamps")
            If String.IsNullOrEmpty(tmpValue) = False Then m_MaxNumOfTimeStamps = CInt(tmpValue)

            If m_DeviceInfo.isFoxFunctionalRangeKorea Then
                cbPerformDemandReset.Visible = True
                tmpValue = aKeyValueDataSet.GetValue("PerformDemandReset")
                If String.IsNullOrEmpty(tmpValue) = False Then
                    ' GetValues writes 24 zeros when the box is checked and "01" repeated
                    ' otherwise, so a leading "00" marks the checked state.
                    cbPerformDemandReset.Checked = tmpValue.StartsWith("00")
                End If
            Else
                cbPerformDemandReset.Checked = False
                cbPerformDemandReset.Visible = False
                ' Devices that fail isFoxFunctionalRangeKorea never see the combined
                ' begin-of-month-plus-dates option.
                rbBeginOfMonthAndOnFollowingDates.Visible = False 'for now hide this value.
            End If

            If m_DeviceInfo.isFoxFunctionalRangeTedas Then
                grpMaxResetsPerMonth.Visible = True
                tmpValue = aKeyValueDataSet.GetValue("MaxResetsPerMonth")
                If String.IsNullOrEmpty(tmpValue) = False Then
                    ' The stored number is the combo index here as well. Devices that fail
                    ' isFoxFunctionalRangeTedas get index 0.
                    cboMaxNumOfResetsPerMonth.SelectedIndex = CInt(tmpValue)
                End If
            Else
                grpMaxResetsPerMonth.Visible = False
                cboMaxNumOfResetsPerMonth.SelectedIndex = 0 'default setting
            End If
        End If 'IsNothing
    End Sub 'SetValues

    ''' <summary>
    ''' Decides the reset mode from the first two ten-character date strings and fills the controls
    ''' to match. Only the first time entry is read, because GetValues gives every slot the same
    ''' time.
    ''' </summary>
    Private Sub SetDateTimeValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        ' Time Date arrays
        Dim tmpDateStr As String = aKeyValueDataSet.GetValue("TimeDateArray_Date_0")
        Dim tmpDateStr2 As String = aKeyValueDataSet.GetValue("TimeDateArray_Date_1")

        ' Get the timedate
        Dim tmpTimeStr As String = aKeyValueDataSet.GetValue("TimeDateArray_Time_0") 'is enough to read time from first array

        ' Parse DateTime first
        ' ------------------------------------------
        If "0000000000" = tmpDateStr Then
            ' An all-zero first date means the reset is disabled. Setting True and then False
            ' makes the CheckedChanged handler take its disabled branch even when the box was
            ' already unchecked, so the disabled panel and message always appear.
            cbenableall.Checked = True
            cbenableall.Checked = False
            Exit Sub
        End If
        ' In the same way, False and then True always runs the enable branch. That branch resets
        ' the mode to begin of month and the hour to index 0 before the stored values below
        ' override them.
        cbenableall.Checked = False
        cbenableall.Checked = True


        ' The first two hex characters of the time string become the cbotime index; for example,
        ' "0E000000" gives 14.
        SetBillingPeriodResetTime(Convert.ToInt32(StringNumberConversionUtility.Hex2UInt(tmpTimeStr.Substring(0, 2))))

        ' These length guards keep the Substring calls below from throwing on short values.
        Dim HasFirstDateArraySufficientDataLength As Boolean = 10 <= tmpDateStr.Length
        Dim HasSecondDateArraySufficientDataLength As Boolean = 10 <= tmpDateStr2.Length

        ' The branch order matters. "FFFFFFFFFF" also starts with eight Fs, so every day must be
        ' tested before weekly. The isFoxFunctionalRangeKorea test must come before plain begin of
        ' month because both match "FFFFFF01FF".
        If tmpDateStr = "FFFFFFFFFF" Then
            rbEveryDay.Checked = True
        ElseIf tmpDateStr = "FFFFFDFFFF" And tmpDateStr2 = "FFFFFEFFFF" Then 'change date daylight
            rbAtDaylight.Checked = True
        ElseIf HasFirstDateArraySufficientDataLength AndAlso tmpDateStr.Substring(0, 8) = "FFFFFFFF" Then
            rbWeekly.Checked = True
            ' In weekly mode the last two hex characters hold a code one above the combo index;
            ' for example, "03" selects index 2.
            SetWeekday(Convert.ToInt32(StringNumberConversionUtility.Hex2UInt(tmpDateStr.Substring(8, 2))))
        ElseIf tmpDateStr = "FFFFFF01FF" AndAlso m_DeviceInfo.isFoxFunctionalRangeKorea() Then
            rbBeginOfMonthAndOnFollowingDates.Checked = True
            ' Offset 1 is used because entry 0 holds the begin-of-month pattern, so entries from 1
            ' onward fill the date controls from 0 onward.
            SetDatesOfYear(aKeyValueDataSet, 1)
            DisableDates()
        ElseIf tmpDateStr = "FFFFFF01FF" AndAlso tmpDateStr2 = "0000000000" Then
            ' Plain begin of month also requires the second entry to be all zeros.
            rbBeginOfMonth.Checked = True
        ElseIf HasFirstDateArraySufficientDataLength AndAlso HasSecondDateArraySufficientDataLength AndAlso _
                (tmpDateStr.Substring(0, 6) = "FFFFFF" And tmpDateStr.Substring(8, 2) = "FF" And _
                (tmpDateStr2.Substring(0, 6) = "FFFFFF" Or tmpDateStr.Substring(6, 2) <> "01")) Then
            ' Reached when the first entry is "FFFFFF", two day digits and "FF", and either the
            ' second entry also starts with "FFFFFF" or the first day is not "01". For example,
            ' "FFFFFF0FFF" with a zero second entry lands here, and so does "FFFFFF01FF" followed
            ' by "FFFFFF0FFF".
            rbFollowingDays.Checked = True
            SetMonthAtDay(aKeyValueDataSet)
            DisableDays()
        Else
            ' Anything else, such as "FFFF0C1FFF", is read as a list of yearly dates.
            rbYearly.Checked = True
            SetDatesOfYear(aKeyValueDataSet, 0)
            DisableDates()
        End If
    End Sub 'SetDateTimeValues

    ''' <summary>
    ''' The plain options are written first, then every timestamp slot is zeroed, and then only the
    ''' selected mode's slots are filled. With the enable box unchecked the slots stay zero, which
    ''' SetDateTimeValues reads back as disabled.
    ''' </summary>
    Public Sub GetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet) Implements IBaseResetDlg.GetValues
        If IsNothing(aKeyValueDataSet) = False Then


            Dim tmpValue As String = String.Empty
            ' Round-trips with SetValues, which restores Enabled from this text.
            aKeyValueDataSet.SetValue("DaylightSavingsEnabled", rbAtDaylight.Enabled.ToString, False)

            aKeyValueDataSet.SetValue("ResetRecovery", cboResetRecovery.SelectedIndex.ToString, False)

            If m_DeviceInfo.isFoxFunctionalRangeKorea Then
                If cbPerformDemandReset.Checked Then
                    ' These 24-character strings are the values that SetValues tests with
                    ' StartsWith("00").
                    aKeyValueDataSet.SetValue("PerformDemandReset", "000000000000000000000000", False)
                Else
                    aKeyValueDataSet.SetValue("PerformDemandReset", "010101010101010101010101", False)
                End If
            End If

            If m_DeviceInfo.isFoxFunctionalRangeTedas Then
                aKeyValueDataSet.SetValue("MaxResetsPerMonth", cboMaxNumOfResetsPerMonth.SelectedIndex.ToString, False)
            End If


            ' The hour index in hex plus six zeros. addZero(2, ...) must yield the two characters
            ' that SetDateTimeValues reads back; for example, index 14 should give "0E000000".
            Dim tmpTimeStr As String = addZero(2, Hex(cbotime.SelectedIndex)) & "000000"

            Dim tmpDateStr As String = "00000000" 'default value.
            ' iPadding is the number of slots cleared. It is 6 by default, 12 for isFoxFamily
            ' devices without P05+, and m_MaxNumOfTimeStamps for isFoxFamily devices with P05+ or
            ' other devices with B23+.
            Dim iPadding As Integer = 6 'default value is fox, but needs to be set for other devices!
            Dim indexTime As Integer


            '' Set all elements to zero initially
            '' ------------------------------------------

            If m_DeviceInfo.isFoxFamily() Then
                If m_DeviceInfo.checkFirmware("P05+") Then
                    iPadding = m_MaxNumOfTimeStamps
                Else
                    iPadding = 12
                End If
            Else
                If m_DeviceInfo.checkFirmware("B23+") Then
                    iPadding = m_MaxNumOfTimeStamps
                End If
            End If

            ' If m_MaxNumOfTimeStamps is still -1 here, the end index is -2 and nothing is
            ' cleared.
            ResetUnused(aKeyValueDataSet, 0, iPadding - 1)

            ' If billing period is disabled at all,
            ' no Date and Time has to be set.
            If cbenableall.Checked Then

                ' Start filling the array with up to 6 elements
                ' ------------------------------------------
                ' In the First element, put the selected Time
                ' In the other elements, put "FFFFFF" to consider
                ' all other months, plus the day as per Day control
                ' ------------------------------------------

                If Me.rbBeginOfMonth.Checked Then
                    ' Begin of month uses one slot with the day-01 pattern that SetDateTimeValues
                    ' maps back to rbBeginOfMonth.
                    aKeyValueDataSet.SetValue("TimeDateArray_Time_0", tmpTimeStr, False)
                    aKeyValueDataSet.SetValue("TimeDateArray_Date_0", "FFFFFF01FF", False)
                ElseIf Me.rbEveryDay.Checked Then
                    aKeyValueDataSet.SetValue("TimeDateArray_Time_0", tmpTimeStr, False)
                    aKeyValueDataSet.SetValue("TimeDateArray_Date_0", "FFFFFFFFFF", False)
                ElseIf Me.rbWeekly.Checked Then
                    aKeyValueDataSet.SetValue("TimeDateArray_Time_0", tmpTimeStr, False)
                    ' The weekday code is the combo index plus one, the inverse of SetWeekday.
                    aKeyValueDataSet.SetValue("TimeDateArray_Date_0", "FFFFFFFF" & _
                                              addZero(2, Hex(cboweekdays.SelectedIndex + 1)), False)
                ElseIf Me.rbFollowingDays.Checked Then
                    ' clear all timedate elements on initial start again
                    ResetUnused(aKeyValueDataSet, 0, iPadding - 1)
                    ' Only checked day rows are written, each at its own index, so unchecked rows
                    ' keep the zeros from ResetUnused.
                    For indexTime = 0 To 5
                        AddDaysOfMonth(aKeyValueDataSet, indexTime, tmpTimeStr)
                    Next indexTime
                ElseIf Me.rbYearly.Checked Then
                    'check firmware 
                    If m_DeviceInfo.checkFirmware("B23+") Then
                        Dim Index As Integer
                        ' The loop runs to the firmware's slot count but indexes the 12-entry
                        ' control lists, so m_MaxNumOfTimeStamps must be at most 12. At -1 nothing
                        ' is written.
                        For Index = 0 To m_MaxNumOfTimeStamps - 1
                            AddDaysOfYear(aKeyValueDataSet, Index, tmpTimeStr)
                        Next
                    Else
                        ' Without B23+, six dates are written, or twelve for isFoxFamily devices.
                        For indexTime = 0 To 5
                            AddDaysOfYear(aKeyValueDataSet, indexTime, tmpTimeStr)
                        Next indexTime
                        If m_DeviceInfo.isFoxFamily Then
                            For indexTime = 6 To 11
                                AddDaysOfYear(aKeyValueDataSet, indexTime, tmpTimeStr)
                            Next indexTime
                        End If
                    End If
                ElseIf Me.rbAtDaylight.Checked Then
                    ' Writes the two slot patterns that SetDateTimeValues requires together before
                    ' it selects rbAtDaylight.
                    aKeyValueDataSet.SetValue("TimeDateArray_Time_0", tmpTimeStr, False)
                    aKeyValueDataSet.SetValue("TimeDateArray_Date_0", "FFFFFDFFFF", False)

                    aKeyValueDataSet.SetValue("TimeDateArray_Time_1", tmpTimeStr, False)
                    aKeyValueDataSet.SetValue("TimeDateArray_Date_1", "FFFFFEFFFF", False)

                ElseIf Me.rbBeginOfMonthAndOnFollowingDates.Checked Then
                    ' Slot 0 holds the begin of month; date controls 0 to 5 go to slots 1 to 6
                    ' through the offset.
                    aKeyValueDataSet.SetValue("TimeDateArray_Time_0", tmpTimeStr, False)
                    aKeyValueDataSet.SetValue("TimeDateArray_Date_0", "FFFFFF01FF", False)

                    Dim indexDate As Integer = Nothing
                    For indexDate = 0 To 5
                        AddDaysOfYear(aKeyValueDataSet, indexDate, tmpTimeStr, 1)
                    Next indexDate
                End If
            End If
            aKeyValueDataSet.AcceptChanges()
        End If
    End Sub

    ''' <summary>
    ''' Shows the form modally and returns how it was closed.
    ''' </summary>
    Public Function ShowResetDialog() As DialogResult Implements IBaseResetDlg.ShowResetDialog
        Return MyClass.ShowDialog()
    End Function

    ''' <summary>
    ''' Must run after m_Title is set, because the enable checkbox text gets the title appended.
    ''' </summary>
    Private Sub NameControls()
        EnabledGroupBox.Text = ""
        GroupBox2.Text = GroupBox2.Text
        cbenableall.Text = String.Format("{0} {1}", cbenableall.Text, m_Title)
        DisabledGroupBox.Text = ""
    End Sub

    ''' <summary>
    ''' The day handlers work as a chain. Checking day n enables its combo with "1" selected,
    ''' enables day n+1 and locks day n-1; unchecking reverses this. The checked days therefore stay
    ''' a contiguous run from day 1, and only the last one can be unchecked.
    ''' </summary>
    Private Sub cboday2_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbday2.CheckedChanged
        If cbday2.Checked = True Then
            cboday2.Enabled = True
            cboday2.SelectedItem = "1"
            cbday3.Enabled = True
        Else
            cboday1.Enabled = True
            cboday2.Enabled = False
            ' Index -1 clears the selection so an unchecked row carries no day.
            cboday2.SelectedIndex = -1
            cbday3.Enabled = False
        End If
    End Sub

    Private Sub cboday3_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbday3.CheckedChanged
        If cbday3.Checked = True Then
            cbday2.Enabled = False
            cboday3.Enabled = True
            cboday3.SelectedItem = "1"
            cbday4.Enabled = True
        Else
            cbday2.Enabled = True
            cboday3.Enabled = False
            cboday3.SelectedIndex = -1
            cbday4.Enabled = False
        End If
    End Sub

    Private Sub cboday4_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbday4.CheckedChanged
        If cbday4.Checked = True Then
            cbday3.Enabled = False
            cboday4.Enabled = True
            cboday4.SelectedItem = "1"
            cbday5.Enabled = True
        Else
            cbday3.Enabled = True
            cboday4.Enabled = False
            cboday4.SelectedIndex = -1
            cbday5.Enabled = False
        End If
    End Sub

    Private Sub cboday5_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbday5.CheckedChanged
        If cbday5.Checked = True Then
            cbday4.Enabled = False
            cboday5.Enabled = True
            cboday5.SelectedItem = "1"
            cbday6.Enabled = True
        Else
            cbday4.Enabled = True
            cboday5.Enabled = False
            cboday5.SelectedIndex = -1
            cbday6.Enabled = False
        End If
    End Sub

    Private Sub cboday6_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbday6.CheckedChanged
        If cbday6.Checked = True Then
            cbday5.Enabled = False
            cboday6.Enabled = True
            cboday6.SelectedItem = "1"
        Else
            cbday5.Enabled = True
            cboday6.Enabled = False
            cboday6.SelectedIndex = -1
        End If
    End Sub

    ''' <summary>
    ''' Day rows 1 to 3 follow aShow. Rows 4 to 6 also require a device that fails isEosFirmware,
    ''' and m_DeviceInfo must be set.
    ''' </summary>
    Private Sub ShowFollowingDays(ByVal aShow As Boolean)
        Dim showOnlyForNonEos As Boolean = Not m_DeviceInfo.isEosFirmware()

        cboday1.Visible = aShow
        cboday2.Visible = aShow
        cboday3.Visible = aShow
        cbday1.Visible = aShow
        cbday2.Visible = aShow
        cbday3.Visible = aShow

        'Mask out the weekday controls
        cboday4.Visible = aShow And showOnlyForNonEos
        cboday5.Visible = aShow And showOnlyForNonEos
        cboday6.Visible = aShow And showOnlyForNonEos
        cbday4.Visible = aShow And showOnlyForNonEos
        cbday5.Visible = aShow And showOnlyForNonEos
        cbday6.Visible = aShow And showOnlyForNonEos
    End Sub

    ''' <summary>
    ''' Following days uses only the day rows; the date rows are hidden.
    ''' </summary>
    Private Sub rbfollowingdays_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbFollowingDays.CheckedChanged
        If rbFollowingDays.Checked = True Then
            ' use only combos to define date and/or day

            ' show combo/checkbox for days
            ShowFollowingDays(True)

            ' hide all checkbox date to be in sync on reset of billing period
            ShowFollowingDates(False)

            ' hide infobox and combobox weekdays
            lbinfo.Hide()
            cboweekdays.Hide()


        End If

    End Sub

    Private Sub rbbeginofmonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbBeginOfMonth.CheckedChanged
        If rbBeginOfMonth.Checked = True Then
            lbinfo.Show()
            ShowFollowingDays(False)
            ShowFollowingDates(False)
            cboweekdays.Hide()

            ' At hour index 0 a message without a time is shown. For other hours the time-bearing
            ' template has %TIME replaced with the selected hour text.
            ' cbotime_SelectedIndexChanged repeats the same choice.
            If cbotime.SelectedIndex = 0 Then
                If Me.m_IsSnapShot Then
                    Me.m_ShownMessage = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_SNAPSHOT_BEGINOFMONTH")

                Else
                    Me.m_ShownMessage = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_BILLING_BEGINOFMONTH")
                End If
                lbinfo.Text = Me.m_ShownMessage
            Else
                If Me.m_IsSnapShot Then
                    Me.m_Message = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_SNAPSHOT_BEGINOFMONTH2")
                Else
                    Me.m_Message = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_BILLING_BEGINOFMONTH2")
                End If

                Me.m_ShownMessage = Me.m_Message.Replace("%TIME", CStr(Me.cbotime.SelectedItem))

                lbinfo.Text = Me.m_ShownMessage
            End If
        End If
    End Sub

    Private Sub rbeveryday_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbEveryDay.CheckedChanged
        If rbEveryDay.Checked = True Then
            lbinfo.Show()
            ShowFollowingDays(False)
            ShowFollowingDates(False)
            cboweekdays.Hide()

            ' Keeps the template in m_Message so cbotime_SelectedIndexChanged can redo the %TIME
            ' substitution when the hour changes.
            If Me.m_IsSnapShot Then
                Me.m_Message = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_SNAPSHOT_EVERYDAY")
            Else
                Me.m_Message = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_BILLING_EVERYDAY")
            End If
            Me.m_ShownMessage = Me.m_Message.Replace("%TIME", CStr(Me.cbotime.SelectedItem))
            lbinfo.Text = Me.m_ShownMessage
        End If
    End Sub

    Private Sub rbatdaylight_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbAtDaylight.CheckedChanged
        If rbAtDaylight.Checked = True Then
            lbinfo.Show()
            ShowFollowingDays(False)
            ShowFollowingDates(False)
            cboweekdays.Hide()
            ' Keeps the template the same way as the every-day mode does.
            If Me.m_IsSnapShot Then
                Me.m_Message = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_SNAPSHOT_DAYLIGHT")
            Else
                Me.m_Message = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_BILLING_DAYLIGHT")
            End If
            Me.m_ShownMessage = Me.m_Message.Replace("%TIME", CStr(Me.cbotime.SelectedItem))
            lbinfo.Text = Me.m_ShownMessage
        End If
    End Sub

    Private Sub rbweekly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbWeekly.CheckedChanged
        If rbWeekly.Checked = True Then
            cboweekdays.Show()
            lbinfo.Hide()
            'checkboxdate alles deaktivieren
            ShowFollowingDays(False)
            ShowFollowingDates(False)
        End If
    End Sub

    ''' <summary>
    ''' Yearly uses only the date rows. DisableDates leaves only the last checked date and the next
    ''' one toggleable, and SetDateTimeAccess enables exactly the pickers whose boxes are checked.
    ''' </summary>
    Private Sub rbyearly_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbYearly.CheckedChanged
        If rbYearly.Checked = True Then
            'checkboxdays disable, combos frei
            ShowFollowingDays(False)
            ShowFollowingDates(True)
            lbinfo.Hide()
            cboweekdays.Hide()
            'Disable checkbos for dates that are not necessary
            Call DisableDates()
            'Set DateTimePicker.Enabled = checkbox.Checked
            Call SetDateTimeAccess()
        End If
    End Sub

    ''' <summary>
    ''' Weekday codes start at 1, while combo indexes start at 0.
    ''' </summary>
    Private Sub SetWeekday(ByVal aDay As Integer)
        cboweekdays.SelectedIndex = aDay - 1
    End Sub

    ''' <summary>
    ''' The hour value is used as the combo index directly.
    ''' </summary>
    Private Sub SetBillingPeriodResetTime(ByVal aHour As Integer)
        cbotime.SelectedIndex = aHour
    End Sub

    ''' <summary>
    ''' Finds the last checked day row and disables every combo before it, so only the last chosen
    ''' day stays editable. For example, with days 1 to 3 checked, LastCheck is 2 and combos 0 and 1
    ''' are disabled. With no row checked, LastCheck stays 1 and combo 0 is disabled.
    ''' </summary>
    Private Sub DisableDays()
        Dim LenDays As Integer = m_CheckBoxDaysCol.Count - 1
        Dim Counter As Integer
        Dim LastCheck As Integer = 1
        For Counter = 0 To LenDays
            If m_CheckBoxDaysCol(Counter).Checked = True Then
                LastCheck = Counter
            End If
        Next
        For Counter = 0 To LenDays
            If Counter < LastCheck AndAlso Counter < LenDays Then
                m_ComboBoxDaysCol(Counter).Enabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' Finds the last checked date box and disables every box except that one and the next. For
    ''' example, with dates 1 to 4 checked, LastCheck is 3 and only boxes 3 and 4 escape disabling.
    ''' This method never re-enables a box.
    ''' </summary>
    Private Sub DisableDates()
        Dim LenDates As Integer = m_CheckBoxDatesCol.Count - 1
        Dim Counter As Integer
        Dim LastCheck As Integer = 1
        For Counter = 0 To LenDates
            If m_CheckBoxDatesCol(Counter).Checked = True Then
                LastCheck = Counter
            End If
        Next
        For Counter = 0 To LenDates
            If Counter < LastCheck OrElse Counter > LastCheck + 1 Then
                m_CheckBoxDatesCol(Counter).Enabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' The key index runs from aOffset to the picker count minus one, and the control index is the
    ''' key index minus aOffset. With offset 1, key TimeDateArray_Date_3 fills control 2 and the
    ''' last control is not filled.
    ''' </summary>
    Private Sub SetDatesOfYear(ByRef aKeyValueDataSet As CmdKeyValueDataSet, ByVal aOffset As Integer)
        Dim PickerSize As Integer = m_DateTimePickersCol.Count
        Dim DateSize As Integer = m_CheckBoxDatesCol.Count

        For spinner As Integer = aOffset To PickerSize - 1
            'controls are indexed without offset, the key value set with offset
            If (PickerSize > spinner) AndAlso (DateSize > spinner) Then
                SetYearDateTime(m_DateTimePickersCol(spinner - aOffset), m_CheckBoxDatesCol(spinner - aOffset), _
                                aKeyValueDataSet.GetValue(String.Format("TimeDateArray_Date_{0}", spinner)))
            End If
        Next
    End Sub

    ''' <summary>
    ''' A value starting with "FFFF" carries the month in hex characters 4-5 and the day in
    ''' characters 6-7. For example, "FFFF0C1FFF" checks the box and gives December 31 in
    ''' m_StandardDate's year under the control's calendar. A day that the month lacks makes the
    ''' Date constructor throw. Any other value unchecks the box and resets the picker.
    ''' </summary>
    Private Sub SetYearDateTime(ByVal aDateControl As GlobalizedDateControl, _
                                ByVal aCheckBox As CheckBox, ByVal aValue As String)
        If 4 <= aValue.Length AndAlso aValue.Substring(0, 4) = "FFFF" Then
            aCheckBox.Checked = True
            Dim month As Integer = Convert.ToInt32(StringNumberConversionUtility.Hex2UInt(aValue.Substring(4, 2)))
            Dim days As Integer = Convert.ToInt32(StringNumberConversionUtility.Hex2UInt(aValue.Substring(6, 2)))
            aDateControl.Value = New Date(aDateControl.CurrentCalendar.GetYear(m_StandardDate), month, days, aDateControl.CurrentCalendar)
        Else
            aCheckBox.Checked = False
            aDateControl.Value = m_StandardDate
        End If
    End Sub

    ''' <summary>
    ''' Reads slots 0 to 5 as days of the month; "FFFFFF0FFF" checks its row and selects combo index
    ''' 14. Checking fires that row's handler, which selects "1" first, and the SelectedIndex set
    ''' afterwards replaces it. Rows after the first that don't match are unchecked, cleared and
    ''' disabled.
    ''' </summary>
    Private Sub SetMonthAtDay(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        For iDate As Integer = 0 To 5
            Dim tmpDateStr As String = aKeyValueDataSet.GetValue(String.Format("TimeDateArray_Date_{0}", iDate))
            If 10 <= tmpDateStr.Length AndAlso "FFFFFF" = tmpDateStr.Substring(0, 6) Then
                m_CheckBoxDaysCol(iDate).Checked = True
                m_ComboBoxDaysCol(iDate).SelectedIndex = Convert.ToInt32(StringNumberConversionUtility.Hex2UInt(tmpDateStr.Substring(6, 2)) - 1)
            ElseIf 0 < iDate Then
                m_CheckBoxDaysCol(iDate).Checked = False
                m_ComboBoxDaysCol(iDate).SelectedIndex = -1
                m_ComboBoxDaysCol(iDate).Enabled = False
            End If
        Next
    End Sub

    ''' <summary>
    ''' For any box except the first, the picker follows the box, and an unchecked picker returns to
    ''' m_StandardDate. The previous box is enabled only when this one is unchecked and the previous
    ''' box is not the first. The next box is enabled when this one is checked. Exceptions in this
    ''' part are ignored, and SetDateTimeAccess then syncs every picker.
    ''' </summary>
    Public Sub cbdateAll_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs)
        Try
            Dim checkbox As CheckBox = CType(sender, CheckBox)
            Dim Enable As Boolean = checkbox.Checked
            If (m_CheckBoxDatesCol.Contains(checkbox)) Then
                Dim Index As Integer = m_CheckBoxDatesCol.IndexOf(checkbox)
                If (0 < Index AndAlso Index < m_CheckBoxDatesCol.Count()) Then
                    m_DateTimePickersCol(Index).Enabled = Enable
                    If (Enable = False) Then
                        m_DateTimePickersCol(Index).Value = m_StandardDate
                    End If
                    m_CheckBoxDatesCol(Index - 1).Enabled = ((Enable = False) AndAlso (1 < Index))
                    m_CheckBoxDatesCol(Index + 1).Enabled = Enable
                End If
            End If
        Catch ex As Exception
            'No action
        End Try
        SetDateTimeAccess()
    End Sub

    ''' <summary>
    ''' Searches only the direct children of EnabledGroupBox by exact name and returns Nothing when
    ''' no control matches.
    ''' </summary>
    Private Function GetControlFromName(ByVal aName As String) As Control
        For Each aControl As Control In Me.EnabledGroupBox.Controls
            If aControl.Name = aName Then
                Return aControl
            End If
        Next aControl
        Return Nothing
    End Function

    ''' <summary>
    ''' Writes a checked date row as "FFFF", the hex month, the hex day and "FF", the form
    ''' SetYearDateTime parses, into slot index + aOffset. An unchecked row writes nothing, so the
    ''' cleared zeros stay. index must be below 12.
    ''' </summary>
    Private Sub AddDaysOfYear(ByRef aKeyValueDataSet As CmdKeyValueDataSet, ByVal index As Integer, ByVal aHexTime As String, Optional ByVal aOffset As Integer = 0)
        If m_CheckBoxDatesCol(index).Checked = True Then
            Dim tmpDateStr As String = "FFFF" & addZero(2, Hex(m_DateTimePickersCol(index).Month)) & _
                addZero(2, Hex(m_DateTimePickersCol(index).Day)) & "FF"
            aKeyValueDataSet.SetValue(String.Format("TimeDateArray_Time_{0}", index + aOffset), aHexTime, False)
            aKeyValueDataSet.SetValue(String.Format("TimeDateArray_Date_{0}", index + aOffset), tmpDateStr, False)
        End If
    End Sub

    ''' <summary>
    ''' Writes a checked day row as "FFFFFF", the day and "FF", where the day is the combo index
    ''' plus one; for example, index 14 gives day 15 in hex. This matches what SetMonthAtDay reads.
    ''' </summary>
    Private Sub AddDaysOfMonth(ByRef aKeyValueDataSet As CmdKeyValueDataSet, ByVal index As Integer, ByVal aHexTime As String)
        If m_CheckBoxDaysCol(index).Checked = True Then
            Dim tmpDateStr As String = "FFFFFF" & _
                addZero(2, Hex(m_ComboBoxDaysCol(index).SelectedIndex + 1)) & "FF"

            aKeyValueDataSet.SetValue(String.Format("TimeDateArray_Time_{0}", index), aHexTime, False)
            aKeyValueDataSet.SetValue(String.Format("TimeDateArray_Date_{0}", index), tmpDateStr, False)
        End If
    End Sub

    ''' <summary>
    ''' Writes a zero time and a zero date into slots aStartIndex to aMaxIndex; a zero date in slot
    ''' 0 is what SetDateTimeValues reads as disabled. Does nothing when aMaxIndex is below
    ''' aStartIndex.
    ''' </summary>
    Private Sub ResetUnused(ByRef aKeyValueDataSet As CmdKeyValueDataSet, ByVal aStartIndex As Integer, ByVal aMaxIndex As Integer)
        Dim tmpTimeStr As String = "00000000"
        Dim indexTime As Integer
        For indexTime = aStartIndex To aMaxIndex
            aKeyValueDataSet.SetValue(String.Format("TimeDateArray_Time_{0}", indexTime), tmpTimeStr, False)
            aKeyValueDataSet.SetValue(String.Format("TimeDateArray_Date_{0}", indexTime), "0000000000", False)
        Next indexTime
    End Sub

    ''' <summary>
    ''' Enabling resets the mode to begin of month and the hour to index 0. On
    ''' isFoxFunctionalRangeKorea devices it selects the combined mode instead, whose handler then
    ''' disables every mode button. Disabling swaps the panels and shows the disabled message. In
    ''' both cases the height is refitted to the button panel.
    ''' </summary>
    Private Sub cbenableall_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbenableall.CheckedChanged
        If cbenableall.Checked Then
            EnabledGroupBox.Show()
            DisabledGroupBox.Hide()
            rbBeginOfMonth.Checked = True
            cbotime.SelectedIndex = 0
            If m_DeviceInfo.isFoxFunctionalRangeKorea Then
                rbBeginOfMonthAndOnFollowingDates.Checked = True
            End If
        Else
            DisabledGroupBox.Show()
            EnabledGroupBox.Hide()
            If Me.m_IsSnapShot Then
                Me.m_Message = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_SNAPSHOT_DISABLED")
            Else
                Me.m_Message = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_BILLING_DISABLED")
            End If
            Me.m_ShownMessage = Me.m_Message
            lbdisabled.Text = Me.m_ShownMessage
        End If
        Me.ResizeDialog()
    End Sub

    ''' <summary>
    ''' Keeps lbinfo current when the hour changes. Begin of month reloads its template because its
    ''' text differs at index 0, while every day and daylight reuse the m_Message that their own
    ''' handlers set.
    ''' </summary>
    Private Sub cbotime_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cbotime.SelectedIndexChanged
        If Me.rbBeginOfMonth.Checked Then
            If Me.cbotime.SelectedIndex = 0 Then
                If Me.m_IsSnapShot Then
                    Me.m_ShownMessage = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_SNAPSHOT_BEGINOFMONTH")
                Else
                    Me.m_ShownMessage = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_BILLING_BEGINOFMONTH")
                End If
                Me.lbinfo.Text = Me.m_ShownMessage
            Else
                If Me.m_IsSnapShot Then
                    Me.m_Message = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_SNAPSHOT_BEGINOFMONTH2")
                Else
                    Me.m_Message = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_BILLING_BEGINOFMONTH2")
                End If
                Me.m_ShownMessage = Me.m_Message.Replace("%TIME", CStr(Me.cbotime.SelectedItem))
                Me.lbinfo.Text = Me.m_ShownMessage
            End If
        ElseIf Me.rbAtDaylight.Checked Or Me.rbEveryDay.Checked Then
            Me.m_ShownMessage = Me.m_Message.Replace("%TIME", CStr(Me.cbotime.SelectedItem))
            Me.lbinfo.Text = Me.m_ShownMessage
        End If
    End Sub

    ''' <summary>
    ''' Fits the enable checkbox to its measured text plus 20 pixels on each paint, because the
    ''' title appended in NameControls makes the text longer.
    ''' </summary>
    Private Sub dlgMeterReset_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' Here, is a little trick to expand the checkbox for enabling billing period in correcct way ;-)
        Dim grObj As Graphics = e.Graphics
        Dim objSize As SizeF = grObj.MeasureString(cbenableall.Text, cbenableall.Font)
        cbenableall.Width = CInt(objSize.Width + 20)
    End Sub

    ''' <summary>
    ''' Reset recovery stays visible only when at least one of the B23+, P03+ or Q02+ firmware
    ''' checks passes. Without device info it keeps its designer state.
    ''' </summary>
    Private Sub dlgMeterReset_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        Me.SuspendLayout()
        Me.ResizeRedraw = True
        If IsNothing(Me.m_DeviceInfo) = False Then
            If Not (Me.m_DeviceInfo.checkFirmware("B23+") Or Me.m_DeviceInfo.checkFirmware("P03+") Or Me.m_DeviceInfo.checkFirmware("Q02+")) Then
                Me.GroupBoxResetRecovery.Visible = False
                Me.cboResetRecovery.Visible = False
            End If
        End If
        NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me.m_Mainframe, "")
        Me.CenterToParent()
        Me.ResumeLayout()
    End Sub

    ''' <summary>
    ''' Enables exactly the pickers whose date box is checked, pairing the two lists by index.
    ''' </summary>
    Private Sub SetDateTimeAccess()
        Dim Index As Integer
        For Index = 0 To Me.m_DateTimePickersCol.Count() - 1
            m_DateTimePickersCol(Index).Enabled = m_CheckBoxDatesCol(Index).Checked
        Next
    End Sub

    ''' <summary>
    ''' Dates 1 to 6 follow aShow, and dates 7 to 12 also need this flag. VB's And binds tighter
    ''' than Or, so the flag is isFoxFamily, or B23+ with exactly 12 timestamps.
    ''' isFoxFunctionalRangeKorea devices never get these dates.
    ''' </summary>
    Private Sub ShowFollowingDates(ByVal aShow As Boolean)
        Dim showOnlyForNonEos As Boolean = m_DeviceInfo.isFoxFamily() _
                                          Or m_DeviceInfo.checkFirmware("B23+") _
                                          And 12 = m_MaxNumOfTimeStamps
        If m_DeviceInfo.isFoxFunctionalRangeKorea() Then
            showOnlyForNonEos = False
        End If

        'Mask out the weekday controls
        Dim Index As Integer
        For Index = 0 To 5
            m_DateTimePickersCol(Index).Visible = aShow
            m_CheckBoxDatesCol(Index).Visible = aShow
        Next
        showOnlyForNonEos = aShow AndAlso showOnlyForNonEos
        'Next Dates ( date 7 to ...) are only visible if enabled in the firmware main file and are greater then 6
        For Index = 6 To m_DateTimePickersCol.Count() - 1
            m_DateTimePickersCol(Index).Visible = showOnlyForNonEos
            m_CheckBoxDatesCol(Index).Visible = showOnlyForNonEos
        Next
    End Sub

    ''' <summary>
    ''' The order here sets the index every method uses, and InitCheckBoxDatesCollection must add
    ''' its boxes in the same order.
    ''' </summary>
    Private Sub InitDateTimePickerCollection()
        m_DateTimePickersCol.Clear()
        m_DateTimePickersCol.Add(DateTimePicker1)
        m_DateTimePickersCol.Add(DateTimePicker2)
        m_DateTimePickersCol.Add(DateTimePicker3)
        m_DateTimePickersCol.Add(DateTimePicker4)
        m_DateTimePickersCol.Add(DateTimePicker5)
        m_DateTimePickersCol.Add(DateTimePicker6)
        m_DateTimePickersCol.Add(DateTimePicker7)
        m_DateTimePickersCol.Add(DateTimePicker8)
        m_DateTimePickersCol.Add(DateTimePicker9)
        m_DateTimePickersCol.Add(DateTimePicker10)
        m_DateTimePickersCol.Add(DateTimePicker11)
        m_DateTimePickersCol.Add(DateTimePicker12)
    End Sub

    Private Sub InitCheckBoxDatesCollection()
        m_CheckBoxDatesCol.Clear()
        m_CheckBoxDatesCol.Add(cbdate1)
        m_CheckBoxDatesCol.Add(cbdate2)
        m_CheckBoxDatesCol.Add(cbdate3)
        m_CheckBoxDatesCol.Add(cbdate4)
        m_CheckBoxDatesCol.Add(cbdate5)
        m_CheckBoxDatesCol.Add(cbdate6)
        m_CheckBoxDatesCol.Add(cbdate7)
        m_CheckBoxDatesCol.Add(cbdate8)
        m_CheckBoxDatesCol.Add(cbdate9)
        m_CheckBoxDatesCol.Add(cbdate10)
        m_CheckBoxDatesCol.Add(cbdate11)
        m_CheckBoxDatesCol.Add(cbdate12)
    End Sub

    ''' <summary>
    ''' Day checkboxes and combos are paired by position.
    ''' </summary>
    Private Sub InitDaysCollection()
        m_CheckBoxDaysCol.Clear()
        m_ComboBoxDaysCol.Clear()

        m_CheckBoxDaysCol.Add(cbday1)
        m_CheckBoxDaysCol.Add(cbday2)
        m_CheckBoxDaysCol.Add(cbday3)
        m_CheckBoxDaysCol.Add(cbday4)
        m_CheckBoxDaysCol.Add(cbday5)
        m_CheckBoxDaysCol.Add(cbday6)

        m_ComboBoxDaysCol.Add(cboday1)
        m_ComboBoxDaysCol.Add(cboday2)
        m_ComboBoxDaysCol.Add(cboday3)
        m_ComboBoxDaysCol.Add(cboday4)
        m_ComboBoxDaysCol.Add(cboday5)
        m_ComboBoxDaysCol.Add(cboday6)
    End Sub

    ''' <summary>
    ''' The combined mode shows the date rows and hides the day rows. It then disables every mode
    ''' button, including this one, so the mode can no longer change in this dialog.
    ''' </summary>
    Private Sub rbbeginofmonthandonfollowingdates_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbBeginOfMonthAndOnFollowingDates.CheckedChanged
        If rbBeginOfMonthAndOnFollowingDates.Checked = True Then
            'Hide all following days.
            ShowFollowingDays(False)
            'show the following dates
            ShowFollowingDates(True)
            'hide infobox and combobox weekdays
            lbinfo.Hide()
            cboweekdays.Hide()
            'Disable checkbox for dates that are not necessary
            DisableDates()
            'Set DateTimePicker.Enabled = checkbox.Checked 
            SetDateTimeAccess()
            'enable demand reset
            cbPerformDemandReset.Visible = True

            rbBeginOfMonth.Enabled = False
            rbFollowingDays.Enabled = False
            rbWeekly.Enabled = False
            rbYearly.Enabled = False
            rbAtDaylight.Enabled = False
            rbEveryDay.Enabled = False
            rbBeginOfMonthAndOnFollowingDates.Enabled = False
        End If

    End Sub
    ''' <summary>
    ''' Keeps the width and sets the height so the form ends 30 pixels below the button panel.
    ''' </summary>
    Private Sub ResizeDialog()
        Size = New System.Drawing.Size(Size.Width, PanelButtons.Location.Y + PanelButtons.Size.Height + 30) 'Added for better Dialogboxlayout
    End Sub
End Class
