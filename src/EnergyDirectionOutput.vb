' Lets the user enter an energy pulse output either as a pulse value or as its reciprocal pulse
' constant, and shows the resulting output frequency and allowed range. InitValues loads both
' numbers from a name/value collection, fills the unit combo and then runs the same refresh chain
' the events use: text, limits, frequency, then validation. Once m_IsInitialised is set, edits to
' the text box or unit combo rerun that chain. Each validation pushes its result through IsValid
' to the owning dialog, and GetValues writes the numbers back and flags changed parameters. Most
' paths read limits and scaling from the dialog, so it must be passed to the constructor.
Imports NORLANIA.dMAP110.Common

Public Class EnergyDirectionOutput

    ''' <summary>
    ''' The minimum pulse value and maximum pulse constant are only defaults that
    ''' SetMinMaxPulseValues may replace with frequency-derived limits; the other two bounds are
    ''' always used as fixed limits in PulseValueValidate.
    ''' </summary>
    Private Const cMinPulseConstant As Double = 0.00005 'Ws/imp
    Private Const cMaxPulseConstant As Double = 862 'Ws/imp
    Private Const cMinPulseValue As Double = 0.00116 'imp/Ws
    Private Const cMaxPulseValue As Double = 20000 'imp/Ws

    ''' <summary>
    ''' True while combo index 0 is selected and the text box holds the pulse value; false while it
    ''' holds the pulse constant.
    ''' </summary>
    Private m_bIsPulseValue As Boolean = True
    Private m_fMinPulseValue As Double = cMinPulseValue
    Private m_fMaxPulseConstant As Double = cMaxPulseConstant
    Private m_bIsValid As Boolean = True
    Private m_MainDlg As dlgPrimaryValuesAdaption

    Private m_fPulseValue As Double = 0
    Private m_fPulseConstant As Double = 0
    Private m_fOutputFrequency As Double = 0
    ''' <summary>
    ''' 30, 31 and 32 select the unit label pair in GetPulseUnitRange, and 32 also doubles the
    ''' frequency limit in GetMaxFrequencyLimit.
    ''' </summary>
    Private m_nUnit As Integer = 30
    Private m_sMvalue As String = ""
    Private m_nPhase As Integer = 0
    Private m_nProcessing As Integer = 0
    Private m_sPulseValue As String = ""
    ''' <summary>
    ''' Scaler used when the unit list was last filled, so UpdateValues rebuilds the list only when
    ''' the dialog's scaler differs.
    ''' </summary>
    Private m_PulseMeasurementScaler As Integer = 0
    ''' <summary>
    ''' Keeps the event handlers idle while the constructor and InitValues set combo and text values
    ''' before any data is loaded.
    ''' </summary>
    Private m_IsInitialised As Boolean = False

    Public Sub New()
        InitializeComponent()
        InitializeControl()
    End Sub

    Public Sub New(ByVal mainDlg As Form)
        InitializeComponent()
        InitializeControl()
        ' CType throws InvalidCastException if the form is not a dlgPrimaryValuesAdaption; with
        ' the parameterless constructor the dialog stays Nothing.
        m_MainDlg = CType(mainDlg, dlgPrimaryValuesAdaption)
    End Sub

    Private Sub ComboBoxPulseUnit_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ComboBoxPulseUnit.SelectedIndexChanged
        If m_IsInitialised Then

            ' Any index above 0 means constant mode; index 0, and also -1 after UpdateValues
            ' clears the selection, mean value mode.
            If ComboBoxPulseUnit.SelectedIndex > 0 Then
                m_bIsPulseValue = False
            Else
                m_bIsPulseValue = True
            End If
            ' The text is refilled first and the limits recomputed before validation, because
            ' PulseValueValidate parses the text and compares it against those limits.
            SetPulseValues()
            SetMinMaxPulseValues()
            SetOutputFrequency()
            PulseValueValidate()
        End If
    End Sub
    Private Sub InitializeControl()
        ComboBoxPulseUnit.SelectedIndex = 0
    End Sub

    ''' <summary>
    ''' Sets or gets a value indicating whether the control is in a valid state
    ''' </summary>
    Public Property IsValid() As Boolean
        Get
            Return m_bIsValid
        End Get
        Set(value As Boolean)
            m_bIsValid = value
            ' Null when the parameterless constructor was used, so the dialog is not notified.
            If Not m_MainDlg Is Nothing Then
                m_MainDlg.EvaluateButton()
            End If
        End Set
    End Property

    Public Sub UpdateValues()
        ' A scaler change switches between kilo and base unit labels. Clearing the selection
        ' afterwards fires SelectedIndexChanged, and PulseValueValidate then flags the combo, so
        ' IsValid stays false until a unit is picked again.
        If m_PulseMeasurementScaler <> m_MainDlg.MesurementScaler Then
            SetPulseUnit()
            ComboBoxPulseUnit.SelectedIndex = -1
            m_PulseMeasurementScaler = m_MainDlg.MesurementScaler
        End If
        SetMinMaxPulseValues()
        SetOutputFrequency()
        PulseValueValidate()
    End Sub

    Public Sub GetValues(ByRef values As Specialized.NameValueCollection)
        ' Applies the same divide-by-1000 and six-place rounding as InitValues. For example, a
        ' stored constant of "2000" becomes 2.0 before it is compared. Any difference from the
        ' current fields marks the dialog's parameters as changed.
        Dim fCurrentPulseValue As Double = CDbl(values(Me.Name & "/PulseValue"))
        Dim fCurrentPulseConstant As Double = Math.Round(CDbl(values(Me.Name & "/PulseConstant")) / 1000, 6)
        If fCurrentPulseValue <> m_fPulseValue Or fCurrentPulseConstant <> m_fPulseConstant Then
            m_MainDlg.ParameterChanged = True
        End If

        ' Stores the display string that the dialog produced in SetMinMaxPulseValues, not the raw
        ' pulse value.
        values(Me.Name & "/PulseValue") = m_sPulseValue
        values(Me.Name & "/PulseConstant") = (m_fPulseConstant * 1000).ToString
    End Sub

    ''' <summary>
    ''' Must run before the control reacts to input. Keys are prefixed with the control name, and
    ''' the stored MvalueNumber suffix selects the matching phase and processing entries. It always
    ''' starts in pulse value mode.
    ''' </summary>
    Public Sub InitValues(ByRef values As Specialized.NameValueCollection)
        m_fPulseValue = CDbl(values(Me.Name & "/PulseValue"))
        m_fPulseConstant = Math.Round(CDbl(values(Me.Name & "/PulseConstant")) / 1000, 6)
        m_bIsPulseValue = True
        m_sMvalue = values(Me.Name & "/MvalueNumber")
        m_nPhase = CInt(values("MeasuredQuantity/Phases" & m_sMvalue))
        m_nProcessing = CInt(values("MeasuredQuantity/Processing" & m_sMvalue))
        ' Cached here so the next UpdateValues does not rebuild the unit list unless the scaler
        ' changes.
        m_PulseMeasurementScaler = m_MainDlg.MesurementScaler
        SetPulseUnit()

        SetPulseValues()
        SetMinMaxPulseValues()
        SetOutputFrequency()
        PulseValueValidate()

        m_IsInitialised = True

    End Sub

    Public Sub SetPulseUnit()
        Dim pulseArray() As Object = Nothing
        pulseArray = CType(GetPulseUnitRange(), Object())
        ' Clearing the items resets the selection, so the index is set again below to match the
        ' current mode.
        ComboBoxPulseUnit.Items.Clear()
        ComboBoxPulseUnit.Items.AddRange(pulseArray)
        If m_bIsPulseValue Then
            ComboBoxPulseUnit.SelectedIndex = 0
        Else
            ComboBoxPulseUnit.SelectedIndex = 1
        End If
    End Sub

    Private Sub SetOutputFrequency()

        If Not m_MainDlg Is Nothing Then

            Dim nMeasScaler As Double = m_MainDlg.MesurementScaler
            Dim rPmax As Double = m_MainDlg.NetworkCtrl1.Pmax
            Dim rTrans As Double = 1

            ' Scaler 1 is the case in which GetPulseUnitRange shows kilo units.
            If 1 = nMeasScaler Then rTrans = 1000

            Dim nPhase As Integer = 1   ' Measured value is sum of all phases
            ' Phase code 4 divides by three; every other code divides by one.
            If 4 = m_nPhase Then nPhase = 3

            ' f = Pmax*3/(pulse*3600*nPhase*rTrans)
            m_fOutputFrequency = Math.Round(rPmax * 3 / (m_fPulseValue * 3600 * nPhase * rTrans), 3)

        End If
        ' Without a dialog, the last computed frequency is shown, which is 0 until one is
        ' computed.
        TextBoxFrequency.Text = m_fOutputFrequency.ToString()
    End Sub

    Private Sub SetMinMaxPulseValues()

        If Not m_MainDlg Is Nothing Then

            Dim rPmax As Double = m_MainDlg.NetworkCtrl1.Pmax
            Dim nMeasScaler As Double = m_MainDlg.MesurementScaler
            Dim nOutputMaxFreq As Integer = GetMaxFrequencyLimit()

            Dim rTrans As Double = 1   ' kW to W Transformation

            If 1 = nMeasScaler Then
                rTrans = 1000
            End If

            Dim nPhase As Integer = 1
            If 4 = m_nPhase Then nPhase = 3

            ' 65535 marks no frequency limit. Zero also falls back to the fixed bounds. For
            ' example, Pmax 10800, one phase, rTrans 1 and fmax 50 give a minimum pulse value of
            ' 10800*3/(3600*50) = 0.18.
            If Not 65535 = nOutputMaxFreq And nOutputMaxFreq <> 0 Then
                ' Validate output frequency referring to pulse value
                ' fmax = (Pmax*3)/(p*3600*3600*nTrans)
                ' min Pulse value = (Pmax*3)/(3600*nPhase*rTrans*fmax)
                m_fMinPulseValue = Math.Round((rPmax * 3) / (3600 * nPhase * rTrans * nOutputMaxFreq), 6)
                ' The maximum pulse constant is the reciprocal of the minimum value; a minimum of
                ' 0.18 gives 5.555556.
                m_fMaxPulseConstant = Math.Round(1 / m_fMinPulseValue, 6)
            Else
                m_fMinPulseValue = cMinPulseValue
                m_fMaxPulseConstant = cMaxPulseConstant
            End If

            ' Get current displayed pulse value for given frequency 
            ' Pulse value does not change, frequency does change.
            ' Pulse Value has been resolved on primary page (mvalue on demand)
            m_sPulseValue = m_MainDlg.CalculateDisplayPulseValue(m_fPulseValue, 0)

        End If

        ' The range label shows only the bound that depends on frequency for the current mode.
        If m_bIsPulseValue Then
            LabelPulseRange.Text = "min = " & m_fMinPulseValue.ToString()
            LabelPulse.Text = MessageCenter.GetMessage("IDS_PVA_PULSE_VALUE")
        Else
            LabelPulseRange.Text = "max = " & m_fMaxPulseConstant.ToString()
            LabelPulse.Text = MessageCenter.GetMessage("IDS_PVA_PULSE_CONSTANT")
        End If

    End Sub

    Private Sub SetPulseValues()
        If m_bIsPulseValue Then
            TextBoxPulse.Text = m_fPulseValue.ToString()
            ' Puts the caret at the end so typing continues after the refreshed number. Setting
            ' the text also fires TextChanged.
            TextBoxPulse.SelectionStart = TextBoxPulse.Text.Length
        Else
            TextBoxPulse.Text = m_fPulseConstant.ToString()
            TextBoxPulse.SelectionStart = TextBoxPulse.Text.Length
        End If
    End Sub

    'Returns the data for the combo box pulse unit based on the current unit
    Private Function GetPulseUnitRange() As Object
        Dim strlength As Object() = Nothing

        Dim strUnit01 = New [Object]() {"Wh / imp", "imp / Wh"}
        Dim strUnit02 = New [Object]() {"varh / imp", "imp / varh"}
        Dim strUnit03 = New [Object]() {"VAh / imp", "imp / VAh"}
        Dim strUnit04 = New [Object]() {"kWh / imp", "imp / kWh"}
        Dim strUnit05 = New [Object]() {"kvarh / imp", "imp / kvarh"}
        Dim strUnit06 = New [Object]() {"kVAh / imp", "imp / kVAh"}

        ' Scaler 1 picks the kilo-prefixed pairs. An unknown m_nUnit falls back to the
        ' apparent-energy labels in both branches.
        Select Case m_MainDlg.MesurementScaler

            Case 1
                Select Case m_nUnit
                    Case 30
                        strlength = strUnit04
                    Case 31
                        strlength = strUnit06
                    Case 32
                        strlength = strUnit05
                    Case Else
                        strlength = strUnit06
                End Select
            Case Else
                Select Case m_nUnit
                    Case 30
                        strlength = strUnit01
                    Case 31
                        strlength = strUnit03
                    Case 32
                        strlength = strUnit02
                    Case Else
                        strlength = strUnit03
                End Select
        End Select

        Return strlength

    End Function

    Private Function GetMaxFrequencyLimit() As Integer
        Dim nFreq As Integer = 6
        Dim nPulseDuration As Integer = m_MainDlg.PulseDuration
        ' Processing codes above 5, other than 14, return 65535, which SetMinMaxPulseValues treats
        ' as no frequency limit.
        If m_nProcessing > 5 And m_nProcessing <> 14 Then
            nFreq = 65535
        Else
            ' Pulse durations 0, 20, 40 and 80 map to 50, 24, 11 and 6, and any other duration
            ' gives 6. Unit 32 then doubles the result, so duration 20 gives 48.
            Select Case nPulseDuration
                Case 0
                    nFreq = 50
                Case 20
                    nFreq = 24
                Case 40
                    nFreq = 11
                Case 80
                    nFreq = 6
                Case Else
                    nFreq = 6
            End Select
            If 32 = m_nUnit Then
                nFreq = nFreq * 2
            End If
        End If

        Return nFreq
    End Function

    Private Sub TextBoxPulse_TextChanged(sender As Object, e As EventArgs) Handles TextBoxPulse.TextChanged
        If m_IsInitialised Then
            ' The fields are updated first, so the limits, the display string and the frequency
            ' that follow use the new number.
            PulseValueChanged()
            SetMinMaxPulseValues()
            SetOutputFrequency()
            PulseValueValidate()
        End If
    End Sub

    Private Sub PulseValueChanged()
        Dim fResult As Double = 0
        ' Unparseable text leaves both fields unchanged; PulseValueValidate reports it.
        If Double.TryParse(TextBoxPulse.Text, fResult) Then

            ' Validate min max values
            ' Check if pulse or constant range
            If m_bIsPulseValue Then
                ' Both numbers are kept in step as reciprocals rounded to six places; for example,
                ' a constant of 0.25 gives a pulse value of 4.
                If m_fPulseValue <> fResult Then
                    m_fPulseValue = Math.Round(fResult, 6)
                    m_fPulseConstant = Math.Round(1 / fResult, 6)
                End If
            Else
                If m_fPulseConstant <> fResult Then
                    m_fPulseConstant = Math.Round(fResult, 6)
                    m_fPulseValue = Math.Round(1 / fResult, 6)
                End If
            End If
        End If
    End Sub

    Private Sub PulseValueValidate()
        Dim sRangeErr As String = MessageCenter.GetMessage("IDS_PVA_RANGE_ERR")
        Dim fResult As Double = 0
        Dim isvalidresult As Boolean = Double.TryParse(TextBoxPulse.Text, fResult)
        Dim isvalid As Boolean = True
        Dim bValidUnitIndex As Boolean = True

        ' Old errors are cleared first, so only the problems found in this pass stay visible.
        ErrorProviderEnergyDirection.SetError(TextBoxPulse, "")
        ErrorProviderEnergyDirection.SetError(ComboBoxPulseUnit, "")

        If ComboBoxPulseUnit.SelectedIndex < 0 Then
            bValidUnitIndex = False
        End If

        If isvalidresult = False Then
            ErrorProviderEnergyDirection.SetError(TextBoxPulse, sRangeErr)
            isvalid = False
        Else
            If (m_bIsPulseValue) Then
                ' In value mode the range is from the current minimum up to 20000, plus the
                ' secondary-meter check. In constant mode, below, it runs from 0.00005 up to the
                ' current maximum.
                If (fResult < m_fMinPulseValue Or fResult > cMaxPulseValue) Then
                    isvalid = False
                Else
                    isvalid = True
                End If
                ' check for a minimum value of 10 milliseconds per Pulse
                ' validation routine for R
                If isvalid AndAlso Not checkPulseConstant() Then
                    isvalid = False
                End If
            Else
                If (fResult > m_fMaxPulseConstant Or fResult < cMinPulseConstant) Then
                    isvalid = False
                Else
                    isvalid = True
                End If
            End If
        End If

        ' Setting IsValid through the property, not the field, notifies the dialog on every pass.
        If isvalid AndAlso bValidUnitIndex Then
            IsValid = True
        Else
            IsValid = False
            If Not isvalid Then
                ErrorProviderEnergyDirection.SetError(TextBoxPulse, sRangeErr)
            End If
            If Not bValidUnitIndex Then
                ErrorProviderEnergyDirection.SetError(ComboBoxPulseUnit, sRangeErr)
            End If

        End If
    End Sub

    Private Function isSecondaryMeter() As Boolean
        Dim bSecMeterType As Boolean = False
        If Not IsNothing(m_MainDlg) Then
            bSecMeterType = m_MainDlg.isSecondaryMeter()
        End If
        Return bSecMeterType
    End Function

    ''' <summary>
    ''' Only secondary meters are checked: the reciprocal of the pulse value must lie between 0.1
    ''' and 862. For example, a pulse value of 0.001 gives 1000 and fails. Zero or negative values
    ''' skip the check.
    ''' </summary>
    Private Function checkPulseConstant() As Boolean
        Dim bValidPulseConstant As Boolean = True

        If isSecondaryMeter() Then
            If m_fPulseValue > 0 Then
                Dim fPulseConstant As Double = 1 / (m_fPulseValue)
                ' check for 10 ms or 10 sec
                If fPulseConstant > cMaxPulseConstant Or fPulseConstant < 0.1 Then
                    bValidPulseConstant = False
                End If
            End If
        End If

        Return bValidPulseConstant
    End Function

    Private Sub TextBoxPulse_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBoxPulse.KeyPress

        ' A Static local is created once per control instance and reused for each key press.
        Static ckeyValidation As New NORLANIA.General.Client.GUILayer.Windows.KeyValidation(NORLANIA.General.Common.CharValidationTypes.NonNegativeDecimal, CharacterCasing.Normal, False, True, True)

        ' Before initialization, keys pass through unfiltered.
        If m_IsInitialised Then

            'Currently user input is decimal regardless of unit -> no validation against value format e.g. fixed digits after comma.
            'Used decimal rounded by costant value before save

            ' Prevent button "." to be pressed if already is a "." in the text
            If "." = e.KeyChar AndAlso -1 < TextBoxPulse.Text.IndexOf("."c) Then
                e.Handled = True
                Return
            End If

            e.Handled = Not ckeyValidation.Validate(e.KeyChar)

        End If

    End Sub

End Class
