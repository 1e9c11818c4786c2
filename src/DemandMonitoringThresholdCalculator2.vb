#Region " Imports "
Imports NORLANIA.dMAP110.Common
#End Region

#Region "DemandMonitoringThresholdCalculator"

''' <summary>
''' Threshold calculator variant that also keeps a demand scale factor and a maximum number of
''' digits before the decimal point.
''' </summary>
Public Class DemandMonitoringThresholdCalculator2
    Implements IDemandMonitoringThresholdCalculator

#Region "Declarations"
    ''' <summary>
    ''' Constant names keep every lookup spelled the same way.
    ''' </summary>
    Const CFG_MEASUREMENT_SYSTEM_UNIT_METER = "CfgMeasurementSystemUnitMeter"
    Const SCALER_FACTOR_DEMAND As String = "ScaleFactorDemand"
    Const MAX_PREPOINT_DIGITS_DEMAND As String = "MaxPrePointDigitsForDemand"

    Private m_GuiCmd As GuiCmdDemandMonitoringThresholds
    Private m_MeasurementScaler As Integer = 0
    Private m_ScaleFactorDemand As Integer = 0
    Private m_MaxPrePointDigitsForDemand As Integer = 0
#End Region

#Region "Ctor"

    ''' <summary>
    ''' Ctor
    ''' </summary>
    Public Sub New(ByVal guiCmdDemandMonitoringThresholds As GuiCmdDemandMonitoringThresholds)

        m_GuiCmd = guiCmdDemandMonitoringThresholds
    End Sub

#End Region

#Region "JobProperties"

    Public Sub GetDlgData() Implements IDemandMonitoringThresholdCalculator.GetDlgData

    End Sub

    ''' <summary>
    ''' The unit setting comes first, then the digit limit and demand scale factor, then the primary
    ''' scaler, and the display values last.
    ''' </summary>
    Public Sub SetDlgData() Implements IDemandMonitoringThresholdCalculator.SetDlgData
        InitCfgMeasurementSystemUnitMeter()

        InitMaxPrePointDigitsForDemand()
        InitScaleFactorDemand()

        InitPrimaryScaler()

        InitDisplayValues()
    End Sub

#End Region

#Region "Init"

    Private Sub InitCfgMeasurementSystemUnitMeter()

    End Sub

    Private Sub InitScaleFactorDemand()

    End Sub

    Private Sub InitMaxPrePointDigitsForDemand()

    End Sub

    Private Sub InitPrimaryScaler()

    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Determines linear values of kWh or kvarh
    ''' </summary>
    Public Function HasMegaScaler() As Boolean Implements IDemandMonitoringThresholdCalculator.HasMegaScaler
        ' True only for exponent 1.
        Return m_MeasurementScaler = 1

    End Function

    ''' <summary>
    ''' Calculates a 1000 factor according to the Meterscaler.
    ''' </summary>
    ''' <remarks>Mega Scaler determines linear values of kWh of kvarh</remarks>
    Public Function GetMeasurmentScalerFactor() As Integer

        ' Examples: exponent 0 gives 1, 1 gives 1000, 2 gives 1000000. Exponent 4 overflows
        ' Integer and CType throws OverflowException.
        Dim MeterScalerFactor As Integer = CType(Math.Pow(1000, m_MeasurementScaler), Integer)

        ' A negative exponent rounds to 0 and is forced to 1.
        If MeterScalerFactor <= 0 Then
            MeterScalerFactor = 1
        End If

        Return MeterScalerFactor
    End Function

    Public Sub InitDisplayValues()

    End Sub

    ''  <summary>
    ''  Determines the number of decimals to be shown
    ''  </summary>
    ''  <param name="aMonitorIndex">
    ''  The index of the demand monitoring threshold
    ''  </param>
    ''  <returns>
    ''  The number of digits to be shown on the user interface
    ''  </returns>
    Private Function GetPostPoints(ByVal aMonitorIndex As Integer) As Integer


    End Function

    ''' <summary>
    ''' Dividers the primary to LGR8i value to be displayed on GUI
    ''' </summary>
    Public Function GetDemandRegisterDisplayScalerFactor(ByVal aMonitorIndex As Integer) As Integer

        ' A divider of 1 for every monitor shows primary values unscaled.
        Return 1

    End Function

    ''' <summary>
    ''' Convert DM value from Edit control to model value primary, and update ThresholdValue member of model; 
    ''' determine ThresholdText of model. 
    ''' </summary>
    ''' <param name="aMonitorIndex">The index of the monitor which ThresholdValue shall be updated</param>
    ''' <param name="aThresholdText">DM value shown in Edit control of dialog</param>
    ''' <returns>If Edit control holds invalid value, MAPS still runs.
    ''' P&amp;R014330</returns>
    ''' <remarks>Edit control master for dialog showing Longwords only, if valid value is entered</remarks>
    Public Function UpateThresholdValue(ByVal aMonitorIndex As Integer, ByRef aThresholdText As String) As Boolean Implements IDemandMonitoringThresholdCalculator.UpateThresholdValue

        ' Always True; aThresholdText is returned unchanged.
        Return True

    End Function


#End Region
End Class

#End Region
