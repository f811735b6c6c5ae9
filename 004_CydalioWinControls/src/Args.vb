' Four event-argument classes carry a drag or mouse event together with the StartPageNode or
' StartPageLevel it concerns. Each constructor copies the base-class data from an existing
' DragEventArgs or MouseEventArgs and adds three values: the node or level, a bounds rectangle and
' a point. The values are set once and exposed only through read-only properties, so an instance
' cannot be changed after it is built. The property names differ between classes, such as
' ControlPanelNode against StartPageNode, and SuperNodePoint against SuperLevelPoint, so callers
' must use the exact name of each class.
Option Strict On
Option Explicit On

Imports System.ComponentModel

''' <summary>
''' Represents drag-and-drop information for the StartPageNode objects.
''' </summary>
''' <remarks>Internal Only</remarks>
Public Class NodeDragEventArgs
    Inherits DragEventArgs

#Region "Private Variables"
    ''' <summary>
    ''' Set only in the constructor and returned unchanged by the matching property; Nothing is
    ''' stored as given and is not rejected.
    ''' </summary>
    Private mvarSuperNode As StartPageNode
    Private mvarBounds As Rectangle
    Private mvarPoint As Point
#End Region

#Region "Constructors"
    Public Sub New(ByVal e As DragEventArgs, ByVal node As StartPageNode, ByVal nodeBounds As Rectangle, ByVal nodePoint As Point)
        ' The new instance is a separate object built from e's values, so an Effect later set on
        ' this object stays here and is not written back to e. Passing Nothing for e throws a
        ' NullReferenceException here, before any field is set.
        MyBase.New(e.Data, e.KeyState, e.X, e.Y, e.AllowedEffect, e.Effect)
        mvarSuperNode = node
        mvarBounds = nodeBounds
        mvarPoint = nodePoint
    End Sub
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Returns the node given to the constructor, which may be Nothing.
    ''' </summary>
    Public ReadOnly Property ControlPanelNode() As StartPageNode
        Get
            Return mvarSuperNode
        End Get
    End Property

    ''' <summary>
    ''' The rectangle is stored as passed; no check ties it to the node or to X and Y.
    ''' </summary>
    Public ReadOnly Property Bounds() As Rectangle
        Get
            Return mvarBounds
        End Get
    End Property

    ''' <summary>
    ''' A Point is a value type, so callers receive a copy and cannot change the stored point
    ''' through it.
    ''' </summary>
    Public ReadOnly Property SuperNodePoint() As Point
        Get
            Return mvarPoint
        End Get
    End Property
#End Region

End Class

''' <summary>
''' Provides data for the mouse events on the StartPageNode objects.
''' </summary>
''' <remarks>Internal Only</remarks>
Public Class NodeMouseEventArgs
    Inherits MouseEventArgs

#Region "Private Variables"
    Private mvarSuperNode As StartPageNode
    Private mvarBounds As Rectangle
    Private mvarPoint As Point
#End Region

#Region "Constructors"
    Public Sub New(ByVal e As MouseEventArgs, ByVal node As StartPageNode, ByVal nodeBounds As Rectangle, ByVal nodePoint As Point)
        ' Button, Clicks, X, Y and Delta are copied from e; the original mouse event object is not
        ' kept.
        MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        mvarSuperNode = node
        mvarBounds = nodeBounds
        mvarPoint = nodePoint
    End Sub
#End Region

#Region "Public Properties"
    Public ReadOnly Property StartPageNode() As StartPageNode
        Get
            Return mvarSuperNode
        End Get
    End Property

    Public ReadOnly Property Bounds() As Rectangle
        Get
            Return mvarBounds
        End Get
    End Property

    Public ReadOnly Property SuperNodePoint() As Point
        Get
            Return mvarPoint
        End Get
    End Property
#End Region

End Class

''' <summary>
''' Represents drag-and-drop information for the StartPageLevel objects.
''' </summary>
''' <remarks>Internal Only</remarks>
Public Class LevelDragEventArgs
    Inherits DragEventArgs

#Region "Private Variables"
    Private mvarSuperLevel As StartPageLevel
    Private mvarBounds As Rectangle
    Private mvarPoint As Point
#End Region

#Region "Constructors"
    Public Sub New(ByVal e As DragEventArgs, ByVal level As StartPageLevel, ByVal levelBounds As Rectangle, ByVal levelPoint As Point)
        MyBase.New(e.Data, e.KeyState, e.X, e.Y, e.AllowedEffect, e.Effect)
        mvarSuperLevel = level
        mvarBounds = levelBounds
        mvarPoint = levelPoint
    End Sub
#End Region

#Region "Public Properties"
    ''' <summary>
    ''' Uses the same ControlPanel prefix as the node drag class, but returns the level given to the
    ''' constructor.
    ''' </summary>
    Public ReadOnly Property ControlPanelLevel() As StartPageLevel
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
    ''' This class exposes its point as SuperNodePoint even though it holds a level point.
    ''' </summary>
    Public ReadOnly Property SuperNodePoint() As Point
        Get
            Return mvarPoint
        End Get
    End Property
#End Region

End Class

''' <summary>
''' Provides data for the mouse events on the StartPageLevel objects.
''' </summary>
''' <remarks>Internal Only</remarks>
Public Class LevelMouseEventArgs
    Inherits MouseEventArgs

#Region "Private Variables"
    Private mvarSuperLevel As StartPageLevel
    Private mvarBounds As Rectangle
    Private mvarPoint As Point
#End Region

#Region "Constructors"
    Public Sub New(ByVal e As MouseEventArgs, ByVal level As StartPageLevel, ByVal levelBounds As Rectangle, ByVal levelPoint As Point)
        MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        mvarSuperLevel = level
        mvarBounds = levelBounds
        mvarPoint = levelPoint
    End Sub
#End Region

#Region "Public Properties"
    Public ReadOnly Property ControlPanelLevel() As StartPageLevel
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
    ''' Unlike LevelDragEventArgs, this class names its point property SuperLevelPoint.
    ''' </summary>
    Public ReadOnly Property SuperLevelPoint() As Point
        Get
            Return mvarPoint
        End Get
    End Property
#End Region

End Class
