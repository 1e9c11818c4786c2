Namespace NORLANIA.dMAP110.Client

    Partial Public Class Translation

        ''' <summary>The display name of a lookup object (see Translator.GetErrorLookupObjectName).</summary>
        Public Function GetErrorLookupObjectName(ByVal aName As String, ByVal aAttributeIndex As Integer, ByVal aIndex As Integer) As String
            Return Translator.GetErrorLookupObjectName(aName, aAttributeIndex, aIndex)
        End Function

    End Class

End Namespace
