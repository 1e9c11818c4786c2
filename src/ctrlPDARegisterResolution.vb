' A WinForms user control that lets the user pick the energy and demand scalers and the digit
' format of each meter register, writing every choice back into a shared CmdHeaderPDADataSet.
' LoadValues must run first: it stores the data set, hides groups the device lacks, seeds the two
' Scaler objects, fills the combos and digit controls, and then calls UpdateScalers. Each time the
' control becomes visible, UpdateValues re-evaluates the mega scaler, refreshes the power labels
' and rebuilds the combos and registers. Combo and digit-control events push format keys into the
' child controls and the data set, and refresh the digits-per-second labels. The m_IsInitializing
' flag silences those handlers during programmatic rebuilds, and validity is tracked through an
' ErrorProvider.
Option Strict On
Option Explicit On

Imports NORLANIA.dMAP.WPF
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.MAP.Common

''' <summary>
''' ctrlPDARegisterResolution.
''' </summary>
Public Class ctrlPDARegisterResolution

#Region "Events"

    ''' <summary>
    ''' Raised after every AddError or RemoveError, even when the error text did not change, so the
    ''' owner can query IsValid again.
    ''' </summary>
    Protected Friend Event ErrorStateChanged()

#End Region

#Region "Variables and constants"

    ''' <summary>
    ''' The data set being edited. It stays Nothing until LoadValues, and nearly every method
    ''' dereferences it, so no update, handler or validation path may run before LoadValues.
    ''' </summary>
    Private Property CmdHeader As CmdHeaderPDADataSet = Nothing
    Private Property RegisterFormats As List(Of RegisterFormatDefinition) = Nothing
    ''' <summary>
    ''' Shared by all six energy-type digit controls (normal and test cumulated, delta, and
    ''' losses/THD), so one scaler choice rescales all of them together.
    ''' </summary>
    Private Property ScalerHandlerEnergy As Scaler = New Scaler
    ''' <summary>
    ''' Shared by the demand average and demand maximum digit controls.
    ''' </summary>
    Private Property ScalerHandlerDemand As Scaler = New Scaler

    ''' <summary>
    ''' Two decimals with group separators, then the unit; for example 1234.5 and "kVA" give
    ''' "1,234.50 kVA" under an English culture.
    ''' </summary>
    Private Const Px_FORMAT As String = "{0:N2} {1}"

    ''' <summary>
    ''' These thresholds are compared with GetPrimaryPowerMaximal, which is in the same unit; they
    ''' bound the scaler bands in InitScalers and the mega-scaler decision in
    ''' EvaluateMeasurementScaler.
    ''' </summary>
    Private Const _200k As Double = 200000
    Private Const _1m As Double = 1000000
    Private Const _5m As Double = 5000000
    Private Const _100m As Double = 100000000
    Private Const _1b As Double = 1000000000

    Private Const UNIT_VAh As String = "VAh"          ' do not localize
    Private Const UNIT_Wh As String = "Wh"            ' do not localize
    Private Const UNIT_W As String = "W"              ' do not localize
    Private Const UNIT_varh As String = "varh"        ' do not localize
    Private Const UNIT_SCALER_k As String = "k"       ' do not localize
    Private Const UNIT_SCALER_M As String = "M"       ' do not localize

    ''' <summary>
    ''' True while the code itself fills combos or digit controls. The selection handlers,
    ''' UpdateScalers and the VisibleChanged handler return early while it is set, which keeps
    ''' transient selections out of the data set and prevents re-entrant rebuilds.
    ''' </summary>
    Private m_IsInitializing As Boolean = False

#End Region

