Namespace NORLANIA.dMAP110.Common

  ' Members of the typed CmdDataSet that the WPF commands G-O use (added by helper wpfGO).
  Partial Public Class CmdDataSet

    Partial Public Class ModelMappingRow

      ''' <summary>
      ''' The display mask of the mapped register (IEC register resolution), from the column
      ''' "Mask" where the business layer sends one; Nothing otherwise.
      ''' </summary>
      Public ReadOnly Property Mask() As String
        Get
          If Not Me.Table.Columns.Contains("Mask") OrElse Me.IsNull("Mask") Then Return Nothing
          Return CStr(Me("Mask"))
        End Get
      End Property

    End Class

  End Class

End Namespace
