Option Strict On

Namespace NORLANIA.dMAP110.Common

    Partial Public Class MessageCenter

        ''' <summary>The length of the longest of the given messages (to align a summary in columns).</summary>
        Public Shared Function GetMaxStringLength(ByVal ParamArray aMessageIds As String()) As Integer
            Dim lMax As Integer = 0
            For Each lId As String In aMessageIds
                lMax = Math.Max(lMax, GetMessage(lId).Length)
            Next
            Return lMax
        End Function

    End Class

End Namespace
