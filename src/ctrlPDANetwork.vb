' A Windows Forms user control for editing a network's primary voltage, secondary voltage, primary
' current and secondary current, which writes accepted values back into a shared
' CmdHeaderPDADataSet. LoadValues must run first: it stores the data set, fills every box and
' label, sets the initialised flag and runs all checks, and until then the Leave handlers and
' CalculateValues do nothing. Each Leave handler, also reached by pressing Enter, validates its
' box, stores the parsed value, recomputes the transformer ratios through CalculateValues(True)
' and asks the data set to refresh its derived values. Checks record errors in
' ErrorProviderNetwork through AddError and RemoveError, which raise ErrorStateChanged so a host
' can query IsValid again.
Option Strict On
Option Explicit On
Option Infer Off

Imports NORLANIA.General.Common
Imports NORLANIA.MAP.Common
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer.Windows


Public Class ctrlPDANetwork

    ''' <summary>
    ''' Raised on every AddError and RemoveError call, even when the error text on the control does
    ''' not change.
    ''' </summary>
    Protected Friend Event ErrorStateChanged()


    ''' <summary>
    ''' Set only by LoadValues and Nothing before it; the Leave handlers and CalculateValues touch
    ''' it only once m_IsInitialised is True.
    ''' </summary>
    Private Property CmdHeader As CmdHeaderPDADataSet = Nothing

    ''' <summary>
    ''' R1 is shown with four decimals and R2 as a whole number, each with the unit text on a second
    ''' line.
    ''' </summary>
    Private Const R1_Format As String = "{0:N4}" & ControlChars.NewLine & "{1}"
    Private Const R2_Format As String = "{0:N0}" & ControlChars.NewLine & "{1}"
    Private Const Px_Format As String = "{0:N2} {1}"
    Private Const Pn_Format As String = "{0:N2} {1}"
    Private Const I2_Format As String = "{0:N1} ({1:N1})"
    ''' <summary>
    ''' Argument order is min, max, unit, but the unit is placed after both numbers, e.g. 1, 999999,
    ''' "V" gives "1 V..999,999 V" with the current culture's group separator.
    ''' </summary>
    Private Const Range_Format As String = "{0:N0} {2}..{1:N0} {2}"

    ''' <summary>
    ''' Gate for the Leave handlers and CalculateValues, so that events raised while LoadValues
    ''' fills the boxes do not write half-loaded values back.
    ''' </summary>
    Private m_IsInitialised As Boolean = False

    ''' <summary>
    ''' Ratios are kept rounded to four digits; CalculateValues(True) recomputes them as primary
    ''' divided by secondary, e.g. 20000 V / 400 V = 50.0000.
    ''' </summary>
    Private m_URatio As Double = 0
    Private m_IRatio As Double = 0


    ''' <summary>
    ''' Divisor for the voltage ratio in CalculateValues(True); LoadValues derives it from primary
    ''' voltage and ratio, and TextSecondaryVoltage_Leave replaces it with the entered value.
    ''' </summary>
    Private m_SecondaryVoltage As Double = 0


    Private Const cMinVoltage As Integer = 1
    Private Const cMaxSecondaryVoltage As Integer = 415
    Private Const cMaxVoltage As Integer = 999999
    Private Const cMinCurrent As Integer = 1
    Private Const cMaxCurrent As Integer = 65000
    ''' <summary>
    ''' Maximum primary power in VA (10 GVA) used when the device has no summation channels.
    ''' </summary>
    Private Const cMaxPower As Double = 10000000000.0
    Private Const cURatioDigits As Integer = 4
    Private Const cIRatioDigits As Integer = 4


    Public Sub New()

        InitializeComponent()

        ' Only when the scale factor exceeds 1 are the five picture images and the error icon
        ' replaced by scaled copies; otherwise the designer images stay.
        With ImageScaler.Instance(Me)

            If 1 < .Scaler Then
                PictureBoxTrafoVoltage.Image = .ScaleImage(PictureBoxTrafoVoltage.Image, PictureBoxTrafoVoltage.Image.Size.Width, PictureBoxTrafoVoltage.Image.Size.Height, -1)
                PictureBoxTrafoCurrent.Image = .ScaleImage(PictureBoxTrafoCurrent.Image, PictureBoxTrafoCurrent.Image.Size.Width, PictureBoxTrafoCurrent.Image.Size.Height, -1)
                PictureBoxPrimaryRoot3.Image = .ScaleImage(PictureBoxPrimaryRoot3.Image, PictureBoxPrimaryRoot3.Image.Size.Width, PictureBoxPrimaryRoot3.Image.Size.Height, -1)
                PictureBoxSecondaryRoot3.Image = .ScaleImage(PictureBoxSecondaryRoot3.Image, PictureBoxSecondaryRoot3.Image.Size.Width, PictureBoxSecondaryRoot3.Image.Size.Height, -1)
                PictureBoxPower.Image = .ScaleImage(PictureBoxPower.Image, PictureBoxPower.Image.Size.Width, PictureBoxPower.Image.Size.Height, -1)
                .ScaleIcon(ErrorProviderNetwork.Icon, -1)

            End If

        End With

        ' The range labels show the fixed limits that CheckVoltage and the normal branch of
        ' CheckCurrent enforce.
        If Not DesignMode Then
            LabelVoltageRange.Text = String.Format(Range_Format, cMinVoltage, cMaxVoltage, "V")
            LabelCurrentRange.Text = String.Format(Range_Format, cMinCurrent, cMaxCurrent, "A")

        End If

    End Sub

    ''' <summary>
    ''' Only the primary voltage and primary current errors count; errors set on the secondary boxes
    ''' or on the maximum power label do not change the result.
    ''' </summary>
    Public Function IsValid() As Boolean
        Return (String.IsNullOrEmpty(ErrorProviderNetwork.GetError(TextBoxVoltage)) AndAlso String.IsNullOrEmpty(ErrorProviderNetwork.GetError(TextBoxPrimaryCurrent)))
    End Function

    ''' <summary>
    ''' Uses CmdHeader, so LoadValues has to have been called before this.
    ''' </summary>
    Public Sub UpdateValues()

        CmdHeader.UpdatePrimaryVoltageValues()
        CmdHeader.UpdatePrimaryCurrentValues()
    End Sub

    ''' <summary>
    ''' The argument is only read here and kept as the shared data set that all later edits write
    ''' to.
    ''' </summary>
    Public Sub LoadValues(ByRef aCmdHeader As CmdHeaderPDADataSet)
        CmdHeader = aCmdHeader

        m_URatio = Math.Round(aCmdHeader.VoltageTransformerRatio, cURatioDigits)
        m_IRatio = Math.Round(aCmdHeader.CurrentTransformerRatio, cIRatioDigits)

        ' Without primary values the voltage cannot be edited and its range label is hidden.
        If Not CmdHeader.AllDeviceInfos.hasPrimaryValues Then
            TextBoxVoltage.ReadOnly = True
            LabelVoltageRange.Hide()
        End If

        ' For connection type "5" the secondary side controls are hidden and the primary current
        ' becomes read-only.
        If CmdHeader.AllDeviceInfos.getConnectionType = "5" Then

            HideSecondaryCurrent()

        End If

        TextBoxVoltage.Text = CmdHeader.PrimaryNominalVoltage.ToString
        TextBoxPrimaryCurrent.Text = CmdHeader.PrimaryNominalCurrent.ToString

        ' CInt rounds to the nearest integer, e.g. 20000 / 50 = 400.
        m_SecondaryVoltage = CInt(CmdHeader.PrimaryNominalVoltage / CmdHeader.VoltageTransformerRatio)


        ' Draufgabe 13206
        ' Im PDA Dialog soll die SekundärSpannung anzeigt werden
        TextSecondaryVoltage.Text = CmdHeader.SecondaryVoltage.ToString


        LabelTxtNominalVoltage.Text = CmdHeader.SecondaryNominalVoltage.ToString

        LabelTxtMaxCurrent.Text = CmdHeader.MaximalCurrent.ToString
        LabelTxtCurrent2.Text = String.Format(I2_Format, CmdHeader.BasicCurrent, CmdHeader.MaximalCurrent)
        ' Derived as primary current over the rounded current ratio, e.g. 200 / 40 = 5.0, shown
        ' with one decimal.
        TextBoxSecondaryCurrent.Text = String.Format("{0:N1}", CDbl(CmdHeader.PrimaryNominalCurrent.ToString) / m_IRatio)

        ' Shows the data set's own ratio with four fixed decimals, before CalculateValues
        ' overwrites it with m_URatio.
        LabelTxtVoltageRatio.Text = String.Format("{0:F" & cURatioDigits & "}", CmdHeader.VoltageTransformerRatio)
        LabelTxtCurrentRatio.Text = String.Format("{0:F" & cIRatioDigits & "}", CmdHeader.CurrentTransformerRatio.ToString)

        LabelR2Txt.Text = String.Format(R2_Format, CmdHeader.R2, "imp/kWh imp/kvarh")
        LabelR1Txt.Text = String.Format(R1_Format, CmdHeader.R1, "imp/kWh imp/kvarh")


        ' Must be set before CalculateValues, which returns without doing anything while the flag
        ' is False.
        m_IsInitialised = True

        ' False keeps the ratios read from the data set; the checks that follow make the error
        ' icons match the loaded values.
        CalculateValues(False)
        CheckSecondaryVoltage()
        CheckVoltage()

        CheckCurrent()
        CheckSecondaryCurrent()


    End Sub

    ''' <summary>
    ''' With bWithRatio the ratios are recomputed from the current primary values and secondary
    ''' inputs; without it only the labels are refreshed. A non-numeric secondary current text makes
    ''' CDbl throw, which the calling Leave handler turns into an invalid-format error.
    ''' </summary>
    Private Sub CalculateValues(ByVal bWithRatio As Boolean)
        If (m_IsInitialised) Then

            If bWithRatio Then
                m_URatio = Math.Round(CmdHeader.PrimaryNominalVoltage / m_SecondaryVoltage, 4)
                m_IRatio = Math.Round(CmdHeader.PrimaryNominalCurrent / CDbl(TextBoxSecondaryCurrent.Text), 4)
            End If

            LabelTxtVoltageRatio.Text = String.Format("{0:F" & cURatioDigits & "}", m_URatio)
            LabelTxtCurrentRatio.Text = String.Format("{0:F" & cIRatioDigits & "}", m_IRatio)

            LabelR1Txt.Text = String.Format(R1_Format, CmdHeader.R1, "imp/kWh imp/kvarh")

            ' Powers are shown in kVA by default and in MVA when the data set uses a mega scaler,
            ' e.g. 6,928,203 VA shows as 6,928.20 kVA or 6.93 MVA.
            Dim lDivider As Double = 1000
            Dim lUnit As String = "kVA"

            If CmdHeader.HasMegaScaler Then
                lDivider = 1000000
                lUnit = "MVA"
            End If

            LabelPnTxt.Text = String.Format(Pn_Format, CmdHeader.GetPowerNominal() / lDivider, lUnit)
            LabelPmaxTxt.Text = String.Format(Px_Format, CmdHeader.GetPrimaryPowerMaximal() / lDivider, lUnit)

            Dim lMaxPowerError As String = String.Empty

            ' With summation channels the limit is 5 GVA, otherwise cMaxPower; an empty text
            ' clears the error. This SetError call raises no ErrorStateChanged and does not affect
            ' IsValid.
            If CmdHeader.AllDeviceInfos.hasSummationChannels Then
                If (CmdHeader.GetPrimaryPowerMaximal() > 5000000000.0) Then
                    lMaxPowerError = MessageCenter.GetMessage("IDS_PVA_MAX_POWER_EXCEEDED_5GVA")
                End If
            ElseIf CmdHeader.GetPrimaryPowerMaximal() > cMaxPower Then
                lMaxPowerError = MessageCenter.GetMessage("IDS_PVA_MAX_POWER_EXCEEDED_10GVA")
            End If
            ErrorProviderNetwork.SetError(LabelPmaxTxt, lMaxPowerError)

        End If
    End Sub

    ''' <summary>
    ''' Hides everything tied to the secondary current and to the secondary side labels, leaving
    ''' only primary values visible.
    ''' </summary>
    Private Sub HideSecondaryCurrent()
        LabelImaxUnit.Hide()
        LabelR2.Hide()
        LabelR2Txt.Hide()
        LabelSecondaryPower.Hide()
        LabelTxtImax.Hide()
        LabelTxtMaxCurrent.Hide()
        LabelTxtNominalVoltage.Hide()
        LabelTxtUn.Hide()
        LabelTxtUnUnit.Hide()
        PictureBoxPower.Hide()


        LabelCurrentRatio.Hide()
        LabelCurrentUnit2.Hide()
        LabelCurrentUnit3.Hide()
        LabelI2.Hide()
        LabelIn.Hide()
        LabelSecondaryCurrent.Hide()
        LabelTxtCurrent2.Hide()
        LabelTxtCurrentRatio.Hide()
        PictureBoxTrafoCurrent.Hide()


        TextBoxSecondaryCurrent.Hide()
        TextBoxPrimaryCurrent.ReadOnly = True

    End Sub

    ''' <summary>
    ''' Order matters: the value is stored before the data set updates its voltage ratio, and
    ''' CalculateValues(True) then uses the new primary voltage over m_SecondaryVoltage. Any
    ''' exception marks the box with an invalid-format error instead of throwing.
    ''' </summary>
    Private Sub TextBoxVoltage_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxVoltage.Leave
        If (m_IsInitialised) Then

            Try
                If CheckVoltage() Then

                    Dim lNewValue As Integer = 0
                    lNewValue = CInt(TextBoxVoltage.Text)
                    CmdHeader.PrimaryNominalVoltage = lNewValue
                    TextBoxVoltage.Text = lNewValue.ToString
                    CmdHeader.UpdatePrimaryVoltageTransformerRatio()
                    CalculateValues(True)
                    CmdHeader.UpdatePrimaryVoltageValues()
                    CmdHeader.UpdatePrimaryPowerValues()
                End If

            Catch ex As Exception
                AddError(TextBoxVoltage, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            End Try

        End If
    End Sub

    ''' <summary>
    ''' Accepted current is rounded before storing and writing back to the box; the current ratio is
    ''' then derived from primary over secondary current text.
    ''' </summary>
    Private Sub TextBoxPrimaryCurrent_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxPrimaryCurrent.Leave
        If (m_IsInitialised) Then

            Try
                If CheckCurrent() Then
                    Dim lNewValue As Double = 0
                    lNewValue = CDbl(TextBoxPrimaryCurrent.Text)

                    ' With a basic current of 0.3 one decimal is kept, otherwise whole amperes,
                    ' e.g. 150.46 becomes 150.5 or 150; Math.Round rounds halves to even, so 150.5
                    ' becomes 150.
                    If 0.3 = CmdHeader.BasicCurrent Then
                        lNewValue = Math.Round(lNewValue, 1)
                    Else
                        lNewValue = Math.Round(lNewValue)
                    End If

                    CmdHeader.PrimaryNominalCurrent = lNewValue
                    TextBoxPrimaryCurrent.Text = lNewValue.ToString

                    ' E.g. 150 / 5 = 30.0000, passed to the data set; CalculateValues(True) then
                    ' computes the same ratio again from the box texts.
                    m_IRatio = Math.Round(CDbl(TextBoxPrimaryCurrent.Text) / CDbl(TextBoxSecondaryCurrent.Text), 4)
                    CmdHeader.UpdatePrimaryCurrentTransformerRatio(m_IRatio)
                    CalculateValues(True)
                    CmdHeader.UpdatePrimaryCurrentValues()
                    CmdHeader.UpdatePrimaryPowerValues()
                End If

            Catch ex As Exception
                AddError(TextBoxPrimaryCurrent, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))

            End Try

        End If

    End Sub

    ''' <summary>
    ''' Integer.TryParse rejects decimals and values outside Int32, giving an invalid-format error;
    ''' parsed values must lie in 1..999999.
    ''' </summary>
    Private Function CheckVoltage() As Boolean
        CheckVoltage = True

        Dim lCurrentValue As Integer = 0
        If Integer.TryParse(TextBoxVoltage.Text, lCurrentValue) Then
            ' A value equal to SecondaryVoltage skips the range check. Any earlier error is
            ' cleared, and True is returned.
            If lCurrentValue <> CmdHeader.SecondaryVoltage Then
                If (lCurrentValue) < cMinVoltage OrElse (lCurrentValue > cMaxVoltage) Then
                    AddError(TextBoxVoltage, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                    CheckVoltage = False
                Else
                    RemoveError(TextBoxVoltage)
                End If
            Else
                RemoveError(TextBoxVoltage)
            End If
        Else
            AddError(TextBoxVoltage, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            CheckVoltage = False
        End If

        Return CheckVoltage
    End Function

    ''' <summary>
    ''' Double.TryParse follows the current culture, so decimals are accepted here unlike in
    ''' CheckVoltage.
    ''' </summary>
    Private Function CheckCurrent() As Boolean
        CheckCurrent = True
        Dim lCurrentValue As Double = 0
        If Double.TryParse(TextBoxPrimaryCurrent.Text, lCurrentValue) Then
            ' A value equal to BasicCurrent skips the range check and clears any earlier error.
            If Not lCurrentValue = CmdHeader.BasicCurrent Then

                ' With a basic current of 0.3 the range is 0..6500 inclusive, so 0 passes;
                ' otherwise it is cMinCurrent..cMaxCurrent.
                If 0.3 = CmdHeader.BasicCurrent Then
                    'Raumwandler:

                    If (lCurrentValue < 0) OrElse (lCurrentValue > 6500) Then
                        AddError(TextBoxPrimaryCurrent, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                        CheckCurrent = False
                    Else
                        RemoveError(TextBoxPrimaryCurrent)
                    End If


                Else
                    'Normal:

                    If (lCurrentValue < cMinCurrent) OrElse (lCurrentValue > cMaxCurrent) Then
                        AddError(TextBoxPrimaryCurrent, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                        CheckCurrent = False
                    Else
                        RemoveError(TextBoxPrimaryCurrent)
                    End If

                End If

            Else
                RemoveError(TextBoxPrimaryCurrent)
            End If
        Else
            AddError(TextBoxPrimaryCurrent, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            CheckCurrent = False
        End If
        Return CheckCurrent
    End Function

    ''' <summary>
    ''' Both AddError and RemoveError always raise ErrorStateChanged after changing the provider, so
    ''' listeners see the new state.
    ''' </summary>
    Private Sub AddError(ByVal aControl As Control, ByRef aText As String)
        ErrorProviderNetwork.SetError(aControl, aText)
        RaiseEvent ErrorStateChanged()
    End Sub

    Private Sub RemoveError(ByVal aControl As Control)
        ErrorProviderNetwork.SetError(aControl, Nothing)
        RaiseEvent ErrorStateChanged()
    End Sub

    ''' <summary>
    ''' Secondary current is rounded to one decimal before the current ratio is rederived; unlike
    ''' the primary handler, only power values are updated afterwards.
    ''' </summary>
    Private Sub TextBoxSecondaryCurrent_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextBoxSecondaryCurrent.Leave
        If (m_IsInitialised) Then

            Try
                If CheckSecondaryCurrent() Then

                    Dim lNewValue As Double = 0
                    lNewValue = CDbl(TextBoxSecondaryCurrent.Text)
                    lNewValue = Math.Round(lNewValue, 1)
                    TextBoxSecondaryCurrent.Text = lNewValue.ToString

                    m_IRatio = Math.Round(CDbl(TextBoxPrimaryCurrent.Text) / CDbl(TextBoxSecondaryCurrent.Text), 4)
                    CmdHeader.UpdatePrimaryCurrentTransformerRatio(m_IRatio)
                    CalculateValues(True)
                    CmdHeader.UpdatePrimaryPowerValues()
                End If

            Catch ex As Exception
                AddError(TextBoxSecondaryCurrent, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Range is 1 up to the data set's MaximalCurrent; a value equal to BasicCurrent skips the
    ''' range check and clears any earlier error.
    ''' </summary>
    Private Function CheckSecondaryCurrent() As Boolean
        CheckSecondaryCurrent = True
        Dim lCurrentValue As Double = 0
        If Double.TryParse(TextBoxSecondaryCurrent.Text, lCurrentValue) Then
            If lCurrentValue <> CmdHeader.BasicCurrent Then
                If (lCurrentValue) < cMinCurrent OrElse (lCurrentValue > CmdHeader.MaximalCurrent) Then
                    AddError(TextBoxSecondaryCurrent, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                    CheckSecondaryCurrent = False
                Else
                    RemoveError(TextBoxSecondaryCurrent)
                End If
            Else
                RemoveError(TextBoxSecondaryCurrent)
            End If
        Else
            AddError(TextBoxSecondaryCurrent, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            CheckSecondaryCurrent = False
        End If
        Return CheckSecondaryCurrent
    End Function

    ''' <summary>
    ''' Both the data set and m_SecondaryVoltage are updated before CalculateValues(True), so the
    ''' voltage ratio is computed with the new divisor.
    ''' </summary>
    Private Sub TextSecondaryVoltage_Leave(ByVal sender As Object, ByVal e As System.EventArgs) Handles TextSecondaryVoltage.Leave
        If (m_IsInitialised) Then

            Try
                If CheckSecondaryVoltage() Then

                    Dim lNewValue As Integer = 0
                    lNewValue = CInt(TextSecondaryVoltage.Text)
                    CmdHeader.SecondaryVoltage = lNewValue
                    m_SecondaryVoltage = lNewValue
                    TextSecondaryVoltage.Text = lNewValue.ToString
                    CmdHeader.UpdatePrimaryVoltageTransformerRatio() ' updates also SecondaryNominalVoltage and SecondaryVoltage !

                    CalculateValues(True)
                    CmdHeader.UpdatePrimaryVoltageValues()
                    CmdHeader.UpdatePrimaryPowerValues()
                End If

            Catch ex As Exception
                AddError(TextSecondaryVoltage, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))

            End Try

        End If
    End Sub

    ''' <summary>
    ''' Limits come from the data set through GetNominalVoltageRange; they are read even when the
    ''' text later fails to parse.
    ''' </summary>
    Private Function CheckSecondaryVoltage() As Boolean
        CheckSecondaryVoltage = True
        Dim lCurrentValue As Integer = 0
        Dim lMin, lMax As Integer
        CmdHeader.GetNominalVoltageRange(lMin, lMax)
        If Integer.TryParse(TextSecondaryVoltage.Text, lCurrentValue) Then ' lCurrentValue steht für Sec. Spannung
            If lCurrentValue <> CmdHeader.PrimaryNominalVoltage Then ' CmdHeader.PrimaryNominalVoltage steht für Nenn Spannung
                If (lCurrentValue < lMin) OrElse (lCurrentValue > lMax) Then
                    AddError(TextSecondaryVoltage, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
                    CheckSecondaryVoltage = False
                Else
                    RemoveError(TextSecondaryVoltage)
                End If
            Else
                RemoveError(TextSecondaryVoltage)

            End If
        Else
            AddError(TextSecondaryVoltage, MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            CheckSecondaryVoltage = False
        End If
        Return CheckSecondaryVoltage
    End Function


    ''' <summary>
    ''' Enter runs the Leave logic at once without moving focus; sender and e are passed as Nothing,
    ''' which the handlers do not read. The three KeyPress handlers below work the same way for
    ''' their boxes.
    ''' </summary>
    Private Sub TextBoxVoltage_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBoxVoltage.KeyPress
        If e.KeyChar = vbCr Then
            TextBoxVoltage_Leave(Nothing, Nothing)
        End If
    End Sub

    Private Sub TextSecondaryVoltage_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextSecondaryVoltage.KeyPress
        If e.KeyChar = vbCr Then
            TextSecondaryVoltage_Leave(Nothing, Nothing)
        End If
    End Sub

    Private Sub TextBoxPrimaryCurrent_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBoxPrimaryCurrent.KeyPress
        If e.KeyChar = vbCr Then
            TextBoxPrimaryCurrent_Leave(Nothing, Nothing)
        End If
    End Sub

    Private Sub TextBoxSecondaryCurrent_KeyPress(ByVal sender As Object, ByVal e As KeyPressEventArgs) Handles TextBoxSecondaryCurrent.KeyPress
        If e.KeyChar = vbCr Then
            TextBoxSecondaryCurrent_Leave(Nothing, Nothing)
        End If
    End Sub

End Class
