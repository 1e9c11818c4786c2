Imports System.Globalization
Imports System.Text.RegularExpressions
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Dialog of GuiCmdTimeDate: the meter's date and time (in the device's calendar), its deviation
''' from UTC and, on a read, its clock status. On a write the date and time are typed as
''' yyyy-MM-dd and HH:mm:ss; a date that does not exist in the calendar, a time out of range or a
''' deviation out of range is marked beside its field and OK stays disabled, so nothing is sent.
''' "PC time" fills in the computer's date and time.
''' </summary>
Public Class dlgTimeDate

    ''' <summary>Range of the deviation from UTC in minutes (COSEM clock time zone).</summary>
    Public Const MIN_DEVIATION As Integer = -720
    Public Const MAX_DEVIATION As Integer = 720

    Private Const DATE_PATTERN As String = "^\s*(\d{4})-(\d{1,2})-(\d{1,2})\s*$"
    Private Const TIME_PATTERN As String = "^\s*(\d{1,2}):(\d{1,2})(?::(\d{1,2}))?\s*$"

    Private m_CmdTimeDate As GuiCmdTimeDate = Nothing
    ''' <summary>Whether the meter has a deviation (set by SetDlgData; the controls' Visible reads False while the form is hidden).</summary>
    Private m_HasDeviation As Boolean = False

    Public Sub New(ByVal aGuiCmd As GuiCmdBase, Optional ByVal aTitle As String = "")
        MyBase.New()
        InitializeComponent()

        ' Throws if aGuiCmd is not a GuiCmdTimeDate.
        Me.m_CmdTimeDate = CType(aGuiCmd, GuiCmdTimeDate)
        Call MAPDialogTitle.UpdateTitle(Me, aTitle)
    End Sub

    Private ReadOnly Property IsReadCommand() As Boolean
        Get
            Return Me.m_CmdTimeDate IsNot Nothing AndAlso GuiCmdBase.CommandTypes.ReadCmd = Me.m_CmdTimeDate.CommandType
        End Get
    End Property

    Private ReadOnly Property DeviceCalendar() As Calendar
        Get
            Dim lCalendar As Calendar = Nothing
            If Me.m_CmdTimeDate IsNot Nothing AndAlso Me.m_CmdTimeDate.DeviceInfos IsNot Nothing Then
                lCalendar = Me.m_CmdTimeDate.DeviceInfos.Calendar
            End If
            Return If(lCalendar, New GregorianCalendar())
        End Get
    End Property

    ''' <summary>Shows the command's values; a read shows them without inputs and buttons.</summary>
    Public Sub SetDlgData()
        If IsNothing(Me.m_CmdTimeDate) Then Return

        Me.txtDate.Text = FormatDate(Me.m_CmdTimeDate.TheDate, Me.DeviceCalendar)
        Me.txtTime.Text = Me.m_CmdTimeDate.TheTime.ToString("HH:mm:ss", CultureInfo.InvariantCulture)
        Me.txtDeviation.Text = Me.m_CmdTimeDate.Deviation
        Me.chkWriteDeviation.Checked = Me.m_CmdTimeDate.DoWriteDeviation

        ' A meter without deviation offers none to write.
        Dim lHasDeviation As Boolean = Me.m_CmdTimeDate.HasDeviation
        Me.m_HasDeviation = lHasDeviation
        Me.lblDeviation.Visible = lHasDeviation
        Me.txtDeviation.Visible = lHasDeviation
        Me.lblDeviationUnit.Visible = lHasDeviation

        If Me.IsReadCommand Then
            Me.txtDate.ReadOnly = True
            Me.txtTime.ReadOnly = True
            Me.txtDeviation.ReadOnly = True
            Me.cmdPCTime.Visible = False
            Me.chkWriteDeviation.Visible = False
            Me.cmdOk.Visible = False
            Me.cmdCancel.Visible = False
            Me.lblClockStatus.Text = If(Me.m_CmdTimeDate.HasClockStatus, Me.m_CmdTimeDate.ClockStatusInfo.Trim(), String.Empty)
        Else
            Me.chkWriteDeviation.Visible = lHasDeviation
            Me.txtDeviation.Enabled = Me.chkWriteDeviation.Checked
            Me.lblClockStatus.Text = String.Empty
        End If
        Me.ValidateInput()
    End Sub

    ''' <summary>Hands the entered values to the command; call only after OK (the input is valid).</summary>
    Public Sub GetDlgData()
        If IsNothing(Me.m_CmdTimeDate) Then Return

        Dim lDate As DateTime
        Dim lTime As TimeSpan
        If TryParseDate(Me.txtDate.Text, Me.DeviceCalendar, lDate) Then
            Me.m_CmdTimeDate.TheDate = lDate
        End If
        If TryParseTime(Me.txtTime.Text, lTime) Then
            Me.m_CmdTimeDate.TheTime = DateTimePicker.MinimumDateTime.Date.Add(lTime)
        End If
        Me.m_CmdTimeDate.DoWriteDeviation = Me.m_HasDeviation AndAlso Me.chkWriteDeviation.Checked
        If Me.m_CmdTimeDate.DoWriteDeviation Then
            Me.m_CmdTimeDate.Deviation = Me.txtDeviation.Text.Trim()
        End If
    End Sub

#Region "Checks"

    ''' <summary>The date typed as yyyy-MM-dd in the calendar; False for a date the calendar does not have.</summary>
    Public Shared Function TryParseDate(ByVal aText As String, ByVal aCalendar As Calendar, ByRef aDate As DateTime) As Boolean
        Dim lMatch As Match = Regex.Match(If(aText, String.Empty), DATE_PATTERN)
        If Not lMatch.Success Then Return False
        Dim lCalendar As Calendar = If(aCalendar, New GregorianCalendar())
        Dim lYear As Integer = Integer.Parse(lMatch.Groups(1).Value, CultureInfo.InvariantCulture)
        Dim lMonth As Integer = Integer.Parse(lMatch.Groups(2).Value, CultureInfo.InvariantCulture)
        Dim lDay As Integer = Integer.Parse(lMatch.Groups(3).Value, CultureInfo.InvariantCulture)
        If lYear < lCalendar.GetYear(lCalendar.MinSupportedDateTime) OrElse lYear > lCalendar.GetYear(lCalendar.MaxSupportedDateTime) Then Return False
        If lMonth < 1 OrElse lMonth > lCalendar.GetMonthsInYear(lYear) Then Return False
        If lDay < 1 OrElse lDay > lCalendar.GetDaysInMonth(lYear, lMonth) Then Return False
        Try
            aDate = lCalendar.ToDateTime(lYear, lMonth, lDay, 0, 0, 0, 0)
        Catch ex As ArgumentOutOfRangeException
            Return False
        End Try
        Return True
    End Function

    ''' <summary>The time typed as HH:mm[:ss]; False for an hour, minute or second out of range.</summary>
    Public Shared Function TryParseTime(ByVal aText As String, ByRef aTime As TimeSpan) As Boolean
        Dim lMatch As Match = Regex.Match(If(aText, String.Empty), TIME_PATTERN)
        If Not lMatch.Success Then Return False
        Dim lHour As Integer = Integer.Parse(lMatch.Groups(1).Value, CultureInfo.InvariantCulture)
        Dim lMinute As Integer = Integer.Parse(lMatch.Groups(2).Value, CultureInfo.InvariantCulture)
        Dim lSecond As Integer = If(lMatch.Groups(3).Success, Integer.Parse(lMatch.Groups(3).Value, CultureInfo.InvariantCulture), 0)
        If lHour > 23 OrElse lMinute > 59 OrElse lSecond > 59 Then Return False
        aTime = New TimeSpan(lHour, lMinute, lSecond)
        Return True
    End Function

    ''' <summary>The deviation from UTC in minutes; False for text that is no whole number in range.</summary>
    Public Shared Function TryParseDeviation(ByVal aText As String, ByRef aDeviation As Integer) As Boolean
        If Not Integer.TryParse(If(aText, String.Empty).Trim(), NumberStyles.AllowLeadingSign, CultureInfo.InvariantCulture, aDeviation) Then Return False
        Return aDeviation >= MIN_DEVIATION AndAlso aDeviation <= MAX_DEVIATION
    End Function

    ''' <summary>yyyy-MM-dd of a date in the calendar; empty for DateTime.MinValue (not specified).</summary>
    Public Shared Function FormatDate(ByVal aDate As DateTime, ByVal aCalendar As Calendar) As String
        If aDate = DateTime.MinValue Then Return String.Empty
        Dim lCalendar As Calendar = If(aCalendar, New GregorianCalendar())
        Return String.Format(CultureInfo.InvariantCulture, "{0:0000}-{1:00}-{2:00}", lCalendar.GetYear(aDate), lCalendar.GetMonth(aDate), lCalendar.GetDayOfMonth(aDate))
    End Function

    ''' <summary>Marks every invalid field and enables OK only when all are valid.</summary>
    Private Function ValidateInput() As Boolean
        If Me.IsReadCommand Then Return True

        Dim lValid As Boolean = True
        Dim lDate As DateTime
        Dim lTime As TimeSpan
        Dim lDeviation As Integer

        If TryParseDate(Me.txtDate.Text, Me.DeviceCalendar, lDate) Then
            Me.erpTimeDate.SetError(Me.txtDate, String.Empty)
        Else
            Me.erpTimeDate.SetError(Me.txtDate, MessageCenter.GetMessage("IDS_ERR_INVALID_DATE"))
            lValid = False
        End If

        If TryParseTime(Me.txtTime.Text, lTime) Then
            Me.erpTimeDate.SetError(Me.txtTime, String.Empty)
        Else
            Me.erpTimeDate.SetError(Me.txtTime, MessageCenter.GetMessage("IDS_ERR_INVALID_TIME"))
            lValid = False
        End If

        If Me.m_HasDeviation AndAlso Me.chkWriteDeviation.Checked AndAlso Not TryParseDeviation(Me.txtDeviation.Text, lDeviation) Then
            Me.erpTimeDate.SetError(Me.txtDeviation, String.Format(MessageCenter.GetMessage("IDS_ERR_DEVIATION_OUT_OF_RANGE"), MIN_DEVIATION, MAX_DEVIATION))
            lValid = False
        Else
            Me.erpTimeDate.SetError(Me.txtDeviation, String.Empty)
        End If

        Me.cmdOk.Enabled = lValid
        Return lValid
    End Function

#End Region

#Region "Events"

    Private Sub Input_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles txtDate.TextChanged, txtTime.TextChanged, txtDeviation.TextChanged
        Me.ValidateInput()
    End Sub

    Private Sub chkWriteDeviation_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkWriteDeviation.CheckedChanged
        If Not Me.IsReadCommand Then
            Me.txtDeviation.Enabled = Me.chkWriteDeviation.Checked
        End If
        Me.ValidateInput()
    End Sub

    Private Sub cmdPCTime_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdPCTime.Click
        Dim lNow As DateTime = DateTime.Now
        Me.txtDate.Text = FormatDate(lNow, Me.DeviceCalendar)
        Me.txtTime.Text = lNow.ToString("HH:mm:ss", CultureInfo.InvariantCulture)
    End Sub

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOk.Click
        ' An input that is not valid keeps the dialog open.
        If Not Me.ValidateInput() Then Return
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

#End Region

End Class
