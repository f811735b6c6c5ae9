' Event data for a click on a segmentation node, carrying the node with a rectangle and a point.
' All three are set once in the constructor and exposed through read-only properties.
Option Explicit On
Option Strict On

Namespace BIAnalysis.Segmentation

    Public Class SuperNodeClickEventArgs
        Inherits EventArgs
        Private mvarSuperNode As SegmentationNode
        Private mvarBounds As Rectangle
        Private mvarPoint As Point

        ''' <summary>
        ''' Stores the arguments exactly as given, without checks, so a Nothing node reaches
        ''' handlers unchanged.
        ''' </summary>
        Sub New(ByVal MySuperNode As SegmentationNode, _
                ByVal MyBounds As Rectangle, _
                ByVal MyPoint As Point)
            mvarSuperNode = MySuperNode
            mvarPoint = MyPoint
            mvarBounds = MyBounds
        End Sub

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
        ''' Returns the point passed in as MyPoint.
        ''' </summary>
        Public ReadOnly Property SuperNodePoint() As Point
            Get
                Return mvarPoint
            End Get
        End Property
    End Class
End Namespace
