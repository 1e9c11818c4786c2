Imports System.Drawing
Imports System.Windows.Forms

Namespace NORLANIA.MAP.Common

    ''' <summary>Display helpers for the program's data paths.</summary>
    Public NotInheritable Class MAPAppDataPath

        Private Sub New()
        End Sub

        ''' <summary>
        ''' The path shortened with an ellipsis in its middle so that it fits aWidth pixels in
        ''' aFont; unchanged when it fits or when there is no width.
        ''' </summary>
        Public Shared Function GetCompactedString(ByVal aPath As String, ByVal aFont As Font, ByVal aWidth As Integer) As String
            If String.IsNullOrEmpty(aPath) OrElse aFont Is Nothing OrElse aWidth <= 0 Then Return If(aPath, String.Empty)
            Dim lText As String = String.Copy(aPath)
            TextRenderer.MeasureText(lText, aFont, New Size(aWidth, 0), TextFormatFlags.PathEllipsis Or TextFormatFlags.ModifyString)
            Dim lEnd As Integer = lText.IndexOf(ChrW(0))
            If lEnd >= 0 Then lText = lText.Substring(0, lEnd)
            Return lText
        End Function

    End Class

End Namespace
