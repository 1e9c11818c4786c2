' Edits one pulse output of a CmdHeaderPDADataSet, letting the user enter either a pulse weight or
' a pulse constant and keeping the other value derived from it. LoadValues must run first: it
' binds the data set and output ID, reads the stored constant and sets the flag that lets the
' event handlers act. Enter, leaving the text box or double-clicking the range label all go
' through TextBoxPulseTextChanged, which parses the text, then UpdateValues redraws, validates
' and, if no error is set, writes the constant back. The mode flag, the two pulse fields and the
' ErrorProvider state are shared by all of these.
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

Public Class ctrlPDAPulseOutput
    ''' <summary>
    ''' Set from outside; in constant mode it makes validation check the stored constant instead of
    ''' the typed text.
    ''' </summary>
    Public IsEnergyDirection As Boolean = False
    ''' <summary>
    ''' Raised on every AddError and RemoveError call, so once per checked control on each
    ''' validation pass.
    ''' </summary>
    Protected Friend Event ErrorStateChanged()
#Region "Constants"
    ''' <summary>
    ''' Decimal digits used when rounding the pulse weight, the output frequency and the pulse
    ''' constant.
    ''' </summary>
    Const NUM_DIGITS_PULSE_WEIGHT = 1
    Const NUM_DIGITS_OUTPUT_FREQUENCY = 1
    Const NUM_DIGITS_PULSE_CONSTANT = 0

    Const cMinPulseConstant As Double = 0.1
    ''' <summary>
    ''' Starting value for m_fMaxPulseConstant; validation uses the data set's maximum once
    ''' SetMinMaxPulseValues has run.
    ''' </summary>
    Const cMaxPulseConstant As Double = 862 'max value allowed by PPE is 862 on all meters (in eeprom)
    Const cMinPulseValue As Double = 0.00116
    Const cMaxPulseValue As Double = 20000
#End Region

#Region "Member variables"

    ' CmdHeader for data members
    Private Property CmdHeader As CmdHeaderPDADataSet
    Private Property PulseOutputID As CmdHeaderPDADataSet.PulseOutputID

    ''' <summary>
    ''' False selects constant mode (combo index 1), True selects weight mode (combo index 0).
    ''' </summary>
    Private IsPulseValueMode As Boolean = False
    Private m_fMinPulseWeight As Double = cMinPulseValue
    Private m_fMaxPulseConstant As Double = cMaxPulseConstant
    Private m_fOutputFrequency As Double = 0
    Private m_fPulseWeight As Double = 0   ' Wh/pulse
    Private m_fPulseConstant As Double = 0   ' pulses/Wh
    ''' <summary>
    ''' Re-entrancy guard so a handler that changes the text or combo does not re-run validation
    ''' from the events it causes.
    ''' </summary>
    Private m_IsValidating As Boolean = False
    ''' <summary>
    ''' Kept False while LoadValues fills the controls, so their change events do nothing.
    ''' </summary>
    Private m_IsInitialised As Boolean = False
