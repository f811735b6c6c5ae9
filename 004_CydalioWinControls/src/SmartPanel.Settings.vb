''' <summary>
''' Settings that 006's DialogIsolateMembersMore and DialogDesignHierarchy designers set on its smart panels, viewers, grouper
''' and panel headers, kept as stored values: the panels lay out and paint with their own shares,
''' offsets and header types (PanelPercent, ControlXOffset, SuperHeaderType).
''' </summary>
Partial Public Class SmartPanel
    Public Property HeaderHeight As Integer
    Public Property Resizable As Boolean
    Public Property Scrollable As Boolean
    Public Property CornerRadius As Integer
    Public Property DrawGradient As Boolean
    Public Property EdgeColor As Color
    Public Property Indent As Integer
    Public Property PanelCaption As String
    Public Property ShowCaption As Boolean
    Public Property SmartBorder3D As Object
End Class

Partial Public Class SmartPanelViewer
    Public Property HeaderHeight As Integer
    Public Property Resizable As Boolean
End Class

Partial Public Class SmartPanelGrouper
    Public Property ShowSplitter As Boolean
End Class

Partial Public Class CPHeader
    Public Property Description As String
    Public Property ShowText As Boolean = True
    Public Property Spacing As Integer
    Public Property StretchImage As Boolean
    Public Property Sunken As Boolean
    Public Property GlyphImage As Image
    Public Property HeaderBackImage As Image
    Public Property HeaderBorder As Boolean
    Public Property HeaderCornerRadius As Integer
    Public Property HeaderCustomDraw As Boolean
    Public Property HeaderDashedBorder As Boolean
    Public Property SmartBorder3D As Object

    Public Sub New()
        MyBase.New()
    End Sub

    ''' <summary>A header its designer adds to the form's component container, which disposes it.</summary>
    Public Sub New(ByVal Container As System.ComponentModel.IContainer)
        MyBase.New(Container)
    End Sub
End Class
