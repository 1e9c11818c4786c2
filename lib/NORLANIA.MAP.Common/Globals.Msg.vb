Option Strict On

Namespace NORLANIA.MAP.Common

    Partial Public Class Globals

        ''' <summary>Line breaks used inside message and log texts.</summary>
        Public NotInheritable Class Msg

            Private Sub New()
            End Sub

            Public Const CR As String = vbCr
            Public Const LF As String = vbLf
            Public Const CrLf As String = vbCrLf
        End Class
    End Class

End Namespace
