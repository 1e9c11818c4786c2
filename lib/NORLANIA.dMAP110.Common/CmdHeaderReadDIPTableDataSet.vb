Imports System.ComponentModel
Imports System.Globalization

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the voltage-dip table command. The business layer fills the Parameters rows
  ''' ValueBands and DurationBands (band names separated by ';': the rows and the columns of the
  ''' table) and TimeStamp, and one model mapping row per cell: LogicalID "DIP_&lt;row&gt;_&lt;column&gt;"
  ''' (one-based), Value = number of dips counted in that band.
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderReadDIPTableDataSet
    Inherits CmdDataSet

    Public Const PARAMETER_VALUEBANDS As String = "ValueBands"
    Public Const PARAMETER_DURATIONBANDS As String = "DurationBands"
    Public Const PARAMETER_TIMESTAMP As String = "TimeStamp"
    Public Const BAND_SEPARATOR As Char = ";"c

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>The logical ID of the cell of value band aRow and duration band aColumn (zero-based).</summary>
    Public Shared Function GetCellLogicalID(ByVal aRow As Integer, ByVal aColumn As Integer) As String
      Return String.Format(CultureInfo.InvariantCulture, "DIP_{0}_{1}", aRow + 1, aColumn + 1)
    End Function

    ''' <summary>The residual-voltage bands (rows of the table).</summary>
    Public ReadOnly Property ValueBands() As List(Of String)
      Get
        Return SplitBands(Me.GetParameterValue(PARAMETER_VALUEBANDS, ""))
      End Get
    End Property

    ''' <summary>The duration bands (columns of the table).</summary>
    Public ReadOnly Property DurationBands() As List(Of String)
      Get
        Return SplitBands(Me.GetParameterValue(PARAMETER_DURATIONBANDS, ""))
      End Get
    End Property

    ''' <summary>When the device captured the table, as the business layer wrote it.</summary>
    Public ReadOnly Property TimeStamp() As String
      Get
        Return Me.GetParameterValue(PARAMETER_TIMESTAMP, "")
      End Get
    End Property

    ''' <summary>The count of one cell (zero-based band indexes); "" when the device gave none.</summary>
    Public Function GetCount(ByVal aRow As Integer, ByVal aColumn As Integer) As String
      Dim lRow As ModelMappingRow = Me.ModelMapping.FindByLogicalID(GetCellLogicalID(aRow, aColumn))
      If lRow Is Nothing OrElse lRow.IsNull("Value") Then Return ""
      Return lRow.Value
    End Function

    Private Shared Function SplitBands(ByVal aText As String) As List(Of String)
      Dim lBands As New List(Of String)
      For Each lBand As String In aText.Split(BAND_SEPARATOR)
        If lBand.Trim().Length > 0 Then lBands.Add(lBand.Trim())
      Next
      Return lBands
    End Function

  End Class

End Namespace
