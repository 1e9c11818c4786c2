Imports System.ComponentModel
Imports System.Globalization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the voltage/current harmonics read: Parameters row TimeStamp and one model
  ''' mapping row per phase and harmonic, LogicalID "L&lt;phase&gt;.&lt;order&gt;" (the order is the
  ''' OBIS value group E), Value = the harmonic's value.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderReadVoltageCurrentHarmonicsDataSet
    Inherits CmdDataSet

    Public Const PARAMETER_TIMESTAMP As String = "TimeStamp"

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>When the device captured the values, as the business layer wrote it.</summary>
    Public ReadOnly Property TimeStamp() As String
      Get
        Return Me.GetParameterValue(PARAMETER_TIMESTAMP, "")
      End Get
    End Property

    ''' <summary>The harmonic orders (group E) present in the mapping, ascending.</summary>
    Public ReadOnly Property GroupEValues() As List(Of Int32)
      Get
        Return Cells().Select(Function(c) c.Item2).Distinct().OrderBy(Function(e) e).ToList()
      End Get
    End Property

    ''' <summary>
    ''' One list per phase (ascending), one value per order of GroupEValues; a harmonic the
    ''' device gave no value for is 0.
    ''' </summary>
    Public ReadOnly Property SeriesData() As List(Of List(Of Int32))
      Get
        Dim lCells As List(Of Tuple(Of Int32, Int32, Int32)) = Cells()
        Dim lOrders As List(Of Int32) = GroupEValues
        Dim lSeries As New List(Of List(Of Int32))
        For Each lPhase As Int32 In lCells.Select(Function(c) c.Item1).Distinct().OrderBy(Function(p) p)
          lSeries.Add(lOrders.Select(Function(e) lCells.Where(Function(c) c.Item1 = lPhase AndAlso c.Item2 = e).Select(Function(c) c.Item3).FirstOrDefault()).ToList())
        Next
        Return lSeries
      End Get
    End Property

    ''' <summary>(phase, order, value) of each mapping row named L&lt;phase&gt;.&lt;order&gt;.</summary>
    Private Function Cells() As List(Of Tuple(Of Int32, Int32, Int32))
      Dim lCells As New List(Of Tuple(Of Int32, Int32, Int32))
      For Each lRow As ModelMappingRow In Me.ModelMapping
        Dim lParts As String() = lRow.LogicalID.Split("."c)
        Dim lPhase, lOrder As Int32
        If lParts.Length <> 2 OrElse Not lParts(0).StartsWith("L", StringComparison.Ordinal) OrElse
           Not Int32.TryParse(lParts(0).Substring(1), NumberStyles.None, CultureInfo.InvariantCulture, lPhase) OrElse
           Not Int32.TryParse(lParts(1), NumberStyles.None, CultureInfo.InvariantCulture, lOrder) Then Continue For
        Dim lValue As Double
        If lRow.IsNull("Value") OrElse Not Double.TryParse(lRow.Value, NumberStyles.Float, CultureInfo.InvariantCulture, lValue) Then lValue = 0
        lCells.Add(Tuple.Create(lPhase, lOrder, CInt(Math.Round(lValue))))
      Next
      Return lCells
    End Function

  End Class

End Namespace
