' Stand-in for NORLANIA.dMAP.ClientBase.WPF.dMAPEventAndStatusMapperManager, which explains status and event words in tooltips (WPF is not available under Mono; see README): the variant with a dependent column.
Namespace NORLANIA.dMAP.ClientBase.WPF

  Partial Public Class dMAPEventAndStatusMapperManager

    ''' <summary>
    ''' Explains aContent whose meaning depends on the value of another column (aDependentContent,
    ''' e.g. the event group of an event code): the bits set in aContent as the other overload
    ''' gives them, followed by the dependent value they were read against. Empty when aContent
    ''' gives no text.
    ''' </summary>
    Public Function GetAnalyserText(ByVal aContent As String, ByVal aDependentContent As String, ByVal aLength As Integer,
                                    ByVal aLogicalName As String, ByVal aAttributeIndex As Integer,
                                    ByVal aDeviceInfo As Object, ByVal aOneBased As Boolean) As String
      Dim lText As String = GetAnalyserText(aContent, aLength, aLogicalName, aAttributeIndex, aDeviceInfo, aOneBased)
      If String.IsNullOrEmpty(lText) OrElse String.IsNullOrEmpty(aDependentContent) Then Return lText
      Return String.Format("{0} ({1})", lText, aDependentContent.Trim())
    End Function

  End Class

End Namespace
