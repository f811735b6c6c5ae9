' Two immutable event-argument types hand a clicked StartPageNode or StartPageLevel to handlers,
' together with a Rectangle and a Point; each value is fixed by the constructor and only read back
' through read-only properties.
Imports System
Imports System.Windows.Forms
Imports System.Drawing

Public Class NodeClickEventArgs
    Inherits EventArgs

    ''' <summary>
    ''' Set only in the constructor; Rectangle and Point are structures, so later changes to the
    ''' caller's variables never reach these copies.
    ''' </summary>
    Private mvarSuperNode As StartPageNode, mvarBounds As Rectangle, mvarPoint As Point

    Public Sub New(ByVal MySuperNode As StartPageNode, ByVal MyBounds As Rectangle, ByVal MyPoint As Point)
        mvarSuperNode = MySuperNode
        mvarBounds = MyBounds
        mvarPoint = MyPoint
    End Sub

    ''' <summary>
    ''' Returns whatever node was passed as MySuperNode.
    ''' </summary>
    Public ReadOnly Property ControlPanelNode() As StartPageNode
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
End Class

''' <summary>
''' Same shape as NodeClickEventArgs, carrying a StartPageLevel instead of a node.
''' </summary>
Public Class LevelClickEventArgs
    Inherits EventArgs

    Private mvarSuperLevel As StartPageLevel, mvarBounds As Rectangle, mvarPoint As Point

    Public Sub New(ByVal MySuperLevel As StartPageLevel, ByVal MyBounds As Rectangle, ByVal MyPoint As Point)
        mvarSuperLevel = MySuperLevel
        mvarBounds = MyBounds
        mvarPoint = MyPoint
    End Sub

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

    Public ReadOnly Property SuperLevelPoint() As Point
        Get
            Return mvarPoint
        End Get
    End Property

End Class
