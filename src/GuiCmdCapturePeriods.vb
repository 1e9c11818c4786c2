' Configures the capture periods of a device's two load profiles through a dlgCapturePeriods
' dialog and derives the settings that depend on them. SetDlgData must run first: it reads the
' profile memory limits into fields and loads the filter-coefficient key list and lookup table,
' then fills the dialog. GetDlgData pulls the chosen periods back and recomputes how many entries
' fit. It writes that count to the entry-count keys of the profile chosen by
' IntegrationPeriodTrigger, then updates the diagnostic filter coefficients and the AsaAsw_Str85
' string. Firmware checks and the EOFPeriodTrigger and AveragingTimeBase values decide which keys
' and which period are used.
Imports System.Text
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common


Public Class GuiCmdCapturePeriods
    Inherits NORLANIA.dMAP110.Client.Forms.GuiCmdKeyValueReadWriteBase

    ''' <summary>
    ''' IntegrationPeriodTrigger yields only Trigger_LP1 or Trigger_LP2. The value none comes only
    ''' from InstantaneousValuesCapturedIn, when no firmware branch or value matches, and it makes
    ''' IsAveragingTimeBaseForFilterCoeff return False on two-profile devices.
    ''' </summary>
    Public Enum InterationPeriodTriggerTypes
        none
        Trigger_LP1
        Trigger_LP2
    End Enum

    ''' <summary>
    ''' Key names in the command key-value list. Wherever IntegrationPeriodTrigger picks keys,
    ''' Trigger_LP1 pairs with the keys ending in 2 (NumberOfEntries2, CapturePeriod2,
    ''' CaptureObjects2) and Trigger_LP2 pairs with the unsuffixed ones.
    ''' </summary>
    Private Const csNUM_OF_ENTRIES As String = "NumberOfEntries"
    Private Const csNUM_OF_ENTRIES2 As String = "NumberOfEntries2"
    Private Const csFILTER_COEFF As String = "FilterCoeff"
    Private Const csAVG_TIME_BASE As String = "AveragingTimeBase"
    Private Const csEOFPERIOD_TRIGGER As String = "EOFPeriodTrigger"
    Private Const csASA_ASW_STR85 As String = "AsaAsw_Str85"

    Private Const csNUM_OF_ENTRIES_AUTO As String = "NumberOfEntriesAutoScroll"
    Private Const csNUM_OF_ENTRIES_AUTO2 As String = "NumberOfEntriesAutoScroll2"
    Private Const csNUM_OF_ENTRIES_MANUAL As String = "NumberOfEntriesManual"
    Private Const csNUM_OF_ENTRIES_MANUAL2 As String = "NumberOfEntriesManual2"
    Private Const csNUM_OF_ENTRIES_SERVICE As String = "NumberOfEntriesService"
    Private Const csNUM_OF_ENTRIES_SERVICE2 As String = "NumberOfEntriesService2"
    Private Const csNUM_OF_ENTRIES_READOUT As String = "NumberOfEntriesReadout"
    Private Const csNUM_OF_ENTRIES_READOUT2 As String = "NumberOfEntriesReadout2"

    ''' <summary>
    ''' Capture periods are held as text in seconds: CalculateMaxEntries divides a day by them, and
    ''' the filter and AsaAsw updates divide them by 60 to get minutes.
    ''' </summary>
    Public Shared csCAPTURE_PERIOD As String = "CapturePeriod"
    Public Shared csCAPTURE_PERIOD2 As String = "CapturePeriod2"
    Public Shared csEOF_PERIOD_TRIGGER As String = "EOFPeriodTrigger"
    Public Shared csNUM_OF_SUB_INTERVAL As String = "NumberIntegrationPeriod"

    ''' <summary>
    ''' Set by CreateDlg; GetDlgData, SetDlgData, ExecuteCommand and GetOutputString all dereference
    ''' it.
    ''' </summary>
    Private m_Dlg As dlgCapturePeriods = Nothing
    ''' <summary>
    ''' Keys of every key-value entry whose name starts with FilterCoeff; rebuilt in SetDlgData and
    ''' each set to the same value by UpdateDiagnosticFilterCoeff.
    ''' </summary>
    Private m_DiagnosticFilterCoeffCol As Collection = Nothing
    ''' <summary>
    ''' Translation lookup keyed by the capture period in minutes as text; its values are
    ''' coefficient text that may carry a 0x hex prefix.
    ''' </summary>
    Private m_FilterCoeffValueCol As Collection = Nothing

    ''' <summary>
    ''' Filled by SetCaptureObjMembers and read by CalculateMaxEntries, where an entry size of zero
    ''' raises DivideByZeroException.
    ''' </summary>
    Private m_iCapObjSize As Long = 0                   ' Size of Capture Object Register (ProFile)
    Private m_EntrySize As Long = 0                     ' Size of a single capture object entry
    Private m_iCapObjDayOf As Long = 0                  ' Number of days alinged to beginning of day
    Private m_iCapObjMMEntries As Long = 0              ' Max number of entries (physical memory limit)
    Private m_iCapObjMMDays As Long = 0                 ' Max nmber of days avaiable for profiling
    Private m_iCapObjElSize As Long = 0

    Public Sub New(ByRef aMainFrame As dMAP110, _
                   ByVal aCommandName As String, _
                   ByVal aCommandType As NORLANIA.dMAP110.Client.Forms.GuiCmdBase.CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
        Tracer.Name = Me.GetType.Name
    End Sub

    Protected Overrides Function CreateDlg(ByRef CmdDataSet As System.Data.DataSet) As System.Windows.Forms.Form
        m_Dlg = New dlgCapturePeriods(Me, Me.DlgTitle)
        Return m_Dlg
    End Function

    Public ReadOnly Property IntegrationPeriodTrigger() As InterationPeriodTriggerTypes
        Get
            ' Defaults to Trigger_LP1. Without a second load profile the key is never read, and
            ' EOFPeriodTrigger values other than "1" or "2", including empty text, also keep LP1.
            Dim integrationTrigger As InterationPeriodTriggerTypes = InterationPeriodTriggerTypes.Trigger_LP1
            If DeviceInfos.has2ndLoadProfile Then
                Dim strVal As String = GetValue(csEOF_PERIOD_TRIGGER)
                Select Case strVal
                    Case "1" : integrationTrigger = InterationPeriodTriggerTypes.Trigger_LP1
                    Case "2" : integrationTrigger = InterationPeriodTriggerTypes.Trigger_LP2
                End Select
                Return integrationTrigger
            Else
                Return integrationTrigger
            End If
        End Get
    End Property

    Public ReadOnly Property InstantaneousValuesCapturedIn() As InterationPeriodTriggerTypes
        Get
            ' Starts as none and stays so unless a firmware check and its value match; only the
            ' first firmware check that succeeds is evaluated, so H03+ takes precedence over B31+
            ' and P50+/P06+.
            InstantaneousValuesCapturedIn = InterationPeriodTriggerTypes.none

            Dim str As String
            ' The AveragingTimeBase encoding differs per firmware: on H03+ 0 means LP1 and 1 means
            ' LP2, while on B31+ 1 means LP1 and 2 means LP2; any other value leaves none.
            If Me.DeviceInfos.checkFirmware("H03+") Then
                Dim val As String = GetValue(csAVG_TIME_BASE)
                Select Case val
                    Case "1" : InstantaneousValuesCapturedIn = InterationPeriodTriggerTypes.Trigger_LP2
                    Case "0" : InstantaneousValuesCapturedIn = InterationPeriodTriggerTypes.Trigger_LP1
                End Select
            ElseIf Me.DeviceInfos.checkFirmware("B31+") Then
                Dim val As String = GetValue(csAVG_TIME_BASE)
                Select Case val
                    Case "2" : InstantaneousValuesCapturedIn = InterationPeriodTriggerTypes.Trigger_LP2
                    Case "1" : InstantaneousValuesCapturedIn = InterationPeriodTriggerTypes.Trigger_LP1
                End Select
            ElseIf Me.DeviceInfos.checkFirmware("P50+") OrElse Me.DeviceInfos.checkFirmware("P06+") Then 'use different key and bit for asw and asa profile
                ' A missing key or empty string leaves none; otherwise the helper reads one
                ' integer from the hex string (arguments 1, 1), where 0 selects LP1, 1 selects LP2
                ' and anything else leaves none.
                If KeyValueList.Contains(csASA_ASW_STR85) Then
                    str = GetValue(csASA_ASW_STR85)

                    If Not String.IsNullOrEmpty(str) Then
                        Select Case MAP.Common.StringNumberConversionUtility.GetIntFromHEXString(str, 1, 1)
                            Case 0
                                InstantaneousValuesCapturedIn = InterationPeriodTriggerTypes.Trigger_LP1
                            Case 1
                                InstantaneousValuesCapturedIn = InterationPeriodTriggerTypes.Trigger_LP2
                        End Select
                    End If
                End If
            End If
        End Get
    End Property

    ''' <summary>
    ''' Updates coefficient for diagnostic (Filter and RS Window function)
    ''' </summary>
    ''' <param name="aCapturePeriod1">capture period 1</param>
    ''' <param name="aCapturePeriod2">capture period 2</param>
    ''' <remarks>depends on AvgTimeBase setting</remarks>
    Private Sub UpdateDiagnosticFilterCoeff(ByVal aCapturePeriod1 As String, ByVal aCapturePeriod2 As String)
        Tracer.Trace("UpdateDiagnosticFilterCoeff", NORLANIA.General.Common.TracingDataSet.VerboseLevels.Medium)

        ' Skipped on a two-profile device whose instantaneous values are captured in the same
        ' profile as the integration trigger, or in none.
        If IsAveragingTimeBaseForFilterCoeff() Then
            ' Seconds become minutes text that must match a lookup key: "900" gives "15". A period
            ' that is not a whole number of minutes, such as "90", gives "1.5" in current-culture
            ' format and matches only if the table has that key. Non-numeric text makes CInt
            ' throw.
            Dim capPeriodInMinutes As String = (CInt(aCapturePeriod1) / 60.0).ToString

            ' This choice follows InstantaneousValuesCapturedIn, not IntegrationPeriodTrigger:
            ' capture in LP2 selects the second period.
            If (InterationPeriodTriggerTypes.Trigger_LP2 = InstantaneousValuesCapturedIn) Then
                capPeriodInMinutes = (CInt(aCapturePeriod2) / 60.0).ToString
            End If

            ' A period with no table entry changes nothing and is not traced; NOT FOUND is logged
            ' only for an entry that is not a KeyValueItem.
            If m_FilterCoeffValueCol.Contains(capPeriodInMinutes) Then
                Dim kvItem As KeyValueItem = TryCast(m_FilterCoeffValueCol.Item(capPeriodInMinutes), KeyValueItem)

                If Not IsNothing(kvItem) Then
                    Dim filterCoeff As String = kvItem.Value
                    Tracer.Trace(String.Format("UpdateDiagnosticFilterCoeff: Key: {0}   Value: {1}", capPeriodInMinutes, filterCoeff), NORLANIA.General.Common.TracingDataSet.VerboseLevels.Medium)

                    ' Val reads the &H prefix as hex, so "0x1A" becomes "&H1A" and then 26, and
                    ' the keys receive the decimal text "26"; text without a prefix is read as
                    ' decimal.
                    filterCoeff = filterCoeff.Replace("0x", "&H")
                    Dim value As Integer = CInt(Val(filterCoeff)) 'convert hex to dezimal
                    filterCoeff = value.ToString

                    For Each key As String In m_DiagnosticFilterCoeffCol
                        SetValue(key, filterCoeff)
                    Next
                Else
                    Tracer.Trace(String.Format("UpdateDiagnosticFilterCoeff: Key: {0}   NOT FOUND!!!", capPeriodInMinutes), NORLANIA.General.Common.TracingDataSet.VerboseLevels.Medium)
                End If
            End If
        Else
            Tracer.Trace("UpdateDiagnosticFilterCoeff: No Update needed", NORLANIA.General.Common.TracingDataSet.VerboseLevels.Medium)
        End If
    End Sub

    Private Sub UpdateAsaAsw()
        ' Same condition as the filter update, and it also needs the AsaAsw_Str85 key to exist.
        If IsAveragingTimeBaseForFilterCoeff() AndAlso KeyValueList.Contains(csASA_ASW_STR85) Then
            Dim asaAsw85 As String = GetValue(csASA_ASW_STR85)

            Dim capturePeriod As String = GetValue(csCAPTURE_PERIOD)
            Dim capturePeriod2 As String = GetValue(csCAPTURE_PERIOD2)
            Dim capPeriodInMinutes As Integer = 0

            ' Here IntegrationPeriodTrigger chooses: LP2 uses CapturePeriod, and LP1 uses
            ' CapturePeriod2.
            Select Case IntegrationPeriodTrigger
                Case InterationPeriodTriggerTypes.Trigger_LP2
                    ' CInt rounds .5 to the nearest even integer: 900 s gives 15, 90 s (1.5) gives
                    ' 2, and 150 s (2.5) also gives 2.
                    capPeriodInMinutes = CInt(CInt(capturePeriod) / 60.0)
                Case Else
                    capPeriodInMinutes = CInt(CInt(capturePeriod2) / 60.0)
            End Select

            'determine positions fo asaAsw85
            asaAsw85 = MAP.Common.StringNumberConversionUtility.SetIntInHEXString(asaAsw85, capPeriodInMinutes, 2, 1)

            'reset values in kvl
            SetValue(csASA_ASW_STR85, asaAsw85)
        End If
    End Sub

    ''' <summary>
    ''' True only when NumberIntegrationPeriod holds a number above 1, such as "3". Empty text gives
    ''' False, and non-numeric text makes CInt throw.
    ''' </summary>
    Public Function HasSlidingDemand() As Boolean
        Dim retVar As Boolean = False

        Dim val As String = GetValue(csNUM_OF_SUB_INTERVAL)

        If (Not String.IsNullOrEmpty(val)) Then
            retVar = (CInt(val) > 1)
        End If

        Return retVar
    End Function

    Private Function SetCaptureObjMembers() As Boolean
        Dim retvar As Boolean

        Try
            ' Any conversion failure below is caught, traced and turned into False.
            Dim LogSize As String = GetValue("Size")
            Dim strDayOf As String = GetValue("DayOffset")
            Dim strMaxEntries As String = GetValue("MaxMaxEntries")
            Dim strMaxDays As String = GetValue("MaxMaxDays")

            Dim strCapObject As String = GetValue("CaptureObjects")
            Dim strNumOfEntries As Long = CLng(GetValue(csNUM_OF_ENTRIES))

            ' CLng on empty or non-numeric entry counts throws here, before any field is assigned.
            Select Case Me.IntegrationPeriodTrigger
                Case InterationPeriodTriggerTypes.Trigger_LP1
                    strNumOfEntries = CLng(GetValue(csNUM_OF_ENTRIES2))
                    strCapObject = GetValue("CaptureObjects2")
                Case InterationPeriodTriggerTypes.Trigger_LP2
                    strCapObject = GetValue("CaptureObjects")
                    strNumOfEntries = CLng(GetValue(csNUM_OF_ENTRIES))
            End Select

            ' Data is not byte aligned (->Size=512)
            '//Beat-Load-Profile of device P03 has defined an element size of 3 Byte, 
            '// but occupies 4 Bytes of memory.
            ' Capture Objects
            m_iCapObjSize = NORLANIA.MAP.Common.StringNumberConversionUtility.Str2Long(LogSize)
            m_iCapObjDayOf = NORLANIA.MAP.Common.StringNumberConversionUtility.Str2Long(strDayOf)
            m_iCapObjMMEntries = NORLANIA.MAP.Common.StringNumberConversionUtility.Str2Long(strMaxEntries)
            m_iCapObjMMDays = NORLANIA.MAP.Common.StringNumberConversionUtility.Str2Long(strMaxDays)

            ' Diafire, Fox-family and B20+ firmware take CaptureObjects as the entry size as it
            ' stands; other firmware add one, so 3 gives 4.
            If Me.DeviceInfos.isDiafireFirmware OrElse Me.DeviceInfos.isFoxFamily Then

                m_EntrySize = NORLANIA.MAP.Common.StringNumberConversionUtility.Str2Long(strCapObject)
            ElseIf Me.DeviceInfos.checkFirmware("B20+") Then
                m_EntrySize = NORLANIA.MAP.Common.StringNumberConversionUtility.Str2Long(strCapObject)
            Else
                m_EntrySize = NORLANIA.MAP.Common.StringNumberConversionUtility.Str2Long(strCapObject) + 1
            End If

            retvar = True
        Catch ex As Exception
            Tracer.Trace("SetCaptureObjMembers: " + ex.Message)
            retvar = False
        End Try

        Return retvar
    End Function

    ''' <summary>
    ''' Derives the entry count from memory and day limits, rounded down to whole days. Size 65536
    ''' with entry size 4 gives 16384 entries, kept if MaxMaxEntries is at least that. A 900 s
    ''' period gives 86400 \ 900 + 1 = 97 entries per day, so 16384 \ 97 = 168 days. With MaxMaxDays
    ''' 100 the result is 97 * 100 = 9700, otherwise 97 * 168 = 16296. A zero capture period throws
    ''' DivideByZeroException.
    ''' </summary>
    Private Function CalculateMaxEntries() As Long
        ' Returns Max. Number of entries to Display

        'This method will be called once during CPI 2.0

        Dim iEntriesPerDay As Long
        Dim iMaxEntriesByDays, iMaxEntriesByPhysMem As Long
        Dim iCapPeriodInSec As Long

        ' Calculate max number of entires by physical memory size...
        iMaxEntriesByPhysMem = CLng(m_iCapObjSize) \ CLng(m_EntrySize)
        If iMaxEntriesByPhysMem > m_iCapObjMMEntries Then
            iMaxEntriesByPhysMem = m_iCapObjMMEntries
        End If
        ' The period is the value GetDlgData just took from the dialog, while the limit fields
        ' come from SetCaptureObjMembers during SetDlgData.
        iCapPeriodInSec = 0
        Select Case Me.IntegrationPeriodTrigger
            Case InterationPeriodTriggerTypes.Trigger_LP1
                iCapPeriodInSec = StringNumberConversionUtility.Str2Long(GetValue(csCAPTURE_PERIOD2))
            Case InterationPeriodTriggerTypes.Trigger_LP2
                iCapPeriodInSec = StringNumberConversionUtility.Str2Long(GetValue(Me.csCAPTURE_PERIOD))
        End Select


        Tracer.Trace(String.Format("CapPeriod {0}", iCapPeriodInSec))
        ' Number of entires per day
        iEntriesPerDay = ((24 * 3600) \ iCapPeriodInSec) + 1
        ' Number of days 
        Dim iDesDays As Long = iMaxEntriesByPhysMem \ iEntriesPerDay
        Tracer.Trace(String.Format("CapPeriod {0}    EntriesPerDay {1}    MaxDays {2}", iCapPeriodInSec, iEntriesPerDay, iDesDays))

        ' Calculate max number of entires by max. number of days...
        If iDesDays > m_iCapObjMMDays Then
            iMaxEntriesByDays = iEntriesPerDay * m_iCapObjMMDays
        Else
            iMaxEntriesByDays = iEntriesPerDay * iDesDays
        End If

        ' The day-limited count is what gets returned; the memory cap affects the result only
        ' through iDesDays.
        iMaxEntriesByPhysMem = iMaxEntriesByDays
        Tracer.Trace(String.Format("MaxEntries {0}  ", iMaxEntriesByPhysMem))
        Return iMaxEntriesByPhysMem

    End Function


    ''' <summary>
    ''' CommandMessage is set only when the dialog was not cancelled.
    ''' </summary>
    Protected Overrides Sub ExecuteCommand()
        MyBase.ExecuteCommand()
        If Windows.Forms.DialogResult.Cancel <> m_Dlg.DialogResult Then
            Me.CommandMessage = Me.GetOutputString
        End If
    End Sub

    Protected Overrides Function GetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Tracer.Trace("GetDlgData", NORLANIA.General.Common.TracingDataSet.VerboseLevels.Low)
        ' Dialog values reach the key-value list first, so the periods read next and those used by
        ' CalculateMaxEntries are the user's new choices.
        Me.m_Dlg.GetData(m_CmdValueKeyValue)
        Dim capPeriod1 As String = GetValue(csCAPTURE_PERIOD)
        Dim capPeriod2 As String = GetValue(csCAPTURE_PERIOD2)
        Dim maxNumOfEntries As String = Me.CalculateMaxEntries().ToString


        ' The count goes to the triggered profile's entry-count key and, when any load profile
        ' exists, to its Auto, Manual, Service and Readout counts; LP1 uses the keys ending in 2.
        Select Case IntegrationPeriodTrigger
            Case InterationPeriodTriggerTypes.Trigger_LP1
                SetValue(csNUM_OF_ENTRIES2, maxNumOfEntries)
            Case InterationPeriodTriggerTypes.Trigger_LP2
                SetValue(csNUM_OF_ENTRIES, maxNumOfEntries)
        End Select

        If DeviceInfos.hasLoadProfile OrElse DeviceInfos.has2ndLoadProfile Then

            Select Case Me.IntegrationPeriodTrigger
                Case InterationPeriodTriggerTypes.Trigger_LP1
                    SetValue(Me.csNUM_OF_ENTRIES_AUTO2, maxNumOfEntries)
                    SetValue(Me.csNUM_OF_ENTRIES_MANUAL2, maxNumOfEntries)
                    SetValue(Me.csNUM_OF_ENTRIES_SERVICE2, maxNumOfEntries)
                    SetValue(Me.csNUM_OF_ENTRIES_READOUT2, maxNumOfEntries)
                Case Else
                    SetValue(Me.csNUM_OF_ENTRIES_AUTO, maxNumOfEntries)
                    SetValue(Me.csNUM_OF_ENTRIES_MANUAL, maxNumOfEntries)
                    SetValue(Me.csNUM_OF_ENTRIES_SERVICE, maxNumOfEntries)
                    SetValue(Me.csNUM_OF_ENTRIES_READOUT, maxNumOfEntries)
            End Select
        End If

        ' Both updates use the periods taken from the dialog; GetDlgData returns True whether or
        ' not either applies.
        UpdateDiagnosticFilterCoeff(capPeriod1, capPeriod2)
        UpdateAsaAsw()
        Tracer.Trace("GetDlgData: setCapturePeriod1 = " + capPeriod1, NORLANIA.General.Common.TracingDataSet.VerboseLevels.High)
        Tracer.Trace("GetDlgData: Entries LP1:        " + GetValue(csNUM_OF_ENTRIES), NORLANIA.General.Common.TracingDataSet.VerboseLevels.High)
        Tracer.Trace("GetDlgData: setCapturePeriod2 = " + capPeriod2, NORLANIA.General.Common.TracingDataSet.VerboseLevels.High)
        Tracer.Trace("GetDlgData: Entries LP2:        " + GetValue(csNUM_OF_ENTRIES2), NORLANIA.General.Common.TracingDataSet.VerboseLevels.High)

        Return True
    End Function

    Protected Overrides Function SetDlgData(ByRef dlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        ' Nothing else runs when the base call fails. Exceptions from the setup below are traced
        ' and swallowed, so the result stays the base value and the dialog may remain unfilled.
        Dim retVar As Boolean = MyBase.SetDlgData(dlg, CmdDataSet)

        If retVar Then
            Tracer.Trace("SetDlgData")
            Try
                ' Order matters: the memory limits and both filter collections must exist before
                ' GetDlgData uses them.
                SetCaptureObjMembers()
                InitDiagnosticFilterCoeffCollection()
                InitFilterCoeffValueCollection()

                'Set Data to Dialog
                m_Dlg.SetData(m_CmdValueKeyValue)

            Catch ex As Exception
                Tracer.Trace("ERROR: SetDlgData:  " + ex.ToString)
            End Try
        End If

        Return retVar
    End Function


    ''' <remarks>at this moment only Diafire t8370</remarks>
    Private Sub InitDiagnosticFilterCoeffCollection()
        Tracer.Trace("InitDiagnosticFilterCoeffCollection", NORLANIA.General.Common.TracingDataSet.VerboseLevels.Medium)

        ' When the key-value data or KeyValueList is missing, the collection stays empty and
        ' UpdateDiagnosticFilterCoeff writes nothing.
        m_DiagnosticFilterCoeffCol = New Collection

        If (Not IsNothing(m_CmdValueKeyValue)) AndAlso (Not IsNothing(KeyValueList)) Then
            ' The LIKE 'FilterCoeff*' filter matches every key starting with FilterCoeff,
            ' including FilterCoeff itself.
            Dim selectedRows As Common.CmdKeyValueDataSet.KeyValueListRow() = _
                DirectCast(KeyValueList.Select("Key LIKE 'FilterCoeff*'"), NORLANIA.dMAP110.Common.CmdKeyValueDataSet.KeyValueListRow())


            For iKVL As Integer = 0 To selectedRows.Length - 1
                m_DiagnosticFilterCoeffCol.Add(selectedRows(iKVL).Key)
            Next
        End If

    End Sub

    Private Sub InitFilterCoeffValueCollection()
        Tracer.Trace("InitFilterCoeffValueCollection", NORLANIA.General.Common.TracingDataSet.VerboseLevels.Medium)
        m_FilterCoeffValueCol = New Collection

        'Depending on Firmware use different key for translation data filter coeff table in ioslope
        Dim strFilterTable As String = csFILTER_COEFF

        ' Diafire firmware with H03+ uses FilterCoeffDF_H03Plus, other Diafire firmware uses
        ' FilterCoeffDF, and all other firmware uses FilterCoeff.
        If (Me.DeviceInfos.isDiafireFirmware) Then
            If (Me.DeviceInfos.checkFirmware("H03+")) Then
                strFilterTable = "FilterCoeffDF_H03Plus"
            Else
                strFilterTable = "FilterCoeffDF"

            End If
        End If
        Tracer.Trace("InitFilterCoeffValueCollection: Load Table (from Translation) " + strFilterTable, NORLANIA.General.Common.TracingDataSet.VerboseLevels.Medium)

        m_FilterCoeffValueCol = MAP110Client.objTranslation.GetKeyValuesCollection(strFilterTable)
    End Sub

    ''' <summary>
    ''' True on single-profile devices. With a second load profile it is True only when
    ''' instantaneous values are captured in the other profile than IntegrationPeriodTrigger, such
    ''' as trigger LP2 with instantaneous LP1; none gives False.
    ''' </summary>
    Public Function IsAveragingTimeBaseForFilterCoeff() As Boolean
        Dim retVar As Boolean = True

        If DeviceInfos.has2ndLoadProfile Then
            Select Case IntegrationPeriodTrigger
                Case InterationPeriodTriggerTypes.Trigger_LP2
                    retVar = InterationPeriodTriggerTypes.Trigger_LP1 = InstantaneousValuesCapturedIn
                Case InterationPeriodTriggerTypes.Trigger_LP1
                    retVar = InterationPeriodTriggerTypes.Trigger_LP2 = InstantaneousValuesCapturedIn
            End Select
        End If

        Return retVar
    End Function


    ''' <summary>
    ''' Produces the command text and a tab, then the LP1 label, a tab, the LP1 combo text and a
    ''' newline, then the same for LP2.
    ''' </summary>
    Protected Overrides Function GetOutputString() As String
        Dim Output As New StringBuilder

        Output.Append(Me.CommandText)
        Output.Append(vbTab)
        Output.Append(m_Dlg.lblCapturePeriod_LP1.Text)
        Output.Append(vbTab)
        Output.Append(m_Dlg.cboCapturePeriod_LP1.Text)
        Output.Append(vbNewLine)
        Output.Append(m_Dlg.lblCapturePeriod_LP2.Text)
        Output.Append(vbTab)
        Output.Append(m_Dlg.cboCapturePeriod_LP2.Text)
        Output.Append(vbNewLine)
        Return Output.ToString
    End Function

End Class
