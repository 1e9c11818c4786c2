' Stand-in for the WPF digital register display of the primary data adaption (WPF is not available under Mono; see README): keeps the register format, the scaler and the format checks without showing anything.
Imports System.Globalization

Namespace NORLANIA.dMAP.WPF

  ''' <summary>The registers whose display format the primary data adaption sets.</summary>
  Public Enum RegisterType
    REG_TYPE_NORMAL_SINGLE
    REG_TYPE_NORMAL_DELTA
    REG_TYPE_NORMAL_TOTAL
    REG_TYPE_DEMAND_AVERAGE
    REG_TYPE_DEMAND_MAXIMUM
    REG_TYPE_TEST_SINGLE
    REG_TYPE_TEST_DELTA
  End Enum

  ''' <summary>
  ''' A register display format: key "DI" (two hex digits) = D decimals and I integer digits
  ''' ("35" = 00000.000).
  ''' </summary>
  Public Class RegisterFormatDefinition

    Public Sub New(ByVal aDecimals As Integer, ByVal anIntegerDigits As Integer)
      Decimals = aDecimals
      IntegerDigits = anIntegerDigits
    End Sub

    Public ReadOnly Property Decimals As Integer
    Public ReadOnly Property IntegerDigits As Integer

    Public ReadOnly Property Key As String
      Get
        Return Decimals.ToString("X", CultureInfo.InvariantCulture) & IntegerDigits.ToString("X", CultureInfo.InvariantCulture)
      End Get
    End Property

    ''' <summary>The display pattern, e.g. "00000.000".</summary>
    Public ReadOnly Property Pattern As String
      Get
        Return New String("0"c, IntegerDigits) & If(Decimals > 0, "." & New String("0"c, Decimals), "")
      End Get
    End Property

    ''' <summary>The format of a key, or Nothing when the key is no two-digit hex pair.</summary>
    Public Shared Function FromKey(ByVal aKey As String) As RegisterFormatDefinition
      Dim lDecimals, lDigits As Integer
      If aKey Is Nothing OrElse aKey.Length < 2 OrElse
         Not Integer.TryParse(aKey.Substring(0, 1), NumberStyles.HexNumber, CultureInfo.InvariantCulture, lDecimals) OrElse
         Not Integer.TryParse(aKey.Substring(1, 1), NumberStyles.HexNumber, CultureInfo.InvariantCulture, lDigits) Then
        Return Nothing
      End If
      Return New RegisterFormatDefinition(lDecimals, lDigits)
    End Function

  End Class

  ''' <summary>
  ''' The unit of the energy or demand registers: the measurement scaler (0 = k, 1 = M) and, for
  ''' k, the scale type (10^ScaleType k). Keys as the scaler combo boxes show them: "k",
  ''' "k x 10", "k x 100", "k x 1000", "M".
  ''' </summary>
  Public Class Scaler

    Private Shared ReadOnly s_Keys As String() = {"k", "k x 10", "k x 100", "k x 1000"}
    Public Const MEGA_KEY As String = "M"

    Public Property MeasurementScaler As Integer = 0
    Public Property ScaleType As Integer = 0

    Public Function GetScalerKey() As String
      If MeasurementScaler = 1 Then Return MEGA_KEY
      Return s_Keys(Math.Max(0, Math.Min(ScaleType, s_Keys.Length - 1)))
    End Function

    Public Sub SetScalerKey(ByVal aKey As String)
      If aKey = MEGA_KEY Then
        MeasurementScaler = 1
        ScaleType = 0
      ElseIf Array.IndexOf(s_Keys, aKey) >= 0 Then
        MeasurementScaler = 0
        ScaleType = Array.IndexOf(s_Keys, aKey)
      End If
    End Sub

    ''' <summary>The factor shown next to a register ("x 10 k").</summary>
    Public Function GetVisibleDisplayFactor() As String
      If MeasurementScaler = 1 Then Return "x 1 M"
      Return "x " & (10 ^ ScaleType).ToString(CultureInfo.InvariantCulture) & " k"
    End Function

    ''' <summary>One register unit in the base unit (Wh, W): 1000 * 10^ScaleType, or 10^6.</summary>
    Public Function UnitFactor() As Double
      If MeasurementScaler = 1 Then Return 1000000.0
      Return 1000.0 * 10 ^ ScaleType
    End Function

  End Class

  ''' <summary>
  ''' Stand-in for the WPF display of one register: holds its format key and offers the formats
  ''' whose integer part holds what the register counts at maximal power: one year for the
  ''' cumulated energy registers, one hour for delta and test registers, the maximal power itself
  ''' for the demand registers. Energy registers have 8 digits, demand registers 6 (the maximum
  ''' demand register 8).
  ''' </summary>
  Public Class DigitalDisplay

    Public Event ValidStateChanged As EventHandler
    Public Event ValueChanged As EventHandler

    Private m_Type As RegisterType = RegisterType.REG_TYPE_NORMAL_SINGLE
    Private m_Scaler As Scaler = New Scaler
    Private m_MaxPower As Double = 0
    Private m_FormatKey As String = String.Empty
    Private m_IsValid As Boolean = True

    Public Sub Init(ByVal aType As RegisterType, ByVal aScaler As Scaler, ByVal aMaxPower As Double, ByVal anIsModelB40 As Boolean)
      m_Type = aType
      m_Scaler = If(aScaler, New Scaler)
      m_MaxPower = aMaxPower
      UpdateValidState()
    End Sub

    Public ReadOnly Property IsValid As Boolean
      Get
        Return m_IsValid
      End Get
    End Property

    Public Function GetFormatKey() As String
      Return m_FormatKey
    End Function

    Public Sub UpdateFormatKey(ByVal aKey As String)
      If aKey Is Nothing Then aKey = String.Empty
      If aKey.Length > 2 Then aKey = aKey.Substring(0, 2)
      aKey = aKey.ToUpperInvariant()
      Dim lChanged As Boolean = aKey <> m_FormatKey
      m_FormatKey = aKey
      UpdateValidState()
      If lChanged Then RaiseEvent ValueChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>The formats the register can take (Key = format key, Value = pattern).</summary>
    Public Function GetValidFormatKeyList() As List(Of NORLANIA.dMAP110.KeyValueItem)
      Dim lList As New List(Of NORLANIA.dMAP110.KeyValueItem)
      For Each lFormat As RegisterFormatDefinition In Formats()
        If IsFormatValid(lFormat) Then lList.Add(New NORLANIA.dMAP110.KeyValueItem(lFormat.Key, lFormat.Pattern))
      Next
      Return lList
    End Function

    ''' <summary>Digits the register has in all.</summary>
    Public ReadOnly Property TotalDigits As Integer
      Get
        Select Case m_Type
          Case RegisterType.REG_TYPE_DEMAND_AVERAGE
            Return 6
          Case Else
            Return 8
        End Select
      End Get
    End Property

    ''' <summary>Integer digits needed for what the register counts at maximal power in its unit.</summary>
    Public Function RequiredIntegerDigits() As Integer
      Dim lHours As Double
      Select Case m_Type
        Case RegisterType.REG_TYPE_NORMAL_SINGLE, RegisterType.REG_TYPE_NORMAL_TOTAL
          lHours = 8760
        Case RegisterType.REG_TYPE_DEMAND_AVERAGE, RegisterType.REG_TYPE_DEMAND_MAXIMUM
          lHours = 1
        Case Else
          lHours = 1
      End Select
      Dim lUnits As Double = m_MaxPower * lHours / m_Scaler.UnitFactor()
      If lUnits < 1 Then Return 1
      Return CInt(Math.Floor(Math.Log10(lUnits))) + 1
    End Function

    Private Function Formats() As IEnumerable(Of RegisterFormatDefinition)
      Dim lFormats As New List(Of RegisterFormatDefinition)
      Dim lMaxDecimals As Integer = If(m_Type = RegisterType.REG_TYPE_TEST_SINGLE OrElse m_Type = RegisterType.REG_TYPE_TEST_DELTA, 7, 5)
      For lDecimals As Integer = 0 To Math.Min(lMaxDecimals, TotalDigits - 1)
        lFormats.Add(New RegisterFormatDefinition(lDecimals, TotalDigits - lDecimals))
      Next
      Return lFormats
    End Function

    Private Function IsFormatValid(ByVal aFormat As RegisterFormatDefinition) As Boolean
      If aFormat Is Nothing Then Return False
      If aFormat.Decimals + aFormat.IntegerDigits <> TotalDigits Then Return False
      Return aFormat.IntegerDigits >= RequiredIntegerDigits()
    End Function

    Private Sub UpdateValidState()
      Dim lFormat As RegisterFormatDefinition = RegisterFormatDefinition.FromKey(m_FormatKey)
      ' The maximum demand register shows the average demand's format with two more integer digits.
      Dim lValid As Boolean
      If m_Type = RegisterType.REG_TYPE_DEMAND_MAXIMUM Then
        lValid = lFormat IsNot Nothing AndAlso lFormat.IntegerDigits >= RequiredIntegerDigits()
      Else
        lValid = IsFormatValid(lFormat)
      End If
      If lValid <> m_IsValid Then
        m_IsValid = lValid
        RaiseEvent ValidStateChanged(Me, EventArgs.Empty)
      End If
    End Sub

  End Class

End Namespace
