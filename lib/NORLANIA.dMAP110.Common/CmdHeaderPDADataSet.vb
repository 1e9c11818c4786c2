Imports System.ComponentModel
Imports System.Globalization
Imports NORLANIA.MAP.Common

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the primary data adaption (GuiCmdPDA). The meter's values travel as ModelMapping
  ''' rows (LogicalID = value name, Value = invariant text): the transformer data
  ''' (PrimaryNominalVoltage, SecondaryVoltage, PrimaryNominalCurrent, CurrentTransformerRatio,
  ''' BasicCurrent, MaximalCurrent, R2 ...), the register scalers and digit formats, the loss
  ''' resistances, the demand monitors ("Monitor&lt;n&gt;.Unit/.Threshold/.PrimaryScaler") and the
  ''' pulse outputs ("PulseOutput&lt;n&gt;.State/.PortConfig/.PulsesPerPrimaryUnit/.Duration/
  ''' .LogicalName/.Quantity"). The dialog's controls edit the header; the write sends it back.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderPDADataSet
    Inherits CmdDataSet

    Public Event MegaScalerChanged()
    Public Event PrimaryNominalVoltageChanged()
    Public Event PrimaryNominalCurrentChanged()
    Public Event DemandScalerPostPointChanged()

    Public Enum PulseOutputID As Integer
      PULSE_OUTPUT_1 = 1
      PULSE_OUTPUT_2 = 2
      PULSE_OUTPUT_3 = 3
      PULSE_OUTPUT_4 = 4
      PULSE_OUTPUT_5 = 5
      PULSE_OUTPUT_6 = 6
      PULSE_OUTPUT_7 = 7
      PULSE_OUTPUT_8 = 8
    End Enum

    ''' <summary>A demand monitor as the dialog shows it: threshold in the unit of PrimaryScaler (1 = W, 2 = kW, 3 = MW).</summary>
    Public Structure MonitorValueStruct
      Public Threshold As Double
      Public PrimaryScaler As Short
    End Structure

    ' Pulse units: index 0 = pulse value (energy per pulse), index 1 = pulse constant (pulses per energy).
    Public Shared ReadOnly ActiveEnergyUnitArray As String() = {"Wh/imp", "imp/kWh"}
    Public Shared ReadOnly MegaActiveEnergyUnitArray As String() = {"kWh/imp", "imp/MWh"}
    Public Shared ReadOnly ReactiveEnergyUnitArray As String() = {"varh/imp", "imp/kvarh"}
    Public Shared ReadOnly MegaReactiveEnergyUnitArray As String() = {"kvarh/imp", "imp/Mvarh"}
    Public Shared ReadOnly ApparentEnergyUnitArray As String() = {"VAh/imp", "imp/kVAh"}
    Public Shared ReadOnly MegaApparentEnergyUnitArray As String() = {"kVAh/imp", "imp/MVAh"}
    Public Shared ReadOnly UnknownUnitArray As String() = {"?/imp", "imp/?"}
    Public Shared ReadOnly NotSupportedUnitArray As String() = {"-", "-"}

    Public Const MONITOR_COUNT As Integer = 8
    ''' <summary>Port configuration of an output that signals the energy direction.</summary>
    Public Const PORT_CONFIG_ENERGY_DIRECTION As Integer = 32
    ''' <summary>Largest pulse constant the outputs take.</summary>
    Public Const MAX_PULSE_CONSTANT As Double = 862

    Private m_Monitors As MonitorValueStruct() = Nothing

    Public Sub New()
      MyBase.New()
    End Sub

#Region "Value store"

    Public Function GetText(ByVal aName As String, Optional ByVal aDefault As String = "") As String
      Dim lRow As ModelMappingRow = Me.ModelMapping.FindByLogicalID(aName)
      If lRow Is Nothing OrElse lRow.IsNull("Value") Then Return aDefault
      Return lRow.Value
    End Function

    Public Sub SetText(ByVal aName As String, ByVal aValue As String)
      Dim lRow As ModelMappingRow = Me.ModelMapping.FindByLogicalID(aName)
      If lRow Is Nothing Then
        Me.ModelMapping.AddModelMappingRow(aName, "", "RW", aValue)
      Else
        lRow.Value = aValue
      End If
    End Sub

    Public Function GetNumber(ByVal aName As String, Optional ByVal aDefault As Double = 0) As Double
      Dim lNumber As Double
      If Double.TryParse(GetText(aName), NumberStyles.Float, CultureInfo.InvariantCulture, lNumber) Then Return lNumber
      Return aDefault
    End Function

    Public Sub SetNumber(ByVal aName As String, ByVal aValue As Double)
      SetText(aName, aValue.ToString("R", CultureInfo.InvariantCulture))
    End Sub

#End Region

#Region "Device"

    ''' <summary>The identity of the meter that answered (from the DeviceInfos row).</summary>
    Public ReadOnly Property AllDeviceInfos As IDeviceInformation
      Get
        Dim lRow As DeviceInfosRow = Me.DeviceInfo
        If lRow Is Nothing Then Return New DeviceInformation(Nothing, Nothing)
        Return New DeviceInformation(Text(lRow, "DeviceID"), Text(lRow, "ModelID"), Text(lRow, "Firmware"), Text(lRow, "ConfigID"), Text(lRow, "SWConfigID"), Text(lRow, "TransmittingContacts"))
      End Get
    End Property

    Private Shared Function Text(ByVal aRow As DataRow, ByVal aColumn As String) As String
      If aRow.IsNull(aColumn) Then Return Nothing
      Return CStr(aRow(aColumn))
    End Function

#End Region

#Region "Transformer values"

    ''' <summary>Primary line voltage in V.</summary>
    Public Property PrimaryNominalVoltage As Double
      Get
        Return GetNumber("PrimaryNominalVoltage")
      End Get
      Set(ByVal value As Double)
        If value = PrimaryNominalVoltage Then Return
        SetNumber("PrimaryNominalVoltage", value)
        RaiseEvent PrimaryNominalVoltageChanged()
      End Set
    End Property

    ''' <summary>Primary nominal current in A.</summary>
    Public Property PrimaryNominalCurrent As Double
      Get
        Return GetNumber("PrimaryNominalCurrent")
      End Get
      Set(ByVal value As Double)
        If value = PrimaryNominalCurrent Then Return
        SetNumber("PrimaryNominalCurrent", value)
        RaiseEvent PrimaryNominalCurrentChanged()
      End Set
    End Property

    ''' <summary>Secondary voltage of the voltage transformer in V.</summary>
    Public Property SecondaryVoltage As Double
      Get
        Return GetNumber("SecondaryVoltage", 100)
      End Get
      Set(ByVal value As Double)
        SetNumber("SecondaryVoltage", value)
      End Set
    End Property

    ''' <summary>The meter's nominal voltage in V (follows the secondary voltage).</summary>
    Public ReadOnly Property SecondaryNominalVoltage As Double
      Get
        Return GetNumber("SecondaryNominalVoltage", SecondaryVoltage)
      End Get
    End Property

    Public ReadOnly Property VoltageTransformerRatio As Double
      Get
        Return GetNumber("VoltageTransformerRatio", 1)
      End Get
    End Property

    Public ReadOnly Property CurrentTransformerRatio As Double
      Get
        Return GetNumber("CurrentTransformerRatio", 1)
      End Get
    End Property

    ''' <summary>The meter's basic (secondary nominal) current in A.</summary>
    Public ReadOnly Property BasicCurrent As Double
      Get
        Return GetNumber("BasicCurrent", 5)
      End Get
    End Property

    ''' <summary>The meter's maximal (secondary) current in A.</summary>
    Public ReadOnly Property MaximalCurrent As Double
      Get
        Return GetNumber("MaximalCurrent", 10)
      End Get
    End Property

    ''' <summary>The meter constant in pulses per kWh (secondary).</summary>
    Public ReadOnly Property R2 As Double
      Get
        Return GetNumber("R2", 10000)
      End Get
    End Property

    ''' <summary>The primary constant in pulses per kWh: R2 / (voltage ratio * current ratio).</summary>
    Public ReadOnly Property R1 As Double
      Get
        Return R2 / (VoltageTransformerRatio * CurrentTransformerRatio)
      End Get
    End Property

    ''' <summary>The voltage ratio becomes primary / secondary voltage; the nominal voltage follows the secondary voltage.</summary>
    Public Sub UpdatePrimaryVoltageTransformerRatio()
      If SecondaryVoltage <> 0 Then SetNumber("VoltageTransformerRatio", Math.Round(PrimaryNominalVoltage / SecondaryVoltage, 4))
      SetNumber("SecondaryNominalVoltage", SecondaryVoltage)
    End Sub

    Public Sub UpdatePrimaryCurrentTransformerRatio(ByVal aRatio As Double)
      SetNumber("CurrentTransformerRatio", aRatio)
    End Sub

    ''' <summary>Range of the secondary (nominal) voltage in V.</summary>
    Public Sub GetNominalVoltageRange(ByRef aMin As Integer, ByRef aMax As Integer)
      aMin = 57
      aMax = 415
    End Sub

    ''' <summary>True when the meter counts secondary values (both ratios 1).</summary>
    Public ReadOnly Property IsSecondaryMeter As Boolean
      Get
        Return VoltageTransformerRatio = 1 AndAlso CurrentTransformerRatio = 1
      End Get
    End Property

    ''' <summary>Factor of U * I: sqrt(3) for three elements, 1 / sqrt(3) for one (network type C).</summary>
    Private ReadOnly Property PowerFactor As Double
      Get
        If AllDeviceInfos.has2Wire Then Return 1 / Math.Sqrt(3)
        Return Math.Sqrt(3)
      End Get
    End Property

    ''' <summary>Primary nominal power in VA.</summary>
    Public Function GetPowerNominal() As Double
      Return PowerFactor * PrimaryNominalVoltage * PrimaryNominalCurrent
    End Function

    ''' <summary>Primary maximal power in VA (at the meter's maximal current).</summary>
    Public Function GetPrimaryPowerMaximal() As Double
      Return PowerFactor * PrimaryNominalVoltage * CurrentTransformerRatio * MaximalCurrent
    End Function

    ''' <summary>Voltage register scaler: display scaler (0 or 3) minus the resolution (decimals).</summary>
    Public Sub UpdatePrimaryVoltageValues()
      Dim lU As Double = PrimaryNominalVoltage
      Dim lDecimals As Integer = If(lU < 50, 2, If(lU < 500, 1, If(lU < 5000, 0, If(lU < 50000, 2, 1))))
      Dim lDisplay As Integer = If(lU < 5000, 0, 3)
      SetNumber("VoltageScaler", lDisplay - lDecimals)
      SetNumber("VoltageDisplayScaler", lDisplay)
    End Sub

    ''' <summary>Current register scaler from the primary maximal current.</summary>
    Public Sub UpdatePrimaryCurrentValues()
      Dim lI As Double = CurrentTransformerRatio * MaximalCurrent
      Dim lDecimals As Integer = If(lI < 10, 3, If(lI < 100, 2, If(lI < 1000, 1, If(lI < 10000, 0, 2))))
      Dim lDisplay As Integer = If(lI < 10000, 0, 3)
      SetNumber("CurrentScaler", lDisplay - lDecimals)
      SetNumber("CurrentDisplayScaler", lDisplay)
    End Sub

    ''' <summary>Power register scaler from the primary maximal power and the measurement scaler.</summary>
    Public Sub UpdatePrimaryPowerValues()
      Dim lP As Double = GetPrimaryPowerMaximal() / If(HasMegaScaler, 1000000.0, 1000.0)
      Dim lDecimals As Integer = If(lP < 10, 3, If(lP < 100, 2, If(lP < 1000, 1, 0)))
      SetNumber("PowerScaler", If(HasMegaScaler, 6, 3) - lDecimals)
    End Sub

    ''' <summary>Diagnostic unit: "UUII", display scaler / 3 of voltage and current as two hex digits each.</summary>
    Public Sub UpdateDiagnosticUnit()
      Dim lU As Integer = CInt(GetNumber("VoltageDisplayScaler")) \ 3
      Dim lI As Integer = CInt(GetNumber("CurrentDisplayScaler")) \ 3
      SetText("DiagnosticUnit", lU.ToString("X2", CultureInfo.InvariantCulture) & lI.ToString("X2", CultureInfo.InvariantCulture))
    End Sub

#End Region

#Region "Scalers and register formats"

    ''' <summary>
    ''' Powers and pulse constants in M (True) or k units; the dialog sets it from the maximal
    ''' power. Until then it follows the measurement scaler.
    ''' </summary>
    Public Property HasMegaScaler As Boolean
      Get
        Return GetNumber("MegaScaler", If(MeasurementScaler = 1, 1, 0)) = 1
      End Get
      Set(ByVal value As Boolean)
        If value = HasMegaScaler Then Return
        SetNumber("MegaScaler", If(value, 1, 0))
        RaiseEvent MegaScalerChanged()
      End Set
    End Property

    ''' <summary>0 = k, 1 = M.</summary>
    Public Property MeasurementScaler As Integer
      Get
        Return CInt(GetNumber("MeasurementScaler"))
      End Get
      Set(ByVal value As Integer)
        SetNumber("MeasurementScaler", value)
      End Set
    End Property

    ''' <summary>Energy register unit: 10^ScaleFactorEnergy k.</summary>
    Public Property ScaleFactorEnergy As Integer
      Get
        Return CInt(GetNumber("ScaleFactorEnergy"))
      End Get
      Set(ByVal value As Integer)
        SetNumber("ScaleFactorEnergy", value)
      End Set
    End Property

    Public Property ScaleFactorDemand As Integer
      Get
        Return CInt(GetNumber("ScaleFactorDemand"))
      End Get
      Set(ByVal value As Integer)
        SetNumber("ScaleFactorDemand", value)
      End Set
    End Property

    ' A register format is one byte: high nibble = decimals, low nibble = integer digits (0x35 = 00000.000).
    Public Function GetEnergyRegisterDigitsCumulated() As Integer
      Return CInt(GetNumber("EnergyRegisterDigitsCumulated", &H35))
    End Function
    Public Sub SetEnergyRegistersDigitsCumulated(ByVal aFormat As String)
      SetText("EnergyRegisterDigitsCumulated", aFormat)
    End Sub
    Public Function GetEnergyRegisterDigitsDelta() As Integer
      Return CInt(GetNumber("EnergyRegisterDigitsDelta", &H35))
    End Function
    Public Sub SetEnergyRegistersDigitsDelta(ByVal aFormat As String)
      SetText("EnergyRegisterDigitsDelta", aFormat)
    End Sub
    Public Function GetEnergyRegisterDigitsCumulatedTestmode() As Integer
      Return CInt(GetNumber("EnergyRegisterDigitsCumulatedTestmode", &H53))
    End Function
    Public Sub SetEnergyRegistersDigitsCumulatedTestmode(ByVal aFormat As String)
      SetText("EnergyRegisterDigitsCumulatedTestmode", aFormat)
    End Sub
    Public Function GetEnergyRegisterDigitsDeltaTestmode() As Integer
      Return CInt(GetNumber("EnergyRegisterDigitsDeltaTestmode", &H53))
    End Function
    Public Sub SetEnergyRegistersDigitsDeltaTestmode(ByVal aFormat As String)
      SetText("EnergyRegisterDigitsDeltaTestmode", aFormat)
    End Sub
    Public Function GetEnergyTotalRegisterThdDigitsCumulated() As Integer
      Return CInt(GetNumber("EnergyTotalRegisterThdDigitsCumulated", &H35))
    End Function
    Public Sub SetEnergyRegisterThdDigitsCumulated(ByVal aFormat As String)
      SetText("EnergyTotalRegisterThdDigitsCumulated", aFormat)
    End Sub
    Public Function GetEnergyTotalRegisterThdDigitsCumulatedTestmode() As Integer
      Return CInt(GetNumber("EnergyTotalRegisterThdDigitsCumulatedTestmode", &H53))
    End Function
    Public Sub SetEnergyRegistersThdDigitsCumulatedTestmode(ByVal aFormat As String)
      SetText("EnergyTotalRegisterThdDigitsCumulatedTestmode", aFormat)
    End Sub

    Public Function GetDemandAverageRegisterDigits() As Integer
      Return CInt(GetNumber("DemandAverageRegisterDigits", &H24))
    End Function
    ''' <summary>Sets the demand format; a change of its decimals raises DemandScalerPostPointChanged.</summary>
    Public Sub SetDemandAverageRegistersDigits(ByVal aFormat As String)
      Dim lOldDecimals As Integer = GetPostPointDemandRegister()
      SetText("DemandAverageRegisterDigits", aFormat)
      If GetPostPointDemandRegister() <> lOldDecimals Then RaiseEvent DemandScalerPostPointChanged()
    End Sub
    ''' <summary>Decimals of the demand registers.</summary>
    Public Function GetPostPointDemandRegister() As Integer
      Return GetDemandAverageRegisterDigits() \ 16
    End Function
    ''' <summary>Integer digits of the demand registers.</summary>
    Public Function GetPrePointDemandRegister() As Integer
      Return GetDemandAverageRegisterDigits() Mod 16
    End Function
    ''' <summary>Demand register unit: 10^ScaleFactorDemand.</summary>
    Public Function GetDemandRegisterDisplayScalerFactor() As Double
      Return 10 ^ ScaleFactorDemand
    End Function

#End Region

#Region "Losses"

    Public Property ActiveIronResistor As Double
      Get
        Return GetNumber("ActiveIronResistor")
      End Get
      Set(ByVal value As Double)
        SetNumber("ActiveIronResistor", value)
      End Set
    End Property
    Public Property ActiveCopperResistor As Double
      Get
        Return GetNumber("ActiveCopperResistor")
      End Get
      Set(ByVal value As Double)
        SetNumber("ActiveCopperResistor", value)
      End Set
    End Property
    Public Property ReactiveIronResistor As Double
      Get
        Return GetNumber("ReactiveIronResistor")
      End Get
      Set(ByVal value As Double)
        SetNumber("ReactiveIronResistor", value)
      End Set
    End Property
    Public Property ReactiveCopperResistor As Double
      Get
        Return GetNumber("ReactiveCopperResistor")
      End Get
      Set(ByVal value As Double)
        SetNumber("ReactiveCopperResistor", value)
      End Set
    End Property

#End Region

#Region "Demand monitors"

    Public Sub InitMonitorThresholdPrecalculatedValueList()
      m_Monitors = Nothing
    End Sub

    ''' <summary>Builds the monitor list from the header's values.</summary>
    Public Sub InitializeMonitorValueList()
      ReDim m_Monitors(MONITOR_COUNT)
      For lIndex As Integer = 1 To MONITOR_COUNT
        m_Monitors(lIndex).PrimaryScaler = CShort(Math.Max(1, Math.Min(3, GetNumber("Monitor" & lIndex & ".PrimaryScaler", 2))))
      Next
    End Sub

    ''' <summary>In M units no monitor is shown in W: such a monitor moves to kW.</summary>
    Public Sub InitPrimaryScaler()
      If m_Monitors Is Nothing Then InitializeMonitorValueList()
      For lIndex As Integer = 1 To MONITOR_COUNT
        If HasMegaScaler AndAlso m_Monitors(lIndex).PrimaryScaler = 1 Then SetMonitorPrimaryScaler(lIndex, 2)
      Next
    End Sub

    ''' <summary>The shown thresholds from the register values (unit 0.1 W, or 100 W in M units).</summary>
    Public Sub InitDisplayValues()
      If m_Monitors Is Nothing Then InitializeMonitorValueList()
      For lIndex As Integer = 1 To MONITOR_COUNT
        m_Monitors(lIndex).Threshold = GetNumber("Monitor" & lIndex & ".Threshold") * MonitorRegisterUnit() / 1000 ^ (m_Monitors(lIndex).PrimaryScaler - 1)
      Next
    End Sub

    ''' <summary>One unit of a monitor threshold register in W.</summary>
    Public Function MonitorRegisterUnit() As Double
      Return If(HasMegaScaler, 100.0, 0.1)
    End Function

    Public Function GetMonitorRow(ByVal aIndex As Integer) As MonitorValueStruct
      If m_Monitors Is Nothing Then InitializeMonitorValueList()
      Return m_Monitors(aIndex)
    End Function

    Public Sub SetMonitorRow(ByVal aIndex As Integer, ByVal aRow As MonitorValueStruct)
      If m_Monitors Is Nothing Then InitializeMonitorValueList()
      m_Monitors(aIndex) = aRow
      SetNumber("Monitor" & aIndex & ".PrimaryScaler", aRow.PrimaryScaler)
    End Sub

    Private Sub SetMonitorPrimaryScaler(ByVal aIndex As Integer, ByVal aScaler As Short)
      m_Monitors(aIndex).PrimaryScaler = aScaler
      SetNumber("Monitor" & aIndex & ".PrimaryScaler", aScaler)
    End Sub

    ''' <summary>Sets a monitor's register value (in register units).</summary>
    Public Sub SetMonitorThreshold(ByVal aIndex As Integer, ByVal aValue As Long)
      SetNumber("Monitor" & aIndex & ".Threshold", aValue)
    End Sub

    Public Function IsMonitorAvailable(ByVal aIndex As Integer) As Boolean
      Return Not String.IsNullOrEmpty(GetMonitorUnit(aIndex))
    End Function

    ''' <summary>ActivePower, ReactivePower or ApparentPower; empty when the meter has no such monitor.</summary>
    Public Function GetMonitorUnit(ByVal aIndex As Integer) As String
      Return GetText("Monitor" & aIndex & ".Unit")
    End Function

#End Region

#Region "Pulse outputs"

    Private Shared Function PulseKey(ByVal anID As PulseOutputID, ByVal aName As String) As String
      Return "PulseOutput" & CInt(anID) & "." & aName
    End Function

    Public Function IsPulseOutputXEnergyDirection(ByVal anID As PulseOutputID) As Boolean
      Return CInt(GetNumber(PulseKey(anID, "PortConfig"))) = PORT_CONFIG_ENERGY_DIRECTION
    End Function

    ''' <summary>An enabled output that gives pulses (not the energy direction).</summary>
    Public Function IsPulseOutputXEnabled(ByVal anID As PulseOutputID) As Boolean
      Return CInt(GetNumber(PulseKey(anID, "State"))) = 1 AndAlso Not IsPulseOutputXEnergyDirection(anID)
    End Function

    Public Function GetPulseOutputXDuration(ByVal anID As PulseOutputID) As Integer
      Return CInt(GetNumber(PulseKey(anID, "Duration")))
    End Function

    ''' <summary>All outputs get the same pulse duration (ms).</summary>
    Public Sub SetPulseOutputDuration(ByVal aDuration As Integer)
      For lID As Integer = 1 To 8
        If GetText(PulseKey(CType(lID, PulseOutputID), "Duration")) <> "" Then SetNumber(PulseKey(CType(lID, PulseOutputID), "Duration"), aDuration)
      Next
    End Sub

    Public Function GetPulseOutputXLogicalName(ByVal anID As PulseOutputID) As String
      Return GetText(PulseKey(anID, "LogicalName"))
    End Function

    ''' <summary>The physical quantity (CosemTypes.PhysicalQuantities name) the output counts.</summary>
    Public Function GetPulseOutputXQuantity(ByVal anID As PulseOutputID) As String
      Return GetText(PulseKey(anID, "Quantity"))
    End Function

    ''' <summary>Pulses per primary kWh (MWh in M units).</summary>
    Public Function GetPulseOutputXPulsesPerPrimaryUnit(ByVal anID As PulseOutputID) As Integer
      Return CInt(GetNumber(PulseKey(anID, "PulsesPerPrimaryUnit")))
    End Function

    Public Sub SetPulseOutputXPulsesPerPrimaryUnit(ByVal anID As PulseOutputID, ByVal aValue As Integer)
      SetNumber(PulseKey(anID, "PulsesPerPrimaryUnit"), aValue)
    End Sub

    ''' <summary>Highest pulse frequency (Hz) the output can give: a pulse and an equal pause.</summary>
    Private Function MaximumFrequency(ByVal anID As PulseOutputID) As Double
      Dim lDuration As Integer = GetPulseOutputXDuration(anID)
      If lDuration <= 0 Then lDuration = 40
      Return 1000.0 / (2 * lDuration)
    End Function

    Private Function MaximalPowerInUnits() As Double
      Return GetPrimaryPowerMaximal() / If(HasMegaScaler, 1000000.0, 1000.0)
    End Function

    ''' <summary>Frequency (Hz) of the output at maximal power with its pulse constant.</summary>
    Public Function GetMaximumPulseOutputXFrequency(ByVal anID As PulseOutputID) As Double
      Return MaximalPowerInUnits() * GetPulseOutputXPulsesPerPrimaryUnit(anID) / 3600
    End Function

    ''' <summary>Largest pulse constant that keeps the output within its frequency at maximal power (at most 862).</summary>
    Public Function GetMaximumPulseOutputXConstant(ByVal anID As PulseOutputID) As Double
      Dim lPower As Double = MaximalPowerInUnits()
      If lPower <= 0 Then Return MAX_PULSE_CONSTANT
      Return Math.Max(1, Math.Min(MAX_PULSE_CONSTANT, Math.Floor(MaximumFrequency(anID) * 3600 / lPower)))
    End Function

    ''' <summary>The energy direction outputs signal with the primary meter constant (at least 1 pulse).</summary>
    Public Sub UpdateEnergyDirection()
      For lID As Integer = 1 To 8
        If IsPulseOutputXEnergyDirection(CType(lID, PulseOutputID)) Then
          SetPulseOutputXPulsesPerPrimaryUnit(CType(lID, PulseOutputID), CInt(Math.Max(1, Math.Min(MAX_PULSE_CONSTANT, Math.Round(R1)))))
        End If
      Next
    End Sub

#End Region

  End Class

End Namespace
