' Event data for a click on a segmentation level, carrying the level with a rectangle and a point.
' All three are set once in the constructor and exposed through read-only properties.
Option Strict On
Option Explicit On

Namespace BIAnalysis.Segmentation

    Public Class SuperLevelClickEventArgs
        Inherits EventArgs
        Private mvarSuperLevel As SegmentationLevel
        Private mvarBounds As Rectangle
        Private mvarPoint As Point

        ''' <summary>
        ''' Stores the arguments exactly as given, without checks, so a Nothing level reaches
        ''' handlers unchanged.
        ''' </summary>
        Sub New(ByVal MySuperLevel As SegmentationLevel, _
               ByVal MyBounds As Rectangle, _
               ByVal MyPoint As Point)
            mvarSuperLevel = MySuperLevel
            mvarPoint = MyPoint
            mvarBounds = MyBounds
        End Sub

        Public ReadOnly Property SuperLevel() As SegmentationLevel
            Get
                Return mvarSuperLevel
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
        Public ReadOnly Property SuperLevelPoint() As Point
            Get
                Return mvarPoint
            End Get
        End Property
    End Class
End Namespace
