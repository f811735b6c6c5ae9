Namespace BIAnalysis.Segmentation
''' <summary>
'''     This class annotates the MouseEventArgs by incorporating
'''     the SuperNode on which the Mouse Event was raised
'''     by including the SuperNode and SuperNodePoint properties
''' </summary>
Partial Public Class SuperNodeMouseEventArgs
    Inherits System.Windows.Forms.MouseEventArgs

    Private mvarSuperNode As SegmentationNode
    Private mvarBounds As Rectangle
    Private mvarPoint As Point

    Public Sub New(ByVal e As System.Windows.Forms.MouseEventArgs, ByVal node As SegmentationNode, ByVal nodeBounds As Rectangle, ByVal nodePoint As Point)
        MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        mvarSuperNode = node
        mvarBounds = nodeBounds
        mvarPoint = nodePoint
    End Sub

#Region " Properties "

    ''' <summary>
    ''' Read-only, so handlers cannot change the node the event was raised on.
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
    ''' MouseEventArgs X and Y are relative to the raising control, and SuperNodePoint is a separate
    ''' value for the supernode.
    ''' </summary>
    Public ReadOnly Property SuperNodePoint() As Point
        Get
            Return mvarPoint
        End Get
    End Property

#End Region

End Class
End Namespace
