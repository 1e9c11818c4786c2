Imports System.Collections.Specialized
Imports System.Globalization

''' <summary>
''' Losses tab of the primary values adaption (dlgPrimaryValuesAdaption): the transformer's iron
''' resistance (shown in kOhm) and copper resistance (Ohm), each with the loss power in kW that it
''' gives at the primary voltage and current of the network tab. An entry outside its range is
''' marked with IDS_PVA_RANGE_ERR and not taken; GetValues writes the last accepted values.
''' </summary>
Public Class Losses
    Inherits System.Windows.Forms.UserControl

    Public Const KEY_IRON_RESISTOR As String = "Losses/IronResistor"
    Public Const KEY_COPPER_RESISTOR As String = "Losses/CopperResistor"

    Private Const KILO_FACTOR As Double = 1000
    Private Const MIN_IRON_RESISTOR As Double = 1000
    Private Const MAX_IRON_RESISTOR As Double = 9999999
    Private Const MIN_COPPER_RESISTOR As Double = 0.001
    Private Const MAX_COPPER_RESISTOR As Double = 10

    Private ReadOnly m_MainDlg As dlgPrimaryValuesAdaption
    Private m_IsInitialised As Boolean = False
    ' 3 phases, or 1 for the single-element network type "C" (as in NetworkCtrl).
    Private m_WireFactor As Double = 3
    Private m_IronResistor As Double = 0
    Private m_CopperResistor As Double = 0

    Friend WithEvents TextBoxIronRes As New TextBox
    Friend WithEvents TextBoxCopperRes As New TextBox
    Friend LabelIronPowTxt As New Label
    Friend LabelCopperPowTxt As New Label
    Friend ErrorProviderLosses As New ErrorProvider

    Public Sub New(ByVal aMainDlg As dlgPrimaryValuesAdaption)
        MyBase.New()
        m_MainDlg = aMainDlg
        ErrorProviderLosses.ContainerControl = Me
        Controls.Add(CreateGroup("Iron losses", 8, "Resistance (kOhm)", TextBoxIronRes, LabelIronPowTxt))
        Controls.Add(CreateGroup("Copper losses", 96, "Resistance (Ohm)", TextBoxCopperRes, LabelCopperPowTxt))
    End Sub

    Private Shared Function CreateGroup(ByVal aCaption As String, ByVal aTop As Integer, ByVal aResistorCaption As String, ByVal aTextBox As TextBox, ByVal aPowerLabel As Label) As GroupBox
        Dim lGroup As New GroupBox With {.Text = aCaption, .Location = New Point(8, aTop), .Size = New Size(432, 80)}
        lGroup.Controls.Add(New Label With {.Text = aResistorCaption, .Location = New Point(12, 24), .AutoSize = True})
        aTextBox.Location = New Point(180, 20)
        aTextBox.Size = New Size(120, 20)
        lGroup.Controls.Add(aTextBox)
        lGroup.Controls.Add(New Label With {.Text = "Power (kW)", .Location = New Point(12, 52), .AutoSize = True})
        aPowerLabel.Location = New Point(180, 52)
        aPowerLabel.AutoSize = True
        lGroup.Controls.Add(aPowerLabel)
        Return lGroup
    End Function

    ''' <summary>True when neither resistance entry is marked as wrong.</summary>
    Public ReadOnly Property IsValid() As Boolean
        Get
            Return String.IsNullOrEmpty(ErrorProviderLosses.GetError(TextBoxIronRes)) AndAlso String.IsNullOrEmpty(ErrorProviderLosses.GetError(TextBoxCopperRes))
        End Get
    End Property

    Public Sub InitValues(ByRef values As NameValueCollection, ByVal aNetworkType As String)
        m_IsInitialised = False
        m_WireFactor = If(aNetworkType = "C", 1, 3)
        m_IronResistor = ParseValue(values.Item(KEY_IRON_RESISTOR))
        m_CopperResistor = ParseValue(values.Item(KEY_COPPER_RESISTOR))
        TextBoxIronRes.Text = Math.Round(m_IronResistor / KILO_FACTOR, 3).ToString(CultureInfo.CurrentCulture)
        TextBoxCopperRes.Text = Math.Round(m_CopperResistor, 3).ToString(CultureInfo.CurrentCulture)
        m_IsInitialised = True
        UpdateValues()
    End Sub

    ''' <summary>Recalculates the loss powers from the network tab's primary voltage and current.</summary>
    Public Sub UpdateValues()
        If Not m_IsInitialised Then Return
        LabelIronPowTxt.Text = IronPower(m_WireFactor, m_MainDlg.NetworkCtrl1.PrimVoltage, m_IronResistor).ToString("0.###", CultureInfo.CurrentCulture)
        LabelCopperPowTxt.Text = CopperPower(m_WireFactor, m_MainDlg.NetworkCtrl1.PrimCurrent, m_CopperResistor).ToString("0.###", CultureInfo.CurrentCulture)
    End Sub

    Public Sub GetValues(ByRef values As NameValueCollection)
        If ParseValue(values.Item(KEY_IRON_RESISTOR)) <> m_IronResistor OrElse ParseValue(values.Item(KEY_COPPER_RESISTOR)) <> m_CopperResistor Then
            m_MainDlg.ParameterChanged = True
        End If
        values.Item(KEY_IRON_RESISTOR) = m_IronResistor.ToString(CultureInfo.InvariantCulture)
        values.Item(KEY_COPPER_RESISTOR) = m_CopperResistor.ToString(CultureInfo.InvariantCulture)
    End Sub

    ''' <summary>Iron loss in kW: wire factor * U^2 / (3 * R), U the primary line voltage in V, R in Ohm.</summary>
    Public Shared Function IronPower(ByVal aWireFactor As Double, ByVal aVoltage As Double, ByVal aResistor As Double) As Double
        If aResistor <= 0 Then Return 0
        Return aWireFactor * aVoltage ^ 2 / (3 * aResistor) / KILO_FACTOR
    End Function

    ''' <summary>Copper loss in kW: wire factor * I^2 * R, I the primary current in A, R in Ohm.</summary>
    Public Shared Function CopperPower(ByVal aWireFactor As Double, ByVal aCurrent As Double, ByVal aResistor As Double) As Double
        Return aWireFactor * aCurrent ^ 2 * aResistor / KILO_FACTOR
    End Function

    Private Shared Function ParseValue(ByVal aText As String) As Double
        Dim lValue As Double = 0
        Double.TryParse(aText, NumberStyles.Float, CultureInfo.InvariantCulture, lValue)
        Return lValue
    End Function

    Private Sub TextBoxIronRes_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxIronRes.TextChanged
        If m_IsInitialised Then
            Dim lKilo As Double
            If TakeEntry(TextBoxIronRes, MIN_IRON_RESISTOR / KILO_FACTOR, MAX_IRON_RESISTOR / KILO_FACTOR, lKilo) Then m_IronResistor = Math.Round(lKilo, 3) * KILO_FACTOR
            UpdateValues()
            m_MainDlg.EvaluateButton()
        End If
    End Sub

    Private Sub TextBoxCopperRes_TextChanged(ByVal sender As Object, ByVal e As EventArgs) Handles TextBoxCopperRes.TextChanged
        If m_IsInitialised Then
            Dim lOhm As Double
            If TakeEntry(TextBoxCopperRes, MIN_COPPER_RESISTOR, MAX_COPPER_RESISTOR, lOhm) Then m_CopperResistor = Math.Round(lOhm, 3)
            UpdateValues()
            m_MainDlg.EvaluateButton()
        End If
    End Sub

    ''' <summary>Checks an entry against its range; marks it (and returns False) when it is not a number in range.</summary>
    Private Function TakeEntry(ByVal aTextBox As TextBox, ByVal aMin As Double, ByVal aMax As Double, ByRef aValue As Double) As Boolean
        If Not Double.TryParse(aTextBox.Text, NumberStyles.Float, CultureInfo.CurrentCulture, aValue) Then
            ErrorProviderLosses.SetError(aTextBox, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_ERR_INVALID_FORMAT"))
            Return False
        End If
        If aValue < aMin OrElse aValue > aMax Then
            ErrorProviderLosses.SetError(aTextBox, NORLANIA.dMAP110.Common.MessageCenter.GetMessage("IDS_PVA_RANGE_ERR"))
            Return False
        End If
        ErrorProviderLosses.SetError(aTextBox, String.Empty)
        Return True
    End Function

End Class
