Namespace NORLANIA.dMAP110.Common

  ' Members of the typed CmdDataSet that the WPF commands use (added by helper wpf2).
  Partial Public Class CmdDataSet

    Partial Public Class ModelMappingRow

      ''' <summary>
      ''' Clears the mapped value (the column becomes DBNull).
      ''' </summary>
      Public Sub SetValueNull()
        Me.SetColumnValue("Value", Nothing)
      End Sub

    End Class

  End Class

End Namespace
