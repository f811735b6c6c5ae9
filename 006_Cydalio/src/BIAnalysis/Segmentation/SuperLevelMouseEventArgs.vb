Namespace BIAnalysis.Segmentation
    ''' <summary>
    ''' Custom event args for super level mouse clicks
    ''' </summary>
    ''' <remarks>Adds the <see cref="SuperLevel"></see> to MouseEventArgs of super level grid</remarks>
    Public Class SuperLevelMouseEventArgs
        Inherits MouseEventArgs
        ''' <summary>
        ''' Gets the super level iself
        ''' </summary>
        ''' <value>SegmentationLevel</value>
        ''' <returns>SegmentationLevel</returns>
        Public ReadOnly Property SuperLevel() As SegmentationLevel
            Get
                Return mvarSuperLevel
            End Get
        End Property
        Private mvarSuperLevel As SegmentationLevel
        ''' <summary>
        ''' Gets rectangular bounds of super level datagrid row
        ''' </summary>
        ''' <value>System.Drawing.Rectangle</value>
        ''' <returns>System.Drawing.Rectangle</returns>
        Public ReadOnly Property Bounds() As Rectangle
            Get
                Return mvarBounds
            End Get
        End Property
        Private mvarBounds As Rectangle
        ''' <summary>
        ''' Gets the point corresponding to the super level
        ''' </summary>
        ''' <value>System.Drawing.Point</value>
        ''' <returns>System.Drawing.Point</returns>
        Public ReadOnly Property SuperLevelPoint() As Point
            Get
                Return mvarPoint
            End Get
        End Property
        Private mvarPoint As Point

        ''' <summary>
        ''' Only code in this assembly can build these args. src must not be Nothing, because its
        ''' members are read before anything is stored.
        ''' </summary>
        Friend Sub New(ByVal src As MouseEventArgs, ByVal superLevel As SegmentationLevel, ByVal bounds As Rectangle, ByVal pt As Point)
            ' Button, click count, cursor position and wheel delta come from src. The super level,
            ' bounds and point have no setters, so they stay fixed after construction.
            MyBase.New(src.Button, src.Clicks, src.X, src.Y, src.Delta)
            mvarSuperLevel = superLevel
            mvarBounds = bounds
            mvarPoint = pt
        End Sub

    End Class
End Namespace
