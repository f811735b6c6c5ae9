''' <summary>
''' Settings that 011's editors and dialogs (DialogDesignRankAnalysis, PowerSegmentation,
''' DialogLinkedParameters, PowerMDXEditor, PowerSQLEditor, PowerDAXEditor) set on their smart panels, viewers, grouper
''' and panel headers and that these hold under no other name, kept as stored values: the panels lay
''' out and paint with their own shares, offsets, borders and header types.
''' </summary>
Partial Public Class SmartPanel
    Public Property Index As Integer
    Public Property NoDataText As String
    Public Property ShowSplitter As Boolean
    Public Property FocusBorderColor As Color
    Public Property ShowShadow As Boolean
    Public Property GradientAngle As Integer
    Public Property Style As Cydalio.Common.Constants.VisualStyle
    Public Property HeaderFont As Font
    Public Property Source As Object
    Public Property Dockable As Boolean
    Public Property ImageIndex As Integer

    ''' <summary>The panel's content controls, read as objects (the first is the query the panel shows).</summary>
    Public ReadOnly Property Items() As IList
        Get
            Return Me.Controls
        End Get
    End Property
End Class

Partial Public Class SmartPanelViewer
    Public Property Index As Integer
    Public Property ShowSplitter As Boolean
    Public Property FocusBorderColor As Color
    Public Property Indent As Integer
    Public Property SmallImage As Image
    Public Property Dockable As Boolean
    Public Property ImageIndex As Integer
    Public Property PanelResizeImage As Image
End Class

Partial Public Class SmartPanelGrouper
    Public Property FocusBorderColor As Color
End Class

Partial Public Class CPHeader
    Public Property IsCollapsible As Boolean
    Public Property Expanded As Boolean
    Public Property Level As Integer
    Public Property ShowCloseButton As Boolean
    Public Property ShowMenuButton As Boolean
    Public Property SuperToolTip As Object
    Public Property ImageVisible As Boolean
    Public Property GlyphHover As Image
    Public Property Gradient As Boolean
    Public Property GradientAngle As Integer
    Public Property IsActive As Boolean
End Class
