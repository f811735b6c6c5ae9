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

    ''' <summary>The panel's headers, read as items: the first shows whether the panel's query runs or failed, and its error.</summary>
    Public ReadOnly Property Items() As IList
        Get
            Return Me.CPHeaders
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

    ''' <summary>The header's busy mark, set while its panel's query runs (ShowBusy).</summary>
    Public Property IsExecuting As Boolean
        Get
            Return Me.ShowBusy
        End Get
        Set(ByVal value As Boolean)
            Me.ShowBusy = value
        End Set
    End Property

    ''' <summary>The header's error mark, set when its panel's query failed (ShowError).</summary>
    Public Property HasError As Boolean
        Get
            Return Me.ShowError
        End Get
        Set(ByVal value As Boolean)
            Me.ShowError = value
        End Set
    End Property

    ''' <summary>The error of the panel's query, which the header's error click shows (Tag).</summary>
    Public Property ErrorData As Object
        Get
            Return Me.Tag
        End Get
        Set(ByVal value As Object)
            Me.Tag = value
        End Set
    End Property
End Class
