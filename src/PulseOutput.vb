' A user control that edits one pulse output setting, either as a pulse value (energy per impulse)
' or as a pulse constant (impulses per energy unit), and keeps the two as rounded reciprocals.
' Values come in through InitValues from a NameValueCollection, are edited through the text box
' and the unit combo box, and go back out through GetValues. Each edit runs the same chain:
' convert the entry, recompute the allowed range, recompute the output frequency from the main
' dialog's Pmax and scaler, then validate. Validation sets IsValid, which tells the main dialog to
' re-evaluate its buttons. The handlers do nothing until m_IsInitialised is set, so control
' changes made during setup do not trigger recalculation.
Option Strict On
Option Explicit On
Imports NORLANIA.dMAP110.Common
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common

Public Class PulseOutput

#Region "Member Variables"

    ''' <summary>
    ''' Fixed bounds. The minimum pulse value and the maximum pulse constant are replaced by
    ''' frequency-derived limits in SetMinMaxPulseValues. cMaxPulseValue and cMinPulseConstant are
    ''' always applied unchanged in PulseValueValidate.
    ''' </summary>
    Private Const cMinPulseConstant As Double = 0.05 / 1000
    Private Const cMaxPulseConstant As Double = 862
    Private Const cMinPulseValue As Double = 1.16 / 1000
    Private Const cMaxPulseValue As Double = 20000
    ''' <summary>
    ''' True when combo index 0 (unit per impulse) is chosen, so the text box holds m_fPulseValue.
    ''' False means it holds m_fPulseConstant.
    ''' </summary>
    Private m_bIsPulseValue As Boolean = True
    Private m_fMinPulseValue As Double = cMinPulseValue
    Private m_fMaxPulseConstant As Double = cMaxPulseConstant
    Private m_bIsValid As Boolean = True
    Private m_MainDlg As dlgPrimaryValuesAdaption
    Private m_fPulseValue As Double = 0.0
    Private m_fPulseConstant As Double = 0.0
    Private m_fOutputFrequency As Double = 0.0
    Private m_nUnit As Integer = 0
    Private m_sMvalue As String = ""
    Private m_nPhase As Integer = 0
    Private m_nProcessing As Integer = 0
    ''' <summary>
    ''' Display form of the pulse value from the main dialog. GetValues writes this string back, not
    ''' m_fPulseValue.
    ''' </summary>
    Private m_sPulseValue As String = ""
    ''' <summary>
    ''' Scaler that was in effect when the unit list was last built. UpdateValues compares against
    ''' it to decide whether to rebuild the list.
    ''' </summary>
    Private m_PulseMeasurementScaler As Integer = 0
    Private m_IsInitialised As Boolean = False

#End Region

#Region "Constructor"
    Public Sub New()
        InitializeComponent()
        ' Selecting index 0 here fires SelectedIndexChanged, but the handler ignores it because
        ' m_IsInitialised is still False.
        InitializeControl()
    End Sub
    ''' <summary>
    ''' mainDlg must be a dlgPrimaryValuesAdaption, or CType throws. InitValues, GetValues and
    ''' UpdateValues dereference m_MainDlg, so they need this constructor.
    ''' </summary>
    Public Sub New(ByVal mainDlg As Form)
        InitializeComponent()
        InitializeControl()
        m_MainDlg = CType(mainDlg, dlgPrimaryValuesAdaption)
    End Sub
#End Region

#Region "Event Handlers"


    ''' <summary>
    ''' GetPulseUnitRange puts the per-impulse unit at index 0 and the impulses-per-unit form at
    ''' index 1. An index of -1, as set by UpdateValues, also counts as pulse value mode.
    ''' </summary>
    Private Sub ComboBoxPulseUnit_SelectedIndexChanged(ByVal sender As Object, ByVal e As EventArgs) Handles ComboBoxPulseUnit.SelectedIndexChanged

        If m_IsInitialised Then
            If Me.ComboBoxPulseUnit.SelectedIndex > 0 Then
                m_bIsPulseValue = False
            Else
                m_bIsPulseValue = True
            End If

            ' Setting the text fires TextBoxPulse_TextChanged, which already runs the same chain.
            ' The three calls that follow repeat it with the mode now settled.
            Me.SetPulseValues()
            Me.SetMinMaxPulseValues()
            Me.SetOutputFrequency()
            Me.PulseValueValidate()

        End If

    End Sub

#End Region

#Region "Function Local"

    Private Sub InitializeControl()

        Me.ComboBoxPulseUnit.SelectedIndex = 0

    End Sub

#End Region

#Region "Public Methods"

    ''' <summary>
    ''' The setter calls EvaluateButton on every assignment, even when the value does not change.
    ''' </summary>
    Public Property IsValid() As Boolean
        Get
            Return m_bIsValid
        End Get
        Set(ByVal Value As Boolean)
            m_bIsValid = Value
            If m_MainDlg IsNot Nothing Then
                m_MainDlg.EvaluateButton()
            End If
        End Set
    End Property

    ''' <summary>
    ''' When the scaler changes, the unit list is rebuilt and the selection is cleared to -1. This
    ''' forces the user to pick a unit again, and PulseValueValidate marks the combo box until they
    ''' do. Each SelectedIndex assignment also runs the change handler once the control is
    ''' initialised.
    ''' </summary>
    Public Sub UpdateValues()

        'This sub should be called when Flow Unit on Measured Quantity is changed.
        If m_PulseMeasurementScaler <> m_MainDlg.MesurementScaler Then
            Me.SetPulseUnit()
            Me.ComboBoxPulseUnit.SelectedIndex = -1
            m_PulseMeasurementScaler = m_MainDlg.MesurementScaler
        End If
        Me.SetMinMaxPulseValues()
        Me.SetOutputFrequency()
        Me.PulseValueValidate()

    End Sub

    Public Sub GetValues(ByRef values As System.Collections.Specialized.NameValueCollection)

        ' The stored constant is divided by 1000 and rounded to 6 places, exactly as in
        ' InitValues. An unedited constant therefore compares equal and does not set
        ' ParameterChanged.
        Dim fCheckPulseValue As Double = CDbl(values(Me.Name & "/PulseValue"))
        Dim fCheckPulseConstant As Double = System.Math.Round((CDbl(values(Me.Name & "/PulseConstant"))) / 1000, 6)
        If (fCheckPulseValue <> m_fPulseValue) Or (fCheckPulseConstant <> m_fPulseConstant) Then
            m_MainDlg.ParameterChanged = True
        End If
        values(Me.Name & "/PulseValue") = m_sPulseValue
        ' The constant is scaled back up by 1000 for storage, e.g. 0.5 is written as "500".
        values(Me.Name & "/PulseConstant") = (m_fPulseConstant * 1000).ToString
    End Sub

    ''' <summary>
    ''' The collection must supply PulseValue, PulseConstant, Unit and MvalueNumber under this
    ''' control's name. It must also supply MeasuredQuantity/Phases and MeasuredQuantity/Processing
    ''' keys suffixed with that MvalueNumber string.
    ''' </summary>
    Public Sub InitValues(ByRef values As System.Collections.Specialized.NameValueCollection)
        m_fPulseValue = CDbl(values(Me.Name & "/PulseValue"))
        m_fPulseConstant = System.Math.Round(CDbl(values(Me.Name & "/PulseConstant")) / 1000, 6)
        m_nUnit = CInt(values(Me.Name & "/Unit"))
        ' The control always opens in pulse value mode, whatever was selected before.
        m_bIsPulseValue = True
        m_sMvalue = values(Me.Name & "/MvalueNumber")
        m_nPhase = CInt(values("MeasuredQuantity/Phases" & m_sMvalue))
        m_nProcessing = CInt(values("MeasuredQuantity/Processing" & m_sMvalue))
        ' Recording the scaler here keeps the next UpdateValues from rebuilding the unit list
        ' needlessly.
        m_PulseMeasurementScaler = m_MainDlg.MesurementScaler
        Me.SetPulseUnit()
        Me.SetPulseValues()
        Me.SetMinMaxPulseValues()
        Me.SetOutputFrequency()
        Me.PulseValueValidate()
        ' Set last so that the combo and text changes made above do not run the handlers against
        ' half-loaded state.
        m_IsInitialised = True
    End Sub

    ''' <summary>
    ''' The index chosen follows the current mode. Once the control is initialised, setting it fires
    ''' the change handler.
    ''' </summary>
    Public Sub SetPulseUnit()

        Dim objPulseUnit() As Object = Nothing

        objPulseUnit = CType(Me.GetPulseUnitRange(), Object())
        Me.ComboBoxPulseUnit.Items.Clear()
        Me.ComboBoxPulseUnit.Items.AddRange(objPulseUnit)
        If m_bIsPulseValue Then
            Me.ComboBoxPulseUnit.SelectedIndex = 0
        Else
            Me.ComboBoxPulseUnit.SelectedIndex = 1
        End If

    End Sub

#End Region

#Region "Private Function"
    ''' <summary>
    ''' Frequency = Pmax * 3 / (pulse value * 3600 * elements * resolution), rounded to 3 places.
    ''' Example: Pmax 1080, scaler not 1, one element, pulse value 0.018 gives 3240 / 64.8 = 50.
    ''' Without a main dialog, the previous frequency is shown again.
    ''' </summary>
    Private Sub SetOutputFrequency()

        If m_MainDlg IsNot Nothing Then
            Dim nMeasurementScaler As Double = CDbl(m_MainDlg.MesurementScaler)
            Dim fPmax As Double = m_MainDlg.NetworkCtrl1.Pmax
            Dim fResolution As Double = 1
            If 1 = nMeasurementScaler Then
                fResolution = 1000
            End If
            Dim nNumOfElements As Integer = 1
            ' Phase code 4 counts three elements, which divides the frequency by 3.
            If 4 = m_nPhase Then
                nNumOfElements = 3
            End If

            m_fOutputFrequency = Math.Round(fPmax * 3 / (m_fPulseValue * 3600 * nNumOfElements * fResolution), 3)
        End If

        Me.TextBoxFrequency.Text = Me.m_fOutputFrequency.ToString

    End Sub
    Private Sub SetMinMaxPulseValues()

        If m_MainDlg IsNot Nothing Then
            Dim fPmax As Double = m_MainDlg.NetworkCtrl1.Pmax
            Dim nMeasurementScaler As Double = CDbl(m_MainDlg.MesurementScaler)
            Dim nMaxFrequencyLimit As Integer = Me.GetMaxFrequencyLimit()
            Dim fResolution As Double = 1
            If 1 = nMeasurementScaler Then
                fResolution = 1000
            End If
            Dim nNumOfElements As Integer = 1
            If 4 = m_nPhase Then
                nNumOfElements = 3
            End If
            If (65535 <> nMaxFrequencyLimit) And (nMaxFrequencyLimit <> 0) Then
                ' Example: Pmax 1080, one element, resolution 1, limit 50 gives 1080 * 3 / 180000 =
                ' 0.018, the pulse value at which SetOutputFrequency gives the limit.
                m_fMinPulseValue = Math.Round(fPmax * 3 / (3600 * nNumOfElements * fResolution * nMaxFrequencyLimit), 6)
                ' The maximum constant is the reciprocal of the minimum value, e.g. 1 / 0.018 =
                ' 55.555556.
                m_fMaxPulseConstant = Math.Round(1 / m_fMinPulseValue, 6)
            Else
                m_fMinPulseValue = cMinPulseValue
                ' A limit of 65535 (unlimited) or 0 falls back to the fixed bounds.
                m_fMaxPulseConstant = cMaxPulseConstant
            End If
            m_sPulseValue = m_MainDlg.CalculateDisplayPulseValue(m_fPulseValue, CDbl(0))
        End If

        ' The label shows only the computed bound for the current mode. The fixed opposite bound
        ' is checked but not displayed.
        If m_bIsPulseValue Then
            Me.LabelPulseRange.Text = "min = " + CStr(m_fMinPulseValue.ToString)
            Me.LabelPulse.Text = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_PULSE_VALUE")
        Else
            Me.LabelPulseRange.Text = "max = " + CStr(m_fMaxPulseConstant.ToString)
            Me.LabelPulse.Text = NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_PULSE_CONSTANT")
        End If

    End Sub
    Private Sub SetPulseValues()

        If m_bIsPulseValue Then
            Me.TextBoxPulse.Text = CStr(m_fPulseValue.ToString)
            ' Keeps the caret at the end after the text is replaced.
            Me.TextBoxPulse.SelectionStart = Me.TextBoxPulse.Text.Length
        Else
            Me.TextBoxPulse.Text = CStr(m_fPulseConstant.ToString)
            Me.TextBoxPulse.SelectionStart = Me.TextBoxPulse.Text.Length
        End If

    End Sub
    ''' <summary>
    ''' Each array has the per-impulse form first and the impulses-per-unit form second, matching
    ''' the mode indices. Scaler 1 picks the kilo units. Unit codes other than 30, 31 and 32 fall
    ''' back to VA.
    ''' </summary>
    Private Function GetPulseUnitRange() As Object

        Dim objPulseUnit() As Object = Nothing
        Dim objPulseUnit_Wh() As Object = {"Wh / imp", "imp / Wh"}
        Dim objPulseUnit_VAR() As Object = {"varh / imp", "imp / varh"}
        Dim objPulseUnit_VA() As Object = {"VAh / imp", "imp / VAh"}
        Dim objPulseUnit_kWh() As Object = {"kWh / imp", "imp / kWh"}
        Dim objPulseUnit_kVAR() As Object = {"kvarh / imp", "imp / kvarh"}
        Dim objPulseUnit_kVA() As Object = {"kVAh / imp", "imp / kVAh"}

        Select Case CInt(m_MainDlg.MesurementScaler)
            Case 1 'Active
                Select Case m_nUnit
                    Case 30 'Measured Quantity is kW
                        objPulseUnit = objPulseUnit_kWh
                    Case 31 'Measured Quantity is kVA
                        objPulseUnit = objPulseUnit_kVA
                    Case 32 'Measured Quantity is kVAR
                        objPulseUnit = objPulseUnit_kVAR
                    Case Else
                        objPulseUnit = objPulseUnit_kVA
                End Select
            Case Else
                Select Case m_nUnit
                    Case 30 'Measured Quantity is W
                        objPulseUnit = objPulseUnit_Wh
                    Case 31 'Measured Quantity is VA
                        objPulseUnit = objPulseUnit_VA
                    Case 32 'Measured Quantity is VAR
                        objPulseUnit = objPulseUnit_VAR
                    Case Else
                        objPulseUnit = objPulseUnit_VA
                End Select
        End Select
        Return objPulseUnit

    End Function

    ''' <summary>
    ''' Returns 65535, meaning no limit, when processing is above 5 and not 14. Otherwise the pulse
    ''' duration maps 0→50, 20→24, 40→11, and 80 or any other value→6. Unit 32 doubles the result,
    ''' e.g. duration 20 gives 48.
    ''' </summary>
    Private Function GetMaxFrequencyLimit() As Integer

        Dim nResult As Integer = 6
        Dim nSetPulseDuration As Integer = CInt(m_MainDlg.PulseDuration)

        If (m_nProcessing > 5) And (m_nProcessing <> 14) Then
            nResult = 65535
        Else
            Select Case nSetPulseDuration
                Case 0
                    nResult = 50
                Case 20
                    nResult = 24
                Case 40
                    nResult = 11
                Case 80
                    nResult = 6
                Case Else
                    nResult = 6
            End Select

            If 32 = m_nUnit Then
                nResult *= 2
            End If

        End If
        Return nResult

    End Function
