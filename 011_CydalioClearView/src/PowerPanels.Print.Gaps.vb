' Plain versions of what the Page Layout tab's builder (PreparePageLayoutMenus, PowerPanels.66.vb) reads and no file
' holds: the icons of its alignment, font style and colour buttons (the icons the comment editors load by name), the
' margin a box shows and the progress text it ends with.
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
