' Lets the user edit the primary voltage and current of a meter, and derives from them and the
' matching secondary values the ratios, pulse values, nominal and maximum power, and the
' resolution and scale codes. InitValues loads everything from a NameValueCollection, fills the
' controls and runs CalculateValues and InitPowerThreshold. Each later edit passes through
' CheckVoltage or CheckCurrent, then CalculateValues, then the parent dialog's UpdateValues.
' GetValues writes the results back into a collection. m_IsInitialised keeps the edit handlers and
' CalculateValues idle until InitValues has loaded every field, and each IsValid assignment makes
' the parent dialog re-evaluate its button.
Imports NORLANIA.General.Client.GUILayer.Windows
Imports NORLANIA.General.Common
Imports NORLANIA.dMAP110.Common

Public Class NetworkCtrl

#Region "*********************************  DECLARATIONS  *********************************"

#Region "***** Declaration of member variables *****"
    ''' <summary>
    ''' Stays False until InitValues has read all secondary values and pulse scalers; the
    ''' TextChanged events that fire while InitValues fills the text boxes therefore do no
    ''' calculation.
    ''' </summary>
    Private m_IsInitialised As Boolean = False
    Private m_U1 As Double = 0 ' voltage primary side
    Private m_U2 As Double = 0 ' voltage secondary side

    ''' <summary>
    ''' Held rounded to cURatioDigits decimals; it comes from the collection at init and is
    ''' recomputed from U1/U2 only after a user edit.
    ''' </summary>
    Private m_URatio As Double = 0

    Private m_I1 As Double = 0
    Private m_I2 As Double = 0

    ''' <summary>
    ''' Held rounded to cIRatioDigits decimals; it is loaded and recomputed the same way as
    ''' m_URatio, from I1/I2.
    ''' </summary>
    Private m_IRatio As Double = 0

    Private m_R1 As Double = 0
    Private m_R2 As Double = 0
    Private m_Pn As Double = 0
    Private m_Pmax As Double = 0
    ''' <summary>
    ''' Maximum secondary current, from the MaximalCurrent enum or else 1.2 × I2; it feeds Pmax, the
    ''' squared-current constant and the current bands.
    ''' </summary>
    Private m_Imax As Double = 0
    Private m_IsImax200percentIn As Boolean = False

    ''' <summary>
    ''' Two-character resolution codes; CalculateValues subtracts the first digit from the matching
    ''' display scaler to get the scaler.
    ''' </summary>
    Private m_PowerRes As String = "22"
    Private m_PowerScaler As Int32 = 0
    Private m_PowerDispScaler As Int32 = 0

    Private m_VoltageRes As String = "22"
    Private m_VoltageScaler As Int32 = 0
    Private m_VoltageDispScaler As Int32 = 0

    Private m_CurrentRes As String = "22"
    Private m_CurrentScaler As Int32 = 0
    Private m_CurrentDispScaler As Int32 = 0

    Private m_SecCurrentRes As String = "22"
    Private m_SecCurrentScaler As Int32 = 0
    Private m_SecCurrentDispScaler As Int32 = 0

    ''' <summary>
    ''' Display scalers read at init and handed to the parent dialog's CalculateDisplayPulseValue
    ''' with each pulse value.
    ''' </summary>
    Private m_ActivePulseScaler As Int32 = 0
    Private m_SquaredVoltagePulseScaler As Int32 = 0
    Private m_SquaredCurrentPulseScaler As Int32 = 0

    ''' <summary>
    ''' Thresholds in the same absolute units as m_Pn, converted from and to the stored integers
    ''' with 10^display scaler / 10^first digit of m_PowerRes.
    ''' </summary>
    Private m_ActivePowerThreshold As Double = 0
    Private m_ReactivePowerThreshold As Double = 0
    Private m_ActivePowerClearThreshold As Double = 0
    Private m_ReactivePowerClearThreshold As Double = 0

    ''' <summary>
    ''' Thresholds as fractions of m_Pn, so GetPowerThreshold can rebuild them after voltage or
    ''' current edits change Pn.
    ''' </summary>
    Private m_ActivePowerThresholdPercent As Double = 0
    Private m_ReactivePowerThresholdPercent As Double = 0

    Private m_SquaredVoltagePulseConstant As Double = 0
    Private m_SquaredCurrentPulseConstant As Double = 0
    Private m_R1Str As String = ""
    Private m_R1SquaredVoltageStr As String = ""
    Private m_R1SquaredCurrentStr As String = ""

    Private m_NetworkType As String = ""
    Private m_IsValid As Boolean = True

    Private m_MainDlg As dlgPrimaryValuesAdaption

    Private Const cUnitR1R2 As String = " imp / kVAh"
    ''' <summary>
    ''' The voltage and current limits apply only when the entered value differs from the secondary
    ''' value.
    ''' </summary>
    Private Const cMinVoltage As Integer = 400
    Private Const cMaxVoltage As Integer = 1200000
    Private Const cMinCurrent As Integer = 20
    Private Const cMaxCurrent As Integer = 40000
    Private Const cURatioDigits As Integer = 3
    Private Const cIRatioDigits As Integer = 4

#End Region

#End Region

#Region "*********************************  Constructor / Destructor  *********************************"

    Public Sub New()

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.

    End Sub

    ''' <summary>
    ''' CType makes this constructor accept only a dlgPrimaryValuesAdaption, or it throws.
    ''' CalculateValues and GetValues use m_MainDlg without a null check, so they need an instance
    ''' built here.
    ''' </summary>
    Public Sub New(ByVal mainDlg As Form)

        ' This call is required by the Windows Form Designer.
        InitializeComponent()

        ' Add any initialization after the InitializeComponent() call.
        'this line tells the image scaler the dpi scaling from the display settings of the user's system (100, 120, 150...)
        Dim scaler As ImageScaler = ImageScaler.Instance(Me)
        ' Images and the error icon are rescaled only above 100% display scaling; otherwise they
        ' keep their designer size.
        If 1 < scaler.Scaler Then
            PictureBoxTrafoVoltage.Image = scaler.ScaleImage(PictureBoxTrafoVoltage.Image, PictureBoxTrafoVoltage.Image.Size.Width, PictureBoxTrafoVoltage.Image.Size.Height, -1)
            PictureBoxTrafoCurrent.Image = scaler.ScaleImage(PictureBoxTrafoCurrent.Image, PictureBoxTrafoCurrent.Image.Size.Width, PictureBoxTrafoCurrent.Image.Size.Height, -1)
            PictureBox1.Image = scaler.ScaleImage(PictureBox1.Image, PictureBox1.Image.Size.Width, PictureBox1.Image.Size.Height, -1)
            PictureBox2.Image = scaler.ScaleImage(PictureBox2.Image, PictureBox2.Image.Size.Width, PictureBox2.Image.Size.Height, -1)
            PictureBoxPower.Image = scaler.ScaleImage(PictureBoxPower.Image, PictureBoxPower.Image.Size.Width, PictureBoxPower.Image.Size.Height, -1)
            scaler.ScaleIcon(ErrorProviderNetwork.Icon, -1)
        End If

        m_MainDlg = CType(mainDlg, dlgPrimaryValuesAdaption)

    End Sub