#Region "Constructor"

    ''' <summary>
    '''     Initialize the control
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'This call is required by the Windows Form Designer.
        Me.InitializeComponent()

        ' do not initialize combos if this is called in the WinForms Class Designer to show the UserControl
        If Not Me.DesignMode Then
            ' InitializeControls reads no CmdHeader data, so it can run here, before LoadValues
            ' has supplied the data set.
            Me.InitializeControls()
        End If

    End Sub

    ''' <summary>
    '''   Initialize the controls, populate combo-boxes
    ''' </summary>
    Private Sub InitializeControls()

        ' Keeps the selection handlers inactive in case setting the member properties raises
        ' selection events.
        Me.m_IsInitializing = True

        Me.ComboBoxScalerEnergy.ValueMember = "key"
        Me.ComboBoxScalerEnergy.DisplayMember = "value"
        Me.ComboBoxScalerDemand.ValueMember = "key"
        Me.ComboBoxScalerDemand.DisplayMember = "value"

        Me.ComboBoxPosActive.ValueMember = "key"
        Me.ComboBoxPosActive.DisplayMember = "value"
        Me.ComboBoxPosActiveTestmode.ValueMember = "key"
        Me.ComboBoxPosActiveTestmode.DisplayMember = "value"
        Me.ComboBoxDeltaEnergy.ValueMember = "key"
        Me.ComboBoxDeltaEnergy.DisplayMember = "value"
        Me.ComboBoxDeltaEnergyTestmode.ValueMember = "key"
        Me.ComboBoxDeltaEnergyTestmode.DisplayMember = "value"
        Me.ComboBoxLossesAndTHD.ValueMember = "key"
        Me.ComboBoxLossesAndTHD.DisplayMember = "value"
        Me.ComboBoxLossesAndTHDTestmode.ValueMember = "key"
        Me.ComboBoxLossesAndTHDTestmode.DisplayMember = "value"
        Me.ComboBoxCurrentDemand.ValueMember = "key"
        Me.ComboBoxCurrentDemand.DisplayMember = "value"

        Me.m_IsInitializing = False

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' Is the control Valid?
    ''' </summary>
    Public Function [IsValid]() As Boolean

        ' True only when none of the two scaler combos and the five normal and demand hosts
        ' carries error text. Errors set on the energy, delta and losses test-mode hosts do not
        ' affect this result.
        [IsValid] = _
            String.IsNullOrEmpty(Me.errorProviderPDARegisterResolution.GetError(Me.ComboBoxScalerEnergy)) AndAlso _
            String.IsNullOrEmpty(Me.errorProviderPDARegisterResolution.GetError(Me.ComboBoxScalerDemand)) AndAlso _
            String.IsNullOrEmpty(Me.errorProviderPDARegisterResolution.GetError(Me.ElementHostEnergyNormal)) AndAlso _
            String.IsNullOrEmpty(Me.errorProviderPDARegisterResolution.GetError(Me.ElementHostDeltaNormal)) AndAlso _
            String.IsNullOrEmpty(Me.errorProviderPDARegisterResolution.GetError(Me.ElementHostThdAndLossesNormal)) AndAlso _
            String.IsNullOrEmpty(Me.errorProviderPDARegisterResolution.GetError(Me.ElementHostDemandAverage)) AndAlso _
            String.IsNullOrEmpty(Me.errorProviderPDARegisterResolution.GetError(Me.ElementHostDemandMaximum))

    End Function

    ''' <summary>
    ''' Labels are formatted with HasMegaScaler as it stands before EvaluateMeasurementScaler
    ''' revises it. The flag is then raised so that the SelectedIndexChanged events fired by new
    ''' data sources do not write back. Finally clears the flag even if a rebuild throws.
    ''' </summary>
    Public Sub UpdateValues()
        Try
            Call FormatPrimaryPowerLabels()
            Call EvaluateMeasurementScaler()

            Me.m_IsInitializing = True

            Call Me.InitScalers()
            Call Me.InitRegisters()
        Finally
            Me.m_IsInitializing = False
        End Try
    End Sub

    ''' <summary>
    ''' The maximal primary power is divided by 1000 for kVA or by 1,000,000 for MVA. For example,
    ''' 3,500,000 shows "3.50 MVA" with the mega scaler and "3,500.00 kVA" without it. Both labels
    ''' always get the same text.
    ''' </summary>
    Private Sub FormatPrimaryPowerLabels()

        Dim aDivider As Double = 1000
        Dim aDividedUnit As String = "kVA"

        If CmdHeader.HasMegaScaler Then 'MVA
            aDivider = _1m
            aDividedUnit = "MVA"
        End If

        Me.lblMaxPrimaryPowerEnergyValue.Text = String.Format(Px_FORMAT, CmdHeader.GetPrimaryPowerMaximal() / aDivider, aDividedUnit)
        Me.lblMaxPrimaryPowerDemandValue.Text = String.Format(Px_FORMAT, CmdHeader.GetPrimaryPowerMaximal() / aDivider, aDividedUnit)

    End Sub

    ''' <summary>
    ''' The data set is only stored here, and later handlers write to this same object. Order
    ''' matters: the scalers are seeded before InitScalers, because ValidateComboBox selects each
    ''' combo item from the scaler's current key. UpdateScalers runs last, after the flag is
    ''' cleared, so the loaded selection is written back and UpdateValues runs once.
    ''' </summary>
    Public Sub LoadValues(ByRef aCmdHeader As CmdHeaderPDADataSet)

        Me.CmdHeader = aCmdHeader
        Me.m_IsInitializing = True

        ' Groups are disabled and hidden here, and nothing in this control shows them again, so a
        ' later LoadValues for a device that has the feature keeps them hidden.
        If Not CmdHeader.AllDeviceInfos.hasDemand Then
            Me.GroupBoxDemand.Enabled = False
            Me.GroupBoxDemand.Hide()
        End If

        If Not CmdHeader.AllDeviceInfos.hasExtendedPowerQuality Then
            Me.GroupBoxLossesAndTHD.Enabled = False
            Me.GroupBoxLossesAndTHD.Hide()
        End If

        Me.ScalerHandlerEnergy.MeasurementScaler = CmdHeader.MeasurementScaler
        Me.ScalerHandlerEnergy.ScaleType = CmdHeader.ScaleFactorEnergy
        Me.ScalerHandlerDemand.MeasurementScaler = CmdHeader.MeasurementScaler
        Me.ScalerHandlerDemand.ScaleType = CInt(CmdHeader.ScaleFactorDemand)

        Call Me.InitScalers()
        Call Me.InitRegisters()

        Me.m_IsInitializing = False

        CmdHeader.UpdatePrimaryCurrentValues()
        CmdHeader.UpdatePrimaryVoltageValues()

        Call Me.UpdateScalers()

    End Sub

    ''' <summary>
    ''' Picks the offered scaler options from the band that the maximal primary power falls into.
    ''' Both HasMegaScaler branches assign the same lists. Because the ElseIf tests run in order, a
    ''' value exactly on a boundary takes the lower band; for example, exactly 1,000,000 lands in
    ''' the 200k–1m band. For 50,000,000, both combos get {"k x 10", "k x 100", "k x 1000", "M"}.
    ''' For 500,000,000, demand starts at "k x 100" while energy starts at "k x 10".
    ''' </summary>
    Private Sub InitScalers()

        If Me.CmdHeader.HasMegaScaler Then

            Dim aMaxPrimaryPower As Double = CmdHeader.GetPrimaryPowerMaximal
            ' The Double.MinValue bound admits zero and negative power, so those take the single
            ' "k" option.
            If aMaxPrimaryPower >= Double.MinValue AndAlso aMaxPrimaryPower <= _200k Then
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k"}
                Me.ComboBoxScalerDemand.DataSource = New String() {"k"}
            ElseIf aMaxPrimaryPower >= _200k AndAlso aMaxPrimaryPower <= _1m Then
                Me.ComboBoxScalerDemand.DataSource = New String() {"k", "k x 10", "k x 100", "M"}
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k", "k x 10", "k x 100", "k x 1000", "M"}
            ElseIf aMaxPrimaryPower >= _1m AndAlso aMaxPrimaryPower <= _5m Then
                Me.ComboBoxScalerDemand.DataSource = New String() {"k", "k x 10", "k x 100", "k x 1000", "M"}
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k", "k x 10", "k x 100", "k x 1000", "M"}
            ElseIf aMaxPrimaryPower >= _5m AndAlso aMaxPrimaryPower <= _100m Then
                Me.ComboBoxScalerDemand.DataSource = New String() {"k x 10", "k x 100", "k x 1000", "M"}
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k x 10", "k x 100", "k x 1000", "M"}
            ElseIf aMaxPrimaryPower >= _100m AndAlso aMaxPrimaryPower <= _1b Then
                Me.ComboBoxScalerDemand.DataSource = New String() {"k x 100", "k x 1000", "M"}
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k x 10", "k x 100", "k x 1000", "M"}
            Else
                Me.ComboBoxScalerDemand.DataSource = New String() {"k x 1000", "M"}
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k x 100", "k x 1000", "M"}
            End If
        Else
            Dim aMaxPrimaryPower As Double = CmdHeader.GetPrimaryPowerMaximal
            If aMaxPrimaryPower >= Double.MinValue AndAlso aMaxPrimaryPower <= _200k Then
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k"}
                Me.ComboBoxScalerDemand.DataSource = New String() {"k"}
            ElseIf aMaxPrimaryPower >= _200k AndAlso aMaxPrimaryPower <= _1m Then
                Me.ComboBoxScalerDemand.DataSource = New String() {"k", "k x 10", "k x 100", "M"}
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k", "k x 10", "k x 100", "k x 1000", "M"}
            ElseIf aMaxPrimaryPower >= _1m AndAlso aMaxPrimaryPower <= _5m Then
                Me.ComboBoxScalerDemand.DataSource = New String() {"k", "k x 10", "k x 100", "k x 1000", "M"}
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k", "k x 10", "k x 100", "k x 1000", "M"}
            ElseIf aMaxPrimaryPower >= _5m AndAlso aMaxPrimaryPower <= _100m Then
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k x 10", "k x 100", "k x 1000", "M"}
                Me.ComboBoxScalerDemand.DataSource = New String() {"k x 10", "k x 100", "k x 1000", "M"}
            ElseIf aMaxPrimaryPower >= _100m AndAlso aMaxPrimaryPower <= _1b Then
                Me.ComboBoxScalerDemand.DataSource = New String() {"k x 100", "k x 1000", "M"}
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k x 10", "k x 100", "k x 1000", "M"}
            Else
                Me.ComboBoxScalerDemand.DataSource = New String() {"k x 1000", "M"}
                Me.ComboBoxScalerEnergy.DataSource = New String() {"k x 100", "k x 1000", "M"}
            End If
        End If

        ' verify combo box selection
        Call Me.ValidateComboBox(Me.ComboBoxScalerEnergy, Me.ScalerHandlerEnergy.GetScalerKey)
        ' Each combo is checked against the key its Scaler currently holds. A key the new list
        ' does not offer clears the selection and puts an out-of-range error on the combo, which
        ' IsValid then reports.
        Call Me.ValidateComboBox(Me.ComboBoxScalerDemand, Me.ScalerHandlerDemand.GetScalerKey)

    End Sub

    ''' <summary>
    ''' For each register: Init with the register type, the shared scaler, the maximal power and the
    ''' B40 flag, then UpdateFormatKey with the data set's digit count as a hex key. The combo is
    ''' filled only afterwards from GetValidFormatKeyList and GetFormatKey, so it reflects the
    ''' control's state after both calls. All of this runs with m_IsInitializing set by the callers.
    ''' </summary>
    Private Sub InitRegisters()

        ' The B40 flag goes to every digit control and also gates the write-back in
        ' UpdateDisplayScalers.
        Dim aIsModelB40 As Boolean = CmdHeader.AllDeviceInfos.checkModelId("B40")

        'ElementHostEnergyNormal
        Dim aDigitsEnergyNormal As Integer = CmdHeader.GetEnergyRegisterDigitsCumulated

        Me.CtrlDigitEnergyNormal.Init(RegisterType.REG_TYPE_NORMAL_SINGLE, Me.ScalerHandlerEnergy, CmdHeader.GetPrimaryPowerMaximal(), aIsModelB40)
        Me.CtrlDigitEnergyNormal.UpdateFormatKey(Me.GetFormatHexKey(aDigitsEnergyNormal))
        Me.LabelPosActiveDigitsValue.Text = Me.GetDigitsPerSecond(Me.GetFormatHexKey(aDigitsEnergyNormal))
        Me.ComboBoxPosActive.DataSource = Me.CtrlDigitEnergyNormal.GetValidFormatKeyList
        Me.ComboBoxPosActive.SelectedValue = Me.CtrlDigitEnergyNormal.GetFormatKey

        'ElementHostDeltaNormal
        Dim aDigitsEnergyDelta As Integer = CmdHeader.GetEnergyRegisterDigitsDelta

        Me.CtrlDigitDeltaNormal.Init(RegisterType.REG_TYPE_NORMAL_DELTA, Me.ScalerHandlerEnergy, CmdHeader.GetPrimaryPowerMaximal(), aIsModelB40)
        Me.CtrlDigitDeltaNormal.UpdateFormatKey(Me.GetFormatHexKey(aDigitsEnergyDelta))
        Me.LabelDeltaEnergyDigitsValue.Text = Me.GetDigitsPerSecond(Me.GetFormatHexKey(aDigitsEnergyDelta))
        Me.ComboBoxDeltaEnergy.DataSource = Me.CtrlDigitDeltaNormal.GetValidFormatKeyList
        Me.ComboBoxDeltaEnergy.SelectedValue = Me.CtrlDigitDeltaNormal.GetFormatKey

        'ElementHostThdAndLosses
        Dim aDigitsLosses As Integer = CmdHeader.GetEnergyTotalRegisterThdDigitsCumulated

        Me.CtrlDigitLossesAndThdNormal.Init(RegisterType.REG_TYPE_NORMAL_TOTAL, Me.ScalerHandlerEnergy, CmdHeader.GetPrimaryPowerMaximal(), aIsModelB40)
        Me.CtrlDigitLossesAndThdNormal.UpdateFormatKey(Me.GetFormatHexKey(aDigitsLosses))
        Me.LabelLossesAndThdDigitsValue.Text = Me.GetDigitsPerSecond(Me.GetFormatHexKey(aDigitsLosses))
        Me.ComboBoxLossesAndTHD.DataSource = Me.CtrlDigitLossesAndThdNormal.GetValidFormatKeyList
        Me.ComboBoxLossesAndTHD.SelectedValue = Me.CtrlDigitLossesAndThdNormal.GetFormatKey

        'ElementHostDemandAverage
        Dim aDigitsDemand As Integer = CmdHeader.GetDemandAverageRegisterDigits

        Me.CtrlDigitDemandAverage.Init(RegisterType.REG_TYPE_DEMAND_AVERAGE, Me.ScalerHandlerDemand, CmdHeader.GetPrimaryPowerMaximal(), aIsModelB40)
        Me.CtrlDigitDemandAverage.UpdateFormatKey(Me.GetFormatHexKey(aDigitsDemand))
        Me.ComboBoxCurrentDemand.DataSource = Me.CtrlDigitDemandAverage.GetValidFormatKeyList
        Me.ComboBoxCurrentDemand.SelectedValue = Me.CtrlDigitDemandAverage.GetFormatKey

        'ElementHostDemandMaximum
        Me.CtrlDigitDemandMaximum.Init(RegisterType.REG_TYPE_DEMAND_MAXIMUM, Me.ScalerHandlerDemand, CmdHeader.GetPrimaryPowerMaximal(), aIsModelB40)
        ' Demand maximum has no combo of its own; its key is always demand average plus 2. For
        ' example, 35 digits gives average key "23", and 37 gives maximum key "25".
        Me.CtrlDigitDemandMaximum.UpdateFormatKey(Me.GetFormatHexKey(aDigitsDemand + 2))
        Me.LabelCurrentDemandDigitsValue.Text = Me.GetDigitsPerSecond(Me.GetFormatHexKey(aDigitsDemand))
        Me.LabelCumMaxDemandDigitsValue.Text = Me.GetDigitsPerSecond(Me.GetFormatHexKey(aDigitsDemand + 2))


        'ElementHostEnergyTest
        Dim aDigitsEnergyTest As Integer = CmdHeader.GetEnergyRegisterDigitsCumulatedTestmode

        Me.CtrlDigitEnergyTest.Init(RegisterType.REG_TYPE_TEST_SINGLE, Me.ScalerHandlerEnergy, CmdHeader.GetPrimaryPowerMaximal(), aIsModelB40)
        Me.CtrlDigitEnergyTest.UpdateFormatKey(Me.GetFormatHexKey(aDigitsEnergyTest))
        Me.LabelTestmodePosActiveDigitsValue.Text = Me.GetDigitsPerSecond(Me.GetFormatHexKey(aDigitsEnergyTest))
        Me.ComboBoxPosActiveTestmode.DataSource = Me.CtrlDigitEnergyTest.GetValidFormatKeyList
        Me.ComboBoxPosActiveTestmode.SelectedValue = Me.CtrlDigitEnergyTest.GetFormatKey

        'ElementHostDeltaTest
        Dim aDigitsEnergyDeltaTestmode As Integer = CmdHeader.GetEnergyRegisterDigitsDeltaTestmode

        Me.CtrlDigitDeltaTest.Init(RegisterType.REG_TYPE_TEST_DELTA, Me.ScalerHandlerEnergy, CmdHeader.GetPrimaryPowerMaximal(), aIsModelB40)
        Me.CtrlDigitDeltaTest.UpdateFormatKey(Me.GetFormatHexKey(aDigitsEnergyDeltaTestmode))
        Me.LabelTestmodeDeltaEnergyDigitsValue.Text = Me.GetDigitsPerSecond(Me.GetFormatHexKey(aDigitsEnergyDeltaTestmode))
        Me.ComboBoxDeltaEnergyTestmode.DataSource = Me.CtrlDigitDeltaTest.GetValidFormatKeyList
        Me.ComboBoxDeltaEnergyTestmode.SelectedValue = Me.CtrlDigitDeltaTest.GetFormatKey

        'ElementHostThdAndLosses
        Dim aDigitsLossesTestmode As Integer = CmdHeader.GetEnergyTotalRegisterThdDigitsCumulatedTestmode

        Me.CtrlDigitLossesAndThdTest.Init(RegisterType.REG_TYPE_NORMAL_TOTAL, Me.ScalerHandlerEnergy, CmdHeader.GetPrimaryPowerMaximal(), aIsModelB40)
        Me.CtrlDigitLossesAndThdTest.UpdateFormatKey(Me.GetFormatHexKey(aDigitsLossesTestmode))
        Me.LabelLossesAndThdTestmodeDigitsValue.Text = Me.GetDigitsPerSecond(Me.GetFormatHexKey(aDigitsLossesTestmode))
        Me.ComboBoxLossesAndTHDTestmode.DataSource = Me.CtrlDigitLossesAndThdTest.GetValidFormatKeyList
        Me.ComboBoxLossesAndTHDTestmode.SelectedValue = Me.CtrlDigitLossesAndThdTest.GetFormatKey

    End Sub

    ''' <summary>
    ''' Hex yields uppercase hex without leading zeros, so 5 becomes "05" and 35 becomes "23". A
    ''' value of 256 or more gives three or more characters (300 gives "12C"), and GetFormatIntKey
    ''' keeps only the first two of them.
    ''' </summary>
    Private Function GetFormatHexKey(ByVal aKey As Integer) As String

        Dim aValue As String = Hex(aKey)
        If aValue.Length < 2 Then
            aValue = "0" & aValue
        End If
        Return aValue

    End Function

    ''' <summary>
    ''' Below 200k the mega scaler is cleared, and above 5m it is set. From 200k to 5m inclusive the
    ''' flag keeps whatever value the data set already holds; for example, 3,000,000 leaves it
    ''' unchanged.
    ''' </summary>
    Private Sub EvaluateMeasurementScaler()

        If (_200k > CmdHeader.GetPrimaryPowerMaximal()) Then

            CmdHeader.HasMegaScaler = False
            Exit Sub

        End If

        If (_5m < CmdHeader.GetPrimaryPowerMaximal()) Then

            CmdHeader.HasMegaScaler = True
            Exit Sub

        End If

    End Sub

    ''' <summary>
    ''' Reverses GetFormatHexKey: the first two characters are parsed as hex and returned as a
    ''' decimal string, so "25" becomes "37". aKey must not be Nothing, because Length is read
    ''' first.
    ''' </summary>
    Private Function GetFormatIntKey(ByVal aKey As String) As String

        If (aKey.Length > 2) Then
            aKey = aKey.Substring(0, 2)
        End If

        Return CStr(StringNumberConversionUtility.Hex2Int(aKey))

    End Function

