Imports System.Text

Namespace NORLANIA.MAP.Common

    ' The error report of a device description (added by helper profiles2 for the profile-buffer
    ' read, which shows it to development users when the read left row errors).
    Partial Public Class DeviceDescriptionDataSet

        ''' <summary>One line per row that carries an error: table, row name and error text.</summary>
        Public Function GetErrorReport() As String
            Dim lReport As New StringBuilder()
            For Each lTable As DataTable In Me.Tables
                For Each lRow As DataRow In lTable.GetErrors()
                    Dim lName As String = String.Empty
                    For Each lColumn As String In {"FieldName", "AttributeName", "ObjectName", "DDName"}
                        If lTable.Columns.Contains(lColumn) AndAlso Not lRow.IsNull(lColumn) Then
                            lName = CStr(lRow(lColumn))
                            Exit For
                        End If
                    Next
                    lReport.AppendLine(String.Format("{0} '{1}': {2}", lTable.TableName, lName, lRow.RowError))
                Next
            Next
            Return lReport.ToString()
        End Function

    End Class

End Namespace
