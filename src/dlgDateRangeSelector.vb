Imports System.Globalization
Imports NORLANIA.MAP.Client.GUILayer.Windows

''' <summary>
''' Picks the range of an IEC profile-buffer read: all entries, the last day, the last month or a
''' from-to range (date and time), and optionally the IEC block size. A range whose end lies
''' before its start, or a block size that is no positive number, is refused and the dialog stays
''' open.
''' </summary>
Public Class dlgDateRangeSelector
    Inherits Form

    Friend WithEvents ctrlDateSelector As ProfileBufferDateSelectorControl
    Friend WithEvents chkBlockSize As CheckBox
    Friend WithEvents txtBlockSize As TextBox
    Friend WithEvents cmdOk As Button
    Friend WithEvents cmdCancel As Button

    ''' <summary>
    ''' Calendar for the last-month range; TakeRange falls back to the Gregorian calendar when this
    ''' is Nothing.
    ''' </summary>
    Private ReadOnly m_Calendar As Calendar
    ''' <summary>
    ''' Set only when OK is clicked; until then both hold the default DateTime value.
    ''' </summary>
    Private m_From As DateTime
    Private m_To As DateTime

    ''' <summary>
    ''' Builds its controls in code, without a designer method.
    ''' </summary>
    Public Sub New(ByVal aCalendar As Calendar, ByVal aOption As NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options)
        m_Calendar = aCalendar
        ctrlDateSelector = New ProfileBufferDateSelectorControl() With {.Location = New Point(8, 8)}
        chkBlockSize = New CheckBox() With {.Text = "Block size", .AutoSize = True, .Location = New Point(14, 176)}
        ' Disabled until the check box is ticked. The start value 1 is the smallest size
        ' cmdOk_Click accepts.
        txtBlockSize = New TextBox() With {.Location = New Point(120, 174), .Width = 60, .Enabled = False, .Text = "1"}
        ' cmdOk has no DialogResult of its own. cmdOk_Click sets it, so the dialog closes only
        ' after both checks pass.
        cmdOk = New Button() With {.Text = "OK", .Location = New Point(96, 210), .Width = 75}
        cmdCancel = New Button() With {.Text = "Cancel", .Location = New Point(178, 210), .Width = 75, .DialogResult = DialogResult.Cancel}
        Controls.AddRange(New Control() {ctrlDateSelector, chkBlockSize, txtBlockSize, cmdOk, cmdCancel})
        FormBorderStyle = FormBorderStyle.FixedDialog
        MaximizeBox = False
        MinimizeBox = False
        ShowInTaskbar = False
        StartPosition = FormStartPosition.CenterParent
        ClientSize = New Size(266, 244)
        AcceptButton = cmdOk
        CancelButton = cmdCancel

        ' The option only preselects a radio button. Any value other than last day, last month or
        ' from-to selects all entries.
        Select Case aOption
            Case NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options.LastDay
                ctrlDateSelector.RadioButtonLastDay_Checked = True
            Case NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options.LastMonth
                ctrlDateSelector.RadioButtonLastMonth_Checked = True
            Case NORLANIA.dMAP110.Common.CmdHeaderProfileClassDataSet.BufferSelector1Options.From_To
                ctrlDateSelector.RadioButtonFromTo_Checked = True
            Case Else
                ctrlDateSelector.RadioButtonAll_Checked = True
        End Select
    End Sub

    Public Property Title As String
        Get
            Return Text
        End Get
        Set(ByVal value As String)
            Text = value
        End Set
    End Property

    ''' <summary>Start of the range (date and time; TimeFrom is the same instant).</summary>
    Public ReadOnly Property DateFrom As DateTime
        Get
            Return m_From
        End Get
    End Property

    Public ReadOnly Property TimeFrom As DateTime
        Get
            Return m_From
        End Get
    End Property

    Public ReadOnly Property DateTo As DateTime
        Get
            Return m_To
        End Get
    End Property

    Public ReadOnly Property TimeTo As DateTime
        Get
            Return m_To
        End Get
    End Property

    Public ReadOnly Property HasIecBlockSize As Boolean
        Get
            Return chkBlockSize.Checked
        End Get
    End Property

    ''' <summary>Entries per IEC block, as the header sends it.</summary>
    Public ReadOnly Property IecBlockSize As String
        Get
            ' Trimmed, so spaces around the number pass the strict parse in cmdOk_Click and are
            ' not returned.
            Return txtBlockSize.Text.Trim()
        End Get
    End Property

    Private Sub chkBlockSize_CheckedChanged(ByVal sender As Object, ByVal e As EventArgs) Handles chkBlockSize.CheckedChanged
        txtBlockSize.Enabled = chkBlockSize.Checked
    End Sub

    ''' <summary>The range of the chosen option, ending now for the last day and month.</summary>
    Private Sub TakeRange()
        Dim lNow As DateTime = DateTime.Now
        If ctrlDateSelector.RadioButtonLastDay_Checked Then
            ' The last day is the 24 hours before now, not the current calendar day.
            m_From = lNow.AddDays(-1) : m_To = lNow
        ElseIf ctrlDateSelector.RadioButtonLastMonth_Checked Then
            ' AddMonths keeps the day of the month where it can. On day 31, when the previous
            ' month is shorter, the start becomes that month's last day.
            m_From = If(m_Calendar, New GregorianCalendar()).AddMonths(lNow, -1) : m_To = lNow
        Else
            ' Used for from-to and also for all entries, where the pickers' values are taken as
            ' they stand.
            m_From = ctrlDateSelector.DateTimeFrom : m_To = ctrlDateSelector.DateTimeTo
        End If
    End Sub

    Private Sub cmdOk_Click(ByVal sender As Object, ByVal e As EventArgs) Handles cmdOk.Click
        TakeRange()
        ' Only a from-to range is checked for order, because the preset ranges always end at now,
        ' after their start.
        If ctrlDateSelector.RadioButtonFromTo_Checked AndAlso m_To < m_From Then
            ctrlDateSelector.SetError_DateTimeTo(MessageCenter.GetMessage("IDS_RANGE_END_BEFORE_START"))
            MAPInteraction.MsgBox(MessageCenter.GetMessage("IDS_RANGE_END_BEFORE_START"), MsgBoxStyle.Exclamation, Text)
            ' Resetting to None keeps the modal dialog open so the user can correct the entry.
            DialogResult = DialogResult.None
            Return
        End If
        ' Clears an error mark left by an earlier failed attempt.
        ctrlDateSelector.SetError_DateTimeTo(Nothing)
        Dim lBlockSize As Integer
        ' NumberStyles.None accepts digits only. "12" gives 12 and passes, while "+12", "1,2" or
        ' "0" are refused. An unticked box skips the check.
        If HasIecBlockSize AndAlso Not (Integer.TryParse(IecBlockSize, NumberStyles.None, CultureInfo.InvariantCulture, lBlockSize) AndAlso lBlockSize > 0) Then
            MAPInteraction.MsgBox(MessageCenter.GetMessage("IDS_BLOCK_SIZE_INVALID"), MsgBoxStyle.Exclamation, Text)
            DialogResult = DialogResult.None
            Return
        End If
        ' Setting OK closes the modal dialog, with the range properties filled by TakeRange.
        DialogResult = DialogResult.OK
    End Sub

End Class
