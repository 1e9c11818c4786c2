#Region " Imports "
Imports NORLANIA.dMAP110.Common
#End Region

#Region "DemandMonitoringThresholdCalculator"

''' <summary>
''' Converts demand monitoring thresholds between edit text and model values using a power-of-1000
''' measurement scaler.
''' </summary>
Public Class DemandMonitoringThresholdCalculator
    Implements IDemandMonitoringThresholdCalculator

#Region "Declarations"

    Private m_GuiCmd As GuiCmdDemandMonitoringThresholds
    ''' <summary>
    ''' Exponent of 1000. 0 means factor 1 and 1 means factor 1000 (mega).
    ''' </summary>
    Private m_MeasurementScaler As Integer = 0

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
    ''' Scalers are set up before the display values are derived.
    ''' </summary>
    Public Sub SetDlgData() Implements IDemandMonitoringThresholdCalculator.SetDlgData
        InitMeasurementScaler()

        InitPrimaryScaler()

        InitDisplayValues()
    End Sub

#End Region

#Region "Init"

    Private Sub InitMeasurementScaler()

    End Sub

    Private Sub InitPrimaryScaler()

    End Sub

#End Region

#Region "Functions"

    ''' <summary>
    ''' Determines linear values of kWh or kvarh
    ''' </summary>
    Public Function HasMegaScaler() As Boolean Implements IDemandMonitoringThresholdCalculator.HasMegaScaler
        ' True only for exponent 1. Exponent 0 or 2 gives False.
        Return m_MeasurementScaler = 1

    End Function

    ''' <summary>
    ''' Calculates a 1000 factor according to the Meterscaler.
    ''' </summary>
    ''' <remarks>Mega Scaler determines linear values of kWh of kvarh</remarks>
    Public Function GetMeasurmentScalerFactor() As Integer

        ' Examples: exponent 0 gives 1, 1 gives 1000, 2 gives 1000000. Exponent 4 (1e12) overflows
        ' Integer and CType throws OverflowException.
        Dim MeterScalerFactor As Integer = CType(Math.Pow(1000, m_MeasurementScaler), Integer)

        ' A negative exponent gives a fraction such as 0.001, which rounds to 0 and is forced to 1
        ' here.
        If MeterScalerFactor <= 0 Then
            MeterScalerFactor = 1
        End If

        Return MeterScalerFactor
    End Function

    ''' <summary>
    ''' Calculates the factor that scales up from primary to physically
    ''' </summary>
    Public Function GetPrimaryScalerFactor(aMonitorIndex As Integer) As Integer
        ' Returns 0 for every aMonitorIndex.
        Dim DemandRegisterPrimaryScalerFactor As Integer = 0

        Return DemandRegisterPrimaryScalerFactor
    End Function

    Public Sub InitDisplayValues()

    End Sub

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
