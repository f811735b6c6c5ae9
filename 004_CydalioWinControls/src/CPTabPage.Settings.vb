''' <summary>
''' Settings that the dialogs' designers set on a tab page (006's DialogPivotCalculatedMember,
''' FormNamedSet, FormCalculatedSet, DialogDesignHierarchy; 011 DistributionExplorer),
''' kept as stored values: the tab control lays out and paints the header itself.
''' </summary>
Partial Public Class CPTabPage

    Public Property ButtonColor As Color
    Public Property HeaderRectangle As Rectangle
    Public Property Icon As Icon
    Public Property HeaderImage As Image
    Public Property LargeImage As Image
    Public Property SuperToolTip As Object
    Public Property BackColorBegin As Color
    Public Property BackColorEnd As Color
    Public Property CaptionColor As Color
    Public Property CloseImage As Image
    Public Property SmartBorder3D As Object
    Public Property ActiveBackColor As Color
    Public Property SmallImage As Image

End Class
