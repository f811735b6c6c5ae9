''' <summary>
''' Settings that the dialogs' designers set on a tab page (006's DialogPivotCalculatedMember),
''' kept as stored values: the tab control lays out and paints the header itself.
''' </summary>
Partial Public Class CPTabPage

    Public Property ButtonColor As Color
    Public Property HeaderRectangle As Rectangle
    Public Property Icon As Icon

End Class
