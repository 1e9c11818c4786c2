' Stand-in for NORLANIA.dMAP.ClientBase.WPF.dMAPEventAndStatusMapperManager, which explains status and event words in tooltips (WPF is not available under Mono; see README).
Imports System.Globalization

Namespace NORLANIA.dMAP.ClientBase.WPF

  ''' <summary>
  ''' Explains a status or event value: the numbers of the bits set in it.
  ''' </summary>
  Public Class dMAPEventAndStatusMapperManager

    ''' <summary>
    ''' aContent is the value as hex digits (the first aLength characters count; spaces are
    ''' ignored) or as a decimal number. The text lists the set bits, bit 0 being the lowest,
    ''' e.g. "0A" gives "Bits set: 1, 3"; a value that is no number gives an empty text.
    ''' </summary>
    Public Function GetAnalyserText(ByVal aContent As String, ByVal aLength As Integer, ByVal aLogicalName As String,
                                    ByVal aAttributeIndex As Integer, ByVal aDeviceInfo As Object, ByVal aOneBased As Boolean) As String
      If String.IsNullOrEmpty(aContent) Then Return String.Empty
      Dim lText As String = aContent.Substring(0, Math.Max(0, Math.Min(aLength, aContent.Length))).Replace(" ", String.Empty)
      Dim lValue As ULong
      If Not ULong.TryParse(lText, NumberStyles.AllowHexSpecifier, CultureInfo.InvariantCulture, lValue) AndAlso
         Not ULong.TryParse(lText, NumberStyles.Integer, CultureInfo.InvariantCulture, lValue) Then
        Return String.Empty
      End If
      Dim lBits As New List(Of String)
      For i As Integer = 0 To 63
        If (lValue And (1UL << i)) <> 0UL Then lBits.Add((If(aOneBased, i + 1, i)).ToString(CultureInfo.InvariantCulture))
      Next
      If lBits.Count = 0 Then Return String.Empty
      Return "Bits set: " & String.Join(", ", lBits)
    End Function

  End Class

End Namespace
