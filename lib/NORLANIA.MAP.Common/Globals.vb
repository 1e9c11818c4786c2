Option Strict On

Namespace NORLANIA.MAP.Common

    ''' <summary>Text constants shared by the program (line breaks and separators).</summary>
    Public NotInheritable Class Globals

        Private Sub New()
        End Sub

        Public Const CR As String = vbCr
        Public Const LF As String = vbLf
        Public Const CrLf As String = vbCrLf
        Public Const TAB As String = vbTab
        Public Const CrChr As Char = ChrW(13)
        Public Const LfChr As Char = ChrW(10)
        Public Const TabChr As Char = ChrW(9)

        ''' <summary>Device families as the model ID prefixes name them.</summary>
        Public NotInheritable Class Devices

            Private Sub New()
            End Sub

            Public Const CommunicationUnitFirmwarePrefix As String = "D"
            Public Const VaderModelPrefix As String = "E355"
            Public Const PicassoModelPrefix As String = "E"
        End Class
    End Class

End Namespace
