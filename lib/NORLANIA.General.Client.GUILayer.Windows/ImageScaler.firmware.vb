Namespace NORLANIA.General.Client.GUILayer.Windows

    Partial Public Class ImageScaler

        ''' <summary>
        ''' Scales the button's image to aWidth x aHeight (-1: the image's own size) times the
        ''' scaler; a button without image stays as it is.
        ''' </summary>
        Public Sub ScaleButtonImage(ByVal aButton As ButtonBase, ByVal aWidth As Integer, ByVal aHeight As Integer)
            If aButton Is Nothing OrElse aButton.Image Is Nothing Then Return
            aButton.Image = ScaleImage(aButton.Image, aWidth, aHeight)
        End Sub

    End Class

End Namespace