#End Region

#Region "Event-Handler for Control-Events"

    Private Sub ComboBoxPosActive_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxPosActive.SelectedIndexChanged

        ' This guard is shared by every register combo handler. It skips programmatic rebuilds,
        ' changes while the control is hidden, and the empty selection left when a data source is
        ' replaced.
        If Me.m_IsInitializing OrElse Not Me.Visible OrElse IsNothing(Me.ComboBoxPosActive.SelectedItem) Then Exit Sub

        ' The combo pushes its key into the digit control and refreshes the label. The data set is
        ' written only through the digit control's ValueChanged handler.
        Me.CtrlDigitEnergyNormal.UpdateFormatKey(Me.ComboBoxPosActive.SelectedValue.ToString)
        Me.LabelPosActiveDigitsValue.Text = Me.GetDigitsPerSecond(Me.ComboBoxPosActive.SelectedValue.ToString)

    End Sub

    Private Sub ComboBoxPosActiveTestmode_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxPosActiveTestmode.SelectedIndexChanged

        If Me.m_IsInitializing OrElse Not Me.Visible OrElse IsNothing(Me.ComboBoxPosActiveTestmode.SelectedItem) Then Exit Sub

        Me.CtrlDigitEnergyTest.UpdateFormatKey(Me.ComboBoxPosActiveTestmode.SelectedValue.ToString)
        Me.LabelTestmodePosActiveDigitsValue.Text = Me.GetDigitsPerSecond(Me.ComboBoxPosActiveTestmode.SelectedValue.ToString)

    End Sub

    Private Sub ComboBoxDeltaEnergy_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxDeltaEnergy.SelectedIndexChanged

        If Me.m_IsInitializing OrElse Not Me.Visible OrElse IsNothing(Me.ComboBoxDeltaEnergy.SelectedItem) Then Exit Sub

        Me.CtrlDigitDeltaNormal.UpdateFormatKey(Me.ComboBoxDeltaEnergy.SelectedValue.ToString)
        Me.LabelDeltaEnergyDigitsValue.Text = Me.GetDigitsPerSecond(Me.ComboBoxDeltaEnergy.SelectedValue.ToString)

    End Sub

    Private Sub ComboBoxDeltaEnergyTestmode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxDeltaEnergyTestmode.SelectedIndexChanged

        If Me.m_IsInitializing OrElse Not Me.Visible OrElse IsNothing(Me.ComboBoxDeltaEnergyTestmode.SelectedItem) Then Exit Sub

        Me.CtrlDigitDeltaTest.UpdateFormatKey(Me.ComboBoxDeltaEnergyTestmode.SelectedValue.ToString)
        Me.LabelTestmodeDeltaEnergyDigitsValue.Text = Me.GetDigitsPerSecond(Me.ComboBoxDeltaEnergyTestmode.SelectedValue.ToString)

    End Sub

    Private Sub ComboBoxLossesAndTHD_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxLossesAndTHD.SelectedIndexChanged

        If Me.m_IsInitializing OrElse Not Me.Visible OrElse IsNothing(Me.ComboBoxLossesAndTHD.SelectedItem) Then Exit Sub

        Me.CtrlDigitLossesAndThdNormal.UpdateFormatKey(Me.ComboBoxLossesAndTHD.SelectedValue.ToString)
        Me.LabelLossesAndThdDigitsValue.Text = Me.GetDigitsPerSecond(Me.ComboBoxLossesAndTHD.SelectedValue.ToString)

    End Sub

    Private Sub ComboBoxLossesAndTHDTestmode_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxLossesAndTHDTestmode.SelectedIndexChanged

        If Me.m_IsInitializing OrElse Not Me.Visible OrElse IsNothing(Me.ComboBoxLossesAndTHDTestmode.SelectedItem) Then Exit Sub

        Me.CtrlDigitLossesAndThdTest.UpdateFormatKey(Me.ComboBoxLossesAndTHDTestmode.SelectedValue.ToString)
        Me.LabelLossesAndThdTestmodeDigitsValue.Text = Me.GetDigitsPerSecond(Me.ComboBoxLossesAndTHDTestmode.SelectedValue.ToString)

    End Sub

    ''' <summary>
    ''' Besides the demand average, this handler keeps the demand maximum two digits above the new
    ''' selection.
    ''' </summary>
    Private Sub ComboBoxCurrentDemand_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxCurrentDemand.SelectedIndexChanged

        If Me.m_IsInitializing OrElse Not Me.Visible OrElse IsNothing(Me.ComboBoxCurrentDemand.SelectedItem) Then Exit Sub

        Me.CtrlDigitDemandAverage.UpdateFormatKey(Me.ComboBoxCurrentDemand.SelectedValue.ToString)
        Me.LabelCurrentDemandDigitsValue.Text = Me.GetDigitsPerSecond(Me.ComboBoxCurrentDemand.SelectedValue.ToString)

        ' The round trip is hex key, then decimal string, then Integer plus 2, then hex key. For
        ' example, "23" becomes "35", then 37, then "25".
        Dim aKey As String = GetFormatIntKey(Me.ComboBoxCurrentDemand.SelectedValue.ToString)

        aKey = Me.GetFormatHexKey(CInt(aKey) + 2)

        Me.CtrlDigitDemandMaximum.UpdateFormatKey(aKey)
        Me.LabelCumMaxDemandDigitsValue.Text = Me.GetDigitsPerSecond(aKey)

    End Sub

