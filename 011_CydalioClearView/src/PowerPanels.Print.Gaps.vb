' Plain versions of what the Page Layout tab's builder (PreparePageLayoutMenus, PowerPanels.66.vb) reads and no file
' holds: the icons of its alignment, font style and colour buttons (the icons the comment editors load by name), the
' margin a box shows and the progress text it ends with; and the picture the print paths take of a control.
Partial Public Class PowerPanels

    Private Shared Function ManifestIcon(ByVal MyName As String) As Icon
        Return New Icon(GetType(PowerPanels).Assembly.GetManifestResourceStream(MyName))
    End Function

    Private ReadOnly Property AlignNearIcon As Icon
        Get
            Return ManifestIcon("PowerPanels.Left.ico")
        End Get
    End Property

    Private ReadOnly Property AlignCenterIcon As Icon
        Get
            Return ManifestIcon("PowerPanels.Centre.ico")
        End Get
    End Property

    Private ReadOnly Property AlignFarIcon As Icon
        Get
            Return ManifestIcon("PowerPanels.Right.ico")
        End Get
    End Property

    Private ReadOnly Property BoldIcon As Icon
        Get
            Return ManifestIcon("PowerPanels.Bold.ico")
        End Get
    End Property

    Private ReadOnly Property ItalicIcon As Icon
        Get
            Return ManifestIcon("PowerPanels.Italic.ico")
        End Get
    End Property

    Private ReadOnly Property UnderlineIcon As Icon
        Get
            Return ManifestIcon("PowerPanels.Underline.ico")
        End Get
    End Property

    Private ReadOnly Property FontColorIcon As Icon
        Get
            Return ManifestIcon("PowerPanels.Color.ico")
        End Get
    End Property

    ''' <summary>
    ''' A page margin (hundredths of an inch) as its box shows it, in millimetres: the unit GetCVPageSettings and Page
    ''' Setup read the boxes in.
    ''' </summary>
    Private Function ConvertMargin(ByVal MyMargin As Integer) As Decimal
        Return FromPrinterUnits(MyMargin)
    End Function

    ''' <summary>
    ''' Draws a control into a picture with its visible children, each at its place: Mono's Control.DrawToBitmap paints
    ''' the control alone.
    ''' </summary>
    Private Shared Sub DrawControlToBitmap(ByVal MyControl As Control, ByVal MyBitmap As Bitmap, ByVal MyBounds As Rectangle)
        MyControl.DrawToBitmap(MyBitmap, MyBounds)
        Using MyGraphics As Graphics = Graphics.FromImage(MyBitmap)
            For i As Integer = MyControl.Controls.Count - 1 To 0 Step -1
                Dim MyChild As Control = MyControl.Controls(i)
                If Not MyChild.Visible OrElse MyChild.Width <= 0 OrElse MyChild.Height <= 0 Then Continue For
                Using MyChildBitmap As New Bitmap(MyChild.Width, MyChild.Height)
                    DrawControlToBitmap(MyChild, MyChildBitmap, New Rectangle(0, 0, MyChild.Width, MyChild.Height))
                    MyGraphics.DrawImage(MyChildBitmap, MyBounds.X + MyChild.Left, MyBounds.Y + MyChild.Top, MyChild.Width, MyChild.Height)
                End Using
            Next
        End Using
    End Sub

End Class

Namespace My.Resources

    ''' <summary>The progress messages the window shows (Resources.resx).</summary>
    Friend Class Messages

        Friend Shared ReadOnly Property Finalising As String
            Get
                Return Resources.ResourceManager.GetString("Finalising", Resources.Culture)
            End Get
        End Property

    End Class

End Namespace