#End Region

#Region "*********************************  PUBLIC METHODS  *********************************"

    ''' <summary>
    ''' Get the Pmax value
    ''' </summary>
    Public ReadOnly Property Pmax() As Double
        Get
            Return m_Pmax
        End Get
    End Property

    ''' <summary>
    ''' Get the nominal power
    ''' </summary>
    Public ReadOnly Property Pnom() As Double
        Get
            Return m_Pn
        End Get
    End Property

    ''' <summary>
    ''' Is Imax 200% of In?
    ''' </summary>
    Public ReadOnly Property IsImax200percentIn() As Boolean
        Get
            Return m_IsImax200percentIn
        End Get
    End Property

    Public ReadOnly Property PrimVoltage() As Double
        Get
            Return m_U1
        End Get
    End Property

    Public ReadOnly Property PrimCurrent() As Double
        Get
            Return m_I1
        End Get
    End Property
    ''' <summary>
    ''' Each set, even to the same value, calls EvaluateButton on the parent, so each CheckVoltage
    ''' or CheckCurrent run refreshes the parent's button state.
    ''' </summary>
    Public Property IsValid() As Boolean
        Get
            Return m_IsValid
        End Get
        Set(ByVal value As Boolean)
            m_IsValid = value
            If (Not m_MainDlg Is Nothing) Then
                Call m_MainDlg.EvaluateButton()
            End If
        End Set
    End Property

    ''' <summary>
    ''' Update values
    ''' </summary>
    Public Sub UpdateValues()
    End Sub


    ''' <summary>
    ''' Get the input values
    ''' </summary>
    ''' <param name="values">Values collection</param>
    Public Sub GetValues(ByRef values As Specialized.NameValueCollection)

        ' The collection still holds the values from the last load, so comparing them with m_U1
        ' and m_I1 tells what changed. A voltage change also requests a dip table reset; a current
        ' change only marks parameters changed.
        Dim oldVoltage As Double = CType(values.Item("DisplayValue/PrimaryVoltage"), Double)
        Dim oldCurrent As Double = CType(values.Item("DisplayValue/PrimaryCurrent"), Double)
        If oldVoltage <> m_U1 Then
            m_MainDlg.DipTableReset = True
            m_MainDlg.ParameterChanged = True
        End If
        If oldCurrent <> m_I1 Then
            m_MainDlg.ParameterChanged = True
        End If
        values.Item("DisplayValue/PrimaryVoltage") = m_U1.ToString()
        ' The voltage ratio is written unrounded as U1/U2, while the current ratio is the rounded
        ' m_IRatio.
        values.Item("DisplayValue/VoltageRatio") = (m_U1 / m_U2).ToString()
        values.Item("AllCalculationFactor/VoltageRatio") = (m_U1 / m_U2).ToString()
        values.Item("DisplayValue/PrimaryCurrent") = m_I1.ToString()
        values.Item("DisplayValue/CurrentRatio") = m_IRatio.ToString()
        values.Item("AllCalculationFactor/CurrentRatio") = m_IRatio.ToString()

        ' Active and reactive pulse outputs get the same constant R2 and the same formatted R1.
        values.Item("ActivePulseOutput/PulseConstant") = m_R2.ToString
        values.Item("ActivePulseOutput/PulseValue") = m_R1Str
        values.Item("ReactivePulseOutput/PulseConstant") = m_R2.ToString
        values.Item("ReactivePulseOutput/PulseValue") = m_R1Str
        values.Item("SquaredVoltagePulseOutput/PulseConstant") = m_SquaredVoltagePulseConstant.ToString
        values.Item("SquaredVoltagePulseOutput/PulseValue") = m_R1SquaredVoltageStr
        values.Item("SquaredCurrentPulseOutput/PulseConstant") = m_SquaredCurrentPulseConstant.ToString
        values.Item("SquaredCurrentPulseOutput/PulseValue") = m_R1SquaredCurrentStr

        Dim sPowerScale As String = "00"
        ' "01" marks the mega range (display scaler 6); every other scaler gives "00".
        If m_PowerDispScaler = 6 Then sPowerScale = "01"
        values.Item("PowerScale") = sPowerScale
        values.Item("Scale4_A/Scale") = m_PowerScaler.ToString
        values.Item("Scale4_A/DispScale") = m_PowerDispScaler.ToString
        values.Item("Scale4_R/Scale") = m_PowerScaler.ToString
        values.Item("Scale4_R/DispScale") = m_PowerDispScaler.ToString
        values.Item("Scale4_A/Unit") = CInt(27).ToString
        values.Item("Scale4_A/DispUnit") = CInt(27).ToString
        values.Item("Scale4_R/Unit") = CInt(29).ToString
        values.Item("Scale4_R/DispUnit") = CInt(29).ToString

        ' Integer division by 3 turns display scalers 0 or 3 into 0 or 1. Voltage scaler 3 with
        ' current scaler 0 gives "01" & "00" = "0100".
        Dim diagUnitU As Int32 = m_VoltageDispScaler \ 3
        Dim diagUnitI As Int32 = m_CurrentDispScaler \ 3
        values.Item("DiagnosticUnit") = diagUnitU.ToString("X2") & diagUnitI.ToString("X2")

        values.Item("Scale7/Scale") = (m_VoltageScaler).ToString
        values.Item("Scale7/DispScale") = (m_VoltageDispScaler).ToString
        values.Item("Scale8/Scale") = (m_CurrentScaler).ToString
        values.Item("Scale8/DispScale") = (m_CurrentDispScaler).ToString
        values.Item("Resolution4") = m_PowerRes
        values.Item("Resolution7") = m_VoltageRes
        values.Item("Resolution8") = m_CurrentRes

        ' Runs last because the thresholds are scaled with the m_PowerRes and m_PowerDispScaler
        ' left by the most recent CalculateValues.
        Call GetPowerThreshold(values)
    End Sub

    ''' <summary>
    ''' Initialize values
    ''' </summary>
    ''' <param name="values">Values collection</param>
    Public Sub InitValues(ByRef values As Specialized.NameValueCollection, ByVal sNetworkType As String, ByVal isTrafoOperated As Boolean, ByVal SoftwareConfigID As String, ByVal aFirmwareId As String)
        ' Order matters: ratios, voltages, currents, Imax, R2 and pulse scalers must all be read
        ' before the flag is set and CalculateValues runs. InitPowerThreshold then needs m_Pn and
        ' the power codes, and the checks set the error state last.
        m_NetworkType = sNetworkType
        Dim sURatio As String = values.Item("DisplayValue/VoltageRatio")  ' 0.00
        ' Math.Round with no mode rounds midpoints to even.
        m_URatio = Math.Round(CType(sURatio, Double), cURatioDigits)
        Dim sIRatio As String = values.Item("DisplayValue/CurrentRatio")  ' 0.0000
        m_IRatio = Math.Round(CType(sIRatio, Double), cIRatioDigits)

        ' voltage values
        If Not isTrafoOperated Then TextBoxVoltage.ReadOnly = True : LabelVoltageRange.Hide()
        ' Setting Text raises TextChanged, but the handler does nothing yet because
        ' m_IsInitialised is still False.
        Dim sU1 As String = values.Item("DisplayValue/PrimaryVoltage")
        TextBoxVoltage.Text = sU1
        m_U1 = CType(sU1, Double)  ' V

        Dim sU2 As String = values.Item("DisplayValue/SecondaryVoltage")
        LabelTxtVoltage2.Text = sU2
        m_U2 = CType(sU2, Double)

        ' current values
        Dim sI1 As String = values.Item("DisplayValue/PrimaryCurrent")
        TextBoxCurrent.Text = sI1
        m_I1 = CType(sI1, Double)  ' A
        ' assume Imax = 120% of In if not given
        Dim sI2 As String = values.Item("DisplayValue/SecondaryCurrent")
        m_I2 = CType(sI2, Double)
        Dim sImaxEnum As String = values.Item("MaximalCurrent")
        m_Imax = GetMaxCurrent(sImaxEnum)
        ' With an unknown enum, Imax falls back to 1.2 × I2, for example 1.2 × 5 = 6.
        If m_Imax = 0 Then m_Imax = m_I2 * 1.2
        ' Exact comparison, for example I2 = 5 with enum "7" (10) gives True, while I2 = 5 with
        ' enum "3" (2) gives False.
        m_IsImax200percentIn = (m_Imax = (2 * m_I2))
        ' The label reads "I2 (Imax)"; isSecondaryMeter splits it at "(" to get I2 back.
        LabelTxtCurrent2.Text = sI2 & " (" & m_Imax.ToString() & ")"

        ' the constants r2 are values on hand
        Dim sR2 As String = values.Item("ActivePulseOutput/PulseConstant")
        LabelR2Txt.Text = sR2 & cUnitR1R2
        m_R2 = CType(sR2, Double)  ' imp/kVAh
        ' get pulse scaler
        m_ActivePulseScaler = CInt(values.Item("ActivePulseOutput/DispScale"))
        m_SquaredVoltagePulseScaler = CInt(values.Item("SquaredVoltagePulseOutput/DispScale"))
        m_SquaredCurrentPulseScaler = CInt(values.Item("SquaredCurrentPulseOutput/DispScale"))

        ' calculate all values
        m_IsInitialised = True
        ' False keeps the ratios read from the collection instead of recomputing them from U1 and
        ' U2.
        Dim bWithRatio As Boolean = False
        Call CalculateValues(bWithRatio)

        Call InitPowerThreshold(values)

        Call CheckVoltage()
        Call CheckCurrent()
        ' For configuration IDs starting with "7" both inputs are disabled after the checks have
        ' already set the error state.
        If SoftwareConfigID.StartsWith("7") Then
            TextBoxVoltage.Enabled = False
            TextBoxCurrent.Enabled = False
        End If
        'in case of H80 firmware, do not show any secondary values, as such cards (and firmware) do not need them
        If aFirmwareId.Equals("H80") Then
            LabelCurrentRatio.Visible = False
            LabelCurrentUnit2.Visible = False
            LabelI2.Visible = False
            LabelLineV2.Visible = False
            LabelR2.Visible = False
            LabelR2Txt.Visible = False
            LabelSecondaryCurrent.Visible = False
            LabelSecondaryPower.Visible = False
            LabelSecondaryVoltage.Visible = False
            LabelTxtCurrent2.Visible = False
            LabelTxtCurrentRatio.Visible = False
            LabelTxtVoltage2.Visible = False
            LabelTxtVoltageRatio.Visible = False
            LabelU2.Visible = False
            LabelVoltageRatio.Visible = False
            LabelVoltageUnit2.Visible = False
            PictureBox2.Visible = False
        End If
    End Sub

    ''' <summary>
    ''' calculate all values
    ''' </summary>
    Private Sub CalculateValues(ByRef bWithRatio As Boolean)

        Dim Pscale As Double = 0 ' scale factor for nominal Power
        Dim Pn As Double = 0 ' nominal power
        Dim Pmax As Double = 0 ' max. power
        Dim R1SquaredVoltage As Double = 0
        Dim R1SquaredCurrent As Double = 0
        Dim unitstr As String = ""

        ' Nothing is calculated before InitValues has set the flag. bWithRatio is never changed
        ' here despite ByRef.
        If (m_IsInitialised) Then
            If (bWithRatio) Then
                ' For example U1 = 20000 and U2 = 100 give 200; I1 = 100 and I2 = 5 give 20.
                m_URatio = Math.Round(m_U1 / m_U2, cURatioDigits)
                m_IRatio = Math.Round(m_I1 / m_I2, cIRatioDigits)
            End If
            LabelTxtVoltageRatio.Text = m_URatio.ToString
            LabelTxtCurrentRatio.Text = m_IRatio.ToString

            ' calculate R1
            m_R1 = m_R2 * m_U2 * m_I2 / m_U1 / m_I1
            ' The line above scales R2 by secondary over primary U·I. With R2 = 10000, U2 = 100,
            ' I2 = 5, U1 = 20000 and I1 = 100 it gives 10000 × 500 / 2000000 = 2.5, shown with
            ' four decimals.
            LabelR1Txt.Text = m_R1.ToString("F4") & cUnitR1R2
            ' The parent dialog formats R1 × 1000 with the active pulse scaler; the string is
            ' stored for GetValues.
            m_R1Str = m_MainDlg.CalculateDisplayPulseValue(m_R1 * 1000, m_ActivePulseScaler)

            ' calculate Pn
            If m_NetworkType = "C" Then
                ' Type "C" uses one phase, U2/√3 × I2 × ratios; other types use three times that.
                ' With U2 = 100, I2 = 5, IRatio = 20 and URatio = 200, "C" gives about 1154700 and
                ' the others about 3464102. The rounded ratios are used, not U1 and I1.
                m_Pn = (m_U2 / Math.Sqrt(3)) * m_I2 * m_IRatio * m_URatio
            Else
                m_Pn = 3 * m_U2 / Math.Sqrt(3) * m_I2 * m_IRatio * m_URatio
            End If
            Pscale = CType(1000, Double)
            unitstr = " kVA"
            ' The kVA or MVA choice depends on Pn alone and is reused for Pmax, so a Pmax above
            ' 10^6 still shows in kVA when Pn is below it.
            If m_Pn > 1000 * 1000 Then
                Pscale = 1000 * 1000
                unitstr = " MVA"
            End If
            Pn = m_Pn / Pscale
            LabelPnTxt.Text = Pn.ToString("F3") & unitstr

            ' calculate Pmax-----------------------------------------------------
            If m_NetworkType = "C" Then
                m_Pmax = (m_U2 / Math.Sqrt(3)) * m_Imax * m_IRatio * m_URatio
            Else
                m_Pmax = 3 * m_U2 / Math.Sqrt(3) * m_Imax * m_IRatio * m_URatio
            End If

            Pmax = m_Pmax / Pscale
            LabelPmaxTxt.Text = Pmax.ToString("F3") & unitstr

            ' calculate R1Vsquared
            If m_U2 < 150 Then
                ' The constant steps down with secondary voltage (below 150, below 380, else), and
                ' type "F" then halves it.
                m_SquaredVoltagePulseConstant = 2000000000
            ElseIf m_U2 < 380 Then
                m_SquaredVoltagePulseConstant = 500000000
            Else
                m_SquaredVoltagePulseConstant = 125000000
            End If
            If m_NetworkType = "F" Then
                m_SquaredVoltagePulseConstant *= 0.5
            End If
            ' Divided by the square of the unrounded voltage ratio: U2 = 100 picks 2000000000, and
            ' with ratio 200 this gives 2000000000 / 40000 = 50000.
            R1SquaredVoltage = (m_SquaredVoltagePulseConstant / ((m_U1 / m_U2) ^ 2))
            m_R1SquaredVoltageStr = m_MainDlg.CalculateDisplayPulseValue(R1SquaredVoltage * 1000, m_SquaredVoltagePulseScaler)

            ' calculate R1Isquared
            Select Case m_Imax
                ' Exact matches against the doubles GetMaxCurrent returns; a fallback Imax of 1.2
                ' × I2 only matches if it hits one of these values exactly. Any other Imax, such
                ' as 10, gets 72000.
                Case 1.2
                    m_SquaredCurrentPulseConstant = 7200000
                Case 1.5
                    m_SquaredCurrentPulseConstant = 7200000
                Case 2
                    m_SquaredCurrentPulseConstant = 1800000
                Case 2.4
                    m_SquaredCurrentPulseConstant = 1800000
                Case 6
                    m_SquaredCurrentPulseConstant = 288000
                Case 7.5
                    m_SquaredCurrentPulseConstant = 288000
                Case Else
                    m_SquaredCurrentPulseConstant = 72000
            End Select
            If m_NetworkType = "F" Then
                m_SquaredCurrentPulseConstant *= 1.5
            End If
            ' For example Imax = 6 selects 288000, and I1/I2 = 20 gives 288000 / 400 = 720.
            R1SquaredCurrent = (m_SquaredCurrentPulseConstant / ((m_I1 / m_I2) ^ 2))
            m_R1SquaredCurrentStr = m_MainDlg.CalculateDisplayPulseValue(R1SquaredCurrent * 1000, m_SquaredCurrentPulseScaler)
            ' adjust resolutions, display scales and apply to scales
            ' power
            If (m_Pmax < (10 * 1000)) Then
                ' Power bands go by decade of Pmax: the first resolution digit falls from 3 to 0
                ' as Pmax grows, and the display scaler is 3 below 10^6 and 6 from there on.
                m_PowerRes = "31"
                m_PowerDispScaler = 3
            ElseIf m_Pmax < (100 * 1000) Then
                m_PowerRes = "22"
                m_PowerDispScaler = 3
            ElseIf (m_Pmax < (1000 * 1000)) Then
                m_PowerRes = "13"
                m_PowerDispScaler = 3
            ElseIf (m_Pmax < (10 * 1000 * 1000)) Then
                m_PowerRes = "31"
                m_PowerDispScaler = 6
            ElseIf m_Pmax < (100 * 1000 * 1000) Then
                m_PowerRes = "22"
                m_PowerDispScaler = 6
            ElseIf (m_Pmax < (1000 * 1000 * 1000)) Then
                m_PowerRes = "13"
                m_PowerDispScaler = 6
            Else
                m_PowerRes = "04"
                m_PowerDispScaler = 6
            End If

            Dim ires As Integer
            ' For example a Pmax of about 3.46 × 10^6 gets "31" and display scaler 6, so the
            ' scaler is 6 − 3 = 3.
            ires = CInt(m_PowerRes.Substring(0, 1))
            m_PowerScaler = m_PowerDispScaler - ires

            ' voltage
            If (m_U1 < 50) Then
                ' Voltage bands go by primary voltage: U1 = 20000 falls under 50000, giving "22"
                ' and display scaler 3, so the scaler is 3 − 2 = 1.
                m_VoltageRes = "22"
                m_VoltageDispScaler = CInt(0)
            ElseIf (m_U1 < 500) Then
                m_VoltageRes = "13"
                m_VoltageDispScaler = CInt(0)
            ElseIf (m_U1 < 5 * 1000) Then
                m_VoltageRes = "04"
                m_VoltageDispScaler = CInt(0)
            ElseIf (m_U1 < 50 * 1000) Then
                m_VoltageRes = "22"
                m_VoltageDispScaler = CInt(3)
            ElseIf (m_U1 < 800 * 1000) Then
                m_VoltageRes = "13"
                m_VoltageDispScaler = CInt(3)
            Else
                m_VoltageRes = "14"
                m_VoltageDispScaler = CInt(3)
            End If

            ires = CInt(m_VoltageRes.Substring(0, 1))
            m_VoltageScaler = m_VoltageDispScaler - ires

            ' current (esp. distinguish 04 above 9999 since calculated Ibureau has more than 4 digits
            ' which may not fit into 28 bits for power resolution of S8 = 4 - which may end in 22)
            Dim Ipriv As Double = m_I1 * (m_Imax / m_I2)
            If Ipriv < 10 Then
                m_CurrentRes = "31"
                m_CurrentDispScaler = CInt(0)
            ElseIf Ipriv < 100 Then
                m_CurrentRes = "22"
                m_CurrentDispScaler = CInt(0)
            ElseIf Ipriv < 1000 Then
                m_CurrentRes = "13"
                m_CurrentDispScaler = CInt(0)
            ElseIf Ipriv < 10000 Then
                m_CurrentRes = "04"
                m_CurrentDispScaler = CInt(0)
            Else
                m_CurrentRes = "22"
                m_CurrentDispScaler = CInt(3)
            End If

            ires = CInt(m_CurrentRes.Substring(0, 1))
            m_CurrentScaler = m_CurrentDispScaler - ires

            ' secondary current
            If (m_Imax < 10) Then
                ' Secondary current depends only on Imax: below 10 it gets "31" and scaler −3,
                ' otherwise "22" and scaler −2.
                m_SecCurrentRes = "31"
                m_SecCurrentDispScaler = CInt(0)
            Else
                m_SecCurrentRes = "22"
                m_SecCurrentDispScaler = CInt(0)
            End If

            ires = CInt(m_SecCurrentRes.Substring(0, 1))
            m_SecCurrentScaler = m_SecCurrentDispScaler - ires
        End If
    End Sub

    ''' <summary>
    ''' Initialize the power thresholds
    ''' </summary>
    ''' <param name="values">Values collection</param>
    Private Sub InitPowerThreshold(ByRef values As Specialized.NameValueCollection)

        ' Stored integers become absolute values: a stored 500 with display scaler 6 and first
        ' digit 3 gives 500 × 10^6 / 10^3 = 500000. This must run after CalculateValues has set
        ' the power codes.
        Dim ires As Integer = CInt(m_PowerRes.Substring(0, 1))
        m_ActivePowerThreshold = (CType(values.Item("ActivePowerThreshold"), Double) * 10 ^ m_PowerDispScaler / 10 ^ ires)
        m_ReactivePowerThreshold = (CType(values.Item("ReactivePowerThreshold"), Double) * 10 ^ m_PowerDispScaler / 10 ^ ires)
        m_ActivePowerClearThreshold = (CType(values.Item("ActivePowerClearThreshold"), Double) * 10 ^ m_PowerDispScaler / 10 ^ ires)
        m_ReactivePowerClearThreshold = (CType(values.Item("ReactivePowerClearThreshold"), Double) * 10 ^ m_PowerDispScaler / 10 ^ ires)

        ' A zero m_Pn gives Infinity or NaN here rather than an exception. The clear thresholds
        ' read above are not kept as fractions.
        m_ActivePowerThresholdPercent = m_ActivePowerThreshold / m_Pn
        m_ReactivePowerThresholdPercent = m_ReactivePowerThreshold / m_Pn

    End Sub

    ''' <summary>
    ''' get actual power thresholds
    ''' </summary>
    ''' <param name="values">Values collection</param>
    Private Sub GetPowerThreshold(ByRef values As Specialized.NameValueCollection)

        ' Uses the power resolution from the latest calculation, which may differ from the one
        ' used at init if Pmax changed band.
        Dim ires As Integer = CInt(m_PowerRes.Substring(0, 1))

        ' RECALCULATE ACCORDING TO LAST PN
        m_ActivePowerThreshold = m_ActivePowerThresholdPercent * m_Pn
        ' The clear threshold is rebuilt as 5% of Pn below the threshold: fraction 0.5 with Pn =
        ' 10^6 gives 500000 and 450000.
        m_ActivePowerClearThreshold = m_ActivePowerThreshold - 0.05 * m_Pn
        m_ReactivePowerThreshold = m_ReactivePowerThresholdPercent * m_Pn
        m_ReactivePowerClearThreshold = m_ReactivePowerThreshold - 0.05 * m_Pn

        ' This is the inverse of InitPowerThreshold, rounded to a whole number: 450000 × 10^3 /
        ' 10^6 = 450.
        values.Item("ActivePowerThreshold") = Math.Round(m_ActivePowerThreshold * 10 ^ ires / 10 ^ m_PowerDispScaler, 0).ToString()
        values.Item("ActivePowerClearThreshold") = Math.Round(m_ActivePowerClearThreshold * 10 ^ ires / 10 ^ m_PowerDispScaler, 0).ToString()
        values.Item("ReactivePowerThreshold") = Math.Round(m_ReactivePowerThreshold * 10 ^ ires / 10 ^ m_PowerDispScaler, 0).ToString()
        values.Item("ReactivePowerClearThreshold") = Math.Round(m_ReactivePowerClearThreshold * 10 ^ ires / 10 ^ m_PowerDispScaler, 0).ToString()

    End Sub

    ''' <summary>
    ''' Get max. current
    ''' </summary>
    ''' <param name="sImaxEnum">Imax enum value as string</param>
    ''' <returns>Max. current as double</returns>
    Private Function GetMaxCurrent(ByVal sImaxEnum As String) As Double

        ' Enum strings "1" to "7" map to fixed maximum currents; anything else, including Nothing,
        ' returns 0, which makes InitValues fall back to 1.2 × I2.
        Select Case sImaxEnum
            Case "1"
                Return 1.2
            Case "2"
                Return 1.5
            Case "3"
                Return 2
            Case "4"
                Return 2.4
            Case "5"
                Return 6
            Case "6"
                Return 7.5
            Case "7"
                Return 10
            Case Else
                Return 0
        End Select

    End Function