#End Region

#Region "Event-Handler for Data Tab"

    ''' <summary>
    ''' Every time the control is shown, all combos and registers are rebuilt from the data set.
    ''' Layout is suspended so that the many data-source swaps cause a single relayout.
    ''' </summary>
    Private Sub RegisterResolutionCtrl_VisibleChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles Me.VisibleChanged

        If Me.m_IsInitializing OrElse Not Me.Visible Then Exit Sub

        Me.SuspendLayout()

        Call Me.UpdateValues()

        Me.ResumeLayout()

    End Sub

    ''' <summary>
    ''' The scaler combos carry no Visible or selection guard; UpdateScalers checks only
    ''' m_IsInitializing.
    ''' </summary>
    Private Sub SelectedEnergyScalerChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxScalerEnergy.SelectedIndexChanged
        UpdateScalers()
    End Sub

    Private Sub SelectedDemandScalerChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ComboBoxScalerDemand.SelectedIndexChanged
        UpdateScalers()
    End Sub

    ''' <summary>
    ''' Reads both scaler combos into their Scalers and forces the demand measurement scaler to
    ''' follow the energy one; on a mismatch the demand key resets to "k" for 0 and to "M"
    ''' otherwise. The resulting scalers are copied into the data set, the scale-factor labels are
    ''' updated, and then the registers and combos are rebuilt.
    ''' </summary>
    Private Sub UpdateScalers()

        If Me.m_IsInitializing Then Exit Sub

        ' The selection can be Nothing after ValidateComboBox cleared it; the Scaler then keeps
        ' its previous key.
        If Not IsNothing(Me.ComboBoxScalerEnergy.SelectedValue) Then
            Me.ScalerHandlerEnergy.SetScalerKey(Me.ComboBoxScalerEnergy.SelectedValue.ToString)
        End If

        If Not IsNothing(Me.ComboBoxScalerDemand.SelectedValue) Then
            Me.ScalerHandlerDemand.SetScalerKey(Me.ComboBoxScalerDemand.SelectedValue.ToString)
        End If

        If Me.ScalerHandlerDemand.MeasurementScaler <> Me.ScalerHandlerEnergy.MeasurementScaler Then
            Me.ScalerHandlerDemand.MeasurementScaler = Me.ScalerHandlerEnergy.MeasurementScaler
            Me.ScalerHandlerDemand.SetScalerKey(If(Me.ScalerHandlerEnergy.MeasurementScaler = 0, "k", "M")) 'do not localize
        End If

        Me.CmdHeader.MeasurementScaler = Me.ScalerHandlerEnergy.MeasurementScaler
        Me.CmdHeader.ScaleFactorEnergy = CInt(Me.ScalerHandlerEnergy.ScaleType)
        Me.CmdHeader.ScaleFactorDemand = CInt(Me.ScalerHandlerDemand.ScaleType)

        Me.LabelTestmodePosActiveDisplayScaleFactor.Text = Me.ScalerHandlerEnergy.GetVisibleDisplayFactor
        Me.LabelPosActiveDisplayScaleFactor.Text = Me.ScalerHandlerEnergy.GetVisibleDisplayFactor
        Me.LabelTestmodeDeltaEnergyDisplayScalerFactor.Text = Me.ScalerHandlerEnergy.GetVisibleDisplayFactor
        Me.LabelDeltaEnergyDisplayScalerFactor.Text = Me.ScalerHandlerEnergy.GetVisibleDisplayFactor
        Me.LabelTestmodeLossesAndTHDDisplayScalerFactor.Text = Me.ScalerHandlerEnergy.GetVisibleDisplayFactor
        Me.LabelLossesAndTHDDisplayScalerFactor.Text = Me.ScalerHandlerEnergy.GetVisibleDisplayFactor
        Me.LabelCurrentDemandDisplayScaleFactor.Text = Me.ScalerHandlerDemand.GetVisibleDisplayFactor
        Me.LabelCumMaxDemandDisplayScaleFactor.Text = Me.ScalerHandlerDemand.GetVisibleDisplayFactor


        Call Me.UpdateDisplayScalers()
        Me.CmdHeader.UpdatePrimaryPowerValues()
        ' UpdateValues raises m_IsInitializing while it replaces the combo data sources, so the
        ' selection events it causes do not re-enter this method.
        Me.UpdateValues()

    End Sub

    ''' <summary>
    ''' Only for B40 devices: copies each digit control's current key into the data set as a decimal
    ''' digit count. The demand average is skipped while initializing, and the demand maximum is
    ''' never written here because it is derived from the average.
    ''' </summary>
    Private Sub UpdateDisplayScalers()

        If CmdHeader.AllDeviceInfos.checkModelId("B40") Then
            ' set digits for dirty flag
            Dim aKey As String = Me.CtrlDigitEnergyNormal.GetFormatKey
            Me.CmdHeader.SetEnergyRegistersDigitsCumulated(Me.GetFormatIntKey(aKey))


            aKey = Me.CtrlDigitEnergyTest.GetFormatKey
            Me.CmdHeader.SetEnergyRegistersDigitsCumulatedTestmode(Me.GetFormatIntKey(aKey))

            aKey = Me.CtrlDigitDeltaNormal.GetFormatKey
            Me.CmdHeader.SetEnergyRegistersDigitsDelta(Me.GetFormatIntKey(aKey))

            aKey = Me.CtrlDigitDeltaTest.GetFormatKey
            Me.CmdHeader.SetEnergyRegistersDigitsDeltaTestmode(Me.GetFormatIntKey(aKey))

            aKey = Me.CtrlDigitDemandAverage.GetFormatKey
            If Not Me.m_IsInitializing Then
                Me.CmdHeader.SetDemandAverageRegistersDigits(Me.GetFormatIntKey(aKey))
            End If

            aKey = Me.CtrlDigitLossesAndThdNormal.GetFormatKey
            Me.CmdHeader.SetEnergyRegisterThdDigitsCumulated(Me.GetFormatIntKey(aKey))

            aKey = Me.CtrlDigitLossesAndThdTest.GetFormatKey
            Me.CmdHeader.SetEnergyRegistersThdDigitsCumulatedTestmode(Me.GetFormatIntKey(aKey))
        End If

    End Sub

    ''' <summary>
    ''' Returns True unless the combo has items and lacks anItem. A Nothing combo or an empty item
    ''' returns True and changes neither selection nor errors. Contains compares by value, so "k x
    ''' 10" must match exactly. The shown callers ignore the result.
    ''' </summary>
    Private Function ValidateComboBox(ByVal aComboBox As ComboBox, ByVal anItem As String) As Boolean

        ValidateComboBox = True
        If Not IsNothing(aComboBox) AndAlso Not String.IsNullOrEmpty(anItem) Then
            If Not IsNothing(aComboBox.Items) AndAlso Not aComboBox.Items.Contains(anItem) Then
                ValidateComboBox = False

                aComboBox.SelectedItem = Nothing
                Call Me.AddError(aComboBox, MessageCenter.GetMessage("IDS_PVA_RESOLUTION_OUT_OF_RANGE"))
            Else
                aComboBox.SelectedItem = anItem
                Call Me.RemoveError(aComboBox)
            End If
        End If

    End Function

