Imports NORLANIA.dMAP110.Common

''' <summary>
''' Scheduler page of the M-Bus scheduler dialog: whether the device is read by the meter's
''' scheduler and at which time of day (HH:mm:ss). A wrong time is marked with its message and
''' keeps the dialog's OK button disabled.
''' </summary>
Public Class MultiActionSchedulerControl
    Inherits UserControl

    Public Const TIME_FORMAT As String = "HH:mm:ss"

    Friend WithEvents chkEnabled As New CheckBox
    Friend WithEvents tbTime As New TextBox
    Friend ErrorProvider As New ErrorProvider

    Public Property MBusConfigurationScheduler As dlgMBusConfigurationScheduler

    Public Sub New()
        Dock = DockStyle.Fill
        ErrorProvider.ContainerControl = Me
        chkEnabled.Text = My.Resources.IDS_MBUS_SCHEDULER_ENABLED
        chkEnabled.AutoSize = True
        chkEnabled.Location = New Point(12, 14)
        Controls.Add(chkEnabled)
        Controls.Add(New Label With {.Text = My.Resources.IDS_MBUS_SCHEDULER_TIME, .AutoSize = True, .Location = New Point(12, 47)})
        tbTime.Location = New Point(200, 44)
        tbTime.Width = 120
        Controls.Add(tbTime)
    End Sub

    Public ReadOnly Property HasError As Boolean
        Get
            Return Not String.IsNullOrEmpty(ErrorProvider.GetError(tbTime))
        End Get
    End Property

    ''' <summary>The message for a time of day, Nothing when it is a time HH:mm:ss.</summary>
    Public Shared Function CheckTime(ByVal aText As String) As String
        Dim lTime As DateTime
        If Not DateTime.TryParseExact(aText, TIME_FORMAT, Globalization.CultureInfo.InvariantCulture, Globalization.DateTimeStyles.None, lTime) Then
            Return String.Format(My.Resources.IDS_MBUS_SCHEDULER_TIME_FORMAT, TIME_FORMAT)
        End If
        Return Nothing
    End Function

    Private Sub Entry_Changed(ByVal sender As Object, ByVal e As EventArgs) Handles tbTime.TextChanged, chkEnabled.CheckedChanged
        tbTime.Enabled = chkEnabled.Checked
        ' The time only matters while the scheduler reads the device.
        ErrorProvider.SetError(tbTime, If(chkEnabled.Checked, CheckTime(tbTime.Text), Nothing))
        MBusConfigurationControl.UpdateOkButton(FindForm())
    End Sub

    Public Sub SetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        tbTime.Text = aKeyValueDataSet.GetValue("SchedulerTime")
        chkEnabled.Checked = ("1" = aKeyValueDataSet.GetValue("SchedulerEnabled"))
        Entry_Changed(Me, EventArgs.Empty)
    End Sub

    Public Sub GetValues(ByRef aKeyValueDataSet As CmdKeyValueDataSet)
        If aKeyValueDataSet Is Nothing Then Return
        aKeyValueDataSet.SetValue("SchedulerEnabled", If(chkEnabled.Checked, "1", "0"), False)
        If chkEnabled.Checked Then aKeyValueDataSet.SetValue("SchedulerTime", tbTime.Text, False)
    End Sub

End Class