#End Region


    ''' <summary>
    ''' Constructor
    ''' </summary>
    Public Sub New()
        ' This call is required by the Windows Form Designer.
        InitializeComponent()
        ' Add any initialization after the InitializeComponent() call.
    End Sub
#Region "Initialisation"
    ''' <summary>
    ''' LoadValues
    ''' </summary>
    Public Sub LoadValues(ByRef aCmdHeader As CmdHeaderPDADataSet, ByVal aPulseOutputID As CmdHeaderPDADataSet.PulseOutputID)
        Me.CmdHeader = aCmdHeader
        Me.PulseOutputID = aPulseOutputID

        ' Loading always starts in constant mode, so the stored constant is what PulseValueChanged
        ' parses.
        m_IsInitialised = False
        IsPulseValueMode = False

        ' The stored constant becomes both m_fPulseConstant and the derived weight, e.g. 400 gives
        ' a weight of 2.5.
        TextBoxPulse.Text = CStr(CmdHeader.GetPulseOutputXPulsesPerPrimaryUnit(Me.PulseOutputID))
        PulseValueChanged()

        SetPulseUnit()
        SetMinMaxPulseValues()
        SetOutputFrequency()

        m_IsInitialised = True
    End Sub

    ''' <summary>
    ''' UpdateValues
    ''' </summary>
    Public Sub UpdateValues()
        ' Does nothing until LoadValues has finished.
        If m_IsInitialised Then

            SetPulseUnit()
            ShowValues()

            'check user data
            PulseValueValidate()

            If (Me.IsValid) Then
                ' Only a value that passed PulseValueValidate is written; the constant is
                ' converted to an integer.
                CmdHeader.SetPulseOutputXPulsesPerPrimaryUnit(PulseOutputID, CInt(m_fPulseConstant))
                SetOutputFrequency()
            End If

        End If
    End Sub


    ''' <summary>
    ''' ShowValues
    ''' </summary>
    Private Sub ShowValues()
        SetPulseValues()
        SetMinMaxPulseValues()
        SetOutputFrequency()
    End Sub


    ''' <summary>
    ''' ComboBoxPulseUnit change to pulse mode or to constant mode
    ''' </summary>
    Private Sub ComboBoxPulseUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxPulseUnit.SelectedIndexChanged
        If m_IsInitialised AndAlso Not m_IsValidating Then
            m_IsValidating = True

            ' Index 0 is weight mode; index 1 is constant mode.
            If Me.ComboBoxPulseUnit.SelectedIndex > 0 Then
                IsPulseValueMode = False  ' pulse constant
            Else
                IsPulseValueMode = True  ' pulse weight
            End If

            ShowValues()

            m_IsValidating = False
        End If
    End Sub

    Public Sub SetPulseUnit()
        Me.ComboBoxPulseUnit.Items.Clear()
        ' Clearing and refilling keeps the list in step with the output's current quantity and
        ' scaler.
        Me.ComboBoxPulseUnit.Items.AddRange(GetPulseUnitRange())

        If IsPulseValueMode Then
            ComboBoxPulseUnit.SelectedIndex = 0
        Else
            ComboBoxPulseUnit.SelectedIndex = 1
        End If
    End Sub

    Private Sub SetOutputFrequency()
        ' Reads the data set's maximum frequency for this output and rounds it to one decimal.
        m_fOutputFrequency = Math.Round(CmdHeader.GetMaximumPulseOutputXFrequency(PulseOutputID), NUM_DIGITS_OUTPUT_FREQUENCY)

        TextBoxFrequency.Text = m_fOutputFrequency.ToString
    End Sub


    ''' <summary>
    ''' Get Pulse weight and constant min max values
    ''' </summary>
    Private Sub SetMinMaxPulseValues()
        m_fMaxPulseConstant = CmdHeader.GetMaximumPulseOutputXConstant(PulseOutputID)
        ' The smallest weight is derived from the largest constant, e.g. 862 gives Round(1.160, 1)
        ' = 1.2.
        m_fMinPulseWeight = Math.Round(1000 / m_fMaxPulseConstant, NUM_DIGITS_PULSE_WEIGHT)

        If IsPulseValueMode Then
            LabelPulseRange.Text = "min = " & m_fMinPulseWeight.ToString
            LabelPulse.Text = MessageCenter.GetMessage("IDS_PVA_PULSE_VALUE")
        Else
            LabelPulseRange.Text = "max = " & m_fMaxPulseConstant.ToString
            LabelPulse.Text = MessageCenter.GetMessage("IDS_PVA_PULSE_CONSTANT")
        End If
    End Sub


    ''' <summary>
    ''' Get Pulse Values, RundenIst=Round, no value stored in EEPROM, all are calculated
    ''' </summary>
    Private Sub SetPulseValues()
        If IsPulseValueMode Then
            TextBoxPulse.Text = m_fPulseWeight.ToString
            ' Moves the caret to the end of the new text.
            TextBoxPulse.SelectionStart = TextBoxPulse.Text.Length
        Else
            TextBoxPulse.Text = m_fPulseConstant.ToString
            TextBoxPulse.SelectionStart = TextBoxPulse.Text.Length
        End If
    End Sub

    ''' <summary>
    ''' Pulse Unit ComboBox is loaded
    ''' </summary>
    Private Function GetPulseUnitRange() As String()
        ' Stays the unknown list when the quantity text does not parse as a PhysicalQuantities
        ' name.
        Dim unitArray() As String = CmdHeaderPDADataSet.UnknownUnitArray
        Dim quantitieText As String = CmdHeader.GetPulseOutputXQuantity(PulseOutputID)
        Dim currentQuantity As CosemTypes.PhysicalQuantities

        ' Parsing ignores case.
        If [Enum].TryParse(Of CosemTypes.PhysicalQuantities)(quantitieText, True, currentQuantity) Then
            Select Case currentQuantity
                Case CosemTypes.PhysicalQuantities.ActiveEnergy
                    unitArray = If(CmdHeader.HasMegaScaler, CmdHeaderPDADataSet.MegaActiveEnergyUnitArray, CmdHeaderPDADataSet.ActiveEnergyUnitArray)
                Case CosemTypes.PhysicalQuantities.ApparentEnergy
                    unitArray = If(CmdHeader.HasMegaScaler, CmdHeaderPDADataSet.MegaApparentEnergyUnitArray, CmdHeaderPDADataSet.ApparentEnergyUnitArray)
                Case CosemTypes.PhysicalQuantities.ReactiveEnergy
                    unitArray = If(CmdHeader.HasMegaScaler, CmdHeaderPDADataSet.MegaReactiveEnergyUnitArray, CmdHeaderPDADataSet.ReactiveEnergyUnitArray)
                Case Else
                    ' A quantity that parses but is not active, apparent or reactive energy gets
                    ' the not-supported list.
                    unitArray = CmdHeaderPDADataSet.NotSupportedUnitArray
            End Select
        End If
        Return unitArray
    End Function

