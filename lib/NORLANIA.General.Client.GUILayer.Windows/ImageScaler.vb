Namespace NORLANIA.General.Client.GUILayer.Windows

    ''' <summary>
    ''' Scales images of tool strips, menus and image lists to the screen resolution of a control
    ''' (Scaler = dots per inch / 96; 1 on a standard screen).
    ''' </summary>
    Public Class ImageScaler

        Private ReadOnly m_Scaler As Single

        Private Sub New(ByVal aScaler As Single)
            m_Scaler = If(aScaler > 0, aScaler, 1.0F)
        End Sub

        ''' <summary>
        ''' Scaler for the screen the control is shown on.
        ''' </summary>
        Public Shared Function Instance(ByVal aControl As Control) As ImageScaler
            Dim dpi As Single = 96.0F
            Try
                Using g As Graphics = If(aControl IsNot Nothing, aControl.CreateGraphics(), Graphics.FromHwnd(IntPtr.Zero))
                    dpi = g.DpiX
                End Using
            Catch ex As Exception
                dpi = 96.0F
            End Try
            Return New ImageScaler(dpi / 96.0F)
        End Function

        Public ReadOnly Property Scaler As Single
            Get
                Return m_Scaler
            End Get
        End Property

        Private Function TargetSize(ByVal aSize As Size, ByVal aWidth As Integer, ByVal aHeight As Integer) As Size
            Dim w As Integer = If(aWidth > 0, aWidth, aSize.Width)
            Dim h As Integer = If(aHeight > 0, aHeight, aSize.Height)
            Return New Size(CInt(Math.Round(w * m_Scaler)), CInt(Math.Round(h * m_Scaler)))
        End Function

        ''' <summary>
        ''' Image scaled to aWidth x aHeight (-1: the image's own size) times the scaler, times
        ''' (1 + aAdditionalFactor).
        ''' </summary>
        Public Function ScaleImage(ByVal aImage As Image, ByVal aWidth As Integer, ByVal aHeight As Integer, Optional ByVal aAdditionalFactor As Single = 0) As Image
            If aImage Is Nothing Then Return Nothing
            Dim size As Size = TargetSize(aImage.Size, aWidth, aHeight)
            size = New Size(CInt(Math.Round(size.Width * (1 + aAdditionalFactor))), CInt(Math.Round(size.Height * (1 + aAdditionalFactor))))
            If size.Width <= 0 OrElse size.Height <= 0 OrElse size = aImage.Size Then Return aImage
            Dim result As New Bitmap(size.Width, size.Height)
            Using g As Graphics = Graphics.FromImage(result)
                g.InterpolationMode = Drawing2D.InterpolationMode.HighQualityBicubic
                g.DrawImage(aImage, New Rectangle(Point.Empty, size))
            End Using
            Return result
        End Function

        ''' <summary>
        ''' Replaces the icon by one of aSize x aSize pixels times the scaler (a property passed
        ''' ByRef, such as ErrorProvider.Icon, gets the new icon back).
        ''' </summary>
        Public Sub ScaleIcon(ByRef rIcon As Icon, ByVal aSize As Integer)
            If rIcon Is Nothing Then Return
            Dim size As Size = TargetSize(rIcon.Size, aSize, aSize)
            If size = rIcon.Size Then Return
            rIcon = New Icon(rIcon, size)
        End Sub

        Public Sub ScaleToolStripImages(ByVal aToolStrip As ToolStrip, ByVal aWidth As Integer, ByVal aHeight As Integer)
            If aToolStrip Is Nothing OrElse m_Scaler <= 1 Then Return
            aToolStrip.ImageScalingSize = TargetSize(aToolStrip.ImageScalingSize, aWidth, aHeight)
            For Each item As ToolStripItem In aToolStrip.Items
                ScaleItem(item, aWidth, aHeight)
            Next
        End Sub

        Public Sub ScaleContextMenuStrip(ByVal aMenu As ContextMenuStrip)
            If aMenu Is Nothing OrElse m_Scaler <= 1 Then Return
            aMenu.ImageScalingSize = TargetSize(aMenu.ImageScalingSize, -1, -1)
            For Each item As ToolStripItem In aMenu.Items
                ScaleItem(item, -1, -1)
            Next
        End Sub

        Private Sub ScaleItem(ByVal aItem As ToolStripItem, ByVal aWidth As Integer, ByVal aHeight As Integer)
            If aItem.Image IsNot Nothing Then
                aItem.Image = ScaleImage(aItem.Image, aWidth, aHeight)
            End If
            Dim dropDown As ToolStripDropDownItem = TryCast(aItem, ToolStripDropDownItem)
            If dropDown IsNot Nothing Then
                For Each child As ToolStripItem In dropDown.DropDownItems
                    ScaleItem(child, aWidth, aHeight)
                Next
            End If
        End Sub

        ''' <summary>
        ''' Scales every image of the list (keys are kept).
        ''' </summary>
        Public Sub ScaleImageList(ByVal aImageList As ImageList, ByVal aWidth As Integer, ByVal aHeight As Integer)
            If aImageList Is Nothing OrElse m_Scaler <= 1 Then Return
            Dim keys As New List(Of String)
            Dim images As New List(Of Image)
            For i As Integer = 0 To aImageList.Images.Count - 1
                keys.Add(aImageList.Images.Keys(i))
                images.Add(aImageList.Images(i))
            Next
            aImageList.ImageSize = TargetSize(aImageList.ImageSize, aWidth, aHeight)
            aImageList.Images.Clear()
            For i As Integer = 0 To images.Count - 1
                aImageList.Images.Add(keys(i), images(i))
            Next
        End Sub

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
