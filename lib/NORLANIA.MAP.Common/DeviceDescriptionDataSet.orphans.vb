Namespace NORLANIA.MAP.Common

    Partial Public Class DeviceDescriptionDataSet

        Partial Public Class FieldsRow

            ''' <summary>The name a grid shows for the field: its name, "" when it has none.</summary>
            Public ReadOnly Property FieldLocalName As String
                Get
                    Return If(IsFieldNameNull(), String.Empty, FieldName)
                End Get
            End Property

            ''' <summary>The text of the first error of the field or its child fields ("" if none).</summary>
            Public ReadOnly Property FirstError As String
                Get
                    Return AttributesDataTable.GetFirstError(Me)
                End Get
            End Property

        End Class

    End Class

End Namespace
