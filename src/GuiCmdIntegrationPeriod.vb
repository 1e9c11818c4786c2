' Moves integration-period settings between the device's key/value list and a one-row dataset
' shown in dlgIntegrationPeriod. SetDlgData reads the keys (integration period and capture periods
' in seconds, number of subintervals, restart flags, detent time, capture-object sizes), turns
' them into minute values and flags in the row, and hands the row to the dialog. GetDlgData takes
' the edited row back and converts minutes to seconds. It picks first or second load profile keys
' by the end-of-period trigger, recomputes the maximum number of profile entries, and updates
' filter coefficients, AsaAsw and the external synch period. SetDlgData must run first, because it
' fills the capture-object fields, the subinterval and detent flags and the filter collections
' that GetDlgData relies on.
Option Strict On
Option Explicit On

Imports NORLANIA.General.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Common


Public Class GuiCmdIntegrationPeriod
  Inherits GuiCmdKeyValueReadWriteBase


#Region " ** Enums ** "

  ''' <summary>
  ''' Selects which load profile a setting applies to. IntegrationPeriodTrigger only ever yields
  ''' Trigger_LP1 or Trigger_LP2; none is returned only by InstantaneousValuesCapturedIn when no
  ''' firmware branch recognises the stored value.
  ''' </summary>
  Public Enum IntegrationPeriodTriggerTypes
    none
    Trigger_LP1      ' Default
    Trigger_LP2
  End Enum

#End Region


#Region " ** Constants ** "

  Private Const csNUM_OF_SUB_INTERVAL As String = "NumberOfSubintervals"
  Private Const csINTEGRATION_PERIOD As String = "IntegrationPeriod"
  Private Const csCAPTURE_PERIOD As String = "CapturePeriod"
  Private Const csCAPTURE_PERIOD2 As String = "CapturePeriod2"
  Private Const csNUM_OF_ENTRIES As String = "NumberOfEntries"
  Private Const csNUM_OF_ENTRIES2 As String = "NumberOfEntries2"
  Private Const csRPA_RESET As String = "RPA_Reset"
  Private Const csRPA_POWER_FAIL As String = "RPA_PowerFail"
  Private Const csRPA_RATE_SWITCH As String = "RPA_RateSwitch"
  Private Const csROLLING_BUFFER_RESET_AT_EOI As String = "RollingBufferResetAtEOI"  ' B31+ only
  Private Const csDETENT_TIME As String = "DetentTime"
  Private Const csNUM_OF_ENTRIES_AUTO As String = "NumberOfEntriesAutoScroll"
  Private Const csNUM_OF_ENTRIES_AUTO2 As String = "NumberOfEntriesAutoScroll2"
  Private Const csNUM_OF_ENTRIES_MANUAL As String = "NumberOfEntriesManual"
  Private Const csNUM_OF_ENTRIES_MANUAL2 As String = "NumberOfEntriesManual2"
  Private Const csNUM_OF_ENTRIES_SERVICE As String = "NumberOfEntriesService"
  Private Const csNUM_OF_ENTRIES_SERVICE2 As String = "NumberOfEntriesService2"
  Private Const csNUM_OF_ENTRIES_READOUT As String = "NumberOfEntriesReadout"
  Private Const csNUM_OF_ENTRIES_READOUT2 As String = "NumberOfEntriesReadout2"
  Private Const csFILTER_COEFF As String = "FilterCoeff"

  Private Const csEOF_PERIOD_TRIGGER As String = "EOFPeriodTrigger"
  Private Const csAVG_TIME_BASE As String = "AveragingTimeBase"   ' H03+ 
  Private Const csASA_ASW_STR85 As String = "AsaAsw_Str85"   ' P50+ 

  Private Const csEXT_SYNCH_PERIOD As String = "ExternalSynchPeriod" ' H03+

#End Region


#Region " ** Members ** "

  Private m_Dlg As dlgIntegrationPeriod = Nothing
  Private m_dsIntegrationPeriod As New GuiCmdIntegrationPeriodDataSet

  ''' <summary>
  ''' Capture-object figures cached by SetCaptureObjMembers and consumed by CalculateMaxEntries:
  ''' buffer size, size of one entry, and the MaxMaxEntries and MaxMaxDays limits.
  ''' </summary>
  Private m_iCapObjSize As Long = 0
  Private m_EntrySize As Long = 0
  Private m_iCapObjDayOf As Long = 0
  Private m_iCapObjMMEntries As Long = 0
  Private m_iCapObjMMDays As Long = 0
  Private m_iCapObjElSize As Long = 0
  ''' <summary>
  ''' True when the device captures per subinterval rather than per full period. It is set in
  ''' SetDlgData and read in GetDlgData to pick the capture period written back.
  ''' </summary>
  Private m_bSubinterval As Boolean = False
  ''' <summary>
  ''' Records whether the key list held DetentTime when SetDlgData ran, so GetDlgData writes
  ''' DetentTime only for devices that have it.
  ''' </summary>
  Private m_bHasDetentTime As Boolean = False
  ''' <summary>
  ''' Keys of every FilterCoeff* entry in the key list; UpdateDiagnosticFilterCoeff writes the same
  ''' value into each.
  ''' </summary>
  Private m_DiagnosticFilterCoeffCol As Collection = Nothing
  ''' <summary>
  ''' Translation table that maps a period length in minutes, as text, to a hex filter coefficient.
  ''' </summary>
  Private m_FilterCoeffValueCol As Collection = Nothing