#End Region

#Region "*********************************  PRIVATE METHODS  *********************************"

    Private Sub TextBoxVoltage_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxVoltage.TextChanged

        ' Edits before InitValues finishes are ignored.
        If m_IsInitialised Then
            Try
                If CheckVoltage() Then
                    ' A value beyond the Integer range makes CInt throw OverflowException, and the
                    ' Catch below reports it as a range error.
                    Dim myInt As Integer = CInt(TextBoxVoltage.Text)
                    m_U1 = myInt
                    TextBoxVoltage.Text = myInt
                    Dim bWithRatio As Boolean = True
                    ' True makes both ratios follow the new U1 before the parent dialog refreshes.
                    Call CalculateValues(bWithRatio)
                    If (Not m_MainDlg Is Nothing) Then
                        Call m_MainDlg.UpdateValues()
                    End If
                End If
            Catch ex As System.Exception
                Me.IsValid = False
                ErrorProviderNetwork.SetError(TextBoxVoltage, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
            End Try
        End If
    End Sub

    Private Sub TextBoxCurrent_TextChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles TextBoxCurrent.TextChanged

        If m_IsInitialised Then
            Try
                If CheckCurrent() Then
                    ' CInt rounds the text to the nearest whole number, and the rounded value is
                    ' written back into the box.
                    Dim myInt As Integer = CInt(TextBoxCurrent.Text)
                    m_I1 = myInt
                    TextBoxCurrent.Text = myInt
                    Dim bWithRatio As Boolean = True
                    ' True makes both ratios follow the new I1 before the parent dialog refreshes.
                    Call CalculateValues(bWithRatio)
                    If (Not m_MainDlg Is Nothing) Then
                        Call m_MainDlg.UpdateValues()
                    End If
                End If
            Catch ex As System.Exception
                Me.IsValid = False
                ErrorProviderNetwork.SetError(TextBoxCurrent, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
            End Try
        End If

    End Sub

    Private Function CheckVoltage() As Boolean
        ' Non-numeric text is invalid without any range check.
        If Not IsNumeric(TextBoxVoltage.Text) Then
            Me.IsValid = False
        Else
            Dim myInt As Integer = CInt(TextBoxVoltage.Text)
            ' A value equal to the secondary voltage is always accepted, even outside 400 to
            ' 1200000; for example U2 = 100 with input 100 passes.
            If ((myInt <> m_U2) And (myInt < cMinVoltage Or myInt > cMaxVoltage)) Then
                Me.IsValid = False
            Else
                Me.IsValid = True
            End If
        End If
        ' The error text is set or cleared from the outcome, and IsValid's setter has already
        ' notified the parent.
        If Me.IsValid Then
            ErrorProviderNetwork.SetError(TextBoxVoltage, String.Empty)
        Else
            ErrorProviderNetwork.SetError(TextBoxVoltage, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
        End If
        Return Me.IsValid
    End Function

    Private Function CheckCurrent() As Boolean
        ' Non-numeric text is invalid without any range check.
        If Not IsNumeric(TextBoxCurrent.Text) Then
            Me.IsValid = False
        Else
            Dim myInt As Integer = CInt(TextBoxCurrent.Text)
            ' And binds tighter than Or, so a value equal to I2 is exempt only from the minimum.
            ' With I2 = 5, an input of 5 passes, and 50000 fails in every case.
            If ((myInt <> m_I2) And myInt < cMinCurrent Or myInt > cMaxCurrent) Then
                Me.IsValid = False
            Else
                ' The panel stays invalid while the voltage field still shows an error.
                Me.IsValid = (ErrorProviderNetwork.GetError(TextBoxVoltage) = String.Empty)
                ' This path returns True even when IsValid became False because of a voltage
                ' error, so the caller still recalculates with the new current.
                ErrorProviderNetwork.SetError(TextBoxCurrent, String.Empty)
                Return True
            End If
        End If
        If Me.IsValid Then
            ErrorProviderNetwork.SetError(TextBoxCurrent, String.Empty)
        Else
            ErrorProviderNetwork.SetError(TextBoxCurrent, MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
        End If
        Return Me.IsValid
    End Function


    ''' <summary>
    ''' Reads the displayed texts rather than the fields, and returns True only when (U1/U2) ×
    ''' (I1/I2) is exactly 1. U1 = U2 with I1 = I2 qualifies, and so do U1 = 200, U2 = 100, I1 = 5
    ''' and I2 = 10.
    ''' </summary>
    Public Function isSecondaryMeter() As Boolean
        Dim result As Boolean = False
        If m_IsInitialised Then
            Dim sImaxOnly As String() = LabelTxtCurrent2.Text.Split("(")
            Dim sI2 As String = sImaxOnly(0)
            If IsNumeric(TextBoxVoltage.Text) And IsNumeric(TextBoxCurrent.Text) And IsNumeric(LabelTxtVoltage2.Text) And IsNumeric(sI2) Then
                ' Dots are replaced with the application culture's decimal separator so CDbl
                ' parses them under that culture.
                Dim myU1 As String = TextBoxVoltage.Text.Replace(".", My.Application.Culture.NumberFormat.NumberDecimalSeparator)
                Dim myI1 As String = TextBoxCurrent.Text.Replace(".", My.Application.Culture.NumberFormat.NumberDecimalSeparator)
                Dim myU2 As String = LabelTxtVoltage2.Text.Replace(".", My.Application.Culture.NumberFormat.NumberDecimalSeparator)
                Dim myI2 As String = sI2.Replace(".", My.Application.Culture.NumberFormat.NumberDecimalSeparator)
                Dim result2 As Double = 1
                result2 = (CDbl(myU1) / CDbl(myU2)) * (CDbl(myI1) / CDbl(myI2))
                result = (1 = result2)
            End If
        End If
        Return result
    End Function

    Private Sub TextBoxVoltage_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBoxVoltage.KeyPress
        ' The Static validator is created on the first key press and reused afterwards; a rejected
        ' character is marked handled and never reaches the box.
        Static key As New KeyValidation(CharValidationTypes.OnlyDigits, CharacterCasing.Normal, False, True, True)
        e.Handled = Not key.Validate(e.KeyChar)
    End Sub

    Private Sub TextBoxCurrent_KeyPress(sender As Object, e As KeyPressEventArgs) Handles TextBoxCurrent.KeyPress
        ' A separate Static validator for this box, working the same way as the voltage one.
        Static key As New KeyValidation(CharValidationTypes.OnlyDigits, CharacterCasing.Normal, False, True, True)
        e.Handled = Not key.Validate(e.KeyChar)
    End Sub


#End Region

End Class
