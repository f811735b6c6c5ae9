#Region " Imports "

Imports System
Imports System.ComponentModel
Imports System.Drawing
Imports System.ComponentModel.Design
Imports System.Windows.Forms
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Common

#End Region

#Region " Enums "

''' <summary>
''' Members are numbered by position, so None is 4, not 0. A field never assigned holds Horizontal.
''' </summary>
Public Enum SuperLinearGradientMode
    Horizontal
    Vertical
    ForwardDiagonal
    BackwardDiagonal
    None
End Enum
#End Region

#Region " Nested classes "

Public Delegate Sub SuperHeaderCollectionClear()
Public Delegate Sub ScrollPositionChangedEventHandler(ByVal sender As Object, ByVal e As ScrollPositionChangedEventArgs)
Public Delegate Sub SuperHeaderCollectionChange(ByVal MyIndex As Integer, ByVal MyValue As CPHeader)

#End Region


#Region " Set 3 "

#Region " Classes "

''' <summary>
''' Wraps a drag event with the start-page node under it. e must not be Nothing, because the
''' constructor reads its members.
''' </summary>
Public Class NodeDragEventArgs
    Inherits DragEventArgs

    Public Sub New(ByVal MySuperNode As StartPageNode, ByVal MyBounds As Rectangle, ByVal MyPoint As Point, ByVal e As DragEventArgs)
        ' Copies data, key state, position and effects from e. This is a separate object, so
        ' setting Effect here leaves e.Effect unchanged.
        MyBase.New(e.Data, e.KeyState, e.X, e.Y, e.AllowedEffect, e.Effect)
        mvarSuperNode = MySuperNode
        mvarBounds = MyBounds
        mvarPoint = MyPoint
    End Sub

    Private mvarSuperNode As StartPageNode
    Public ReadOnly Property ControlPanelNode() As StartPageNode
        Get
            ControlPanelNode = mvarSuperNode
        End Get
    End Property

    Private mvarBounds As Rectangle
    Public ReadOnly Property Bounds() As Rectangle
        Get
            Bounds = mvarBounds
        End Get
    End Property

    Private mvarPoint As Point
    Public ReadOnly Property SuperNodePoint() As Point
        Get
            SuperNodePoint = mvarPoint
        End Get
    End Property


End Class
''' <summary>
''' Wraps a mouse event with the node, its bounds and a point. e must not be Nothing.
''' </summary>
Public Class NodeMouseEventArgs
    Inherits MouseEventArgs

    Public Sub New(ByVal MySuperNode As StartPageNode, ByVal MyBounds As Rectangle, ByVal MyPoint As Point, ByVal e As MouseEventArgs)
        ' Copies button, click count, X, Y and wheel delta. Later changes to e are not seen here.
        MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        mvarSuperNode = MySuperNode
        mvarBounds = MyBounds
        mvarPoint = MyPoint
    End Sub

    Private mvarSuperNode As StartPageNode
    Public ReadOnly Property StartPageNode() As StartPageNode
        Get
            StartPageNode = mvarSuperNode
        End Get
    End Property

    Private mvarBounds As Rectangle
    Public ReadOnly Property Bounds() As Rectangle
        Get
            Bounds = mvarBounds
        End Get
    End Property

    Private mvarPoint As Point
    Public ReadOnly Property SuperNodePoint() As Point
        Get
            SuperNodePoint = mvarPoint
        End Get
    End Property

End Class

#Region " SetT3 "
''' <summary>
''' Same shape as NodeDragEventArgs, but carries a start-page level instead of a node.
''' </summary>
Public Class LevelDragEventArgs
    Inherits DragEventArgs

    Public Sub New(ByVal MySuperLevel As StartPageLevel, ByVal MyBounds As Rectangle, ByVal MyPoint As Point, ByVal e As DragEventArgs)
        ' Setting Effect on this instance does not change e.Effect.
        MyBase.New(e.Data, e.KeyState, e.X, e.Y, e.AllowedEffect, e.Effect)
        mvarSuperLevel = MySuperLevel
        mvarBounds = MyBounds
        mvarPoint = MyPoint
    End Sub

    Private mvarSuperLevel As StartPageLevel
    Public ReadOnly Property ControlPanelLevel() As StartPageLevel
        Get
            ControlPanelLevel = mvarSuperLevel
        End Get
    End Property

    Private mvarBounds As Rectangle
    Public ReadOnly Property Bounds() As Rectangle
        Get
            Bounds = mvarBounds
        End Get
    End Property

    Private mvarPoint As Point
    Public ReadOnly Property SuperNodePoint() As Point
        Get
            SuperNodePoint = mvarPoint
        End Get
    End Property


End Class
''' <summary>
''' Level counterpart of NodeMouseEventArgs. e must not be Nothing.
''' </summary>
Public Class LevelMouseEventArgs
    Inherits MouseEventArgs

    Public Sub New(ByVal MySuperLevel As StartPageLevel, ByVal MyBounds As Rectangle, ByVal MyPoint As Point, ByVal e As MouseEventArgs)
        MyBase.New(e.Button, e.Clicks, e.X, e.Y, e.Delta)
        mvarSuperLevel = MySuperLevel
        mvarBounds = MyBounds
        mvarPoint = MyPoint
    End Sub

    Private mvarSuperLevel As StartPageLevel
    Public ReadOnly Property ControlPanelLevel() As StartPageLevel
        Get
            ControlPanelLevel = mvarSuperLevel
        End Get
    End Property

    Private mvarBounds As Rectangle
    Public ReadOnly Property Bounds() As Rectangle
        Get
            Bounds = mvarBounds
        End Get
    End Property

    Private mvarPoint As Point
    Public ReadOnly Property SuperLevelPoint() As Point
        Get
            SuperLevelPoint = mvarPoint
        End Get
    End Property
End Class
#End Region

#End Region

#End Region

#Region " Others "

#Region " Enums "

''' <summary>
''' SHT_None is 0 and so the default. Active variants sit at no fixed offset from their base:
''' SHT_Dynamicdocument is 1 and its active form 7, while SHT_Layout is 12 and SHT_Layout_Active 13.
''' </summary>
Public Enum SuperHeaderTypeEnum
    SHT_None
    SHT_Dynamicdocument
    SHT_Designer
    SHT_Dashboard
    SHT_StaticReport
    SHT_MdxEditor
    SHT_Subtotals
    SHT_Dynamicdocument_Active
    SHT_Designer_Active
    SHT_Dashboard_Active
    SHT_StaticReport_Active
    SHT_SteelBlue
    SHT_Layout
    SHT_Layout_Active
    SHT_Blue_Active
    SHT_Blue_Inactive
    SHT_Silver_Active
    SHT_Silver_Inactive
    SHT_Black_Active
    SHT_Black_Inactive
End Enum

#End Region

#Region " Classes "
#End Region

#End Region
