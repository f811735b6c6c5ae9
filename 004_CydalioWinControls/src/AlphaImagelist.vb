''' <summary>
''' Adds icons to an image list with their alpha channel kept: each icon is drawn into a 32-bit
''' bitmap of the list's image size, which the list then holds.
''' </summary>
Public NotInheritable Class AlphaImagelist

    Private Sub New()
    End Sub

    Public Shared Sub AddFromImage(ByVal MyIcon As Icon, ByVal MyImageList As ImageList)
        ' Changing the colour depth empties the list, so it is set only while the list is empty.
        If MyImageList.Images.Count = 0 Then MyImageList.ColorDepth = ColorDepth.Depth32Bit
        Dim MyBitmap As New Bitmap(MyImageList.ImageSize.Width, MyImageList.ImageSize.Height, Imaging.PixelFormat.Format32bppArgb)
        Using MyGraphics As Graphics = Graphics.FromImage(MyBitmap)
            MyGraphics.DrawIcon(MyIcon, New Rectangle(Point.Empty, MyImageList.ImageSize))
        End Using
        MyImageList.Images.Add(MyBitmap)
    End Sub
End Class
