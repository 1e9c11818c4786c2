' Edits the thresholds of up to eight demand monitors, each shown as a text box for the value and
' a combo box for the unit (base, k or M). LoadValues must run before any other member, because it
' stores the dataset that every handler and check reads and then fills the controls from it.
' Leaving a text box or changing a unit runs UpateThresholdValue, which normalizes the decimal
' places, writes the threshold back to the dataset and marks range errors on
' DemandThresholdErrorProvider. Mega scaler and post-point events from the dataset refresh all
' monitors at once. IsValid reads those errors back and repeats the range checks.
Imports NORLANIA.dMAP110.Common

Partial Public Class ctrlPDADemandMonitoring

#Region "Properties"

    ''' <summary>
    ''' Declared WithEvents so that UpdateValues and UpdateMonitorValues run on the dataset's
    ''' events. It is assigned only in LoadValues.
    ''' </summary>
    Private WithEvents CmdHeader As CmdHeaderPDADataSet = Nothing

    ''' <summary>
    ''' Raised after an error is set on or cleared from a monitor control, so listeners can call
    ''' IsValid to read the new state.
    ''' </summary>
    Protected Friend Event ErrorStateChanged()

    ''' <summary>
    ''' Monitors are numbered from 1 to this value, and their controls are named with that number as
    ''' a suffix, such as txtMonitor3.
    ''' </summary>
    Private m_MaxNumberOfMonitors As Integer = 8
    Public ReadOnly Property MaxNumberOfMonitors() As Integer
        Get
            Return m_MaxNumberOfMonitors
        End Get
    End Property


    ''' <summary>
    ''' Base minimum threshold, scaled by unit prefix in GetMinimumValue.
    ''' </summary>
    Private MinValue As Double = 0.0000001

#End Region
#Region "Contructors"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        If Not Me.DesignMode Then
            ' Runs only at runtime, so the designer never touches the error provider.
            Me.DemandThresholdErrorProvider.Clear()
        End If
    End Sub

#End Region

    ''' <summary>
    ''' Matches controls by name suffix, so index 2 hides lblMonitor2, txtMonitor2, cboMonitor2 and
    ''' any other child whose name ends in "2".
    ''' </summary>
    Public Sub HideMonitor(ByVal index As Integer)
        For Each ctrl As Control In Me.Controls
            If ctrl.Name.EndsWith(index.ToString) Then
                ctrl.Visible = False
            End If
        Next
    End Sub

    Public Sub SetDlgData()

    End Sub

    ''' <summary>
    ''' Called at the end of LoadValues so that each monitor's availability in the dataset decides
    ''' whether its text box and combo are shown.
    ''' </summary>
    Private Sub SetVisibilityOfMonitors()
        For iMonitor As Integer = 1 To MaxNumberOfMonitors
            EnableMonitor(iMonitor, CmdHeader.IsMonitorAvailable(iMonitor))
        Next
    End Sub

    ''' <summary>
    ''' Rebuilds the unit list so that item 0 is the base unit, item 1 is k and item 2 is M, which
    ''' matches PrimaryScaler = SelectedIndex + 1. For example, "reactivepower" (compared
    ''' case-insensitively) gives var, kvar and Mvar, and any unrecognized unit falls back to W.
    ''' </summary>
    Public Sub SetUnit(ByVal monitorIndex As Integer, ByVal Unit As String)
        Dim cboMonitor As ComboBox = TryCast(Me.Controls("cboMonitor" & monitorIndex.ToString), ComboBox)

        If Not IsNothing(cboMonitor) Then
            cboMonitor.Items.Clear()

            Dim strUnit As String = "W"

            If String.Compare(Unit, "ReactivePower", True) = 0 Then
                strUnit = "var"
            ElseIf String.Compare(Unit, "ApparentPower", True) = 0 Then
                strUnit = "VA"
            End If

            cboMonitor.Items.Add(strUnit)
            cboMonitor.Items.Add("k" + strUnit)
            cboMonitor.Items.Add("M" + strUnit)

        End If
    End Sub


    ''' <summary>
    ''' Shared by all eight unit combos. It stores the chosen scaler in the monitor's row and then
    ''' reformats that monitor's threshold to the new number of decimal places.
    ''' </summary>
    Private Sub cboMonitor_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cboMonitor8.SelectedIndexChanged, cboMonitor7.SelectedIndexChanged, cboMonitor6.SelectedIndexChanged, cboMonitor5.SelectedIndexChanged, cboMonitor4.SelectedIndexChanged, cboMonitor3.SelectedIndexChanged, cboMonitor2.SelectedIndexChanged, cboMonitor1.SelectedIndexChanged

        Dim cboMonitor As ComboBox = TryCast(sender, ComboBox)

        If Not IsNothing(cboMonitor) Then
            Dim strErrorString As String = Nothing

            ' With the mega scaler active, the base unit (index 0) is flagged as an error. Any
            ' other choice leaves strErrorString as Nothing, which clears the error on the next
            ' SetError call.
            If CmdHeader.HasMegaScaler Then
                If cboMonitor.SelectedIndex = 0 Then
                    strErrorString = My.Resources.IDS_ERRO_MEGASCALER_UNIT
                    RaiseEvent ErrorStateChanged()
                End If
            End If

            Me.DemandThresholdErrorProvider.SetError(cboMonitor, strErrorString)


            ' Takes the monitor number from the control name, for example "cboMonitor3" gives 3.
            Dim Index As Integer = CInt(cboMonitor.Name.Replace("cboMonitor", ""))

            Dim Row As CmdHeaderPDADataSet.MonitorValueStruct = CmdHeader.GetMonitorRow(Index)

            ' Converts the 0-based combo index to the 1-based scaler: 0, 1 and 2 become 1, 2 and
            ' 3.
            Row.PrimaryScaler = CShort(cboMonitor.SelectedIndex + 1)

            CmdHeader.SetMonitorRow(Index, Row)
            UpateThresholdValue(Index)
        End If
    End Sub

    ''' <summary>
    ''' Works out the allowed decimal places, pads or cuts the text to fit them, parses it into
    ''' Row.Threshold, pushes the value to the dataset, runs the minimum and limit checks, and
    ''' finally writes the row back.
    ''' </summary>
    Private Sub UpateThresholdValue(ByVal aMonitorIndex As Integer)
        Dim Row As CmdHeaderPDADataSet.MonitorValueStruct = CmdHeader.GetMonitorRow(aMonitorIndex)

        Dim DecimalPlaceNumber As Integer = 0

        'EA-4578 Enabled accuracy options to "0.00"
        ''EA-868
        If CmdHeader.AllDeviceInfos.checkModelId("B40") Then
            DecimalPlaceNumber = CmdHeader.GetPostPointDemandRegister
        Else
            Select Case CmdHeader.GetMonitorRow(aMonitorIndex).PrimaryScaler
                Case 1
                    DecimalPlaceNumber = 1
                    If CmdHeader.HasMegaScaler Then
                        DecimalPlaceNumber = 0
                    End If
                Case 2
                    DecimalPlaceNumber = 4
                    If CmdHeader.HasMegaScaler Then
                        DecimalPlaceNumber = 1
                    End If
                Case 3
                    DecimalPlaceNumber = 7
                    If CmdHeader.HasMegaScaler Then
                        DecimalPlaceNumber = 4
                    End If
            End Select
        End If

        Dim txtMonitor As TextBox = TryCast(Me.Controls("txtMonitor" & aMonitorIndex.ToString), TextBox)


        Dim cboMonitor As ComboBox = TryCast(Me.Controls("cboMonitor" & aMonitorIndex.ToString), ComboBox)

        If Not IsNothing(txtMonitor) Then
            ' KeyPress allows at most one dot, so a typed value splits into one part (no dot) or
            ' two parts.
            Dim TextValue() As String = Split(txtMonitor.Text, ".")
            Select Case TextValue.Length
                Case 2
                    'EA-4578 Enabled accuracy options to "0.00"
                    If TextValue(1).Length > DecimalPlaceNumber Then
                        ' Truncates extra digits without rounding, for example "12.345" with 2
                        ' places becomes "12.34".
                        txtMonitor.Text = txtMonitor.Text.Substring(0, txtMonitor.Text.Length - (TextValue(1).Length - DecimalPlaceNumber))
                    ElseIf TextValue(1).Length < DecimalPlaceNumber Then
                        ' Pads with zeros, for example "12.3" with 4 places becomes "12.3000".
                        txtMonitor.Text = txtMonitor.Text.PadRight(txtMonitor.Text.Length + (DecimalPlaceNumber - TextValue(1).Length), "0"c)
                    End If
                    Row.Threshold = Double.Parse(txtMonitor.Text, Globalization.CultureInfo.InvariantCulture)
                Case 1
                    'EA-4578 Enabled accuracy options to "0.00"
                    txtMonitor.Text = String.Format("{0}.{1}", txtMonitor.Text, New String("0"c, DecimalPlaceNumber))
                    Row.Threshold = Double.Parse(txtMonitor.Text, Globalization.CultureInfo.InvariantCulture)
                Case 0
                    txtMonitor.Text = TextValue(0)
                    Row.Threshold = CDbl(txtMonitor.Text)
            End Select

            ' The error is cleared first and set again only if SetMonitorThreshold throws, such as
            ' when CLng cannot convert or overflows.
            Try
                Me.DemandThresholdErrorProvider.SetError(txtMonitor, "")

                RaiseEvent ErrorStateChanged()

                SetMonitorThreshold(aMonitorIndex, txtMonitor.Text)
            Catch ex As Exception
                Me.DemandThresholdErrorProvider.SetError(txtMonitor, MessageCenter.GetMessage("IDS_ERR_VALUE_OUT_OF_RANGE"))
                RaiseEvent ErrorStateChanged()
            End Try

            If Not String.IsNullOrEmpty(txtMonitor.Text) Then
                ' Uses the combo's current index as the scaler. For example, k without the mega
                ' scaler gives a minimum of 0.0001, so "0.0000" is flagged.
                If GetMinimumValue(cboMonitor.SelectedIndex + 1) > Double.Parse(txtMonitor.Text, Globalization.CultureInfo.InvariantCulture) Then
                    Me.DemandThresholdErrorProvider.SetError(txtMonitor, MessageCenter.GetMessage("IDS_ERR_VALUE_OUT_OF_RANGE"))
                    RaiseEvent ErrorStateChanged()
                End If
                ' For B40, the value times the display scaler factor must stay strictly below
                ' GetLimit.
                If CmdHeader.AllDeviceInfos.checkModelId("B40") Then
                    If GetLimit() <= GetValue(txtMonitor.Text) Then
                        Me.DemandThresholdErrorProvider.SetError(txtMonitor, MessageCenter.GetMessage("IDS_ERR_VALUE_OUT_OF_RANGE"))
                        RaiseEvent ErrorStateChanged()
                    End If
                End If

            End If

            ' The row is written back even when an error was flagged.
            CmdHeader.SetMonitorRow(aMonitorIndex, Row)
        End If

    End Sub


    ''' <summary>
    ''' Allows backspace, digits and a single dot, and rejects every other typed key.
    ''' </summary>
    Private Sub txtMonitor_KeyPress(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles txtMonitor8.KeyPress, txtMonitor7.KeyPress, txtMonitor6.KeyPress, txtMonitor5.KeyPress, txtMonitor4.KeyPress, txtMonitor3.KeyPress, txtMonitor2.KeyPress, txtMonitor1.KeyPress

        If e.KeyChar = vbBack Then
            e.Handled = False
            Exit Sub
        End If
        If e.KeyChar = "." Then
            Dim txt As TextBox = TryCast(sender, TextBox)
            If Not IsNothing(txt) Then
                Dim TextValue() As String = txt.Text.Split("."c)
                ' Rejects a second dot once the text already contains one.
                e.Handled = If(TextValue.Length >= 2, True, False)
            Else
                e.Handled = True
            End If
            Exit Sub
        End If
        If e.KeyChar < "0" Or e.KeyChar > "9" Then
            e.Handled = True
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Leaving a text box normalizes and stores that monitor's threshold.
    ''' </summary>
    Private Sub txtMonitor_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtMonitor8.Leave, txtMonitor7.Leave, txtMonitor6.Leave, txtMonitor5.Leave, txtMonitor4.Leave, txtMonitor3.Leave, txtMonitor2.Leave, txtMonitor1.Leave

        Dim txt As TextBox = TryCast(sender, TextBox)

        If Not IsNothing(txt) Then
            ' Takes the monitor number from the name, for example "txtMonitor5" gives 5.
            Dim Index As Integer = CInt(txt.Name.Replace("txtMonitor", ""))

            UpateThresholdValue(Index)


        End If
    End Sub

    Private Sub chkMonitor_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs)


        Dim chk As CheckBox = TryCast(sender, CheckBox)

        If Not IsNothing(chk) Then
            ' Takes the monitor number from a name such as "chkMonitor4" and shows or hides that
            ' monitor.
            Dim Index As Integer = CInt(chk.Name.Replace("chkMonitor", ""))

            EnableMonitor(Index, chk.Checked)

        End If
    End Sub

    ''' <summary>
    ''' Disabling replaces the label text with the disabled resource text and hides the text box and
    ''' combo. Enabling only shows them again and leaves the label text as it is.
    ''' </summary>
    Private Sub EnableMonitor(ByVal aMonitorIndex As Integer, ByVal aEnabled As Boolean)
        Dim lbl As Control = Me.Controls("lblMonitor" & aMonitorIndex.ToString)
        Dim txt As Control = Me.Controls("txtMonitor" & aMonitorIndex.ToString)
        Dim cbo As Control = Me.Controls("cboMonitor" & aMonitorIndex.ToString)

        If Not IsNothing(lbl) Then
            If Not aEnabled Then
                lbl.Text = My.Resources.MAPMessages.IDS_BILLANSWER_DISABLED
            End If
        End If

        If Not IsNothing(txt) Then
            txt.Visible = aEnabled

        End If


        If Not IsNothing(cbo) Then
            cbo.Visible = aEnabled

        End If
    End Sub

    ''' <summary>
    ''' The dataset's monitor list, scaler and display values are initialized before any row is
    ''' read.
    ''' </summary>
    Public Sub LoadValues(ByRef aCmdHeader As Common.CmdHeaderPDADataSet)
        CmdHeader = aCmdHeader

        CmdHeader.InitializeMonitorValueList()

        CmdHeader.InitPrimaryScaler()
        CmdHeader.InitDisplayValues()
        For iMonitor As Integer = 1 To MaxNumberOfMonitors

            Dim txtMonitor As TextBox = TryCast(Me.Controls("txtMonitor" & iMonitor.ToString), TextBox)

            If Not IsNothing(txtMonitor) Then
                ' The text is filled before the combo selection because changing SelectedIndex
                ' raises cboMonitor_SelectedIndexChanged, which reformats and stores this text.
                txtMonitor.Text = CmdHeader.GetMonitorRow(iMonitor).Threshold.ToString(Globalization.CultureInfo.InvariantCulture)
            End If

            ' SetUnit clears the combo items, so the selection below has to be set after it.
            SetUnit(iMonitor, CmdHeader.GetMonitorUnit(iMonitor))

            Dim cboMonitor As ComboBox = TryCast(Me.Controls("cboMonitor" & iMonitor.ToString), ComboBox)

            If Not IsNothing(cboMonitor) Then
                ' PrimaryScaler values 1 to 3 map to combo indexes 0 to 2.
                cboMonitor.SelectedIndex = CmdHeader.GetMonitorRow(iMonitor).PrimaryScaler - 1
                If CmdHeader.AllDeviceInfos.checkModelId("B40") Then
                    ' For B40, the unit is fixed, and the decimal places come from the register
                    ' instead of the scaler.
                    cboMonitor.Enabled = False
                End If
            End If

        Next

        SetVisibilityOfMonitors()
    End Sub

    ''' <summary>
    ''' Runs when the dataset's post-point setting changes. It pads or cuts every monitor's text to
    ''' that many decimals, whatever the model, and pushes the thresholds again. Errors here are
    ''' only added, never cleared, and Row.Threshold is not updated.
    ''' </summary>
    Public Sub UpdateMonitorValues() Handles CmdHeader.DemandScalerPostPointChanged

        Dim PostPointDemandRegister As Integer = CmdHeader.GetPostPointDemandRegister()

        For iMonitor As Integer = 1 To MaxNumberOfMonitors
            Dim txtMonitor As TextBox = TryCast(Me.Controls("txtMonitor" & iMonitor.ToString), TextBox)
            Dim cboMonitor As ComboBox = TryCast(Me.Controls("cboMonitor" & iMonitor.ToString), ComboBox)


            If Not IsNothing(txtMonitor) Then
                Dim TextValue() As String = Split(txtMonitor.Text, ".")
                Select Case TextValue.Length
                    Case 2
                        If TextValue(1).Length > PostPointDemandRegister Then
                            txtMonitor.Text = txtMonitor.Text.Substring(0, txtMonitor.Text.Length - (TextValue(1).Length - PostPointDemandRegister))
                        ElseIf TextValue(1).Length < PostPointDemandRegister Then
                            txtMonitor.Text = txtMonitor.Text.PadRight(txtMonitor.Text.Length + (PostPointDemandRegister - TextValue(1).Length), "0"c)
                        End If
                    Case 1
                        txtMonitor.Text = String.Format("{0}.{1}", txtMonitor.Text, New String("0"c, PostPointDemandRegister))
                    Case 0
                        txtMonitor.Text = TextValue(0)
                End Select


                If Not IsNothing(txtMonitor) Then
                    SetMonitorThreshold(iMonitor, txtMonitor.Text)
                End If


                If Not String.IsNullOrEmpty(txtMonitor.Text) Then

                    ' As in UpateThresholdValue, the monitor's combo must exist because its index
                    ' picks the minimum.
                    If GetMinimumValue(cboMonitor.SelectedIndex + 1) > Double.Parse(txtMonitor.Text, Globalization.CultureInfo.InvariantCulture) Then
                        Me.DemandThresholdErrorProvider.SetError(txtMonitor, MessageCenter.GetMessage("IDS_ERR_VALUE_OUT_OF_RANGE"))
                        RaiseEvent ErrorStateChanged()
                    End If

                    If CmdHeader.AllDeviceInfos.checkModelId("B40") Then
                        If GetLimit() <= GetValue(txtMonitor.Text) Then
                            Me.DemandThresholdErrorProvider.SetError(txtMonitor, MessageCenter.GetMessage("IDS_ERR_VALUE_OUT_OF_RANGE"))
                            RaiseEvent ErrorStateChanged()
                        End If
                    End If


                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Runs when the mega scaler setting changes. It re-initializes the scaler and display values
    ''' in the dataset, then reloads every monitor's text, unit list and selection. Monitor
    ''' visibility and combo enabling are not touched.
    ''' </summary>
    Public Sub UpdateValues() Handles CmdHeader.MegaScalerChanged
        CmdHeader.InitPrimaryScaler()
        CmdHeader.InitDisplayValues()
        For iMonitor As Integer = 1 To MaxNumberOfMonitors

            Dim txtMonitor As TextBox = TryCast(Me.Controls("txtMonitor" & iMonitor.ToString), TextBox)

            If Not IsNothing(txtMonitor) Then
                txtMonitor.Text = CmdHeader.GetMonitorRow(iMonitor).Threshold.ToString(Globalization.CultureInfo.InvariantCulture)
            End If

            SetUnit(iMonitor, CmdHeader.GetMonitorUnit(iMonitor))

            Dim cboMonitor As ComboBox = TryCast(Me.Controls("cboMonitor" & iMonitor.ToString), ComboBox)

            If Not IsNothing(cboMonitor) Then
                cboMonitor.SelectedIndex = CmdHeader.GetMonitorRow(iMonitor).PrimaryScaler - 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Returns False if any available monitor has an error on its combo or text box, or fails the
    ''' minimum or B40 limit check. It returns True when no dataset is loaded, and unavailable
    ''' monitors are skipped.
    ''' </summary>
    Public Function IsValid() As Boolean
        Dim bRetVal As Boolean = True

        For iMonitor As Integer = 1 To MaxNumberOfMonitors
            If Not IsNothing(CmdHeader) Then
                If CmdHeader.IsMonitorAvailable(iMonitor) Then
                    Dim cboMonitor As ComboBox = TryCast(Me.Controls("cboMonitor" & iMonitor.ToString), ComboBox)
                    If Not IsNothing(cboMonitor) Then
                        If Not String.IsNullOrEmpty(Me.DemandThresholdErrorProvider.GetError(cboMonitor)) Then
                            bRetVal = False
                        End If
                    End If

                    Dim txtMonitor As TextBox = TryCast(Me.Controls("txtMonitor" & iMonitor.ToString), TextBox)

                    If Not IsNothing(txtMonitor) Then
                        If Not String.IsNullOrEmpty(Me.DemandThresholdErrorProvider.GetError(txtMonitor)) Then
                            bRetVal = False
                        End If
                        If Not String.IsNullOrEmpty(txtMonitor.Text) Then
                            If GetMinimumValue(cboMonitor.SelectedIndex + 1) > Double.Parse(txtMonitor.Text, Globalization.CultureInfo.InvariantCulture) Then
                                bRetVal = False
                            End If
                            If CmdHeader.AllDeviceInfos.checkModelId("B40") Then
                                If GetLimit() <= GetValue(txtMonitor.Text) Then
                                    bRetVal = False
                                End If
                            End If
                        End If
                        
                    End If
                End If
            End If
        Next

        Return bRetVal
    End Function

    ''' <summary>
    ''' Gives the minimum in display units: 0.1 for W, 0.0001 for k and 0.0000001 for M, or 100, 0.1
    ''' and 0.0001 with the mega scaler. Any other scaler, such as 0 when nothing is selected, gives
    ''' the unscaled MinValue.
    ''' </summary>
    Private Function GetMinimumValue(ByVal PrimaryScaler As Integer) As Double
        Dim RetVal As Double = MinValue
        Select Case PrimaryScaler
            Case 1
                RetVal = MinValue * 1000000
                If CmdHeader.HasMegaScaler Then
                    RetVal = MinValue * 1000000000
                End If
            Case 2
                RetVal = MinValue * 1000
                If CmdHeader.HasMegaScaler Then
                    RetVal = MinValue * 1000000
                End If
            Case 3
                RetVal = MinValue
                If CmdHeader.HasMegaScaler Then
                    RetVal = MinValue * 1000
                End If
        End Select

        Return RetVal
    End Function


    ''' <summary>
    ''' EA-868
    ''' </summary>
    Private Function GetLimit() As Long
        ' Returns 0 unless a dataset is loaded and the model is B40. Otherwise it returns 10 to
        ' the power of the pre-point digits times the display scaler factor, for example 5 digits
        ' with factor 1 gives 100000.
        Dim RetVal As Long = 0
        Dim DecimalPlaceNumber = 0

        If Not IsNothing(CmdHeader) Then
            If CmdHeader.AllDeviceInfos.checkModelId("B40") Then
                DecimalPlaceNumber = CmdHeader.GetPrePointDemandRegister()
                RetVal = CLng((10 ^ DecimalPlaceNumber) * CmdHeader.GetDemandRegisterDisplayScalerFactor())
            End If
        End If
        Return RetVal
    End Function

    ''' <summary>
    ''' For B40, the value times the display scaler factor is rounded by CLng, with ties going to
    ''' the even number. Otherwise the dot is removed, so "12.50" is stored as 1250, and the stored
    ''' number depends on how many decimals the text was normalized to.
    ''' </summary>
    Public Sub SetMonitorThreshold(ByVal aMonitorIndex As Integer, ByVal aValue As String)
        If CmdHeader.AllDeviceInfos.checkModelId("B40") Then
            Dim DisplayValue As Double = Double.Parse(aValue, Globalization.CultureInfo.InvariantCulture) * CmdHeader.GetDemandRegisterDisplayScalerFactor()
            CmdHeader.SetMonitorThreshold(aMonitorIndex, CLng(DisplayValue))
        Else
            CmdHeader.SetMonitorThreshold(aMonitorIndex, CLng(aValue.Replace(".", "")))
        End If
    End Sub

    ''' <summary>
    ''' Applies the same scaling as the B40 branch of SetMonitorThreshold, so the comparison with
    ''' GetLimit is made in register units.
    ''' </summary>
    Public Function GetValue(ByVal aValue As String) As Long
        Return CLng(Double.Parse(aValue, Globalization.CultureInfo.InvariantCulture) * CmdHeader.GetDemandRegisterDisplayScalerFactor())
    End Function
End Class