#End Region

#Region "Private Check Functions"

    ''' <summary>
    ''' Also fires for programmatic text changes such as SetPulseValues, not only for typing.
    ''' </summary>
    Private Sub TextBoxPulse_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxPulse.TextChanged

        If m_IsInitialised Then
            Me.PulseValueChanged()
            Me.SetMinMaxPulseValues()
            Me.SetOutputFrequency()
            Me.PulseValueValidate()
        End If

    End Sub

    ''' <summary>
    ''' Unparsable text leaves both fields untouched. A changed entry stores the rounded value and
    ''' its rounded reciprocal, e.g. 0.018 in value mode gives a constant of 55.555556. The
    ''' comparison uses the unrounded parsed number.
    ''' </summary>
    Private Sub PulseValueChanged()
        Dim fCheckPulseValue As Double = 0
        If Double.TryParse(Me.TextBoxPulse.Text, fCheckPulseValue) Then
            If m_bIsPulseValue Then
                If m_fPulseValue <> fCheckPulseValue Then
                    m_fPulseValue = Math.Round(fCheckPulseValue, 6)
                    m_fPulseConstant = Math.Round(CDbl(1 / fCheckPulseValue), 6)
                End If
            Else
                If m_fPulseConstant <> fCheckPulseValue Then
                    m_fPulseConstant = Math.Round(fCheckPulseValue, 6)
                    m_fPulseValue = Math.Round(CDbl(1 / fCheckPulseValue), 6)
                End If
            End If
        End If
    End Sub
    ''' <summary>
    ''' Old errors are cleared first so that stale marks vanish. Value mode accepts the range
    ''' m_fMinPulseValue to cMaxPulseValue plus the secondary-meter check. Constant mode accepts
    ''' cMinPulseConstant to m_fMaxPulseConstant.
    ''' </summary>
    Private Sub PulseValueValidate()
        Dim strRangeError As String = MessageCenter.GetMessage("IDS_PVA_RANGE_ERR")
        Dim fCheckPulseValue As Double = 0.0
        Dim bIsNumericPulseValue As Boolean = Double.TryParse(Me.TextBoxPulse.Text, fCheckPulseValue)
        Dim bCheckPulseValue As Boolean = True
        Dim bCheckPulseUnit As Boolean = True

        Me.ErrorProvider1.SetError(Me.TextBoxPulse, "")
        Me.ErrorProvider1.SetError(Me.ComboBoxPulseUnit, "")

        If Me.ComboBoxPulseUnit.SelectedIndex < 0 Then
            bCheckPulseUnit = False
        End If

        If bIsNumericPulseValue = False Then
            ErrorProvider1.SetError(Me.TextBoxPulse, strRangeError)
            bCheckPulseValue = False
        Else
            If m_bIsPulseValue Then
                If fCheckPulseValue < m_fMinPulseValue Or fCheckPulseValue > cMaxPulseValue Then
                    bCheckPulseValue = False
                Else
                    bCheckPulseValue = True
                End If
                If bCheckPulseValue Then
                    If Not checkPulseConstant() Then
                        bCheckPulseValue = False
                    End If
                End If
            Else
                If fCheckPulseValue > m_fMaxPulseConstant Or fCheckPulseValue < cMinPulseConstant Then
                    bCheckPulseValue = False
                Else
                    bCheckPulseValue = True
                End If
            End If
        End If

        ' Assigning IsValid notifies the main dialog after every validation pass.
        If (bCheckPulseValue) AndAlso (bCheckPulseUnit) Then
            Me.IsValid = True
        Else
            Me.IsValid = False
            If Not bCheckPulseValue Then
                ErrorProvider1.SetError(Me.TextBoxPulse, strRangeError)
            End If
            If Not bCheckPulseUnit Then
                ErrorProvider1.SetError(Me.ComboBoxPulseUnit, strRangeError)
            End If
        End If

    End Sub

    ''' <summary>
    ''' Returns False when there is no main dialog.
    ''' </summary>
    Private Function isSecondaryMeter() As Boolean

        Dim bResult As Boolean = False

        If (Not IsNothing(m_MainDlg)) Then
            bResult = m_MainDlg.isSecondaryMeter()
        End If

        Return bResult

    End Function

    ''' <summary>
    ''' Applies only to secondary meters with a positive pulse value. The reciprocal must lie
    ''' between 0.1 and the fixed cMaxPulseConstant, so a pulse value of 20 (constant 0.05) fails
    ''' and 10 (constant 0.1) passes.
    ''' </summary>
    Private Function checkPulseConstant() As Boolean

        Dim bResult As Boolean = True
        Dim fPulseConstant As Double

        If ((isSecondaryMeter) AndAlso (m_fPulseValue > 0)) Then
            fPulseConstant = 1 / m_fPulseValue

            If ((fPulseConstant > cMaxPulseConstant) Or (fPulseConstant < 0.1)) Then
                bResult = False
            End If
        End If
        Return bResult

    End Function

#End Region

    ''' <summary>
    ''' The Static validator is created once per instance. Keys are filtered only after
    ''' initialisation, and a second decimal point is always rejected.
    ''' </summary>
    Private Sub TextBoxPulse_KeyPress(ByVal sender As System.Object, ByVal e As System.Windows.Forms.KeyPressEventArgs) Handles TextBoxPulse.KeyPress
        Static keyValidator As New KeyValidation(CharValidationTypes.Numeric, CharacterCasing.Normal, False, True, True)
        If Me.m_IsInitialised Then
            If ("."c = e.KeyChar AndAlso TextBoxPulse.Text.IndexOf("."c) > -1) Then
                e.Handled = True
            Else
                e.Handled = Not keyValidator.Validate(e.KeyChar)
            End If
        End If

    End Sub
End Class
