' Edits a meter's active and reactive loss parameters. For the iron and copper parts the user
' enters either a resistance or a loss power, and the other is derived from the header's nominal
' voltage or current. LoadValues must run first: it takes the resistances from the header, scales
' and rounds them, fills the boxes and then computes the powers. Resistance boxes recompute their
' power on each valid keystroke, while power boxes only validate on TextChanged and derive the
' resistance on Leave. Edited resistances are written back into the header, and active resistances
' are snapped to values that a 16-bit mantissa times a power of two can express.
Imports Microsoft.VisualBasic
Partial Public Class ctrlPDALosses
    ''' <summary>
    ''' Raised by every AddError and RemoveError call, even when the error text did not change, so a
    ''' listener should re-read IsValid rather than count events.
    ''' </summary>
    Protected Friend Event ErrorStateChanged()
    ''' <summary>
    ''' Decides whether the reactive group is shown at load, whether its powers are recomputed, and
    ''' whether its errors count in IsValid; it starts False.
    ''' </summary>
    Private Property HasReactiveLosses As Boolean = False
    ''' <summary>
    ''' Header given to LoadValues; nominal voltage and current are read from it on each power
    ''' calculation, and edited resistances are written back to it after multiplying by the wire
    ''' divisors.
    ''' </summary>
    Private Property CmdHeader As NORLANIA.dMAP110.Common.CmdHeaderPDADataSet = Nothing
    ''' <summary>
    ''' Kept False while LoadValues fills the text boxes so the TextChanged and Leave handlers
    ''' ignore those programmatic edits; set True just before the powers are computed.
    ''' </summary>
    Private m_IsInitialised As Boolean = False
    ''' <summary>
    ''' 3 unless the header reports a 2-wire device, then 1; it scales all four power formulas and
    ''' their inverses.
    ''' </summary>
    Private m_WireFactor As Double = 1
    ''' <summary>
    ''' The header holds the meter's resistances. A 3-wire meter's are shown divided by these, and
    ''' written back multiplied by them.
    ''' </summary>
    Private m_IronWireDivisor As Double = 1
    ''' <summary>
    ''' Becomes 1.5 in LoadValues for a 3-wire device, alongside 2 for the iron divisor.
    ''' </summary>
    Private m_CopperWireDivisor As Double = 1
    ''' <summary>
    ''' Resistances are kept in the divided display scale, in base units; the iron boxes show them
    ''' divided by KILO_FACTOR. Edits compare parsed input against these to decide whether anything
    ''' changed.
    ''' </summary>
    Dim ActiveIronResistor As Double = 1
    ''' <summary>
    ''' Power fields mirror the power boxes; the Leave handlers compare input against them so an
    ''' unchanged value does not trigger a resistance recomputation.
    ''' </summary>
    Dim ActiveIronPower As Double = 1
    Dim ActiveCopperResistor As Double = 1
    Dim ActiveCopperPower As Double = 1
    Dim ReactiveIronResistor As Double = 1
    Dim ReactiveIronPower As Double = 1
    Dim ReactiveCopperResistor As Double = 1
    Dim ReactiveCopperPower As Double = 1

    ''' <summary>
    ''' Iron resistances are typed in thousands of the stored unit: a box value of 12.5 is 12500
    ''' here, so the iron range below is 1 to 9999.999 in the box.
    ''' </summary>
    Const KILO_FACTOR As Double = 1000
    Const DIGITS_IRON_RESISTOR As Integer = 3
    Const DIGITS_COPPER_RESISTOR As Integer = 3
    ''' <summary>
    ''' Twelve decimals, matching the twelve optional digits of the "0.############" format used for
    ''' the power boxes.
    ''' </summary>
    Const DIGITS_POWER_RESISTOR As Integer = 12
    Const MIN_IRON_RESISTOR As Double = 1000
    Const MAX_IRON_RESISTOR As Double = 9999999
    Const MIN_COPPER_RESISTOR As Double = 0.001
    Const MAX_COPPER_RESISTOR As Double = 10
    ''' <summary>
    ''' Leave handlers accept a power equal to MIN_POWER, while the TextChanged handlers flag it
    ''' because they test with &lt;=.
    ''' </summary>
    Const MIN_POWER As Double = 0
    Const MAX_POWER As Double = 32000

    Public Sub New()
        MyBase.New()
        InitializeComponent()
        ' Outside the designer the control starts with no error text on any box.
        If Not Me.DesignMode() Then
            Me.ErrorProviderLosses.Clear()
        End If
    End Sub

    ''' <summary>
    ''' Must be called before any edit. It captures the header, rescales and rounds its resistances,
    ''' and fills the resistance boxes without validation, since m_IsInitialised is False. It then
    ''' enables the handlers and computes the powers. Example for a 3-wire header with active iron
    ''' 2000000 and active copper 0.9: dividing gives 1000000 and 0.6, so the iron box shows 1000
    ''' and the copper box 0.6.
    ''' </summary>
    Public Sub LoadValues(ByRef aCmdHeader As NORLANIA.dMAP110.Common.CmdHeaderPDADataSet)
        Me.CmdHeader = aCmdHeader
        Me.m_IsInitialised = False
        Me.m_WireFactor = 3
        If (Me.CmdHeader.AllDeviceInfos.has2Wire) Then
            Me.m_WireFactor = 1
        End If
        Me.ActiveIronResistor = Me.CmdHeader.ActiveIronResistor
        Me.ActiveCopperResistor = Me.CmdHeader.ActiveCopperResistor
        Me.ReactiveIronResistor = Me.CmdHeader.ReactiveIronResistor
        Me.ReactiveCopperResistor = Me.CmdHeader.ReactiveCopperResistor

        ' The divisors follow the 3-wire flag, while the wire factor follows the 2-wire flag; the
        ' two are set independently.
        If Me.CmdHeader.AllDeviceInfos.has3Wire Then
            Me.m_IronWireDivisor = 2
            Me.m_CopperWireDivisor = 1.5
            Me.ActiveIronResistor /= Me.m_IronWireDivisor
            Me.ActiveCopperResistor /= Me.m_CopperWireDivisor
            Me.ReactiveIronResistor /= Me.m_IronWireDivisor
            Me.ReactiveCopperResistor /= Me.m_CopperWireDivisor
        End If

        ' Iron is rounded to whole units and copper to three decimals, so the stored values agree
        ' with what the boxes display.
        Me.ActiveIronResistor = Math.Round(Me.ActiveIronResistor, 0)
        Me.ActiveCopperResistor = Math.Round(Me.ActiveCopperResistor, DIGITS_COPPER_RESISTOR)
        Me.ReactiveIronResistor = Math.Round(Me.ReactiveIronResistor, 0)
        Me.ReactiveCopperResistor = Math.Round(Me.ReactiveCopperResistor, DIGITS_COPPER_RESISTOR)

        Me.TextBoxActiveIronRes.Text = Math.Round(Me.ActiveIronResistor / KILO_FACTOR, 3).ToString
        Me.TextBoxActiveCopperRes.Text = Me.ActiveCopperResistor.ToString

        ' When reactive losses are off, the reactive boxes keep whatever text they had and are
        ' left out of IsValid.
        If Me.HasReactiveLosses Then
            Me.TextBoxReactiveIronRes.Text = Math.Round(Me.ReactiveIronResistor / KILO_FACTOR, 3).ToString
            Me.TextBoxReactiveCopperRes.Text = Me.ReactiveCopperResistor.ToString
        Else
            Me.GroupBoxReactiveLosses.Enabled = False
            Me.GroupBoxReactiveLosses.Hide()
        End If

        ' Set before CalculatePowerValues so the power boxes' TextChanged handlers validate the
        ' computed powers, e.g. flag a power above MAX_POWER.
        Me.m_IsInitialised = True
        Me.CalculatePowerValues()
    End Sub

    ''' <summary>
    ''' Valid when none of the checked boxes carries error text; GetError returns an empty string
    ''' for a box with no error, and the reactive boxes only count when HasReactiveLosses is True.
    ''' </summary>
    Public Function IsValid() As Boolean
        Dim aActiveCheck As Boolean
        Dim aReactiveCheck As Boolean

        aActiveCheck = String.IsNullOrEmpty(Me.ErrorProviderLosses.GetError(Me.TextBoxActiveIronRes)) AndAlso _
                String.IsNullOrEmpty(Me.ErrorProviderLosses.GetError(Me.TextBoxActiveIronPow)) AndAlso _
                String.IsNullOrEmpty(Me.ErrorProviderLosses.GetError(Me.TextBoxActiveCopperRes)) AndAlso _
                String.IsNullOrEmpty(Me.ErrorProviderLosses.GetError(Me.TextBoxActiveCopperPow))

        aReactiveCheck = String.IsNullOrEmpty(Me.ErrorProviderLosses.GetError(Me.TextBoxReactiveIronRes)) AndAlso _
                String.IsNullOrEmpty(Me.ErrorProviderLosses.GetError(Me.TextBoxReactiveIronPow)) AndAlso _
                String.IsNullOrEmpty(Me.ErrorProviderLosses.GetError(Me.TextBoxReactiveCopperRes)) AndAlso _
                String.IsNullOrEmpty(Me.ErrorProviderLosses.GetError(Me.TextBoxReactiveCopperPow))

        If Me.HasReactiveLosses Then
            Return aActiveCheck AndAlso aReactiveCheck
        Else
            Return aActiveCheck
        End If
    End Function

    ''' <summary>
    ''' Rewrites every power box from the current resistances; the reactive pair is skipped when
    ''' reactive losses are off.
    ''' </summary>
    Private Sub CalculatePowerValues()
        Me.ActiveIronResChanged()
        Me.ActiveCopperResChanged()
        If Me.HasReactiveLosses Then
            Me.ReactiveIronResChanged()
            Me.ReactiveCopperResChanged()
        End If
    End Sub

    ''' <summary>
    ''' Public entry for recomputing powers, so a nominal voltage or current changed in the header
    ''' shows up in the power boxes; resistances stay as they are.
    ''' </summary>
    Public Sub UpdateValues()
        Me.CalculatePowerValues()
    End Sub

    ''' <summary>
    ''' Iron power = wire factor × V² / (3 × KILO_FACTOR × R). Example: wire factor 3, nominal
    ''' voltage 20000 and resistor 1000000 give 1.2e9 / 3e9 = 0.4. Setting the box text fires its
    ''' TextChanged range check.
    ''' </summary>
    Private Sub ActiveIronResChanged()
        Me.ActiveIronPower = Math.Round((Me.m_WireFactor * (Me.CmdHeader.PrimaryNominalVoltage ^ 2)) / (3 * KILO_FACTOR * Me.ActiveIronResistor), DIGITS_POWER_RESISTOR)
        Me.TextBoxActiveIronPow.Text = Me.ActiveIronPower.ToString("0.############")
    End Sub
    ''' <summary>
    ''' Same formula as the active iron power, applied to the reactive resistor.
    ''' </summary>
    Private Sub ReactiveIronResChanged()
        Me.ReactiveIronPower = Math.Round((Me.m_WireFactor * (Me.CmdHeader.PrimaryNominalVoltage ^ 2)) / (3 * KILO_FACTOR * Me.ReactiveIronResistor), DIGITS_POWER_RESISTOR)
        Me.TextBoxReactiveIronPow.Text = Me.ReactiveIronPower.ToString("0.############")
    End Sub

    ''' <summary>
    ''' Copper power = wire factor × I² × R / KILO_FACTOR. Example: wire factor 3, nominal current
    ''' 100 and resistor 0.5 give 3 × 10000 × 0.5 / 1000 = 15.
    ''' </summary>
    Private Sub ActiveCopperResChanged()
        Me.ActiveCopperPower = Math.Round((Me.m_WireFactor * (Me.CmdHeader.PrimaryNominalCurrent ^ 2) * Me.ActiveCopperResistor) / KILO_FACTOR, DIGITS_POWER_RESISTOR)
        Me.TextBoxActiveCopperPow.Text = Me.ActiveCopperPower.ToString("0.############")
    End Sub
    Private Sub ReactiveCopperResChanged()
        Me.ReactiveCopperPower = Math.Round((Me.m_WireFactor * (Me.CmdHeader.PrimaryNominalCurrent ^ 2) * Me.ReactiveCopperResistor) / KILO_FACTOR, DIGITS_POWER_RESISTOR)
        Me.TextBoxReactiveCopperPow.Text = Me.ReactiveCopperPower.ToString("0.############")
    End Sub

    ''' <summary>
    ''' Inverts the iron formula. aValue is the resistance already divided by KILO_FACTOR, hence
    ''' 3000 × KILO_FACTOR in the denominator, rounded to three decimals. Example: power 0.4,
    ''' voltage 20000 and wire factor 3 give 1.2e9 / 1.2e6 = 1000, so the resistor becomes 1000000.
    ''' A zero power with a nonzero voltage divides to infinity, and the resistor becomes 0.
    ''' </summary>
    Private Sub ActiveIronPowChanged()
        Dim aPhysicalValue As Double = 0
        Dim aValue As Double = Math.Round(((Me.m_WireFactor * (Me.CmdHeader.PrimaryNominalVoltage ^ 2)) / (3000 * KILO_FACTOR * Me.ActiveIronPower)), 3)
        If Double.IsInfinity(aValue) Then
            Me.ActiveIronResistor = 0.0
        Else
            Me.ActiveIronResistor = aValue * KILO_FACTOR
        End If

        ' An unrepresentable resistor is replaced by its snapped value and shown divided back by
        ' KILO_FACTOR; otherwise the rounded aValue is shown.
        If Not CheckParameterValue(Me.ActiveIronResistor, aPhysicalValue) Then
            Me.ActiveIronResistor = aPhysicalValue
            aPhysicalValue /= KILO_FACTOR
            ' This text change fires the resistance box's TextChanged, which range-checks the
            ' derived resistance and may flag it.
            Me.TextBoxActiveIronRes.Text = aPhysicalValue.ToString
        Else
            Me.TextBoxActiveIronRes.Text = aValue.ToString
        End If
        ' The header gets the display-scale value multiplied back by the iron divisor, e.g.
        ' 1000000 × 2 = 2000000 for a 3-wire device.
        Me.CmdHeader.ActiveIronResistor = Me.ActiveIronResistor * Me.m_IronWireDivisor
    End Sub
    ''' <summary>
    ''' Same inverse as the active iron case, without the 16-bit snapping step.
    ''' </summary>
    Private Sub ReactiveIronPowChanged()
        Dim aValue As Double = Math.Round(((Me.m_WireFactor * (Me.CmdHeader.PrimaryNominalVoltage ^ 2)) / (3000 * KILO_FACTOR * Me.ReactiveIronPower)), 3)
        If Double.IsInfinity(aValue) Then
            Me.ReactiveIronResistor = 0.0
        Else
            Me.ReactiveIronResistor = aValue * KILO_FACTOR
        End If
        Me.TextBoxReactiveIronRes.Text = aValue.ToString
        Me.CmdHeader.ReactiveIronResistor = Me.ReactiveIronResistor * Me.m_IronWireDivisor
    End Sub
    ''' <summary>
    ''' Copper resistance = power × KILO_FACTOR / (wire factor × I²), rounded to three decimals.
    ''' Example: power 15, current 100 and wire factor 3 give 15000 / 30000 = 0.5. The box is
    ''' written first, then rewritten if snapping changes the value.
    ''' </summary>
    Private Sub ActiveCopperPowChanged()
        Dim aPhysicalValue As Double = 0
        Me.ActiveCopperResistor = Math.Round((Me.ActiveCopperPower * KILO_FACTOR / (Me.m_WireFactor * (Me.CmdHeader.PrimaryNominalCurrent ^ 2))), 3)
        Me.TextBoxActiveCopperRes.Text = Me.ActiveCopperResistor.ToString
        If Not CheckParameterValue(Me.ActiveCopperResistor, aPhysicalValue) Then
            Me.ActiveCopperResistor = aPhysicalValue
            Me.TextBoxActiveCopperRes.Text = aPhysicalValue.ToString
        End If
        Me.CmdHeader.ActiveCopperResistor = Me.ActiveCopperResistor * Me.m_CopperWireDivisor
    End Sub
    ''' <summary>
    ''' Same inverse as the active copper case, with no snapping step.
    ''' </summary>
    Private Sub ReactiveCopperPowChanged()
        Me.ReactiveCopperResistor = Math.Round((Me.ReactiveCopperPower * KILO_FACTOR / (Me.m_WireFactor * (Me.CmdHeader.PrimaryNominalCurrent ^ 2))), 3)
        Me.TextBoxReactiveCopperRes.Text = Me.ReactiveCopperResistor.ToString
        Me.CmdHeader.ReactiveCopperResistor = Me.ReactiveCopperResistor * Me.m_CopperWireDivisor
    End Sub

    ''' <summary>
    ''' Tests whether Value fits a 16-bit mantissa times a power of two. Values above 65535 are
    ''' halved, and positive values below 32767.5 doubled, until they fall between those bounds;
    ''' then the mantissa is truncated. PhysicalValue receives mantissa × 2^exponent, and the result
    ''' is True when it lies within 0.001 of Value. Example: 1000001 halves four times to
    ''' 62500.0625, giving mantissa 62500 and PhysicalValue 1000000, so False. Value itself is not
    ''' modified.
    ''' </summary>
    Private Function CheckParameterValue(ByRef Value As Double, ByRef PhysicalValue As Double) As Boolean
        Dim MAX_FLOAT_VALUE As UInt16 = 2 ^ 16 - 1
        Dim mantissa As UInt16 = 0
        Dim exponent As SByte = 0
        Dim aValue As Double
        Dim Digital16bitValue As Double

        aValue = Value
        Digital16bitValue = aValue

        ' Zero skips both loops and gives mantissa 0, PhysicalValue 0 and True; values from
        ' 32767.5 to 65535 keep exponent 0.
        If aValue > MAX_FLOAT_VALUE Then
            While Digital16bitValue > MAX_FLOAT_VALUE
                Digital16bitValue /= 2
                exponent += 1
            End While
        ElseIf aValue < MAX_FLOAT_VALUE / 2 And aValue > 0 Then
            While Digital16bitValue < MAX_FLOAT_VALUE / 2
                Digital16bitValue *= 2
                exponent -= 1
            End While
        End If
        ' Math.Floor truncates, so PhysicalValue never exceeds a positive Value.
        mantissa = Math.Floor(Digital16bitValue)

        PhysicalValue = mantissa * (2 ^ exponent)
        Return Math.Abs(aValue - PhysicalValue) <= 0.001
    End Function

    ''' <summary>
    ''' On leaving the box, an unrepresentable resistor is replaced by its truncated representable
    ''' value. That value is written to the header, shown divided by KILO_FACTOR, and its power
    ''' recomputed.
    ''' </summary>
    Private Sub TextBoxActiveIronRes_Leave(sender As Object, e As System.EventArgs) Handles TextBoxActiveIronRes.Leave
        Dim aPhysicalValue As Double
        If Not CheckParameterValue(Me.ActiveIronResistor, aPhysicalValue) Then
            Me.ActiveIronResistor = aPhysicalValue
            Me.CmdHeader.ActiveIronResistor = Me.ActiveIronResistor * Me.m_IronWireDivisor
            aPhysicalValue /= KILO_FACTOR
            Me.TextBoxActiveIronRes.Text = aPhysicalValue.ToString
            Me.ActiveIronResChanged()
        End If
    End Sub
    ''' <summary>
    ''' Parses the box as thousands and range-checks in base units. When the value differs from the
    ''' stored resistor, it is rounded to three decimals, stored, written to the header, and the
    ''' power is recomputed. Example: typing 12.3456 gives 12345.6, which is in range and new, so
    ''' 12.346 is shown and 12346 stored. Rewriting the text raises this handler again, and the
    ''' equality test is what ends that cycle.
    ''' </summary>
    Private Sub TextBoxActiveIronRes_TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxActiveIronRes.TextChanged
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            Dim aNewValueKilo As Double = Double.NaN
            If Double.TryParse(Me.TextBoxActiveIronRes.Text, aNewValueKilo) Then
                aNewValue = aNewValueKilo * KILO_FACTOR
                ' An out-of-range or unparsable entry only sets an error; the stored resistor,
                ' header and power keep their last accepted values, and IsValid turns False.
                If aNewValue < MIN_IRON_RESISTOR OrElse aNewValue > MAX_IRON_RESISTOR Then
                    AddError(Me.TextBoxActiveIronRes, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxActiveIronRes)
                    If Not aNewValue = Me.ActiveIronResistor Then
                        aNewValueKilo = Math.Round(aNewValueKilo, DIGITS_IRON_RESISTOR)
                        Me.ActiveIronResistor = aNewValueKilo * KILO_FACTOR
                        Me.CmdHeader.ActiveIronResistor = Me.ActiveIronResistor * Me.m_IronWireDivisor
                        ' Setting Text moves the caret, so its position is saved and restored to
                        ' let typing continue where it was.
                        Dim aCaretPos = Me.TextBoxActiveIronRes.SelectionStart
                        Me.TextBoxActiveIronRes.Text = aNewValueKilo.ToString()
                        Me.TextBoxActiveIronRes.SelectionStart = aCaretPos
                        Me.ActiveIronResChanged()
                    End If
                End If
            Else
                AddError(Me.TextBoxActiveIronRes, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Snaps the stored copper resistor, which may differ from the box text if the last entry was
    ''' rejected, and recomputes the power when snapping changes it.
    ''' </summary>
    Private Sub TextBoxActiveCopperRes_Leave(sender As Object, e As System.EventArgs) Handles TextBoxActiveCopperRes.Leave
        Dim aPhysicalValue As Double
        If Not CheckParameterValue(Me.ActiveCopperResistor, aPhysicalValue) Then
            Me.ActiveCopperResistor = aPhysicalValue
            Me.TextBoxActiveCopperRes.Text = aPhysicalValue.ToString()
            Me.ActiveCopperResChanged()
        End If
    End Sub
    ''' <summary>
    ''' Same flow as the iron handler, but the box holds the resistor directly with no kilo scaling,
    ''' in the range 0.001 to 10.
    ''' </summary>
    Private Sub TextBoxActiveCopperRes_TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxActiveCopperRes.TextChanged
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            If Double.TryParse(Me.TextBoxActiveCopperRes.Text, aNewValue) Then
                If aNewValue < MIN_COPPER_RESISTOR OrElse aNewValue > MAX_COPPER_RESISTOR Then
                    AddError(Me.TextBoxActiveCopperRes, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxActiveCopperRes)
                    If Not aNewValue = Me.ActiveCopperResistor Then
                        aNewValue = Math.Round(aNewValue, DIGITS_COPPER_RESISTOR)
                        Me.ActiveCopperResistor = aNewValue
                        Me.CmdHeader.ActiveCopperResistor = Me.ActiveCopperResistor * Me.m_CopperWireDivisor
                        Dim aCaretPos = Me.TextBoxActiveCopperRes.SelectionStart
                        Me.TextBoxActiveCopperRes.Text = aNewValue.ToString()
                        Me.TextBoxActiveCopperRes.SelectionStart = aCaretPos
                        Me.ActiveCopperResChanged()
                    End If
                End If
            Else
                AddError(Me.TextBoxActiveCopperRes, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Mirrors the active iron TextChanged handler for the reactive resistor.
    ''' </summary>
    Private Sub TextBoxReactiveIronRes_TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxReactiveIronRes.TextChanged
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            Dim aNewValueKilo As Double = Double.NaN
            If Double.TryParse(Me.TextBoxReactiveIronRes.Text, aNewValueKilo) Then
                aNewValue = aNewValueKilo * KILO_FACTOR
                If aNewValue < MIN_IRON_RESISTOR OrElse aNewValue > MAX_IRON_RESISTOR Then
                    AddError(Me.TextBoxReactiveIronRes, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxReactiveIronRes)
                    If Not aNewValue = Me.ReactiveIronResistor Then
                        aNewValueKilo = Math.Round(aNewValueKilo, DIGITS_IRON_RESISTOR)
                        Me.ReactiveIronResistor = aNewValueKilo * KILO_FACTOR
                        Me.CmdHeader.ReactiveIronResistor = Me.ReactiveIronResistor * Me.m_IronWireDivisor
                        Dim aCaretPos = Me.TextBoxReactiveIronRes.SelectionStart
                        Me.TextBoxReactiveIronRes.Text = aNewValueKilo.ToString()
                        Me.TextBoxReactiveIronRes.SelectionStart = aCaretPos
                        Me.ReactiveIronResChanged()
                    End If
                End If
            Else
                AddError(Me.TextBoxReactiveIronRes, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Mirrors the active copper TextChanged handler for the reactive resistor.
    ''' </summary>
    Private Sub TextBoxReactiveCopperRes_TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxReactiveCopperRes.TextChanged
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            If Double.TryParse(Me.TextBoxReactiveCopperRes.Text, aNewValue) Then
                If aNewValue < MIN_COPPER_RESISTOR OrElse aNewValue > MAX_COPPER_RESISTOR Then
                    AddError(Me.TextBoxReactiveCopperRes, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxReactiveCopperRes)
                    If Not aNewValue = Me.ReactiveCopperResistor Then
                        aNewValue = Math.Round(aNewValue, DIGITS_COPPER_RESISTOR)
                        Me.ReactiveCopperResistor = aNewValue
                        Me.CmdHeader.ReactiveCopperResistor = Me.ReactiveCopperResistor * Me.m_CopperWireDivisor
                        Dim aCaretPos = Me.TextBoxReactiveCopperRes.SelectionStart
                        Me.TextBoxReactiveCopperRes.Text = aNewValue.ToString()
                        Me.TextBoxReactiveCopperRes.SelectionStart = aCaretPos
                        Me.ReactiveCopperResChanged()
                    End If
                End If
            Else
                AddError(Me.TextBoxReactiveCopperRes, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Power edits take effect only on leaving the box. A parsed, in-range value that differs from
    ''' the stored power is stored, reformatted with up to twelve decimals, and turned into a
    ''' resistance by ActiveIronPowChanged. Zero passes this range check, though TextChanged has
    ''' already flagged it.
    ''' </summary>
    Private Sub TextBoxActiveIronPow_Leave(sender As Object, e As System.EventArgs) Handles TextBoxActiveIronPow.Leave
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            If Double.TryParse(Me.TextBoxActiveIronPow.Text, aNewValue) Then
                If aNewValue < MIN_POWER OrElse aNewValue > MAX_POWER Then
                    AddError(Me.TextBoxActiveIronPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxActiveIronPow)
                    If Not aNewValue = Me.ActiveIronPower Then
                        Me.ActiveIronPower = aNewValue
                        Dim aCaretPos = Me.TextBoxActiveIronPow.SelectionStart
                        Me.TextBoxActiveIronPow.Text = aNewValue.ToString("0.############")
                        Me.TextBoxActiveIronPow.SelectionStart = aCaretPos
                        ' The reformatting above has already raised TextChanged, which validated
                        ' the value before the resistance is derived here.
                        Me.ActiveIronPowChanged()
                    End If
                End If
            Else
                AddError(Me.TextBoxActiveIronPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Validates on each keystroke without recomputing; zero and negative values are range errors
    ''' here.
    ''' </summary>
    Private Sub TextBoxActiveIronPow_TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxActiveIronPow.TextChanged
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            If Double.TryParse(Me.TextBoxActiveIronPow.Text, aNewValue) Then
                If aNewValue <= MIN_POWER OrElse aNewValue > MAX_POWER Then
                    AddError(Me.TextBoxActiveIronPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxActiveIronPow)
                End If
            Else
                AddError(Me.TextBoxActiveIronPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Same flow as the iron power Leave, deriving the copper resistance through
    ''' ActiveCopperPowChanged.
    ''' </summary>
    Private Sub TextBoxActiveCopperPow_Leave(sender As Object, e As System.EventArgs) Handles TextBoxActiveCopperPow.Leave
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            If Double.TryParse(Me.TextBoxActiveCopperPow.Text, aNewValue) Then
                If aNewValue < MIN_POWER OrElse aNewValue > MAX_POWER Then
                    AddError(Me.TextBoxActiveCopperPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxActiveCopperPow)
                    If Not aNewValue = Me.ActiveCopperPower Then
                        Me.ActiveCopperPower = aNewValue
                        Dim aCaretPos = Me.TextBoxActiveCopperPow.SelectionStart
                        Me.TextBoxActiveCopperPow.Text = aNewValue.ToString("0.############")
                        Me.TextBoxActiveCopperPow.SelectionStart = aCaretPos
                        Me.ActiveCopperPowChanged()
                    End If
                End If
            Else
                AddError(Me.TextBoxActiveCopperPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keystroke validation only, as for the iron power box.
    ''' </summary>
    Private Sub TextBoxActiveCopperPow_TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxActiveCopperPow.TextChanged
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            If Double.TryParse(Me.TextBoxActiveCopperPow.Text, aNewValue) Then
                If aNewValue <= MIN_POWER OrElse aNewValue > MAX_POWER Then
                    AddError(Me.TextBoxActiveCopperPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxActiveCopperPow)
                End If
            Else
                AddError(Me.TextBoxActiveCopperPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reactive counterpart of the active iron power Leave, deriving the resistance through
    ''' ReactiveIronPowChanged.
    ''' </summary>
    Private Sub TextBoxReactiveIronPow_Leave(sender As Object, e As System.EventArgs) Handles TextBoxReactiveIronPow.Leave
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            If Double.TryParse(Me.TextBoxReactiveIronPow.Text, aNewValue) Then
                If aNewValue < MIN_POWER OrElse aNewValue > MAX_POWER Then
                    AddError(Me.TextBoxReactiveIronPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxReactiveIronPow)
                    If Not aNewValue = Me.ReactiveIronPower Then
                        Me.ReactiveIronPower = aNewValue
                        Dim aCaretPos = Me.TextBoxReactiveIronPow.SelectionStart
                        Me.TextBoxReactiveIronPow.Text = aNewValue.ToString("0.############")
                        Me.TextBoxReactiveIronPow.SelectionStart = aCaretPos
                        Me.ReactiveIronPowChanged()
                    End If
                End If
            Else
                AddError(Me.TextBoxReactiveIronPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keystroke validation only, as for the active power boxes.
    ''' </summary>
    Private Sub TextBoxReactiveIronPow_TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxReactiveIronPow.TextChanged
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            If Double.TryParse(Me.TextBoxReactiveIronPow.Text, aNewValue) Then
                If aNewValue <= MIN_POWER OrElse aNewValue > MAX_POWER Then
                    AddError(Me.TextBoxReactiveIronPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxReactiveIronPow)
                End If
            Else
                AddError(Me.TextBoxReactiveIronPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reactive copper counterpart; its reformatted text uses the default ToString rather than the
    ''' twelve-decimal format.
    ''' </summary>
    Private Sub TextBoxReactiveCopperPow_Leave(sender As Object, e As System.EventArgs) Handles TextBoxReactiveCopperPow.Leave
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            If Double.TryParse(Me.TextBoxReactiveCopperPow.Text, aNewValue) Then
                If aNewValue < MIN_POWER OrElse aNewValue > MAX_POWER Then
                    AddError(Me.TextBoxReactiveCopperPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxReactiveCopperPow)
                    If Not aNewValue = Me.ReactiveCopperPower Then
                        Me.ReactiveCopperPower = aNewValue
                        Dim aCaretPos = Me.TextBoxReactiveCopperPow.SelectionStart
                        Me.TextBoxReactiveCopperPow.Text = aNewValue.ToString()
                        Me.TextBoxReactiveCopperPow.SelectionStart = aCaretPos
                        Me.ReactiveCopperPowChanged()
                    End If
                End If
            Else
                AddError(Me.TextBoxReactiveCopperPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub
    ''' <summary>
    ''' Keystroke validation only, as for the other power boxes.
    ''' </summary>
    Private Sub TextBoxReactiveCopperPow_TextChanged(sender As Object, e As System.EventArgs) Handles TextBoxReactiveCopperPow.TextChanged
        If Me.m_IsInitialised Then
            Dim aNewValue As Double = Double.NaN
            If Double.TryParse(Me.TextBoxReactiveCopperPow.Text, aNewValue) Then
                If aNewValue <= MIN_POWER OrElse aNewValue > MAX_POWER Then
                    AddError(Me.TextBoxReactiveCopperPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                Else
                    RemoveError(Me.TextBoxReactiveCopperPow)
                End If
            Else
                AddError(Me.TextBoxReactiveCopperPow, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End If
        End If
    End Sub


    ''' <summary>
    ''' Sets the box's error text, which IsValid reads, then raises ErrorStateChanged.
    ''' </summary>
    Private Sub AddError(aControl As Control, ByRef aText As String)
        Me.ErrorProviderLosses.SetError(aControl, aText)
        RaiseEvent ErrorStateChanged()
    End Sub
    ''' <summary>
    ''' Clearing with Nothing removes the error; GetError then returns an empty string, which
    ''' IsValid treats as no error.
    ''' </summary>
    Private Sub RemoveError(aControl As Control)
        Me.ErrorProviderLosses.SetError(aControl, Nothing)
        RaiseEvent ErrorStateChanged()
    End Sub
End Class
