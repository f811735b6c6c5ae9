Namespace BIAnalysis.Segmentation
''' <summary>
'''     This class references the supernode on which the drag event is 
'''     taking place. This supernode is represented by the mouse pointer bounds.
''' </summary>
Partial Public Class SuperNodeDragEventArgs
    Inherits System.Windows.Forms.DragEventArgs

    Private mvarSuperNode As SegmentationNode
    Private mvarBounds As Rectangle
    Private mvarPoint As Point

    Public Sub New(ByVal e As System.Windows.Forms.DragEventArgs, ByVal node As SegmentationNode, ByVal nodeBounds As Rectangle, ByVal nodePoint As Point)
        MyBase.New(e.Data, e.KeyState, e.X, e.Y, e.AllowedEffect, e.Effect)
        mvarSuperNode = node
        mvarBounds = nodeBounds
        mvarPoint = nodePoint
    End Sub

#Region " Properties "

    ''' <summary>
    ''' No setters are exposed, so handlers can read the target node but cannot change it.
    ''' </summary>
    Public ReadOnly Property SuperNode() As SegmentationNode
        Get
            Return mvarSuperNode
        End Get
    End Property

    Public ReadOnly Property Bounds() As Rectangle
        Get
            Return mvarBounds
        End Get
    End Property

    ''' <summary>
    ''' DragEventArgs X and Y are screen coordinates, and this point is held separately for the
    ''' supernode.
    ''' </summary>
    Public ReadOnly Property SuperNodePoint() As Point
        Get
            Return mvarPoint
        End Get
    End Property

#End Region

End Class
End Namespace
