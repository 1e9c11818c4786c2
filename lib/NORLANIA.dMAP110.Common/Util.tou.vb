Option Strict On

Namespace NORLANIA.dMAP110.Common

    Partial Public NotInheritable Class Util

        ''' <summary>Pads aValue on the left with "0" up to aLength characters ("A" with 2 gives "0A"); longer values stay as they are.</summary>
        Public Shared Function addZero(ByVal aLength As Integer, ByVal aValue As String) As String
            Return If(aValue, String.Empty).PadLeft(aLength, "0"c)
        End Function

    End Class

End Namespace
