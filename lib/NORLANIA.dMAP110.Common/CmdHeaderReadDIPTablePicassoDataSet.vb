Imports System.ComponentModel

Namespace NORLANIA.dMAP110.Common

  ''' <summary>
  ''' Header of the Picasso voltage-dip table command: the bands and cells of the voltage-dip
  ''' table header; the cell counts come from the device description fields the model mapping
  ''' names (DIP_&lt;row&gt;_&lt;column&gt; → field, see CmdDataSet.InitializeModelFields).
  ''' </summary>
  <Serializable(), DesignerCategory("code")>
  Public Class CmdHeaderReadDIPTablePicassoDataSet
    Inherits CmdHeaderReadDIPTableDataSet

    Public Sub New()
      MyBase.New()
    End Sub

    ''' <summary>
    ''' The counts, one array per value band with one entry per duration band; a cell the
    ''' device gave no count for is "0".
    ''' </summary>
    Public ReadOnly Property SeriesData() As String()()
      Get
        Dim lValueBands As Integer = ValueBands.Count
        Dim lDurationBands As Integer = DurationBands.Count
        Dim lData(lValueBands - 1)() As String
        For i As Integer = 0 To lValueBands - 1
          lData(i) = New String(lDurationBands - 1) {}
          For k As Integer = 0 To lDurationBands - 1
            Dim lCount As String = GetCount(i, k)
            lData(i)(k) = If(lCount.Length = 0, "0", lCount)
          Next
        Next
        Return lData
      End Get
    End Property

  End Class

End Namespace
