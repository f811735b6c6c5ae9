' Represents one axis that holds a lazily created set of static hierarchies and a position Index
' that only code in the same assembly can set.
Option Strict On
Namespace Olap.Data
    Public Class StaticAxis
        Private mvarStaticHierarchies As StaticHierarchies
        Private mvarIndex As Integer
        Public Function Clone() As StaticAxis
            Dim toReturn As New StaticAxis
            ' An axis with no hierarchies is cloned as a fresh axis; otherwise its hierarchies are
            ' copied through their own Clone.
            Dim hasStaticHierarchies As Boolean = Me.StaticHierarchies.Count > 0
            If hasStaticHierarchies Then
                toReturn.mvarStaticHierarchies = DirectCast(Me.StaticHierarchies.Clone, StaticHierarchies)
                toReturn.Index = Me.Index
            End If
            Return toReturn
        End Function
        Public ReadOnly Property StaticHierarchies() As StaticHierarchies
            Get
                ' The collection is created on first read, so callers never see Nothing here.
                If mvarStaticHierarchies Is Nothing Then
                    mvarStaticHierarchies = New StaticHierarchies
                End If
                Return mvarStaticHierarchies
            End Get
        End Property
        Public Property Index() As Integer
            Get
                Return mvarIndex
            End Get
            Friend Set(ByVal value As Integer)
                mvarIndex = value
            End Set
        End Property
    End Class
End Namespace
