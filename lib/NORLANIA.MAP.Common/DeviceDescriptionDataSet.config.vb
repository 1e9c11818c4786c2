Option Strict On

Namespace NORLANIA.MAP.Common

    Partial Public Class DeviceDescriptionDataSet

        ''' <summary>
        ''' An attribute row under its older, singular name: callers declare a variable of this type
        ''' and assign an <see cref="AttributesRow"/> to it.
        ''' </summary>
        Public NotInheritable Class AttributeRow

            Private ReadOnly m_Row As AttributesRow

            Private Sub New(ByVal aRow As AttributesRow)
                m_Row = aRow
            End Sub

            ''' <summary>The attribute row this name stands for.</summary>
            Public ReadOnly Property Row As AttributesRow
                Get
                    Return m_Row
                End Get
            End Property

            Public Shared Widening Operator CType(ByVal aRow As AttributesRow) As AttributeRow
                If aRow Is Nothing Then Return Nothing
                Return New AttributeRow(aRow)
            End Operator

        End Class

    End Class

End Namespace
