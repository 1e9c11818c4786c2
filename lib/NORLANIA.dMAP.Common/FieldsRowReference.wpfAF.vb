Option Strict On

Namespace NORLANIA.dMAP.Common

    ' Member added for the WPF feature commands (issue 11): their code accepts the edits of a
    ' referenced model row through ModelRow.
    Partial Public Class FieldsRowReference

        ''' <summary>The referenced model row (the field row of the device description).</summary>
        Public ReadOnly Property ModelRow As DataRow
            Get
                Return Row
            End Get
        End Property

    End Class

End Namespace