#End Region


#Region "Validation"

    ''' <summary>
    ''' Validate control
    ''' </summary>
    Public Function IsValid() As Boolean
        ' Valid only while neither the text box nor the combo box has an error text set.
        Return String.IsNullOrEmpty(Me.ErrorProviderPulseOutput.GetError(TextBoxPulse)) AndAlso
               String.IsNullOrEmpty(Me.ErrorProviderPulseOutput.GetError(ComboBoxPulseUnit))
    End Function

    Private Sub TextBoxPulse_Leave(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxPulse.Leave
        TextBoxPulseTextChanged()
    End Sub

    Private Sub TextBoxPulseTextChanged()
        If m_IsInitialised AndAlso Not m_IsValidating Then
            m_IsValidating = True

            'check user data
            PulseValueChanged()
            ' PulseValueChanged has already updated the fields; UpdateValues redraws, validates
            ' and stores them.
            UpdateValues()
            m_IsValidating = False
        End If
    End Sub

    ''' <summary>
    ''' TextBoxPulse validation
    ''' </summary>
    Private Sub PulseValueChanged()
        ' changes in text box should be calculated
        Dim outVal As Double = 0

        'check if value is double
        If Double.TryParse(TextBoxPulse.Text, outVal) Then

            If IsPulseValueMode Then
                ' Unchanged input returns early, so the derived value is not recalculated.
                If m_fPulseWeight = outVal Then Exit Sub
                ' The weight is kept to one decimal and the constant is derived from the typed
                ' value, e.g. 0.3 gives 0.3 and Round(3333.3) = 3333.
                m_fPulseWeight = Math.Round(outVal, 1)
                'get pulse constant
                m_fPulseConstant = Math.Round(1000 / outVal, 0)
            Else
                If m_fPulseConstant = outVal Then Exit Sub
                ' In constant mode the typed value is rounded to a whole number and the weight
                ' derived, e.g. 400 gives a weight of 1000 / 400 = 2.5.
                m_fPulseConstant = Math.Round(outVal, 0)
                'get pulse value
                m_fPulseWeight = Math.Round(1000 / outVal, 1)
            End If
        End If
    End Sub

    Private Sub PulseValueValidate()

        ' PDA-Ausgabe

        If Me.ComboBoxPulseUnit.SelectedIndex < 0 Then
            ' Index -1 means no unit is selected.
            AddError(Me.ComboBoxPulseUnit, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
        Else
            RemoveError(Me.ComboBoxPulseUnit)
        End If

        Dim outVal As Double = 0
        If IsEnergyDirection AndAlso Not IsPulseValueMode Then
            ' With IsEnergyDirection set in constant mode, the stored constant replaces the text,
            ' so the stored value is validated rather than the typed one.
            Me.TextBoxPulse.Text = CStr(CmdHeader.GetPulseOutputXPulsesPerPrimaryUnit(Me.PulseOutputID))
        End If
        'check if value is double
        If Double.TryParse(Me.TextBoxPulse.Text, outVal) Then

            ' Weight mode accepts values from m_fMinPulseWeight up to cMaxPulseValue, then also
            ' checks the derived constant.
            If IsPulseValueMode Then
                ' pulse value mode
                If outVal < m_fMinPulseWeight OrElse cMaxPulseValue < outVal Then

                    AddError(Me.TextBoxPulse, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))

                ElseIf m_fPulseConstant < cMinPulseConstant OrElse Not CheckPulseConstant() Then

                    AddError(Me.TextBoxPulse, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))

                Else
                    RemoveError(Me.TextBoxPulse)
                End If
            Else
                ' pulse constant mode
                If outVal > m_fMaxPulseConstant OrElse outVal < cMinPulseConstant Then
                    AddError(Me.TextBoxPulse, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxPulse)
                End If
            End If
        Else
            ' Text that does not parse as a Double gets the format error instead of the range
            ' error.
            AddError(Me.TextBoxPulse, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
        End If
    End Sub

    Private Function CheckPulseConstant() As Boolean
        Dim bRet As Boolean = True
        ' Only secondary meters with a positive pulse weight are checked; in every other case the
        ' result is True.
        If CmdHeader.IsSecondaryMeter Then
            If 0.0 < m_fPulseWeight Then
                ' PPS check for MD872/873
                Dim pulseOfSecondaryPrimary As Double = 1 / m_fPulseConstant

                ' 1 / constant must lie between cMinPulseConstant and cMaxPulseConstant, e.g. a
                ' constant of 5 gives 0.2 and passes, while 20 gives 0.05 and fails.
                If cMaxPulseConstant < pulseOfSecondaryPrimary OrElse
                   cMinPulseConstant > pulseOfSecondaryPrimary Then
                    bRet = False
                End If
            End If
        End If
        Return bRet
    End Function


    ''' <summary>
    ''' Raise Error/// </summary>
    Private Sub AddError(ByVal aControl As Control, ByVal aText As String)
        ' Setting a non-empty text marks the control as invalid for IsValid.
        Me.ErrorProviderPulseOutput.SetError(aControl, aText)
        RaiseEvent ErrorStateChanged()
    End Sub

    ''' <summary>
    ''' Remove Error
    ''' </summary>
    Private Sub RemoveError(ByVal aControl As Control)
        ' Clearing the text makes IsValid treat this control as valid again.
        Me.ErrorProviderPulseOutput.SetError(aControl, Nothing)
        RaiseEvent ErrorStateChanged()
    End Sub
#End Region

#Region " pulse config label: click to transfer to text box"

    ''' <summary>
    ''' Handles DoubleClick even though the method name says Click.
    ''' </summary>
    Private Sub LabelPulseRange_Click(ByVal sender As Object, ByVal e As EventArgs) Handles LabelPulseRange.DoubleClick
        ' The label must contain "=" after its first character, as in the "min = " and "max = "
        ' texts.
        If Not String.IsNullOrEmpty(LabelPulseRange.Text) AndAlso 0 < LabelPulseRange.Text.LastIndexOf("="c) Then
            Dim outVal As Double = 0
            ' Parses what follows the last "=", e.g. "max = 862" gives 862, and submits it as if
            ' the user had typed it.
            If Double.TryParse(LabelPulseRange.Text.Substring(LabelPulseRange.Text.LastIndexOf("="c) + 1), outVal) Then
                TextBoxPulse.Text = outVal.ToString
                TextBoxPulseTextChanged()
            End If
        End If
    End Sub

    Private Sub TextBoxPulse_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBoxPulse.KeyPress
        ' Pressing Enter commits the text in the same way as leaving the box.
        If CStr(e.KeyChar) = vbCr Then
            TextBoxPulseTextChanged()
        End If
    End Sub

#End Region
End Class