#End Region

#Region "Event-Handler for Measure Tab"

    ''' <summary>
    ''' Maps the digit control's validity onto the ErrorProvider entry of its hosting ElementHost.
    ''' Every branch raises ErrorStateChanged through AddError or RemoveError.
    ''' </summary>
    Private Sub CtrlDigitEnergyNormal_ValidStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitEnergyNormal.ValidStateChanged

        If CtrlDigitEnergyNormal.IsValid Then
            Me.RemoveError(Me.ElementHostEnergyNormal)
        Else
            Me.AddError(Me.ElementHostEnergyNormal, MessageCenter.GetMessage("IDS_PVA_RESOLUTION_OUT_OF_RANGE"))
        End If

    End Sub

    ''' <summary>
    ''' Unlike the combo handlers, there is no m_IsInitializing or Visible check here: the data set
    ''' receives the key whenever the control reports a change.
    ''' </summary>
    Private Sub CtrlDigitEnergyNormal_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitEnergyNormal.ValueChanged

        Dim aKey As String = CtrlDigitEnergyNormal.GetFormatKey
        Me.CmdHeader.SetEnergyRegistersDigitsCumulated(Me.GetFormatIntKey(aKey))
        Me.LabelPosActiveDigitsValue.Text = Me.GetDigitsPerSecond(aKey)

    End Sub

    Private Sub CtrlDigitEnergyTest_ValidStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitEnergyTest.ValidStateChanged

        If Me.CtrlDigitEnergyTest.IsValid Then
            Me.RemoveError(Me.ElementHostEnergyTest)
        Else
            Me.AddError(Me.ElementHostEnergyTest, MessageCenter.GetMessage("IDS_PVA_RESOLUTION_OUT_OF_RANGE"))
        End If

    End Sub

    Private Sub CtrlDigitEnergyTest_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitEnergyTest.ValueChanged

        Dim aKey As String = Me.CtrlDigitEnergyTest.GetFormatKey
        Me.CmdHeader.SetEnergyRegistersDigitsCumulatedTestmode(Me.GetFormatIntKey(aKey))
        Me.LabelTestmodePosActiveDigitsValue.Text = Me.GetDigitsPerSecond(aKey)

    End Sub

    Private Sub CtrlDigitDeltaNormal_ValidStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitDeltaNormal.ValidStateChanged

        If Me.CtrlDigitDeltaNormal.IsValid Then
            Me.RemoveError(Me.ElementHostDeltaNormal)
        Else
            Me.AddError(Me.ElementHostDeltaNormal, MessageCenter.GetMessage("IDS_PVA_RESOLUTION_OUT_OF_RANGE"))
        End If

    End Sub

    Private Sub CtrlDigitDeltaNormal_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitDeltaNormal.ValueChanged

        Dim aKey As String = Me.CtrlDigitDeltaNormal.GetFormatKey
        Me.CmdHeader.SetEnergyRegistersDigitsDelta(Me.GetFormatIntKey(aKey))
        Me.LabelDeltaEnergyDigitsValue.Text = Me.GetDigitsPerSecond(aKey)

    End Sub

    Private Sub CtrlDigitDeltaTest_ValidStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitDeltaTest.ValidStateChanged

        If Me.CtrlDigitDeltaTest.IsValid Then
            Me.RemoveError(Me.ElementHostDeltaTest)
        Else
            Me.AddError(Me.ElementHostDeltaTest, MessageCenter.GetMessage("IDS_PVA_RESOLUTION_OUT_OF_RANGE"))
        End If

    End Sub

    Private Sub CtrlDigitDeltaTest_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitDeltaTest.ValueChanged

        Dim aKey As String = Me.CtrlDigitDeltaTest.GetFormatKey
        Me.CmdHeader.SetEnergyRegistersDigitsDeltaTestmode(Me.GetFormatIntKey(aKey))
        Me.LabelTestmodeDeltaEnergyDigitsValue.Text = Me.GetDigitsPerSecond(aKey)

    End Sub

    Private Sub CtrlDigitLossesAndThdNormal_ValidStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitLossesAndThdNormal.ValidStateChanged

        ' Errors are tracked only when the device has extended power quality. Otherwise the group
        ' is hidden by LoadValues, and skipping this keeps an invisible error from failing
        ' IsValid.
        If Me.CmdHeader.AllDeviceInfos.hasExtendedPowerQuality Then

            If Me.CtrlDigitLossesAndThdNormal.IsValid Then
                Me.RemoveError(Me.ElementHostThdAndLossesNormal)
            Else
                Me.AddError(Me.ElementHostThdAndLossesNormal, MessageCenter.GetMessage("IDS_PVA_RESOLUTION_OUT_OF_RANGE"))
            End If
        End If

    End Sub

    Private Sub CtrlDigitLossesAndThdNormal_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitLossesAndThdNormal.ValueChanged

        Dim aKey As String = Me.CtrlDigitLossesAndThdNormal.GetFormatKey
        Me.CmdHeader.SetEnergyRegisterThdDigitsCumulated(Me.GetFormatIntKey(aKey))
        Me.LabelLossesAndThdDigitsValue.Text = Me.GetDigitsPerSecond(aKey)

    End Sub

    Private Sub CtrlDigitLossesAndThdTest_ValidStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitLossesAndThdTest.ValidStateChanged

        If Me.CtrlDigitLossesAndThdTest.IsValid Then
            Me.RemoveError(Me.ElementHostThdAndLossesTest)
        Else
            Me.AddError(Me.ElementHostThdAndLossesTest, MessageCenter.GetMessage("IDS_PVA_RESOLUTION_OUT_OF_RANGE"))
        End If

    End Sub

    Private Sub CtrlDigitLossesAndThdTest_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitLossesAndThdTest.ValueChanged

        Dim aKey As String = Me.CtrlDigitLossesAndThdTest.GetFormatKey
        Me.CmdHeader.SetEnergyRegistersThdDigitsCumulatedTestmode(Me.GetFormatIntKey(aKey))
        Me.LabelLossesAndThdTestmodeDigitsValue.Text = Me.GetDigitsPerSecond(aKey)

    End Sub

    Private Sub CtrlDigitDemandAverage_ValidStateChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitDemandAverage.ValidStateChanged

        If Me.CtrlDigitDemandAverage.IsValid Then
            Me.RemoveError(Me.ElementHostDemandAverage)
        Else
            Me.AddError(Me.ElementHostDemandAverage, MessageCenter.GetMessage("IDS_PVA_RESOLUTION_OUT_OF_RANGE"))
        End If
    End Sub

    ''' <summary>
    ''' The data set is written only outside initialization, but the label and the derived demand
    ''' maximum are always refreshed.
    ''' </summary>
    Private Sub CtrlDigitDemandAverage_ValueChanged(ByVal sender As Object, ByVal e As EventArgs) Handles CtrlDigitDemandAverage.ValueChanged

        Dim aKey As String = Me.CtrlDigitDemandAverage.GetFormatKey

        If Not Me.m_IsInitializing Then
            Me.CmdHeader.SetDemandAverageRegistersDigits(Me.GetFormatIntKey(aKey))
        End If
        Me.LabelCurrentDemandDigitsValue.Text = Me.GetDigitsPerSecond(aKey)

        ' The decimal string from GetFormatIntKey is parsed, and 2 is added for the maximum
        ' register. For example, key "23" gives 35, then 37, which becomes hex "25".
        Dim Base As Integer = Integer.Parse((Me.GetFormatIntKey(aKey)))
        Base = Base + 2

        Me.CtrlDigitDemandMaximum.UpdateFormatKey((Me.GetFormatHexKey(Base)))
        Me.LabelCumMaxDemandDigitsValue.Text = Me.GetDigitsPerSecond(Me.GetFormatHexKey(Base))

    End Sub

    ''' <summary>
    ''' Uses the nominal power, not the maximal one, in kilo or mega units according to
    ''' HasMegaScaler. The first key character is the exponent d, and the result is power × 10^d /
    ''' 3600 formatted with two decimals. For nominal 100,000 without mega scaler and key "23": 100
    ''' × 100 / 3600 gives "2.78". When d is 8 or more, or the key is empty, the result is "-.-". A
    ''' key starting with a hex letter makes CInt throw.
    ''' </summary>
    Private Function GetDigitsPerSecond(ByVal aResolutionKey As String) As String

        Const NOT_AVAILABLE As String = "-.-"
        GetDigitsPerSecond = NOT_AVAILABLE

        If Not String.IsNullOrEmpty(aResolutionKey) Then

            Dim aMaxPower As Double = CmdHeader.GetPowerNominal()

            If CmdHeader.HasMegaScaler Then
                aMaxPower = aMaxPower / _1m
            Else
                aMaxPower = aMaxPower / 1000
            End If

            Dim aResolutionDigits As Integer = CInt(aResolutionKey.Substring(0, 1))

            If aResolutionDigits < 8 Then
                GetDigitsPerSecond = (aMaxPower * (10 ^ aResolutionDigits) / (60 * 60)).ToString("N2")
            Else
                GetDigitsPerSecond = NOT_AVAILABLE
            End If

        End If

        Return GetDigitsPerSecond

    End Function

#End Region

#Region "ErrorProvider Management"

    ''' <summary>
    ''' Sets the message on the given control and notifies listeners through ErrorStateChanged.
    ''' </summary>
    Private Sub AddError(ByVal aControl As Control, ByRef aText As String)

        Me.errorProviderPDARegisterResolution.SetError(aControl, aText)
        RaiseEvent ErrorStateChanged()

    End Sub

    ''' <summary>
    ''' Passing Nothing clears the control's error text, which IsValid treats as no error.
    ''' </summary>
    Private Sub RemoveError(ByVal aControl As Control)

        Me.errorProviderPDARegisterResolution.SetError(aControl, Nothing)
        RaiseEvent ErrorStateChanged()

    End Sub

#End Region

End Class