#End Region


  Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As GuiCmdBase.CommandTypes)
    MyBase.New(aMainFrame, aCommandName, aCommandType)

    Tracer.Name = Me.GetType.Name

    ' GetDlgData and SetDlgData work through m_Dlg, not through their dlg parameter, so this
    ' instance and the one CreateDlg makes are the only dialogs that are used.
    m_Dlg = New dlgIntegrationPeriod(Me)


    ' init dataset
    m_dsIntegrationPeriod.Tables.Add("IntegrationPeriodTable")
    ' This single row is the one IntegrationPeriodTableRow returns; every read and write in the
    ' class goes through row 0.
    m_dsIntegrationPeriod.IntegrationPeriodTable.Rows.Add(m_dsIntegrationPeriod.IntegrationPeriodTable.NewRow)
  End Sub


  Protected Overrides Function CreateDlg(ByRef CmdDataSet As DataSet) As Form
    ' Each call replaces m_Dlg, so later GetDlgData and SetDlgData calls talk to the dialog
    ' created last.
    Me.Dlg = New dlgIntegrationPeriod(Me)
    Return Me.Dlg
  End Function


  Private Property Dlg() As dlgIntegrationPeriod
    Get
      Return m_Dlg
    End Get
    Set(ByVal Value As dlgIntegrationPeriod)
      m_Dlg = Value
    End Set
  End Property


  Private ReadOnly Property IntegrationPeriodTableRow() As GuiCmdIntegrationPeriodDataSet.IntegrationPeriodTableRow
    Get
      Return m_dsIntegrationPeriod.IntegrationPeriodTable(0)
    End Get
  End Property


  ''' <summary>
  ''' Writes the dialog's values back into the key list. It returns False on any exception, but keys
  ''' already set before the failure keep their new values.
  ''' </summary>
  Protected Overrides Function GetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean
    Try

      ' ----- get settings
      m_Dlg.GetData(m_dsIntegrationPeriod)

      ' Written only where the dialog shows them. The trigger must be set before
      ' IntegrationPeriodTrigger is read below; the dataset's 0/1 is the device's "1"/"2".
      If DeviceInfos.checkFirmware("B31+") Then
        SetBoolVal(csROLLING_BUFFER_RESET_AT_EOI, IntegrationPeriodTableRow.RollingBufferResetAtEOI)
      End If
      If DeviceInfos.has2ndLoadProfile() Then
        SetValue(csEOF_PERIOD_TRIGGER, CStr(IntegrationPeriodTableRow.EOFPeriodTrigger + 1))
      End If

      ' ----- derived values
      Dim periodLengthS As Long = IntegrationPeriodTableRow.PeriodLength
      Dim numOfSubIntervals As Long = IntegrationPeriodTableRow.NumberOfSubintervals

      ' Without sliding demand the divisor is forced to 1, so a 15-minute period writes
      ' IntegrationPeriod 900 rather than a subinterval length.
      If (Not IntegrationPeriodTableRow.HasSlidingDemand) AndAlso _
             (1 <> numOfSubIntervals) Then

        ' the input may have disabled the sub interval(s), but this is just a "relict" from the output
        ' device it must be set to 1 in the input anyway

        numOfSubIntervals = 1
      End If

      Select Case IntegrationPeriodTrigger
        Case IntegrationPeriodTriggerTypes.Trigger_LP2

          If (m_bSubinterval) AndAlso (IntegrationPeriodTableRow.CaptureSubIntervals) Then
            SetValue(csCAPTURE_PERIOD2, CStr((periodLengthS / numOfSubIntervals) * 60))
          Else
            SetValue(csCAPTURE_PERIOD2, CStr(periodLengthS * 60))
          End If

        Case Else
          ' With the first profile as trigger, a capture period is written only when the device
          ' has a load profile at all.
          If DeviceInfos.hasLoadProfile() Then

            If (m_bSubinterval) AndAlso (IntegrationPeriodTableRow.CaptureSubIntervals) Then
              SetValue(csCAPTURE_PERIOD, CStr((periodLengthS / numOfSubIntervals) * 60))
            Else
              SetValue(csCAPTURE_PERIOD, CStr(periodLengthS * 60))
            End If

          End If
      End Select

      ' The integration period key holds the subinterval length, while the full period is its
      ' product with NumberOfSubintervals. SetDlgData uses that product, so both keys must stay
      ' consistent.
      SetValue(csINTEGRATION_PERIOD, CStr((periodLengthS / numOfSubIntervals) * 60))
      SetValue(csNUM_OF_SUB_INTERVAL, CStr(numOfSubIntervals))
      SetBoolVal(csRPA_RESET, IntegrationPeriodTableRow.RestartAfterReset)
      SetBoolVal(csRPA_POWER_FAIL, IntegrationPeriodTableRow.RestartPowerFail)

      ' T-818 RestartAfterRateSwitch for Dipper
      If DeviceInfos.isDiafireFirmware() Then
        ' On this firmware the rate-switch restart is always written as off, whatever the dialog
        ' shows.
        SetValue(csRPA_RATE_SWITCH, "0")
      Else
        SetBoolVal(csRPA_RATE_SWITCH, IntegrationPeriodTableRow.RestartAfterRateSwitch)
      End If

      If m_bHasDetentTime Then
        SetValue(csDETENT_TIME, IntegrationPeriodTableRow.DetentTime.ToString)
      End If


      Dim sEntries As String = String.Empty
      If (DeviceInfos.hasLoadProfile()) OrElse (DeviceInfos.has2ndLoadProfile()) Then

        ' This depends on the capture period written just above, because CalculateMaxEntries reads
        ' it back from the key list. It also needs the capture-object fields filled by SetDlgData.
        sEntries = CalculateMaxEntries().ToString()

        Select Case IntegrationPeriodTrigger

          Case IntegrationPeriodTriggerTypes.Trigger_LP2
            SetValue(csNUM_OF_ENTRIES2, sEntries)

          Case Else
            SetValue(csNUM_OF_ENTRIES, sEntries)

        End Select

        '------------------------------------------------------------
        ' NumberOfEntries... 
        ' - should always calculated as "NumberOfEntries"
        '   and than set to the related ALS "NumberOfEntries...", 
        ' - description (strings.dvc):
        '      Note1: FAX01 and DF H01: max. value of this parameter = max. non-rolling NumberOfEntries
        '      Note2: H01 NumberOfEntriesAutoScroll must be > 3
        '------------------------------------------------------------

        Select Case IntegrationPeriodTrigger

          ' One computed count is written to every entries key of the chosen profile. For the
          ' first profile the auto-scroll key is written only on H03+ firmware.
          Case IntegrationPeriodTriggerTypes.Trigger_LP2
            SetValue(csNUM_OF_ENTRIES_AUTO2, sEntries)
            SetValue(csNUM_OF_ENTRIES_MANUAL2, sEntries)
            SetValue(csNUM_OF_ENTRIES_SERVICE2, sEntries)
            SetValue(csNUM_OF_ENTRIES_READOUT2, sEntries)
          Case Else
            If (DeviceInfos.checkFirmware("H03+")) Then
              SetValue(csNUM_OF_ENTRIES_AUTO, sEntries)
            End If

            SetValue(csNUM_OF_ENTRIES_MANUAL, sEntries)
            SetValue(csNUM_OF_ENTRIES_SERVICE, sEntries)
            SetValue(csNUM_OF_ENTRIES_READOUT, sEntries)

        End Select


      End If

      ' These three updates read the row just taken from the dialog, so they must stay after
      ' m_Dlg.GetData.
      UpdateDiagnosticFilterCoeff()

      UpdateAsaAsw()

      UpdateExternalSynchPeriod()

      Return True
    Catch ex As Exception
      Tracer.Trace("GetDlgData: " & ex.Message)

      Return False
    End Try
  End Function


  ''' <summary>
  ''' True when the filter coefficient and AsaAsw may be updated. Devices without a second load
  ''' profile always qualify. Otherwise the trigger profile must equal the profile named by
  ''' InstantaneousValuesCapturedIn, so a result of none yields False.
  ''' </summary>
  Public Function IsAveragingTimeBaseForFilterCoeff() As Boolean
    Dim bRet As Boolean = True

    If DeviceInfos.has2ndLoadProfile Then
      Select Case IntegrationPeriodTrigger
        Case IntegrationPeriodTriggerTypes.Trigger_LP2
          bRet = (IntegrationPeriodTriggerTypes.Trigger_LP2 = InstantaneousValuesCapturedIn)
        Case IntegrationPeriodTriggerTypes.Trigger_LP1
          bRet = (IntegrationPeriodTriggerTypes.Trigger_LP1 = InstantaneousValuesCapturedIn)
      End Select
    End If

    Return bRet
  End Function


  ''' <summary>
  ''' Without a second load profile the result is always Trigger_LP1. With one, "2" maps to
  ''' Trigger_LP2, and "1", an empty value or any other value maps to Trigger_LP1.
  ''' </summary>
  Private ReadOnly Property IntegrationPeriodTrigger() As IntegrationPeriodTriggerTypes
    Get
      Dim ret As IntegrationPeriodTriggerTypes = IntegrationPeriodTriggerTypes.Trigger_LP1
      If DeviceInfos.has2ndLoadProfile() Then
        '' "1" .. LP 1
        '' "2" .. LP 2
        Dim EoPTrigger As String = GetValue(GuiCmdCapturePeriods.csEOF_PERIOD_TRIGGER)

        Select Case EoPTrigger
          Case "1"
            ret = IntegrationPeriodTriggerTypes.Trigger_LP1
          Case "2"
            ret = IntegrationPeriodTriggerTypes.Trigger_LP2
        End Select

        Return ret
      End If

      Return ret
    End Get
  End Property


  ''' <summary>
  ''' The firmware checks are tried in the order written, and the first one that matches alone
  ''' decides how AveragingTimeBase or AsaAsw is read. Any value not listed leaves the result as
  ''' none.
  ''' </summary>
  Public ReadOnly Property InstantaneousValuesCapturedIn() As IntegrationPeriodTriggerTypes
    Get
      Dim ret As IntegrationPeriodTriggerTypes = IntegrationPeriodTriggerTypes.none

      If (DeviceInfos.checkFirmware("H03+")) Then

        '' FoxH03 & PlasmaH03
        ''------------------------------------ 
        '' AveragingTimeBase, 1 byte
        ''
        '' "" .. disabled (LCD tag is disabled) - Default
        '' "0" .. LP 1
        '' "1" .. LP 2
        '' "2" .. LP 3      'not active
        '' "3" .. LP 4      'not active
        Dim averagingTimeBase As String = GetValue(csAVG_TIME_BASE)

        Select Case averagingTimeBase
          Case "1"  'LP 2
            ret = IntegrationPeriodTriggerTypes.Trigger_LP2
          Case "0"   'LP 1
            ret = IntegrationPeriodTriggerTypes.Trigger_LP1
        End Select

      ElseIf (DeviceInfos.checkFirmware("B31+")) Then

        '---------------------------------------------------------------------------------------
        ' FaxB31
        '---------------------------------------------------------------------------------------
        ' TimeBase, 1 byte, ID = F7 | 98 (Integration1/2), default = 1
        '• 0: 1 Minute
        '• 1: Not used
        '• 2: Trigger LP 2
        '• 3 - FF: Not used
        '---------------------------------------------------------------------------------------
        Dim timeBase As String = GetValue(csAVG_TIME_BASE)

        Select Case timeBase
          Case "2"  'Trigger LP 2
            ret = IntegrationPeriodTriggerTypes.Trigger_LP2
          Case "1"   'Trigger LP 1
            ret = IntegrationPeriodTriggerTypes.Trigger_LP1
        End Select


      ElseIf (DeviceInfos.checkFirmware("P50+") OrElse DeviceInfos.checkFirmware("P06+")) Then

        '' Plasma, Foxing P50/P53+ AND Foxing P06/P07+ = 
        ''----------------------------------------------
        '' Str85 (both) & additional Str385 (P06/P07+)
        ''
        '' derived from AsaAsw bit 4.0 
        '' synchronise instantaneous and averaging quantities
        '' "0" .. LP 1
        '' "1" .. LP 2
        '' "2" .. LP 3
        '' "3" .. LP 4

        If KeyValueList.Contains(csASA_ASW_STR85) Then

          Dim strVal As String = GetValue(csASA_ASW_STR85)

          If (Not String.IsNullOrEmpty(strVal)) Then
            Select Case StringNumberConversionUtility.GetIntFromHEXString(strVal, 1, 1)
              Case 0  'LP 1
                ret = IntegrationPeriodTriggerTypes.Trigger_LP1
              Case 1  'LP 2
                ret = IntegrationPeriodTriggerTypes.Trigger_LP2
            End Select
          End If

        End If

      End If

      Return ret

    End Get
  End Property


  ''' <summary>
  ''' The base call fills the key list first. The row is only filled when that succeeds, and an
  ''' exception after it is traced but still returns the base result.
  ''' </summary>
  Protected Overrides Function SetDlgData(ByRef dlg As Form, ByRef CmdDataSet As DataSet) As Boolean
    Dim isOK As Boolean = MyBase.SetDlgData(dlg, CmdDataSet)

    If isOK Then

      Tracer.Trace("SetDlgData")

      Try

        ' ----- Number of Subintervals
        Dim detentTime As Integer = 0
        Dim numOfSubIntervals As Integer = CInt(GetValue(csNUM_OF_SUB_INTERVAL))
        Dim intervalLength As Integer = CInt(GetValue(csINTEGRATION_PERIOD))
        ' The full period length in seconds is the subinterval length times the count. For
        ' example, IntegrationPeriod "300" with 3 subintervals gives 900.
        Dim periodLength2 As Integer = intervalLength * numOfSubIntervals
        Dim periodLength As Integer = 0

        ' ----- Capture Period
        If DeviceInfos.hasLoadProfile Then
          SetCaptureObjMembers()

          Select Case IntegrationPeriodTrigger

            Case IntegrationPeriodTriggerTypes.Trigger_LP2
              ' An empty capture period falls back to the full period, which then makes
              ' m_bSubinterval False below.
              If String.IsNullOrEmpty(GetValue(csCAPTURE_PERIOD2)) Then 'Sliding Demand == False
                periodLength = periodLength2
              Else 'Sliding Demand == True
                periodLength = CInt(GetValue(csCAPTURE_PERIOD2))
              End If

            Case Else
              If String.IsNullOrEmpty(GetValue(csCAPTURE_PERIOD)) Then 'Sliding Demand == False
                periodLength = periodLength2
              Else 'Sliding Demand == True 
                periodLength = CInt(GetValue(csCAPTURE_PERIOD))
              End If

          End Select

        Else
          periodLength = periodLength2
        End If

        If DeviceInfos.isDiafireFirmware() Then

          ' For this firmware, subinterval capture is inferred only from the count: any value
          ' above 1 sets it.
          m_bSubinterval = (1 < numOfSubIntervals)

        Else

          ' Other firmware captures per subinterval whenever the capture period differs from the
          ' full period. For example, capture 300 against a full period of 900 gives True, and
          ' capture 900 gives False.
          If periodLength = periodLength2 Then
            m_bSubinterval = False
          Else
            m_bSubinterval = True
          End If

        End If

        If ContainsValue(csDETENT_TIME) Then
          detentTime = CInt(GetValue(csDETENT_TIME))
          m_bHasDetentTime = True
        Else
          m_bHasDetentTime = False
        End If

        ' Both filter collections must be rebuilt here because UpdateDiagnosticFilterCoeff, called
        ' from GetDlgData, uses them without creating them.
        InitDiagnosticFilterCoeffCollection()
        InitFilterCoeffValueCollection()


        With IntegrationPeriodTableRow
          .HasSlidingDemand = Not (1 = numOfSubIntervals)
          ' Conversion to minutes uses CInt, which rounds halves to even. For example, 150 s gives
          ' 2, not 3. With capture 900, IntegrationPeriod 300 and 3 subintervals, the row gets
          ' PeriodLength 15 and SubIntervalLength 5.
          .PeriodLength = CInt(periodLength / 60)
          .NumberOfSubintervals = numOfSubIntervals
          .SubIntervalLength = CInt(intervalLength / 60)
          .HasDetentTime = m_bHasDetentTime
          .DetentTime = detentTime

          ' Flags are true only for the exact text "1", matching what SetBoolVal writes; any other
          ' stored value reads as False.
          .RestartPowerFail = ("1" = GetValue(csRPA_POWER_FAIL))
          .RestartAfterReset = ("1" = GetValue(csRPA_RESET))
          .RestartAfterRateSwitch = ("1" = GetValue(csRPA_RATE_SWITCH))

          If DeviceInfos.checkFirmware("B31+") Then
            .RollingBufferResetAtEOI = ("1" = GetValue(csROLLING_BUFFER_RESET_AT_EOI))
          Else
            .RollingBufferResetAtEOI = False
          End If

          .HasDemand = DeviceInfos.hasDemand()

          '------------------------ WORA, bug #1136 Foxing + H01 = 2*(int) & Plasma = 1*(float)
          .CaptureSubIntervals = (periodLength = periodLength2 / numOfSubIntervals) AndAlso (1 < numOfSubIntervals)

          'EOF Period Select
          Select Case IntegrationPeriodTrigger
            Case IntegrationPeriodTriggerTypes.Trigger_LP2
              ' Stored 0-based; GetDlgData adds 1 to produce the device's "1" or "2".
              .EOFPeriodTrigger = 1
            Case IntegrationPeriodTriggerTypes.Trigger_LP1
              .EOFPeriodTrigger = 0
            Case Else
              .EOFPeriodTrigger = 0
          End Select

          Tracer.Trace("DataSet.HasSlidingDemand:       " & .HasSlidingDemand.ToString)
          Tracer.Trace("DataSet.PeriodLength:           " & .PeriodLength.ToString)
          Tracer.Trace("DataSet.NumberOfSubintervals:   " & .NumberOfSubintervals.ToString)
          Tracer.Trace("DataSet.SubIntervalLength:      " & .SubIntervalLength.ToString)
          Tracer.Trace("DataSet.CaptureSubIntervals:    " & .CaptureSubIntervals.ToString)
          Tracer.Trace("DataSet.HasDetentTime:          " & .HasDetentTime.ToString)
          Tracer.Trace("DataSet.DetentTime:             " & .DetentTime.ToString)
          Tracer.Trace("DataSet.RestartPowerFail:       " & .RestartPowerFail.ToString)
          Tracer.Trace("DataSet.RestartAfterReset:      " & .RestartAfterReset.ToString)
          Tracer.Trace("DataSet.RestartAfterRateSwitch: " & .RestartAfterRateSwitch.ToString)
          Tracer.Trace("DataSet.EOFPeriodTrigger:       " & .EOFPeriodTrigger.ToString)
          Tracer.Trace("DataSet.HasDemand:              " & .HasDemand.ToString)

        End With

        ' The row is marked unchanged before display, so later edits made in the dialog stand out
        ' as changes against these loaded values.
        m_dsIntegrationPeriod.AcceptChanges()

        m_Dlg.SetData(m_dsIntegrationPeriod)
      Catch ex As Exception
        Tracer.Trace("ERROR: SetDlgData:  " & ex.ToString)
      End Try

    End If

    Return isOK
  End Function


  ''' <summary>
  ''' Stores booleans as "1" or "0", the form SetDlgData compares against when reading flags back.
  ''' </summary>
  Private Sub SetBoolVal(ByVal aValueName As String, ByVal aValue As Boolean)
    If aValue Then
      SetValue(aValueName, "1")
    Else
      SetValue(aValueName, "0")
    End If
  End Sub


  ''' <summary>
  ''' Caches the capture-object size, day offset, entry limits and entry size used by
  ''' CalculateMaxEntries. Any conversion failure is traced and returns False, leaving fields not
  ''' yet assigned at their previous values.
  ''' </summary>
  Private Function SetCaptureObjMembers() As Boolean
    Try
      'Size                DWORD Format(0, the size of the capture object in byte when (octet-) aligned, or in pages according to the page format.
      'CaptureObjects    String    0   Capture objects are described by the SetCaptureObjects function
      Dim objSize As String = GetValue("Size")
      'DayOffset         DWORD Format(0 must be set greater than 0 for BEH
      Dim objOffset As String = GetValue("DayOffset")
      'MaxMaxEntries DWORD   0   Maximal number of entries device reserve for this capture object due to software mode limits
      Dim maxMaxEntries As String = GetValue("MaxMaxEntries")
      'MaxMaxDays        DWORD   0   Maximal number of days device reserve for this capture object due to software mode limits
      Dim maxMaxDays As String = GetValue("MaxMaxDays")
      'CaptureObjects    String    0   Capture objects are described by the SetCaptureObjects function
      Dim captObjects As String = GetValue("CaptureObjects") 'ID'S
      Dim numOfEntries As Long = CLng(GetValue(csNUM_OF_ENTRIES))

      Select Case IntegrationPeriodTrigger
        Case IntegrationPeriodTriggerTypes.Trigger_LP2
          numOfEntries = CLng(GetValue(csNUM_OF_ENTRIES2))
          captObjects = GetValue("CaptureObjects2")
        Case Else
          captObjects = GetValue("CaptureObjects")
          numOfEntries = CLng(GetValue(csNUM_OF_ENTRIES))
      End Select


      ' In page format the byte size is derived rather than read. It is LPEndAddress minus
      ' BufferStartAddress when an end address exists. Otherwise it is (PagesTotal -
      ' PagesSizeOffset) * PagesSize - BufferStartAddress, for example (64 - 4) * 256 - 1024 =
      ' 14336.
      If objSize = "Pages" Then
        Dim iPagesTotal As Long = CLng(GetValue("PagesTotal"))
        Dim iPagesSize As Long = CLng(GetValue("PagesSize"))
        Dim iPagesSizeOffset As Long = CLng(GetValue("PagesSizeOffset"))
        Dim iBufferStartAddress As Long = CLng(GetValue("BufferStartAddress"))
        Dim iLPEndAddress As Long
        If GetValue("LPEndAddress") <> String.Empty Then
          iLPEndAddress = CLng(GetValue("LPEndAddress"))
          m_iCapObjSize = iLPEndAddress - iBufferStartAddress
        Else
          m_iCapObjSize = (iPagesTotal - iPagesSizeOffset) * iPagesSize - iBufferStartAddress
        End If
      Else
        m_iCapObjSize = StringNumberConversionUtility.Str2Long(objSize)
      End If
      m_iCapObjDayOf = StringNumberConversionUtility.Str2Long(objOffset)
      m_iCapObjMMEntries = StringNumberConversionUtility.Str2Long(maxMaxEntries)
      m_iCapObjMMDays = StringNumberConversionUtility.Str2Long(maxMaxDays)
      'Sales Requirement: Fox P50+ and H03+ use the historic format
      If DeviceInfos.isDiafireFirmware() OrElse DeviceInfos.isFoxFamily() OrElse DeviceInfos.checkFirmware("B20+") Then
        m_EntrySize = StringNumberConversionUtility.Str2Long(captObjects)
      Else
        m_EntrySize = StringNumberConversionUtility.Str2Long(captObjects) + 1
      End If
      Return True
    Catch ex As Exception
      Tracer.Trace("SetCaptureObjMembers: " & ex.Message)
      Return False
    End Try
  End Function


  ''' <summary>
  ''' Gives the largest entry count that fills whole days. Entries are first limited by buffer space
  ''' and MaxMaxEntries, then rounded down to complete days capped at MaxMaxDays. For example, size
  ''' 14336 and entry size 8 give 1792 entries; a 900 s capture period gives 86400 \ 900 + 1 = 97
  ''' per day; 1792 \ 97 = 18 days, so the result is 97 * 18 = 1746.
  ''' </summary>
  Private Function CalculateMaxEntries() As Long
    Dim iMaxEntries As Long = (m_iCapObjSize \ m_EntrySize)
    If iMaxEntries > m_iCapObjMMEntries Then
      iMaxEntries = m_iCapObjMMEntries
    End If

    Dim iSeconds As Long = 0
    ' IntegrationPeriodTrigger never returns none, so one of these cases always sets the capture
    ' period. A capture period of 0 makes the integer division below throw.
    Select Case IntegrationPeriodTrigger
      Case IntegrationPeriodTriggerTypes.Trigger_LP1
        iSeconds = StringNumberConversionUtility.Str2Long(GetValue(GuiCmdCapturePeriods.csCAPTURE_PERIOD))
      Case IntegrationPeriodTriggerTypes.Trigger_LP2
        iSeconds = StringNumberConversionUtility.Str2Long(GetValue(GuiCmdCapturePeriods.csCAPTURE_PERIOD2))
    End Select

    Dim numOfSubIntervals As Long = CLng(GetValue(csNUM_OF_SUB_INTERVAL))
    Dim iEntriesPerDay As Long = ((24 * 60 * 60) \ iSeconds) + 1
    Dim iMaxDays As Long = iMaxEntries \ iEntriesPerDay

    If iMaxDays > m_iCapObjMMDays Then
      iMaxEntries = iEntriesPerDay * m_iCapObjMMDays
    Else
      iMaxEntries = iEntriesPerDay * iMaxDays
    End If
    Return iMaxEntries
  End Function


  Private Sub InitDiagnosticFilterCoeffCollection()
    m_DiagnosticFilterCoeffCol = New Collection

    ' LIKE with a trailing * matches every key starting with FilterCoeff, so all such keys get the
    ' same coefficient later.
    If Not IsNothing(Me.KeyValueList) Then
      Dim arrDiagnosticFilterCoeff() As NORLANIA.dMAP110.Common.CmdKeyValueDataSet.KeyValueListRow = _
           CType(KeyValueList.Select("Key LIKE 'FilterCoeff*'"), NORLANIA.dMAP110.Common.CmdKeyValueDataSet.KeyValueListRow())

      For idx As Integer = 0 To arrDiagnosticFilterCoeff.Length - 1
        m_DiagnosticFilterCoeffCol.Add(arrDiagnosticFilterCoeff(idx).Key)
      Next

    End If
  End Sub


  Private Sub InitFilterCoeffValueCollection()
    Tracer.Trace("InitFilterCoeffValueCollection", TracingDataSet.VerboseLevels.DebugInfo)
    m_FilterCoeffValueCol = New Collection

    Dim tableName As String = csFILTER_COEFF

    ' Diafire firmware reads its coefficients from a firmware-specific table; all others use the
    ' plain FilterCoeff table.
    If DeviceInfos.isDiafireFirmware Then
      If (DeviceInfos.checkFirmware("H03+")) Then
        tableName = "FilterCoeffDF_H03Plus"
      Else
        tableName = "FilterCoeffDF"
      End If
    End If

    Tracer.Trace("InitFilterCoeffValueCollection: Load Table (from Translation) " & tableName, TracingDataSet.VerboseLevels.DebugInfo)
    m_FilterCoeffValueCol = MAP110Client.objTranslation.GetKeyValuesCollection(tableName)
  End Sub


  Private Sub UpdateDiagnosticFilterCoeff()
    ' Relies on both collections built in SetDlgData. Without FilterCoeff keys in the device list
    ' nothing is written.
    If (IsAveragingTimeBaseForFilterCoeff() AndAlso (0 < m_DiagnosticFilterCoeffCol.Count)) Then
      Dim strPeriod As String = IntegrationPeriodTableRow.PeriodLength.ToString()

      If (IntegrationPeriodTableRow.CaptureSubIntervals) Then
        ' The "/" operator gives a Double, so 15 / 3 produces "5", but 10 / 4 produces "2.5",
        ' which matches only if the table has that exact key.
        strPeriod = (IntegrationPeriodTableRow.PeriodLength / IntegrationPeriodTableRow.NumberOfSubintervals).ToString()
      End If

      If m_FilterCoeffValueCol.Contains(strPeriod) Then
        Dim KeyValueItem As KeyValueItem = CType(m_FilterCoeffValueCol.Item(strPeriod), KeyValueItem)


        Dim strFilterCoeffValue As String
        If Not IsNothing(KeyValueItem) Then
          ' Hex table values are parsed by swapping 0x for the VB &H prefix and then written as
          ' decimal text. For example, "0x1A" becomes "26".
          strFilterCoeffValue = CStr(CInt(KeyValueItem.Value.Replace("0x", "&H")))

          For Each FilterCoeffKey As String In m_DiagnosticFilterCoeffCol
            SetValue(FilterCoeffKey, strFilterCoeffValue)
          Next

        End If
      End If
    End If
  End Sub


  ''' <summary>
  ''' Writes the interval length in minutes into the AsaAsw string. It uses the subinterval length
  ''' when subintervals are captured, rounded by CInt, and otherwise the full period length.
  ''' </summary>
  Private Sub UpdateAsaAsw()
    If (IsAveragingTimeBaseForFilterCoeff() AndAlso (KeyValueList.Contains(csASA_ASW_STR85))) Then
      Dim strAsaAsw As String = GetValue(csASA_ASW_STR85)

      Dim intIntervalLength As Integer = IntegrationPeriodTableRow.PeriodLength
      If (IntegrationPeriodTableRow.CaptureSubIntervals) Then
        intIntervalLength = CInt(IntegrationPeriodTableRow.PeriodLength / IntegrationPeriodTableRow.NumberOfSubintervals)
      End If

      strAsaAsw = StringNumberConversionUtility.SetIntInHEXString(strAsaAsw, intIntervalLength, 2, 1)

      SetValue(csASA_ASW_STR85, strAsaAsw)
    End If
  End Sub


  ''' <summary>
  ''' A stored value of "1" is kept as it is; any other existing value is replaced by the period
  ''' length in minutes.
  ''' </summary>
  Private Sub UpdateExternalSynchPeriod()
    If (KeyValueList.Contains(csEXT_SYNCH_PERIOD)) AndAlso ("1" <> GetValue(csEXT_SYNCH_PERIOD)) Then
      SetValue(csEXT_SYNCH_PERIOD, IntegrationPeriodTableRow.PeriodLength.ToString())
    End If
  End Sub

End Class
