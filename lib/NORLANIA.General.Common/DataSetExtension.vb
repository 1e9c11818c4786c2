Imports System.Runtime.CompilerServices

Namespace NORLANIA.General.Common

  ''' <summary>Helpers for the rows of data sets.</summary>
  Public Module DataSetExtension

    ''' <summary>Adds a line to the row's error text (the first line when it has none yet).</summary>
    <Extension()>
    Public Sub AddRowError(ByVal aRow As DataRow, ByVal aError As String)
      If aRow Is Nothing OrElse String.IsNullOrEmpty(aError) Then Return
      If String.IsNullOrEmpty(aRow.RowError) Then
        aRow.RowError = aError
      ElseIf Not aRow.RowError.Split({vbCrLf}, StringSplitOptions.None).Contains(aError) Then
        aRow.RowError = aRow.RowError & vbCrLf & aError
      End If
    End Sub

  End Module

End Namespace
