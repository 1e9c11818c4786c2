' Shows a meter reset schedule in a dialog and turns it into a readable summary. CreateDlg picks
' dlgDailyReset for EnergySnapshot and dlgMeterReset for every other command. SetDlgData stores
' CmdData as m_CmdValueKeyValue and fills the dialog, and GetDlgData later reads the dialog back
' into that same object, so SetDlgData must run first. The summary decodes the ten-character date
' strings under the TimeDateArray keys into one of several cases: disabled, daily, daylight,
' weekly, monthly or yearly. It then adds optional lines for regional variants. That text becomes
' CommandMessage.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.General.Common
Imports System.Globalization

Public Class GuiCmdReset
    Inherits GuiCmdKeyValueReadWriteBase

#Region "Const"
    ''' <summary>
    ''' A date 0 equal to this value makes IsEnabled return False. Both date loops also skip entries
    ''' equal to it.
    ''' </summary>
    Public Const csDATE_DISABLED As String = "0000000000"
    ''' <summary>
    ''' The daylight case needs date 0 to equal this value and date 1 to equal the end value below;
    ''' if only one matches, the schedule falls through to the yearly branch.
    ''' </summary>
    Public Const csDATE_DAY_LIGTH_BEGIN As String = "FFFFFDFFFF"
    Public Const csDATE_DAY_LIGTH_END As String = "FFFFFEFFFF"
    Public Const csDATE_EVERY_DAY As String = "FFFFFFFFFF"
    Public Const csDATE_EVERY_MONTH As String = "FFFFFF01FF"
    ''' <summary>
    ''' Only eight characters long: it is compared with the first eight characters of date 0, and
    ''' the last two characters give the weekday.
    ''' </summary>
    Public Const csDATE_EVERY_WEEK As String = "FFFFFFFF"

    ''' <summary>
    ''' X = Day counter week 0 = dayX 0=Monday, 1=Thuesday,.....
    ''' </summary>
    Public Const csTIMEDATE_DATE_X As String = "TimeDateArray_Date_{0}"
    ''' <summary>
    ''' X = Day counter week 0 = dayX 0=Monday, 1=Thuesday,.....
    ''' </summary>
    Public Const csTIMEDATE_TIME_X As String = "TimeDateArray_Time_{0}"
    ''' <summary>
    ''' Fixed forms of the pattern keys above for index 0 and index 1.
    ''' </summary>
    Public Const csTIMEDATE_TIME_0 As String = "TimeDateArray_Time_0"
    Public Const csTIMEDATE_TIME_1 As String = "TimeDateArray_Time_1"
    Public Const csTIMEDATE_DATE_0 As String = "TimeDateArray_Date_0"
    Public Const csTIMEDATE_DATE_1 As String = "TimeDateArray_Date_1"
#End Region

    Public Sub New(ByRef aMainFrame As dMAP110, ByVal aCommandName As String, ByVal aCommandType As CommandTypes)
        MyBase.New(aMainFrame, aCommandName, aCommandType)
    End Sub

    Protected Overrides Function CreateDlg(ByRef aCmdDataSet As System.Data.DataSet) As System.Windows.Forms.Form
        Tracer.Trace("CreateDlg", TracingDataSet.VerboseLevels.Verbose)
        ' EnergySnapshot gets dlgDailyReset; SetDlgData and GetDlgData fill and read it through
        ' IBaseResetDlg.
        If CommandName = "EnergySnapshot" Then
            Return New dlgDailyReset(MAP110Client, CommandName, DeviceInfos.Firmware)
        Else
            Return New dlgMeterReset(MAP110Client, Me.CommandName, Me.DeviceInfos.Firmware, DeviceInfos)
        End If
    End Function

    ''' <summary>
    ''' Returns False only when an exception is traced. A dialog of neither known type still returns
    ''' True without any values being set.
    ''' </summary>
    Protected Overrides Function SetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Try
            Dim lDlgTOD As dlgMeterReset = TryCast(aDlg, dlgMeterReset)

            If Not IsNothing(lDlgTOD) Then
                ' The calendar is set before the values so the dialog can interpret dates in the
                ' device calendar.
                lDlgTOD.SetCalender(DeviceInfos.Calendar)
                m_CmdValueKeyValue = TryCast(CmdData, CmdKeyValueDataSet)
                lDlgTOD.SetValues(m_CmdValueKeyValue)

                ' A cancelled dialog keeps the previous CommandMessage.
                If aDlg.DialogResult <> System.Windows.Forms.DialogResult.Cancel Then
                    SetOutputString()
                End If
            ElseIf TypeOf aDlg Is IBaseResetDlg Then
                m_CmdValueKeyValue = TryCast(CmdData, CmdKeyValueDataSet)
                ' The other reset dialogs are only filled; no summary is built for them here.
                CType(aDlg, IBaseResetDlg).SetValues(m_CmdValueKeyValue)
            End If
            Return True
        Catch ex As System.Exception
            Tracer.Trace("SetDlgData: " & ex.ToString(), TracingDataSet.VerboseLevels.Verbose)
        End Try
        Return False
    End Function

    ''' <summary>
    ''' Copies only the entries whose key contains "MyValue" and converts them to a Visual Basic
    ''' Collection through Util.
    ''' </summary>
    Private Function GetMyValueCollection(ByRef values As Collections.Specialized.NameValueCollection) As Microsoft.VisualBasic.Collection
        Dim Collection As New System.Collections.Specialized.NameValueCollection
        For i As Integer = 0 To values.Count - 1
            If values.Keys(i).Contains("MyValue") Then
                Collection.Add(values.GetKey(i), values(i).ToString())
            End If
        Next
        Return Util.CastNameValueCollection(Collection)
    End Function

#Region "GetData"

    ''' <summary>
    ''' Writes the dialog values into m_CmdValueKeyValue as it was set by SetDlgData. Only write
    ''' commands on dlgMeterReset rebuild the summary. Returns False for any other dialog type or on
    ''' an exception.
    ''' </summary>
    Protected Overrides Function GetDlgData(ByRef aDlg As System.Windows.Forms.Form, ByRef CmdDataSet As System.Data.DataSet) As Boolean
        Try
            Dim lDlgTOD As dlgMeterReset = TryCast(aDlg, dlgMeterReset)
            If Not IsNothing(lDlgTOD) Then
                lDlgTOD.GetValues(m_CmdValueKeyValue)
                If CommandType = CommandTypes.WriteCmd Then
                    If aDlg.DialogResult <> System.Windows.Forms.DialogResult.Cancel Then
                        SetOutputString()
                    End If
                End If
                Return True
            ElseIf TypeOf aDlg Is IBaseResetDlg Then
                CType(aDlg, IBaseResetDlg).GetValues(m_CmdValueKeyValue)
                Return True
            End If

        Catch ex As System.Exception
            Tracer.Trace("GetDlgData: " & ex.ToString(), TracingDataSet.VerboseLevels.Verbose)
        End Try
        Return False
    End Function


    ''' <summary>
    ''' Builds CommandText, a tab, and the schedule text. For an enabled schedule it can add a Korea
    ''' demand-reset line and a Tedas monthly limit line.
    ''' </summary>
    Private Sub SetOutputString()
        Dim str As New System.Text.StringBuilder
        str.Append(CommandText)
        str.Append(vbTab)
        BuildDatesAndTimeOutputString(str)
        If IsEnabled() Then
            If (DeviceInfos.isFoxFunctionalRangeKorea) Then
                Dim lPerformDemandReset As String = m_CmdValueKeyValue.GetValue("PerformDemandReset")
                If Not String.IsNullOrEmpty(lPerformDemandReset) Then
                    ' Only a value beginning with "00" adds the demand reset notice.
                    If lPerformDemandReset.StartsWith("00") Then
                        str.Append(vbNewLine)
                        str.Append(MessageCenter.GetMessage("IDS_BILLING_PERFORM_DEMAND_RESET"))
                    End If
                End If
            End If

            If (DeviceInfos.isFoxFunctionalRangeTedas()) Then
                Dim lMaxResetsPerMonth As String = m_CmdValueKeyValue.GetValue("MaxResetsPerMonth")
                If Not String.IsNullOrEmpty(lMaxResetsPerMonth) Then
                    ' A value that is not numeric throws here, and the calling Try block traces
                    ' the exception. For example, "3" appends the label, a tab and 3, while "0"
                    ' adds nothing.
                    Dim lMaxResetsPerMonthValue As Integer = CType(lMaxResetsPerMonth, Integer)
                    If 0 < lMaxResetsPerMonthValue Then
                        str.Append(vbNewLine)
                        str.Append(MessageCenter.GetMessage("IDS_BILLING_MAX_RESETS_PER_MONTH"))
                        str.Append(vbTab)
                        str.Append(lMaxResetsPerMonthValue.ToString())
                    End If
                End If
            End If
        End If
        CommandMessage = str.ToString()
    End Sub

    ''' <summary>
    ''' Only an exact match with csDATE_DISABLED counts as disabled, so a missing date 0 is reported
    ''' as enabled.
    ''' </summary>
    Private Function IsEnabled() As Boolean
        Dim str As String = m_CmdValueKeyValue.GetValue(csTIMEDATE_DATE_0)
        If str = csDATE_DISABLED Then
            Return False
        Else
            Return True
        End If
    End Function
    ''' <summary>
    ''' Appends the schedule text for date 0 and, in the daylight case, date 1. Each date is ten hex
    ''' characters: characters 4 to 5 give the month, 6 to 7 the day and 8 to 9 the weekday. FF in a
    ''' field acts as a wildcard.
    ''' </summary>
    Private Sub BuildDatesAndTimeOutputString(ByRef aStrBuilder As System.Text.StringBuilder)
        If Not IsEnabled() Then
            aStrBuilder.Append(MessageCenter.GetMessage("IDS_BILLANSWER_DISABLED"))
            Return
        End If

        Dim Date1 As String
        Date1 = m_CmdValueKeyValue.GetValue(csTIMEDATE_DATE_0)
        Dim Date2 As String = m_CmdValueKeyValue.GetValue(csTIMEDATE_DATE_1)
        Dim TimeStrg As String
        TimeStrg = m_CmdValueKeyValue.GetValue(csTIMEDATE_TIME_0)

        'Hour is padded with a leading zero and minutes are always zero
        If TimeStrg.Length() >= 2 Then
            TimeStrg = String.Format("{0}:00", StringNumberConversionUtility.Hex2UInt(TimeStrg.Substring(0, 2)))
            TimeStrg = TimeStrg.PadLeft(5, "0"c)
        End If

        ' Every day must be tested before weekly because "FFFFFFFFFF" also starts with the weekly
        ' prefix.
        If csDATE_EVERY_DAY = Date1 Then
            Dim tmpEveryDay As String
            tmpEveryDay = MessageCenter.GetMessage("IDS_BILLANSWER_EVERYDAY")
            aStrBuilder.Append(tmpEveryDay.Replace("%TIME", TimeStrg))
        ElseIf csDATE_DAY_LIGTH_BEGIN = Date1 AndAlso csDATE_DAY_LIGTH_END = Date2 Then
            Dim tmpDailyLight As String
            tmpDailyLight = MessageCenter.GetMessage("IDS_BILLANSWER_DAYLIGHT")
            aStrBuilder.Append(tmpDailyLight.Replace("%TIME", TimeStrg))
        ElseIf csDATE_EVERY_WEEK = Date1.Substring(0, 8) Then
            Dim tmpWeekly As String
            tmpWeekly = MessageCenter.GetMessage("IDS_BILLANSWER_WEEKLY")
            aStrBuilder.Append(tmpWeekly.Replace("%TIME", TimeStrg))
            aStrBuilder.Append(vbCrLf)
            aStrBuilder.Append(GetDayForkey(StringNumberConversionUtility.Hex2UInt(Date1.Substring(8, 2)).ToString))
        ElseIf Date1.Substring(0, 6) = "FFFFFF" And Date1.Substring(8, 2) = "FF" Then
            Dim tmp As String = ""
            Dim i As Integer = 0
            Dim maxnumberofTimeStamps As Integer = GetValue("MaxNumberOfTimeStamps")
            Dim bIsKoreaType As Boolean = False
            If DeviceInfos.isFoxFunctionalRangeKorea() Then
                tmp = MessageCenter.GetMessage("IDS_BILLANSWER_EVERYMONTH_AND_ON_DATES")
                aStrBuilder.Append(tmp.Replace("%TIME", TimeStrg))
                bIsKoreaType = True
                'The indices of multiple dates starts with 1
                i = 1
            Else
                tmp = MessageCenter.GetMessage("IDS_BILLANSWER_EVERYMONTH")
                aStrBuilder.Append(tmp.Replace("%TIME", TimeStrg))
            End If

            ' The upper bound is exclusive; a MaxNumberOfTimeStamps of zero or less lists no
            ' dates.
            For iDate As Integer = i To maxnumberofTimeStamps - 1
                Dim lValueStr As String = m_CmdValueKeyValue.GetValue(String.Format(csTIMEDATE_DATE_X, iDate))
                ' Entries that are missing, shorter than ten characters or disabled are skipped so
                ' the substrings below stay in range.
                If Not String.IsNullOrEmpty(lValueStr) AndAlso 10 <= lValueStr.Length AndAlso csDATE_DISABLED <> lValueStr Then
                    Dim lMonth As Integer = Convert.ToInt32(StringNumberConversionUtility.Hex2UInt(lValueStr.Substring(4, 2)))
                    Dim lDay As Integer = Convert.ToInt32(StringNumberConversionUtility.Hex2UInt(lValueStr.Substring(6, 2)))
                    Dim lMonthText As String = GlobalizedDateUtility.GetMonthName(lMonth, DeviceInfos.Calendar, My.Application.UICulture)

                    aStrBuilder.Append(vbNewLine)
                    aStrBuilder.Append(lDay.ToString)
                    If bIsKoreaType Then
                        aStrBuilder.Append(". ")
                        aStrBuilder.Append(lMonthText)
                    Else
                        aStrBuilder.Append(".")
                    End If
                End If
            Next
        Else
            Dim tmpYearly As String
            tmpYearly = MessageCenter.GetMessage("IDS_BILLANSWER_YEARLY")
            aStrBuilder.Append(tmpYearly.Replace("%TIME", TimeStrg))

            Dim lMaxnumberofTimeStamps As Integer = GetValue("MaxNumberOfTimeStamps")
            For iDate As Integer = 0 To lMaxnumberofTimeStamps - 1
                Dim lValueStr As String = m_CmdValueKeyValue.GetValue(String.Format(csTIMEDATE_DATE_X, iDate))
                If Not String.IsNullOrEmpty(lValueStr) AndAlso 10 <= lValueStr.Length AndAlso csDATE_DISABLED <> lValueStr Then
                    Dim lMonth As Integer = Convert.ToInt32(StringNumberConversionUtility.Hex2UInt(lValueStr.Substring(4, 2)))
                    Dim lDay As Decimal = StringNumberConversionUtility.Hex2UInt(lValueStr.Substring(6, 2))
                    Dim lMonthText As String = GlobalizedDateUtility.GetMonthName(lMonth, DeviceInfos.Calendar, My.Application.UICulture)

                    aStrBuilder.Append(vbNewLine)
                    aStrBuilder.Append(lDay.ToString)
                    aStrBuilder.Append(". ")
                    aStrBuilder.Append(lMonthText)
                End If
            Next
        End If
    End Sub

    ''' <summary>
    ''' Expects a decimal day number as a string and returns its name in the device calendar and the
    ''' UI culture.
    ''' </summary>
    Private Function GetDayForkey(ByVal aDay As String) As String
        Return GlobalizedDateUtility.GetDayName(CInt(aDay), Me.DeviceInfos.Calendar, My.Application.UICulture)
    End Function

#End Region

End Class
