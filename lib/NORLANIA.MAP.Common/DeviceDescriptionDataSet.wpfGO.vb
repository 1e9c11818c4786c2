Namespace NORLANIA.MAP.Common

    Partial Public Class DeviceDescriptionDataSet

        Partial Public Class AttributesRow

            ''' <summary>The name of the object the attribute belongs to ("DD.&lt;model ID&gt;"); Nothing without one.</summary>
            Public ReadOnly Property ObjectName As String
                Get
                    Dim lObject As ObjectsRow = ParentObject
                    Return If(lObject Is Nothing, Nothing, lObject.ObjectName)
                End Get
            End Property

        End Class

    End Class

End Namespace
