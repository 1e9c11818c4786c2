' Edits the daylight saving time settings held in a GuiCmdDaylightSavingTime command, which is the
' state shared by all methods. SetDlgData copies the command's values into the controls, and
' GetDlgData writes the control values back into the same object. The deviation box is filtered on
' each keystroke and validated on each text change, and the OK button is enabled only when the
' value is in the allowed list. The check box enables or disables the editing controls only for a
' write command that has no dialog result yet.
Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.MAP.Client.GUILayer.Windows
Imports NORLANIA.dMAP110.Common

Public Class dlgDaylightSavingTime
    Private m_CmdDSTSettings As GuiCmdDaylightSavingTime = Nothing
    ''' <summary>
    ''' Shared list of accepted deviation values. TextChanged enables OK only for a parsed value in
    ''' this list, and joins the list into the error text as "-120, -60, 0, 60, 120".
    ''' </summary>
    Private Shared m_allowedDeviations As New List(Of Integer) From {-120, -60, 0, 60, 120}

    Public Sub New(ByRef rGuiCmd As GuiCmdBase, Optional ByVal aTitle As String = "")
        MyBase.New()

        InitializeComponent()

        ' A command of another type makes CType throw. Nothing leaves SetDlgData and GetDlgData as
        ' no-ops.
        Me.m_CmdDSTSettings = CType(rGuiCmd, GuiCmdDaylightSavingTime)

        Call MAPDialogTitle.UpdateTitle(Me, aTitle)
        ' Only cboDSTDeviation_CheckedChanged turns this box back on.
        Me.txtDSTDeviation.Enabled = False

    End Sub
    Public Sub SetDlgData()
        If Not IsNothing(Me.m_CmdDSTSettings) Then
            Me.txtDSTDeviation.Enabled = False

            ' If this changes Checked, it raises CheckedChanged, which can re-enable the controls
            ' for an unanswered write command.
            Me.cboDSTDeviation.Checked = Me.m_CmdDSTSettings.DSTEnabled
            ' Assigning Text raises TextChanged, so the stored value is validated at once and OK
            ' may start disabled.
            Me.txtDSTDeviation.Text = Me.m_CmdDSTSettings.DSTDeviation.ToString

            ' Controls are only turned off here. When the box is checked, they keep whatever state
            ' they already have.
            If Not Me.cboDSTDeviation.Checked Then
                Me.dteTimeDSTStart.Enabled = False
                Me.dteDateDSTStart.Enabled = False
                Me.cboWeekDayDSTStart.Enabled = False
                Me.dteTimeDSTEnd.Enabled = False
                Me.dteDateDSTEnd.Enabled = False
                Me.cboWeekDayDSTEnd.Enabled = False
            End If

            'Begin 
            Me.dteTimeDSTStart.Value = CDate(Me.m_CmdDSTSettings.TheTimeDSTStart)
            Me.dteDateDSTStart.Value = CDate(Me.m_CmdDSTSettings.TheDateDSTStart)
            Me.dteDateDSTStart.CurrentCalendar = Me.m_CmdDSTSettings.DeviceInfos.Calendar
            ' The list holds the enum's names, and SelectedItem is matched against them as a
            ' string.
            Me.cboWeekDayDSTStart.DataSource = System.Enum.GetNames(GetType(CosemTypes.GregorianShortDayNames))
            Me.cboWeekDayDSTStart.SelectedItem = Me.m_CmdDSTSettings.TheWeekdayDSTStart
            'End
            Me.dteTimeDSTEnd.Value = CDate(Me.m_CmdDSTSettings.TheTimeDSTEnd)
            Me.dteDateDSTEnd.Value = CDate(Me.m_CmdDSTSettings.TheDateDSTEnd)
            Me.dteDateDSTEnd.CurrentCalendar = Me.m_CmdDSTSettings.DeviceInfos.Calendar
            Me.cboWeekDayDSTEnd.DataSource = System.Enum.GetNames(GetType(CosemTypes.GregorianShortDayNames))
            Me.cboWeekDayDSTEnd.SelectedItem = Me.m_CmdDSTSettings.TheWeekdayDSTEnd

        End If
    End Sub
    Public Sub GetDlgData()
        If Not IsNothing(Me.m_CmdDSTSettings) Then
            Me.m_CmdDSTSettings.DSTEnabled = Me.cboDSTDeviation.Checked
            ' The conversion relies on the text being one of the allowed values, all of which fit
            ' SByte's -128 to 127 range.
            Me.m_CmdDSTSettings.DSTDeviation = CType(Me.txtDSTDeviation.Text, SByte)
            Me.m_CmdDSTSettings.TheDateDSTStart = Me.dteDateDSTStart.Value
            Me.m_CmdDSTSettings.TheTimeDSTStart = Me.dteTimeDSTStart.Value
            Me.m_CmdDSTSettings.TheWeekdayDSTStart = Me.cboWeekDayDSTStart.SelectedItem.ToString
            Me.m_CmdDSTSettings.TheDateDSTEnd = Me.dteDateDSTEnd.Value
            Me.m_CmdDSTSettings.TheTimeDSTEnd = Me.dteTimeDSTEnd.Value
            Me.m_CmdDSTSettings.TheWeekdayDSTEnd = Me.cboWeekDayDSTEnd.SelectedItem.ToString


        End If
    End Sub
    ''' <summary>
    ''' Backspace always passes. A minus passes only while the text has none, because one existing
    ''' "-" splits into two pieces. Digits pass, and every other key is swallowed. Text arriving by
    ''' other routes is still checked by TextChanged.
    ''' </summary>
    Private Sub txtDeviation_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtDSTDeviation.KeyPress
        If e.KeyChar = Chr(8) Then
            e.Handled = False
            Return
        End If

        If e.KeyChar = "-"c Then
            Dim theTextBox = TryCast(sender, TextBox)

            If Not IsNothing(theTextBox) Then
                Dim theSplittedString = theTextBox.Text.Split("-"c)
                e.Handled = theSplittedString.Count >= 2
            Else
                e.Handled = True
            End If

            Return
        End If

        If (e.KeyChar < "0"c Or e.KeyChar > "9"c) Then
            e.Handled = True
        End If
    End Sub
    Private Sub txtDSTDeviation_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtDSTDeviation.TextChanged
        Dim theTextBox = TryCast(sender, TextBox)

        If Not IsNothing(theTextBox) Then
            Dim currentDSTDeviation As Integer = 0

            ' For example, "" or "-" fails to parse and shows the format error. "90" parses but is
            ' not in the list. "60" clears the error and enables OK.
            If Integer.TryParse(theTextBox.Text, currentDSTDeviation) Then
                If m_allowedDeviations.Contains(currentDSTDeviation) Then
                    erpClock.SetError(theTextBox, "")
                    Me.cmdOk.Enabled = True
                Else
                    erpClock.SetError(theTextBox, String.Format(My.Resources.MAPMessages.IDS_ALLOWED_DEVIATION_VALUES, String.Join(", ", m_allowedDeviations)))
                    Me.cmdOk.Enabled = False
                End If
            Else
                erpClock.SetError(theTextBox, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
                Me.cmdOk.Enabled = False
            End If
        Else
            Me.cmdOk.Enabled = True
        End If
    End Sub

    Private Sub cboDSTDeviation_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboDSTDeviation.CheckedChanged
        ' For read commands, or once a result is set, the enabled state from SetDlgData stays as
        ' it is.
        If Me.m_CmdDSTSettings.CommandType = GuiCmdBase.CommandTypes.WriteCmd And _
           Me.m_CmdDSTSettings.DlgResult = System.Windows.Forms.DialogResult.None Then
            Me.txtDSTDeviation.Enabled = Me.cboDSTDeviation.Checked
            Me.dteDateDSTStart.Enabled = Me.cboDSTDeviation.Checked
            Me.dteDateDSTEnd.Enabled = Me.cboDSTDeviation.Checked
            Me.dteTimeDSTStart.Enabled = Me.cboDSTDeviation.Checked
            Me.dteTimeDSTEnd.Enabled = Me.cboDSTDeviation.Checked
            Me.cboWeekDayDSTStart.Enabled = Me.cboDSTDeviation.Checked
            Me.cboWeekDayDSTEnd.Enabled = Me.cboDSTDeviation.Checked
        End If

    End Sub

    Private Sub cmdCancel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdCancel.Click
        Me.DialogResult = System.Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub cmdOk_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdOk.Click
        ' Closing copies nothing back to the command; GetDlgData does that.
        Me.DialogResult = System.Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub
End Class
