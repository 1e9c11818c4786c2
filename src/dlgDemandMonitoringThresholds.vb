' A modal Windows Forms dialog for editing up to eight numeric thresholds, each shown as a
' numbered set of controls (label, text box, unit combo box) looked up by name plus index. Key
' presses limit the text boxes to digits, backspace and one dot. Leaving a box passes its text to
' the threshold calculator, when one is set, which marks the box with an error or clears it and
' enables or disables OK. OK repeats that check for the focused box before closing, so a rejected
' pending edit keeps the dialog open.
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.Common
Public Class dlgDemandMonitoringThresholds
    Public Sub New()

        ' Dieser Aufruf ist für den Designer erforderlich.
        InitializeComponent()
        ' Throws unless EntryAssembly is Nothing or the configuration allows default construction.
        If Not IsNothing(AppDataPath.EntryAssembly) Then
            ' instanzieren ohne Parameter --> nur um (wie bisher) mit dem Desinger zu arbeiten...
            If Not ApplicationConfiguration.AllowDefaultConstruction Then
                Throw New NotSupportedException(My.Resources.IDS_CONSTRUCTOR_NOT_SUPPORTED)
            End If

        End If
    End Sub

    Public Sub New(ByRef rGuiCmd As GuiCmdBase)
        InitializeComponent()
        ' CType throws InvalidCastException if rGuiCmd is another GuiCmdBase type; Nothing passes
        ' through as Nothing.
        m_CmdMonitorThresholds = CType(rGuiCmd, GuiCmdDemandMonitoringThresholds)
    End Sub


    Private m_CmdMonitorThresholds As GuiCmdDemandMonitoringThresholds = Nothing
    Private m_ThresholdCalculator As IDemandMonitoringThresholdCalculator = Nothing
    Private m_MeasurementScaler As Integer = 0

    Private Sub dlgDemandMonitoringThresholds_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        NORLANIA.MAP.Client.GUILayer.Windows.MAPDialogTitle.UpdateTitle(Me, "")
    End Sub
    Public Sub HideMonitor(index As Integer)
        For Each ctrl As Control In Controls
            ' Matches by name suffix, so index 3 hides lblMonitor3, txtMonitor3, cboMonitor3 and
            ' any other control whose name ends in "3".
            If ctrl.Name.EndsWith(index.ToString) Then ctrl.Visible = False
        Next
    End Sub
    Public Sub SetDlgData(aThresholdCalculator As IDemandMonitoringThresholdCalculator)

    End Sub

    Private Sub SetVisibilityOfMonitors()

    End Sub

    Public Sub SetUnit(monitorIndex As Integer, Unit As String)
        ' The Controls lookup yields Nothing for an unknown name, and TryCast yields Nothing for a
        ' non-ComboBox, so a bad index does nothing.
        Dim cbo As ComboBox = TryCast(Controls("cboMonitor" & monitorIndex.ToString), ComboBox)
        If Not IsNothing(cbo) Then
            cbo.Items.Clear()
            ' The comparison ignores case. For example, "apparentpower" gives VA, kVA and MVA. Any
            ' other unit, including Nothing, falls back to W.
            Dim retVal As String = "W"
            If String.Compare(Unit, "ReactivePower", True) = 0 Then
                retVal = "var"
            ElseIf String.Compare(Unit, "ApparentPower", True) = 0 Then
                retVal = "VA"
            End If
            cbo.Items.Add(retVal)
            cbo.Items.Add("k" & retVal)
            cbo.Items.Add("M" & retVal)
        End If
    End Sub

    Private Sub cboMonitor_SelectedIndexChanged(sender As Object, e As EventArgs) Handles cboMonitor8.SelectedIndexChanged, cboMonitor7.SelectedIndexChanged, cboMonitor6.SelectedIndexChanged, cboMonitor5.SelectedIndexChanged, cboMonitor4.SelectedIndexChanged, cboMonitor3.SelectedIndexChanged, cboMonitor2.SelectedIndexChanged, cboMonitor1.SelectedIndexChanged
    End Sub

    Private Sub UpateThresholdValue(aMonitorIndex As Integer)
        Dim MonitorVal As TextBox = TryCast(Controls("txtMonitor" & aMonitorIndex.ToString), TextBox)
        ' OK is enabled first so that a valid value clears an earlier rejection. Without a text
        ' box or calculator, OK stays enabled.
        cmdOk.Enabled = True
        If MonitorVal IsNot Nothing AndAlso m_ThresholdCalculator IsNot Nothing Then
            If m_ThresholdCalculator.UpateThresholdValue(aMonitorIndex, MonitorVal.Text) Then
                ' An empty string removes the error icon from the box.
                DemandThresholdErrorProvider.SetError(MonitorVal, "")
            Else
                DemandThresholdErrorProvider.SetError(MonitorVal, MessageCenter.GetMessage("IDS_ERR_VALUE_OUT_OF_RANGE"))
                cmdOk.Enabled = False
            End If
        End If
    End Sub
    Private Sub txtMonitor_KeyPress(sender As Object, e As KeyPressEventArgs) Handles txtMonitor8.KeyPress, txtMonitor7.KeyPress, txtMonitor6.KeyPress, txtMonitor5.KeyPress, txtMonitor4.KeyPress, txtMonitor3.KeyPress, txtMonitor2.KeyPress, txtMonitor1.KeyPress
        ' Backspace and digits pass through. For a dot, Split counts the existing dots: "12" gives
        ' 1 part and the dot is accepted, while "1.2" gives 2 parts and a second dot is blocked.
        If e.KeyChar = ChrW(Keys.Back) Then
            e.Handled = False
        ElseIf e.KeyChar = "." Then
            Dim ctrl As TextBox = TryCast(sender, TextBox)
            If Not IsNothing(ctrl) Then
                Dim lst() = ctrl.Text.Split("."c)
                e.Handled = lst.Length >= 2
            Else
                e.Handled = True
            End If
        ElseIf e.KeyChar < "0" Or e.KeyChar > "9" Then
            e.Handled = True
        End If
    End Sub

    Private Sub txtMonitor_Leave(sender As Object, e As EventArgs) Handles txtMonitor8.Leave, txtMonitor7.Leave, txtMonitor6.Leave, txtMonitor5.Leave, txtMonitor4.Leave, txtMonitor3.Leave, txtMonitor2.Leave, txtMonitor1.Leave
        Dim ctxtMon As TextBox = TryCast(sender, TextBox)
        If Not IsNothing(ctxtMon) Then
            ' The index comes from stripping the prefix, e.g. "txtMonitor7" gives 7.
            Dim I As Integer = CInt(ctxtMon.Name.Replace("txtMonitor", ""))
            UpateThresholdValue(I)
        End If
    End Sub

    Private Sub chkMonitor_CheckedChanged(sender As Object, e As EventArgs)
    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click
        ' not to lose a text change in the current monitor, leave(-method) will be simulated. Needed for KeytTab too!
        Dim CurrentMonitorVal As TextBox = TryCast(Me.ActiveControl, TextBox)
        If Not IsNothing(CurrentMonitorVal) Then
            ' Assumes the focused text box is named txtMonitor plus a number; otherwise CInt
            ' throws.
            Dim I As Integer = CInt(CurrentMonitorVal.Name.Replace("txtMonitor", ""))
            UpateThresholdValue(I)
            ' A disabled OK here means the calculator rejected the focused value.
            If Not cmdOk.Enabled Then
                ' cmdOk's DialogResult has already been set on the form; reset it so the dialog stays open.
                Me.DialogResult = Windows.Forms.DialogResult.None
                Exit Sub
            End If
        End If
        Me.DialogResult = Windows.Forms.DialogResult.OK
        Me.Close()
    End Sub

    Private Sub cmdCancel_Click(sender As Object, e As EventArgs) Handles cmdCancel.Click
        Me.DialogResult = Windows.Forms.DialogResult.Cancel
        Me.Close()
    End Sub

    Private Sub EnableMonitor(aMonitorIndex As Integer, aEnabled As Boolean)
        ' When disabling, the label text is replaced with the disabled message. Enabling does not
        ' restore it; only the text box visibility follows aEnabled.
        Dim lbl As Control = Controls("lblMonitor" & aMonitorIndex.ToString)
        Dim txt As Control = Controls("txtMonitor" & aMonitorIndex.ToString)
        Dim cbo As Control = Controls("cboMonitor" & aMonitorIndex.ToString)
        If Not IsNothing(lbl) AndAlso Not aEnabled Then
            lbl.Text = My.Resources.MAPMessages.IDS_BILLANSWER_DISABLED
        End If
        If Not IsNothing(txt) Then
            txt.Visible = aEnabled
        End If
    End Sub

End Class
