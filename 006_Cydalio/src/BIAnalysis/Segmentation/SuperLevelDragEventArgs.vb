#Region "Super level Drag event args"

Namespace BIAnalysis.Segmentation
    ''' <summary>
    ''' Custom event args for super level grid dragging
    ''' </summary>
    ''' <remarks>Adds the <see cref="SuperLevel"></see> to dragevent args of super level datagrid</remarks>
    Public Class SuperLevelDragEventArgs
        Inherits DragEventArgs

        ''' <summary>
        ''' Gets the super level being dragged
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
        ''' Gets rectangular-bounds for dragging in the super level datagrid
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
        ''' Gets point in the super level datagrid to be dragged
        ''' </summary>
        ''' <value>System.Drawing.Point</value>
        ''' <returns>System.Drawing.Point</returns>
        Public ReadOnly Property SuperNodePoint() As Point
            Get
                Return mvarPoint
            End Get
        End Property
        Private mvarPoint As Point

        ''' <summary>
        ''' Only code in this assembly can build these args. src must not be Nothing, because its
        ''' members are read before the level, bounds and point are stored.
        ''' </summary>
        Friend Sub New(ByVal src As DragEventArgs, ByVal level As SegmentationLevel, ByVal bounds As Rectangle, ByVal pt As Point)
            ' Data, key state, cursor position and both effects are copied from src. An Effect a
            ' handler sets later changes this instance, not src.
            MyBase.New(src.Data, src.KeyState, src.X, src.Y, src.AllowedEffect, src.Effect)
            mvarSuperLevel = level
            mvarBounds = bounds
            mvarPoint = pt
        End Sub
    End Class
End Namespace
#End Region
