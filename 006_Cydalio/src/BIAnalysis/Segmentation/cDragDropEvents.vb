' Partial classes extend the Windows Forms drag and mouse event arguments so handlers can read a
' segmentation node or level, a rectangle and a point from the event. Each getter returns its
' backing field unchanged, and none of these properties can be written through the event object.
Option Explicit On
Imports System.Drawing
Imports System.Windows.Forms

Namespace BIAnalysis.Segmentation

    Partial Public Class SuperNodeDragEventArgs
        Inherits DragEventArgs

        ''' <summary>
        ''' Returns the stored node by assigning to the property name, which works like a Return
        ''' statement.
        ''' </summary>
        Public ReadOnly Property SuperNode() As SegmentationNode
            Get
                SuperNode = mvarSuperNode
            End Get
        End Property

        ''' <summary>
        ''' The node classes and the level classes each expose the same Bounds property, so a
        ''' handler can read a rectangle without knowing which kind of event it received.
        ''' </summary>
        Public ReadOnly Property Bounds() As Rectangle
            Get
                Bounds = mvarBounds
            End Get
        End Property

        Public ReadOnly Property SuperNodePoint() As Point
            Get
                SuperNodePoint = mvarPoint
            End Get
        End Property

    End Class

    Partial Public Class SuperNodeMouseEventArgs
        Inherits MouseEventArgs

        Public ReadOnly Property SuperNode() As SegmentationNode
            Get
                SuperNode = mvarSuperNode
            End Get
        End Property

        Public ReadOnly Property Bounds() As Rectangle
            Get
                Bounds = mvarBounds
            End Get
        End Property

        Public ReadOnly Property SuperNodePoint() As Point
            Get
                SuperNodePoint = mvarPoint
            End Get
        End Property

    End Class

    Partial Public Class SuperLevelDragEventArgs
        Inherits DragEventArgs

        Public ReadOnly Property SuperLevel() As SegmentationLevel
            Get
                SuperLevel = mvarSuperLevel
            End Get
        End Property

        Public ReadOnly Property Bounds() As Rectangle
            Get
                Bounds = mvarBounds
            End Get
        End Property

        ''' <summary>
        ''' The level drag class names its point SuperNodePoint, while the level mouse class uses
        ''' SuperLevelPoint, so code that handles both must read different property names.
        ''' </summary>
        Public ReadOnly Property SuperNodePoint() As Point
            Get
                SuperNodePoint = mvarPoint
            End Get
        End Property

    End Class

    Partial Public Class SuperLevelMouseEventArgs
        Inherits MouseEventArgs

        Public ReadOnly Property SuperLevel() As SegmentationLevel
            Get
                SuperLevel = mvarSuperLevel
            End Get
        End Property

        Public ReadOnly Property Bounds() As Rectangle
            Get
                Bounds = mvarBounds
            End Get
        End Property

        ''' <summary>
        ''' This is the only point property whose name differs from the drag class of the same
        ''' family.
        ''' </summary>
        Public ReadOnly Property SuperLevelPoint() As Point
            Get
                SuperLevelPoint = mvarPoint
            End Get
        End Property
    End Class

End Namespace
