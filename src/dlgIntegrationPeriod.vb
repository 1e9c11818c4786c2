' Dialog for editing a device's integration (demand) period settings: period length, sliding
' subintervals, detent time, restart options and which load profile an end of period triggers.
' SetData fills two DataTables from translation key/value collections (InitTables), then copies
' row 0 of the caller's dataset into the controls; GetData writes the controls back into row 0.
' UpdateView keeps the subinterval and detent-time controls consistent with the selected period,
' but only after Load and never while SetData is running. Construct it with a command object, call
' SetData before showing it, and call GetData after OK; IsShowWarning compares the selection with
' the values SetData saved.
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.dMAP.Client.CommandSet
Imports NORLANIA.General.Common

Public Class dlgIntegrationPeriod
    Inherits Form

#Region "Variables"
    ''' <summary>
    ''' Shows the accepted detent time range on the DetentTime box; the range matches the 1..60
    ''' check in DetentTime_TextChanged.
    ''' </summary>
    Private m_DetentTimeToolTip As New ToolTip
    ''' <summary>
    ''' Set only in the Load handler, so any UpdateView call made before the form is shown does
    ''' nothing.
    ''' </summary>
    Private m_IsLoaded As Boolean = False
    ''' <summary>
    ''' True only while SetData runs; it suppresses UpdateView while control values are changed one
    ''' at a time and fire their change events.
    ''' </summary>
    Private m_IgnoreUpdate As Boolean = False
    Private m_Firmware As String

    ''' <summary>
    ''' Supplies device capabilities, translations and tracing; every method except the default
    ''' constructor expects it to be non-null.
    ''' </summary>
    Private m_GuiCmd As GuiCmdBase
    ''' <summary>
    ''' Holds table "t1" (selectable period lengths) and table "t2" (allowed subinterval splits per
    ''' period); both are created once and reused on later InitTables calls.
    ''' </summary>
    Private m_dsSubInterval As New DataSet("IntegrationPeriods")
    Private m_dsIntTable As DataTable = Nothing
    Private m_dsSubIntTable As DataTable = Nothing
    ''' <summary>
    ''' Copied from the row in SetData; they decide whether the output and restart panels are shown
    ''' on Load and are written back unchanged by GetData.
    ''' </summary>
    Private m_HasDetentTime As Boolean = True
    Private m_HasDemand As Boolean = True
    ''' <summary>
    ''' The dataset passed to SetData; IsShowWarning writes its DoResetLoadProfile flag into row 0.
    ''' </summary>
    Private m_TempData As GuiCmdIntegrationPeriodDataSet = Nothing

    ''' <summary>
    ''' Maps a period length (key) to its default detent time (item); filled by
    ''' InitDetentTimeCollection.
    ''' </summary>
    Private m_DetentTimesCol As New Collection

    ''' <summary>
    ''' The period, subinterval count and subinterval length as loaded by SetData; IsShowWarning
    ''' compares them with the current selection.
    ''' </summary>
    Private m_PeriodLength As Integer = 0
    Private m_NumberOfSubintervals As Integer = 0
    Private m_SubIntervalLength As Integer = 0

    Private sTitle As String = "<need <Title> in Translation>"
#End Region

#Region "public"
    ''' <summary>
    ''' Parameterless constructor for designer use; it throws NotSupportedException unless
    ''' AppDataPath.EntryAssembly is Nothing or the configuration allows default construction.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not IsNothing(AppDataPath.EntryAssembly) AndAlso Not ApplicationConfiguration.AllowDefaultConstruction Then
            Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
        End If
    End Sub

    ''' <summary>
    ''' Fills the detent-time map before InitializeComponent and clears any errors shown by the
    ''' error provider; the command object is kept for all later device queries.
    ''' </summary>
    Public Sub New(ByRef rGuiCmd As GuiCmdBase)
        MyBase.New()
        m_GuiCmd = rGuiCmd
        InitDetentTimeCollection()
        'This call is required by the Windows Form Designer.
        InitializeComponent()

        'Add any initialization after the InitializeComponent call
        EpvIntegrationPeriod.Clear()
    End Sub

    ''' <summary>
    ''' Picks the translation tag whose key/value list supplies the selectable period lengths. The
    ''' first matching family wins, and inside a family the first matching firmware check wins, so
    ''' an H03+ device never gets the H02 tag. Without device info the tag stays "MeasPeriod_B".
    ''' </summary>
    Public ReadOnly Property MeasurementPeriodItemTag() As String
        Get
            Dim tag As String = "MeasPeriod_B"
            If Not IsNothing(m_GuiCmd.DeviceInfos) Then
                If m_GuiCmd.DeviceInfos.isDiafireFirmware Then
                    tag = "MeasPeriod_H"
                    If m_GuiCmd.DeviceInfos.checkFirmware("H03+") Then
                        tag = "MeasPeriod_H03Plus"
                    ElseIf m_GuiCmd.DeviceInfos.checkFirmware("H02") Then
                        tag = "MeasPeriod_H02"
                    ElseIf m_GuiCmd.DeviceInfos.checkFirmware("H90") Then
                        tag = "MeasPeriod_H90"
                    End If
                ElseIf m_GuiCmd.DeviceInfos.isFoxFamily Then
                    tag = "MeasPeriod_P"
                    If m_GuiCmd.DeviceInfos.checkFirmware("P05+") OrElse m_GuiCmd.DeviceInfos.checkFirmware("P50+") Then
                        tag = "MeasPeriod_P05Plus"
                    End If
                ElseIf m_GuiCmd.DeviceInfos.isEosFirmware Then
                    tag = "MeasPeriod_I"
                End If
            End If
            Return tag
        End Get
    End Property
    ''' <summary>
    ''' Picks the translation tag for the list of lengths used as candidate subinterval lengths. Fox
    ''' firmware splits into P05+/P50+ and older; H04..H89 devices get their own list; anything else
    ''' uses "MeasSubPeriod".
    ''' </summary>
    Public ReadOnly Property SubMeasurementPeriodItemTag() As String
        Get
            Dim tag As String = "MeasSubPeriod"
            If Not IsNothing(m_GuiCmd.DeviceInfos) Then
                If m_GuiCmd.DeviceInfos.isFoxFirmware Then
                    If m_GuiCmd.DeviceInfos.checkFirmware("P05+") OrElse m_GuiCmd.DeviceInfos.checkFirmware("P50+") Then
                        tag = "MeasSubPeriodFOXP05Plus"
                    Else
                        tag = "MeasSubPeriodFOX"
                    End If
                ElseIf m_GuiCmd.DeviceInfos.checkFirmware("H04..H89") Then
                    tag = "MeasSubPeriodDF"
                End If
            End If
            Return tag
        End Get
    End Property


    ''' <summary>
    ''' Builds both lookup tables and binds them to the period and subinterval combo boxes. Rows are
    ''' appended without clearing, and the subinterval view starts filtered to period 30 and sorted
    ''' by subinterval count.
    ''' </summary>
    Public Sub InitTables()
        Dim oItem As KeyValueItem = Nothing
        Dim meas_period_col As Collection = m_GuiCmd.MAP110Client.objTranslation.GetKeyValuesCollection(MeasurementPeriodItemTag)
        ' On P50+ firmware the 180 entry is removed by its collection key before the period table
        ' is filled.
        If m_GuiCmd.DeviceInfos.checkFirmware("P50+") AndAlso meas_period_col.Contains("180") Then
            meas_period_col.Remove("180")
        End If
        If Not m_dsSubInterval.Tables.Contains("t1") Then
            m_dsSubInterval.Tables.Add("t1")
            m_dsIntTable = m_dsSubInterval.Tables("t1")
            ' Key is typed Int32 so that numeric row filters such as "Key >= 3" in
            ' SlidingCheck_CheckedChanged compare numbers, not text.
            m_dsIntTable.Columns.Add("Key", Type.GetType("System.Int32"))
            m_dsIntTable.Columns.Add("Value")
        End If
        m_dsIntTable = m_dsSubInterval.Tables("t1")
        For Each oItem In meas_period_col
            Dim dataRow As DataRow = m_dsIntTable.NewRow
            dataRow("Key") = CInt(oItem.Key)
            dataRow("Value") = oItem.Value
            m_GuiCmd.Tracer.Trace(Me.GetType.Name & ".initTables: Item.Key=" & oItem.Key.ToString & "\tItem.Value=" & oItem.Value, TracingDataSet.VerboseLevels.Special)
            m_dsIntTable.Rows.Add(dataRow)
        Next
        PeriodLength.DataSource = m_dsIntTable
        PeriodLength.ValueMember = "Key"
        PeriodLength.DisplayMember = "Value"

        ' FilterRange is kept as text, so filters must quote the value, for example "FilterRange =
        ' '30'". SubIntLength holds the display text and SubIntLengthNum the numeric length used
        ' by IsShowWarning.
        If Not m_dsSubInterval.Tables.Contains("t2") Then
            m_dsSubInterval.Tables.Add("t2")
            m_dsSubIntTable = m_dsSubInterval.Tables("t2")
            m_dsSubIntTable.Columns.Add("FilterRange")
            m_dsSubIntTable.Columns.Add("SubIntCount")
            m_dsSubIntTable.Columns("SubIntCount").DataType = Type.GetType("System.Int32")
            m_dsSubIntTable.Columns.Add("SubIntLength")
            m_dsSubIntTable.Columns.Add("SubIntLengthNum")
        End If
        m_dsSubIntTable = m_dsSubInterval.Tables("t2")
        Dim sub_meas_period_col As Collection = m_GuiCmd.MAP110Client.objTranslation.GetKeyValuesCollection(SubMeasurementPeriodItemTag)
        ' For each period length other than 1, every smaller candidate length that divides it
        ' evenly becomes a row. For example, period 30 with candidate 10 gives SubIntCount 3;
        ' candidate 7 is skipped because 30 Mod 7 is not 0.
        For Each mpItem As KeyValueItem In sub_meas_period_col
            If mpItem.Key <> "1" Then
                Dim intervalLength As Integer = CInt(mpItem.Key)
                Dim spItem As KeyValueItem = Nothing
                For Each spItem In sub_meas_period_col
                    Dim subIntLength As Integer = CInt(spItem.Key)
                    If subIntLength < intervalLength Then
                        If ((intervalLength Mod subIntLength) = 0) Then
                            Dim dataRow As DataRow = m_dsSubIntTable.NewRow
                            dataRow("FilterRange") = mpItem.Key
                            dataRow("SubIntCount") = (intervalLength / subIntLength)
                            dataRow("SubIntLength") = spItem.Value
                            dataRow("SubIntLengthNum") = subIntLength
                            Dim IsAllowed As Boolean = True
                            ' Device-specific rules can drop a split; without device info, or for
                            ' families not listed, every even split is kept.
                            If Not IsNothing(m_GuiCmd.DeviceInfos) Then
                                If m_GuiCmd.DeviceInfos.isFoxFirmware Then
                                    If m_GuiCmd.DeviceInfos.checkFirmware("P05+") OrElse m_GuiCmd.DeviceInfos.checkFirmware("P50+") Then
                                        IsAllowed = False
                                        ' P05+/P50+: periods 3, 5, 10 and 15 allow every split; 20
                                        ' allows up to 10 subintervals; 30 and 60 allow up to 15;
                                        ' 180 allows only a 30-length subinterval, giving 6; any
                                        ' other period allows none.
                                        Select Case intervalLength
                                            Case 3, 5, 10, 15
                                                IsAllowed = True
                                            Case 20
                                                IsAllowed = (intervalLength / subIntLength) <= 10
                                            Case 30, 60
                                                IsAllowed = (intervalLength / subIntLength) <= 15
                                            Case 180
                                                IsAllowed = (subIntLength = 30)
                                        End Select
                                    ElseIf (intervalLength / subIntLength) <= 15 Then
                                        IsAllowed = True
                                    Else
                                        IsAllowed = False
                                    End If
                                ElseIf m_GuiCmd.DeviceInfos.checkFirmware("H04..H89") Then
                                    ' H04..H89 allows only fixed lengths for periods 30 and 60.
                                    ' For example, period 30 with length 6 gives count 5. Other
                                    ' periods keep all even splits.
                                    Select Case intervalLength
                                        Case 30
                                            Select Case subIntLength
                                                Case 1, 6, 10, 15 : IsAllowed = True
                                                Case Else
                                                    IsAllowed = False
                                            End Select
                                        Case 60
                                            Select Case subIntLength
                                                Case 1, 12, 20, 30 : IsAllowed = True
                                                Case Else
                                                    IsAllowed = False
                                            End Select
                                    End Select
                                ElseIf m_GuiCmd.DeviceInfos.isDiacomFirmware Then
                                    ' Diacom firmware: for example, period 20 allows lengths 2, 4,
                                    ' 5 and 10, giving counts 10, 5, 4 and 2. Periods other than
                                    ' 20, 30 and 60 keep all even splits.
                                    Select Case intervalLength
                                        Case 20
                                            Select Case subIntLength
                                                Case 2, 4, 5, 10 : IsAllowed = True
                                                Case Else
                                                    IsAllowed = False
                                            End Select
                                        Case 30
                                            Select Case subIntLength
                                                Case 2, 3, 5, 6, 10, 15 : IsAllowed = True
                                                Case Else
                                                    IsAllowed = False
                                            End Select
                                        Case 60
                                            Select Case subIntLength
                                                Case 4, 5, 6, 10, 12, 15, 20, 30 : IsAllowed = True
                                                Case Else
                                                    IsAllowed = False
                                            End Select
                                    End Select
                                End If
                            End If
                            If IsAllowed Then
                                m_GuiCmd.Tracer.Trace(Me.GetType.Name & ".initTables: FilterRange=" & mpItem.Key & "  SubIntCount=" & (intervalLength / subIntLength).ToString & "  SubIntLength=" & spItem.Value & "  SubIntLengthNum=" & subIntLength.ToString, TracingDataSet.VerboseLevels.Special)
                                m_dsSubIntTable.Rows.Add(dataRow)
                            End If
                        End If
                    End If
                Next
            End If
        Next
        NumOfSubIntervals.DataSource = m_dsSubIntTable
        NumOfSubIntervals.DisplayMember = "SubIntCount"
        NumOfSubIntervals.ValueMember = "SubIntCount"
        m_dsSubIntTable.DefaultView.RowFilter = "FilterRange = '30'"
        m_dsSubIntTable.DefaultView.Sort = "SubIntCount ASC"

        ' The detent time box starts locked to the value linked to the period; cbLockDetentTime
        ' unlocks it for editing.
        DetentTime.Enabled = True
        DetentTime.ReadOnly = True

        NumOfSubIntervals.Visible = True
        SubIntervalLength.Visible = True
        SlidingCheck.Enabled = False
    End Sub

    ''' <summary>
    ''' UpdateView runs first so the subinterval list follows the new period. The error appears when
    ''' no period is selected, for example when the stored value was filtered out of the list; an
    ''' empty text clears the error.
    ''' </summary>
    Private Sub PeriodLength_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles PeriodLength.SelectedIndexChanged
        UpdateView()
        Dim error_text As String = String.Empty
        If IsNothing(PeriodLength.SelectedValue) Then
            error_text = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_VALUE_OUT_OF_RANGE")
        End If
        EpvIntegrationPeriod.SetError(PeriodLength, error_text)
    End Sub
    Private Sub NumSubInterv_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles NumOfSubIntervals.SelectedIndexChanged
        UpdateView()
    End Sub
    ''' <summary>
    ''' Changes which period lengths can be chosen, then tries to reselect the previous value. Fox
    ''' devices always hide periods up to 3, except P05+/P50+, which allow 3 and allow 180 only with
    ''' sliding demand. With sliding demand, other devices hide period 1, and H04..H89 also hides 3,
    ''' 12 and 20.
    ''' </summary>
    Private Sub SlidingCheck_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles SlidingCheck.CheckedChanged
        Dim curr_val As Object = PeriodLength.SelectedValue
        If m_GuiCmd.DeviceInfos.isFoxFamily Then
            m_dsIntTable.DefaultView.RowFilter = "Key > 3"
            If m_GuiCmd.DeviceInfos.checkFirmware("P05+") OrElse m_GuiCmd.DeviceInfos.checkFirmware("P50+") Then
                If SlidingCheck.Checked Then
                    m_dsIntTable.DefaultView.RowFilter = "Key >= 3"
                Else
                    m_dsIntTable.DefaultView.RowFilter = "Key >= 3 AND Key < 180"
                End If
            End If
        Else
            If SlidingCheck.Checked Then
                If (m_GuiCmd.DeviceInfos.checkFirmware("H04..H89")) Then
                    m_dsIntTable.DefaultView.RowFilter = "Key > 1 AND Key <> 3 AND Key <> 12 AND Key <> 20"
                Else
                    m_dsIntTable.DefaultView.RowFilter = "Key > 1"
                End If
            Else
                m_dsIntTable.DefaultView.RowFilter = Nothing
            End If
        End If
        PeriodLength.SelectedValue = curr_val
        UpdateView()
    End Sub

    ''' <summary>
    ''' Shows the subinterval controls only for sliding demand and refilters the subinterval list to
    ''' the selected period. The subinterval combo is enabled only when more than one split exists.
    ''' The filter is reassigned only when it changes, which avoids resetting the current
    ''' subinterval selection needlessly.
    ''' </summary>
    Public Sub UpdateView()
        If (m_IsLoaded And Not m_IgnoreUpdate) Then
            NOSLabel.Visible = SlidingCheck.Checked
            SILabel.Visible = SlidingCheck.Checked
            If Not IsNothing(m_dsSubIntTable) Then
                NumOfSubIntervals.Visible = SlidingCheck.Checked
                SubIntervalLength.Visible = SlidingCheck.Checked

                If SlidingCheck.Checked Then
                    Dim rowfilter As String = String.Format("FilterRange = '{0}'", PeriodLength.SelectedValue)
                    If (rowfilter <> m_dsSubIntTable.DefaultView.RowFilter) Then
                        m_dsSubIntTable.DefaultView.RowFilter = rowfilter
                        NumOfSubIntervals.Enabled = (m_dsSubIntTable.DefaultView.Count > 1)
                    End If
                    If NumOfSubIntervals.SelectedItem Is Nothing Then
                        SubIntervalLength.Text = String.Empty
                    Else
                        ' Shows the subinterval length as its translated text from the selected
                        ' row, not the number.
                        SubIntervalLength.Text = CType(NumOfSubIntervals.SelectedItem, DataRowView).Row.Item("SubIntLength")
                    End If
                End If
            End If
            ' When the device has no detent time, or the lock is on, the detent time always
            ' follows the period length.
            If m_HasDetentTime = False OrElse cbLockDetentTime.Checked Then
                DetentTime.Text = GetLinkedDetentTime()
            End If
        End If
    End Sub
    ''' <summary>
    ''' Image index 0 shows the locked state and 1 the unlocked state; locking also resets the text
    ''' to the value linked to the period.
    ''' </summary>
    Private Sub cbLockDetentTime_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cbLockDetentTime.CheckedChanged
        If cbLockDetentTime.Checked Then
            cbLockDetentTime.ImageIndex = 0
            DetentTime.Text = GetLinkedDetentTime()
            DetentTime.ReadOnly = True
        Else
            cbLockDetentTime.ImageIndex = 1
            DetentTime.ReadOnly = False
        End If
    End Sub
    Private Sub DetentTime_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DetentTime.TextChanged
        ' The default is three fifths of the period, plus 0.9, truncated. For example, period 15
        ' gives 9 + 0.9 = 9.9, so 9; period 60 gives 36. These match the entries of
        ' m_DetentTimesCol.
        Dim detentTimeDefaultValue As String = Int(CInt(PeriodLength.SelectedValue) / 5 * 3 + 0.9)
        ' Typing the default value locks the box again. Any other value unlocks it, and OK is
        ' enabled only for a whole number from 1 to 60.
        If detentTimeDefaultValue = DetentTime.Text Then
            cbLockDetentTime.Checked = True
            cbLockDetentTime.ImageIndex = 0
            DetentTime.ReadOnly = True
            cmdOk.Enabled = True
        Else
            Try
                If IsNumeric(DetentTime.Text) Then
                    Dim detentTimeValue As Integer = CInt(DetentTime.Text)
                    If 1 > detentTimeValue Or 60 < detentTimeValue Then
                        cmdOk.Enabled = False
                        Exit Try
                    End If
                    cmdOk.Enabled = True
                    Exit Try
                End If
                cmdOk.Enabled = False
            Catch ex As InvalidCastException
                cmdOk.Enabled = False
            Catch ex As OverflowException
                cmdOk.Enabled = False
            End Try
            cbLockDetentTime.Checked = False
            cbLockDetentTime.ImageIndex = 1
            DetentTime.ReadOnly = False
        End If
    End Sub
    ''' <summary>
    ''' Loads row 0 of the dataset into the controls and records the original period values. Order
    ''' matters. The subinterval filter is set before the sliding checkbox. Setting the checkbox can
    ''' refilter the period list, and the period is selected after that. The subinterval count is
    ''' selected only after the P05+/P50+ period filter is set explicitly, because the checkbox
    ''' event does not fire when its value is unchanged.
    ''' </summary>
    Public Sub SetData(ByVal dsData As GuiCmdIntegrationPeriodDataSet)
        m_TempData = dsData
        m_IgnoreUpdate = True
        Try
            InitTables()
            Dim row As GuiCmdIntegrationPeriodDataSet.IntegrationPeriodTableRow = dsData.IntegrationPeriodTable(0)
            Dim rowfilter As String = String.Format("FilterRange = '{0}'", row.PeriodLength)
            m_dsSubIntTable.DefaultView.RowFilter = rowfilter

            SlidingCheck.Checked = row.HasSlidingDemand

            PeriodLength.SelectedValue = row.PeriodLength
            If IsNothing(PeriodLength.SelectedValue) Then
                EpvIntegrationPeriod.SetError(PeriodLength, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_VALUE_OUT_OF_RANGE"))
            End If
            If m_GuiCmd.DeviceInfos.checkFirmware("P05+") OrElse m_GuiCmd.DeviceInfos.checkFirmware("P50+") Then
                If SlidingCheck.Checked Then
                    m_dsIntTable.DefaultView.RowFilter = "Key >= 3"
                Else
                    m_dsIntTable.DefaultView.RowFilter = "Key >= 3 AND Key < 180"
                End If
            End If

            NumOfSubIntervals.SelectedValue = row.NumberOfSubintervals

            m_HasDetentTime = row.HasDetentTime
            m_HasDemand = row.HasDemand

            ' Diafire devices do not take their detent time from the row; it is left at its linked
            ' value.
            If Not m_GuiCmd.DeviceInfos.isDiafireFirmware Then
                DetentTime.Text = row.DetentTime.ToString
            End If
            PowerFailCheck.Checked = row.RestartPowerFail
            CummulationCheck.Checked = row.RestartAfterReset
            RateSwitchingCheck.Checked = row.RestartAfterRateSwitch
            ' For Diafire, the subinterval panel needs H04+ and the cumulation option needs H03+;
            ' that option is shown read-only, and rate switching is hidden and cleared.
            If m_GuiCmd.DeviceInfos.isDiafireFirmware Then
                Panel_SubInterval.Visible = m_GuiCmd.DeviceInfos.checkFirmware("H04+")
                CummulationCheck.Visible = m_GuiCmd.DeviceInfos.checkFirmware("H03+")
                CummulationCheck.Enabled = False
                RateSwitchingCheck.Visible = False
                RateSwitchingCheck.Checked = False
            End If
            RollingBufferResetAtEOICheck.Checked = row.RollingBufferResetAtEOI
            RollingBufferResetAtEOICheck.Visible = m_GuiCmd.DeviceInfos.checkFirmware("B31+")

            NumOfSubIntervals.Enabled = (m_dsSubIntTable.DefaultView.Count > 1)

            m_PeriodLength = row.PeriodLength
            m_NumberOfSubintervals = row.NumberOfSubintervals
            m_SubIntervalLength = row.SubIntervalLength

            PanelPeriodTrigger.Visible = m_GuiCmd.DeviceInfos.has2ndLoadProfile
            rbCaptureLP1.Checked = (row.EOFPeriodTrigger = GuiCmdIntegrationPeriodDataSet.LoadProfiles.LoadProfile_1stOrder)
            rbCaptureLP2.Checked = Not (row.EOFPeriodTrigger = GuiCmdIntegrationPeriodDataSet.LoadProfiles.LoadProfile_1stOrder)
        Catch ex As Exception
            Throw
        Finally
            m_IgnoreUpdate = False
        End Try
        UpdateView()
    End Sub
    ''' <summary>
    ''' Writes the controls back into row 0. If no period or subinterval count is selected, the row
    ''' keeps its previous values; detent time is not written for Diafire devices.
    ''' </summary>
    Public Sub GetData(ByRef dsData As GuiCmdIntegrationPeriodDataSet)
        With dsData.IntegrationPeriodTable()
            Dim curr_row As GuiCmdIntegrationPeriodDataSet.IntegrationPeriodTableRow = .Item(0)
            curr_row.HasSlidingDemand = SlidingCheck.Checked
            If Not IsNothing(PeriodLength.SelectedValue) Then
                curr_row.PeriodLength = PeriodLength.SelectedValue
            End If

            If Not IsNothing(NumOfSubIntervals.SelectedValue) Then
                curr_row.NumberOfSubintervals = NumOfSubIntervals.SelectedValue
            End If

            curr_row.HasDetentTime = m_HasDetentTime
            curr_row.HasDemand = m_HasDemand

            If Not m_GuiCmd.DeviceInfos.isDiafireFirmware Then
                curr_row.DetentTime = DetentTime.Text
            End If
            curr_row.RestartPowerFail = PowerFailCheck.Checked
            curr_row.RestartAfterReset = CummulationCheck.Checked
            curr_row.RestartAfterRateSwitch = RateSwitchingCheck.Checked
            curr_row.RollingBufferResetAtEOI = RollingBufferResetAtEOICheck.Checked
            ' Any state other than LP1 selected is saved as the second load profile.
            curr_row.EOFPeriodTrigger = If(rbCaptureLP1.Checked, GuiCmdIntegrationPeriodDataSet.LoadProfiles.LoadProfile_1stOrder, GuiCmdIntegrationPeriodDataSet.LoadProfiles.LoadProfile_2ndOrder)
            curr_row = Nothing
        End With
    End Sub
    ''' <summary>
    ''' The panel visibility depends on flags copied in SetData, so SetData must run before the form
    ''' is shown. Setting m_IsLoaded here is what allows UpdateView to act.
    ''' </summary>
    Private Sub dlgIntegrationPeriod_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MAPDialogTitle.UpdateTitle(Me, String.Empty)

        m_DetentTimeToolTip.SetToolTip(DetentTime, "1..60 s")
        Panel_Output.Visible = m_HasDetentTime
        Panel_Restart.Visible = m_HasDemand
        pnlFontIndependentMinDialogWidth.Visible = (m_HasDemand OrElse Panel_SubInterval.Visible)

        m_IsLoaded = True
        UpdateView()
        CenterToParent()
    End Sub

    ''' <summary>
    ''' Looks up the detent time for the selected period. If nothing is selected or the period has
    ''' no entry, it falls back to "36", the entry for period 60.
    ''' </summary>
    Private Function GetLinkedDetentTime() As String
        Dim linkedDetentTime As String = "36"

        If Not IsNothing(PeriodLength.SelectedValue) Then
            Dim key As String = PeriodLength.SelectedValue.ToString
            If (m_DetentTimesCol.Contains(key)) Then
                linkedDetentTime = m_DetentTimesCol(key).ToString
            End If
        End If

        Return linkedDetentTime
    End Function

    ''' <summary>
    ''' Collection.Add takes the item first and the key second, so Add("6", "10") maps period 10 to
    ''' detent time 6. Every entry equals the formula used in DetentTime_TextChanged.
    ''' </summary>
    Private Sub InitDetentTimeCollection()
        m_DetentTimesCol.Clear()

        m_DetentTimesCol.Add("1", "1")
        m_DetentTimesCol.Add("2", "2")
        m_DetentTimesCol.Add("2", "3")
        m_DetentTimesCol.Add("3", "5")
        m_DetentTimesCol.Add("6", "10")
        m_DetentTimesCol.Add("9", "15")
        m_DetentTimesCol.Add("12", "20")
        m_DetentTimesCol.Add("18", "30")
        m_DetentTimesCol.Add("36", "60")
    End Sub

    ''' <summary>
    ''' If the period or subinterval settings changed on a device with a load profile, the user must
    ''' confirm. Cancel sets DialogResult to None so the dialog stays open.
    ''' </summary>
    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        If IsShowWarning() Then
            Dim result As DialogResult = _
            MessageBox.Show(Me, MessageCenter.GetMessage("IDS_WARNING_INTERATION_PERIOD"), Text, MessageBoxButtons.OKCancel, MessageBoxIcon.Warning)

            If result = Windows.Forms.DialogResult.OK Then
                Me.DialogResult = Windows.Forms.DialogResult.OK
            Else
                Me.DialogResult = Windows.Forms.DialogResult.None
            End If
        Else
            Me.DialogResult = Windows.Forms.DialogResult.OK
        End If

    End Sub
    ''' <summary>
    ''' Returns True only if the device has a first or second load profile, SetData has been called,
    ''' and the period length, subinterval count or subinterval length differs from the loaded
    ''' values. A missing selection counts as unchanged. The result is also stored as
    ''' DoResetLoadProfile in the dataset passed to SetData. For example, changing period 15 to 30
    ''' sets it to True.
    ''' </summary>
    Private Function IsShowWarning() As Boolean
        Dim result As Boolean = False
        If m_GuiCmd.DeviceInfos.hasLoadProfile OrElse m_GuiCmd.DeviceInfos.has2ndLoadProfile Then
            If Not IsNothing(m_TempData) Then
                Dim newPeriodLength As Integer = m_PeriodLength
                Dim newNumberOfSubintervals As Integer = m_NumberOfSubintervals
                Dim newSubIntervalLength As Integer = m_SubIntervalLength
                If Not IsNothing(PeriodLength.SelectedValue) Then
                    newPeriodLength = CInt(PeriodLength.SelectedValue)
                End If
                If Not IsNothing(NumOfSubIntervals.SelectedValue) Then
                    newNumberOfSubintervals = CInt(NumOfSubIntervals.SelectedValue)
                End If
                If Not IsNothing(NumOfSubIntervals.SelectedItem) Then
                    newSubIntervalLength = CInt(CType(NumOfSubIntervals.SelectedItem, DataRowView).Row.Item("SubIntLengthNum"))
                End If
                With DirectCast(m_TempData.IntegrationPeriodTable(0), GuiCmdIntegrationPeriodDataSet.IntegrationPeriodTableRow)
                    .DoResetLoadProfile = (m_PeriodLength <> newPeriodLength OrElse m_NumberOfSubintervals <> newNumberOfSubintervals OrElse m_SubIntervalLength <> newSubIntervalLength)
                    result = .DoResetLoadProfile
                End With
            End If
        End If


        Return result
    End Function
#End Region
End Class
