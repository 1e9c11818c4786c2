' Lets the user pick a date range whose start is derived from its end. The day, week or month
' button sets the span. Changing the end date, the end time or the checked button recomputes the
' start date and sets the start time one minute after the end time. Changing the start date moves
' the end date forward by the same span instead. Two flags stop the pickers' ValueChanged handlers
' from re-entering each other while one adjustment writes to the other picker.
Imports NORLANIA.dMAP110.Client
Imports System.Globalization
Imports NORLANIA.General.Client.GUILayer.Windows

Public Class dlgRangePicker2
    Inherits RangePickerBaseDialog
    Implements IRangePickerDialog

    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Both date pickers follow the application's UI culture.
        toDate.CultureInformation = My.Application.UICulture
        fromDate.CultureInformation = My.Application.UICulture

        toDate.Value = DateTime.Today
        fromDate.Value = DateTime.Today.AddDays(-1)

        ' IsTimeUpdating starts as True, so toTime's handler does nothing while
        ' InitializeComponent and the defaults above run; clearing it here enables that handler
        ' only once the dialog is built.
        IsTimeUpdating = False
    End Sub

    ' NORLANIA-3293
    Private IsTimeUpdating As Boolean = True
    ''' <summary>
    ''' Set while AdjustFromDateTime or AdjustToDate writes a picker value, so the ValueChanged it
    ''' raises on the other picker returns at once instead of adjusting back.
    ''' </summary>
    Private IsDateAdjusting As Boolean = False

    Protected Overrides Sub UpdateCalendar()
        ' AdjustToDate adds to fromDate through toDate's calendar, which is consistent only
        ' because both pickers share this one calendar.
        fromDate.CurrentCalendar = calendar
        toDate.CurrentCalendar = calendar
    End Sub

    Private Sub toDate_ValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        AdjustFromDateTime()
    End Sub

    Private Sub rbDay_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbDay.CheckedChanged
        AdjustFromDateTime()
    End Sub

    Private Sub rbWeek_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbWeek.CheckedChanged
        AdjustFromDateTime()
    End Sub

    Private Sub rbMonth_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbMonth.CheckedChanged
        AdjustFromDateTime()
    End Sub
    Private Sub AdjustFromDateTime()
        If IsDateAdjusting Then Exit Sub
        IsDateAdjusting = True
        ' If no span button is checked, this default DateTime is what gets written to fromDate.
        Dim newFromDate As New DateTime
        If rbDay.Checked Then
            newFromDate = toDate.CurrentCalendar.AddDays(toDate.Value, -1)
        ElseIf rbWeek.Checked Then
            newFromDate = toDate.CurrentCalendar.AddDays(toDate.Value, -7)
        ElseIf rbMonth.Checked Then
            ' With a Gregorian calendar the day is clamped, so 31 March minus one month gives 28
            ' or 29 February.
            newFromDate = toDate.CurrentCalendar.AddMonths(toDate.Value, -1)
        End If
        fromDate.Value = newFromDate
        ' For example, an end time of 10:30 gives a start time of 10:31; 23:59 rolls the Value to
        ' 00:00 of the next day.
        fromTime.Value = toTime.Value
        fromTime.Value = fromTime.Value.AddMinutes(1)
        IsDateAdjusting = False
    End Sub
    Private Sub AdjustToDate()
        If IsDateAdjusting Then Exit Sub
        IsDateAdjusting = True
        Dim newToDate As New DateTime
        If rbDay.Checked Then
            ' Applies the same span forward from the start date; the times are left unchanged.
            newToDate = toDate.CurrentCalendar.AddDays(fromDate.Value, 1)
        ElseIf rbWeek.Checked Then
            newToDate = toDate.CurrentCalendar.AddDays(fromDate.Value, 7)
        ElseIf rbMonth.Checked Then
            newToDate = toDate.CurrentCalendar.AddMonths(fromDate.Value, 1)
        End If
        toDate.Value = newToDate
        IsDateAdjusting = False
    End Sub

    Public Function GetToDate() As String Implements IRangePickerDialog.GetToDate
        ' The Date is converted implicitly to text, formatted by the current culture.
        Return toDate.Value
    End Function

    Public Function GetFromDate() As String Implements IRangePickerDialog.GetFromDate
        Return fromDate.Value
    End Function

    Public Function GetToTime() As String Implements IRangePickerDialog.GetToTime
        Return toTime.Value
    End Function

    Public Function GetFromTime() As String Implements IRangePickerDialog.GetFromTime
        Return fromTime.Value
    End Function

    Public Function GetToDateAsDate() As Date Implements IRangePickerDialog.GetToDateAsDate
        Return toDate.Value
    End Function

    Public Function GetFromDateAsDate() As Date Implements IRangePickerDialog.GetFromDateAsDate
        Return fromDate.Value
    End Function

    Public Function GetToTimeAsDate() As Date Implements IRangePickerDialog.GetToTimeAsDate
        Return toTime.Value
    End Function

    Public Function GetFromTimeAsDate() As Date Implements IRangePickerDialog.GetFromTimeAsDate
        Return fromTime.Value
    End Function

    Public Function GetBlockSize() As String Implements IRangePickerDialog.GetBlockSize
        Return ""
    End Function

    Public Sub SetDefaultRadioButton(ByVal vButton As String) Implements IRangePickerDialog.SetDefaultRadioButton
        ' LCase makes the match case-insensitive, and any unrecognised value selects day. Checking
        ' a button raises CheckedChanged, which recomputes fromDate.
        Select Case LCase(vButton)
            Case "day" : rbDay.Checked = True
            Case "week" : GoTo weekChecked
            Case "month" : GoTo MonthChecked
            Case Else
                rbDay.Checked = True
        End Select
        Exit Sub
weekChecked:
        rbWeek.Checked = True
        Exit Sub
MonthChecked:
        rbMonth.Checked = True
    End Sub

    Private Sub dlgRangePicker2_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, "")
    End Sub

    Private Sub fromDate_ValueChanged(ByVal sender As Object) Handles fromDate.ValueChanged
        AdjustToDate()
    End Sub

    Private Sub toDate_ValueChanged1(ByVal sender As Object) Handles toDate.ValueChanged
        AdjustFromDateTime()
    End Sub

    Private Sub toTime_ValueChanged(sender As Object, e As EventArgs) Handles toTime.ValueChanged
        ' Setting toTime.Value below raises this handler again, so the flag turns that nested call
        ' into a no-op.
        If IsTimeUpdating = False Then
            IsTimeUpdating = True
            If toTime.Checked = False Then
                ' An unchecked end time is treated as midnight, and the date part is fixed.
                toTime.Value = New Date(2000, 1, 1, 0, 0, 0)
            End If

            AdjustFromDateTime()
            IsTimeUpdating = False
        End If
    End Sub

    Public Function WithBlockSize() As Boolean Implements IRangePickerDialog.WithBlockSize
        ' This dialog offers no block size, which matches GetBlockSize returning an empty string.
        Return False
    End Function

End Class
