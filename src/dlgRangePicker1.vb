Imports System.Globalization
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' The default range picker of the profile and log reads: all entries, a from–to range, from a
''' point on or up to a point, each bound a date in the device's calendar and a time; optionally a
''' block size. A range whose end lies before its start is refused: the dialog stays open.
''' </summary>
Public Class dlgRangePicker1
    Inherits RangePickerBaseDialog
    Implements IRangePickerDialog

    ''' <summary>Text of a date bound (GetFromDate/GetToDate), in the device's calendar.</summary>
    Private Const DATE_TEXT_FORMAT As String = "{0:0000}-{1:00}-{2:00}"
    ''' <summary>Text of a time bound (GetFromTime/GetToTime).</summary>
    Private Const TIME_TEXT_FORMAT As String = "HH:mm"

    Private ReadOnly m_MainFrame As dMAP110
    Private ReadOnly m_HasBlockSize As Boolean

    Public Sub New(ByVal aMainFrame As dMAP110)
        Me.New(aMainFrame, False)
    End Sub

    Public Sub New(ByVal aMainFrame As dMAP110, ByVal aWithBlockSize As Boolean)
        MyBase.New()
        m_MainFrame = aMainFrame
        m_HasBlockSize = aWithBlockSize

        InitializeComponent()

        fromDate.CultureInformation = My.Application.UICulture
        toDate.CultureInformation = My.Application.UICulture

        ' The default range is the last full day up to now.
        Dim lNow As DateTime = DateTime.Now
        toDate.Value = lNow.Date
        toTime.Value = lNow.Date.AddHours(lNow.Hour).AddMinutes(lNow.Minute)
        fromDate.Value = lNow.Date.AddDays(-1)
        fromTime.Value = lNow.Date

        chkBlockSize.Visible = m_HasBlockSize
        nudBlockSize.Visible = m_HasBlockSize
        rbAll.Checked = True
        UpdateBounds()
    End Sub

#Region "RangePickerBaseDialog"

    Protected Overrides Sub UpdateCalendar()
        fromDate.CurrentCalendar = Calendar
        toDate.CurrentCalendar = Calendar
    End Sub

#End Region

#Region "IRangePickerDialog"

    Public Function GetFromDate() As String Implements IRangePickerDialog.GetFromDate
        Return DateText(fromDate.Value)
    End Function

    Public Function GetToDate() As String Implements IRangePickerDialog.GetToDate
        Return DateText(toDate.Value)
    End Function

    Public Function GetFromTime() As String Implements IRangePickerDialog.GetFromTime
        Return fromTime.Value.ToString(TIME_TEXT_FORMAT, CultureInfo.InvariantCulture)
    End Function

    Public Function GetToTime() As String Implements IRangePickerDialog.GetToTime
        Return toTime.Value.ToString(TIME_TEXT_FORMAT, CultureInfo.InvariantCulture)
    End Function

    ''' <summary>The from bound: its date with the picked time of day.</summary>
    Public Function GetFromDateAsDate() As Date Implements IRangePickerDialog.GetFromDateAsDate
        Return Combine(fromDate.Value, fromTime.Value)
    End Function

    ''' <summary>The to bound: its date with the picked time of day.</summary>
    Public Function GetToDateAsDate() As Date Implements IRangePickerDialog.GetToDateAsDate
        Return Combine(toDate.Value, toTime.Value)
    End Function

    ''' <summary>The from bound as well (date and time), so that either reading of it is complete.</summary>
    Public Function GetFromTimeAsDate() As Date Implements IRangePickerDialog.GetFromTimeAsDate
        Return Combine(fromDate.Value, fromTime.Value)
    End Function

    Public Function GetToTimeAsDate() As Date Implements IRangePickerDialog.GetToTimeAsDate
        Return Combine(toDate.Value, toTime.Value)
    End Function

    Public Function GetBlockSize() As String Implements IRangePickerDialog.GetBlockSize
        Return CInt(nudBlockSize.Value).ToString(CultureInfo.InvariantCulture)
    End Function

    Public Function WithBlockSize() As Boolean Implements IRangePickerDialog.WithBlockSize
        Return m_HasBlockSize AndAlso chkBlockSize.Checked
    End Function

    ''' <summary>
    ''' The option checked first: "1" (or "all") all entries, "2" ("fromto") from–to, "3"
    ''' ("from") from a point on, "4" ("to") up to a point; anything else all entries.
    ''' </summary>
    Public Sub SetDefaultRadioButton(ByVal vButton As String) Implements IRangePickerDialog.SetDefaultRadioButton
        Select Case LCase(Trim(vButton))
            Case "2", "fromto" : rbFromTo.Checked = True
            Case "3", "from" : rbFrom.Checked = True
            Case "4", "to" : rbTo.Checked = True
            Case Else : rbAll.Checked = True
        End Select
        UpdateBounds()
    End Sub

#End Region

#Region "Range"

    Private Function DateText(ByVal aDate As DateTime) As String
        Dim lCal As Calendar = If(Calendar, CType(New GregorianCalendar(), Calendar))
        Return String.Format(CultureInfo.InvariantCulture, DATE_TEXT_FORMAT, lCal.GetYear(aDate), lCal.GetMonth(aDate), lCal.GetDayOfMonth(aDate))
    End Function

    Private Shared Function Combine(ByVal aDate As DateTime, ByVal aTime As DateTime) As DateTime
        Return aDate.Date.Add(aTime.TimeOfDay)
    End Function

    ''' <summary>True when the range is usable: both bounds in use need the end not before the start.</summary>
    Friend Function IsRangeValid() As Boolean
        If UseFrom AndAlso UseTo Then
            Return GetToDateAsDate() >= GetFromDateAsDate()
        End If
        Return True
    End Function

    Private Sub UpdateBounds()
        UseFrom = rbFromTo.Checked OrElse rbFrom.Checked
        UseTo = rbFromTo.Checked OrElse rbTo.Checked
        fromDate.Enabled = UseFrom
        fromTime.Enabled = UseFrom
        lblFrom.Enabled = UseFrom
        toDate.Enabled = UseTo
        toTime.Enabled = UseTo
        lblTo.Enabled = UseTo
        nudBlockSize.Enabled = chkBlockSize.Checked
    End Sub

    Private Sub Option_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles rbAll.CheckedChanged, rbFromTo.CheckedChanged, rbFrom.CheckedChanged, rbTo.CheckedChanged, chkBlockSize.CheckedChanged
        UpdateBounds()
    End Sub

    Private Sub btnRead_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnRead.Click
        If Not IsRangeValid() Then
            MAPInteraction.MsgBox(MessageCenter.GetMessage("IDS_RANGE_END_BEFORE_START"), MsgBoxStyle.Exclamation, Me.Text)
            Me.DialogResult = System.Windows.Forms.DialogResult.None
            Return
        End If
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
    End Sub

    Private Sub btnCancel_Click(ByVal sender As Object, ByVal e As EventArgs) Handles btnCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
    End Sub

    Private Sub dlgRangePicker1_Load(ByVal sender As Object, ByVal e As EventArgs) Handles MyBase.Load
        MAPDialogTitle.UpdateTitle(Me, "")
    End Sub

#End Region

End Class
