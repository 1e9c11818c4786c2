Namespace NORLANIA.dMAP110.Common

  Partial Public Class CmdKeyValueDataSet

    Partial Public Class KeyValueListDataTable

      ''' <summary>The value of a key; empty when the key is missing or has no value.</summary>
      Public Function GetValue(ByVal aKey As String) As String
        Dim lRow As KeyValueListRow = Me.FindByKey(aKey)
        If lRow Is Nothing OrElse lRow.IsValueNull() Then Return String.Empty
        Return lRow.Value
      End Function

      ''' <summary>
      ''' The parameter text of a key (its display name, column Parameter where the business layer
      ''' sends one); the key itself when there is none.
      ''' </summary>
      Public Function GetParameter(ByVal aKey As String) As String
        Dim lRow As KeyValueListRow = Me.FindByKey(aKey)
        If lRow IsNot Nothing AndAlso Me.Columns.Contains("Parameter") AndAlso Not lRow.IsNull("Parameter") Then
          Return CStr(lRow("Parameter"))
        End If
        Return If(aKey, String.Empty)
      End Function

    End Class

  End Class

End Namespace
