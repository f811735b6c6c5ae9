' Stand-in for ADOMD.NET (Microsoft.AnalysisServices.AdomdClient): the collections of its metadata
' and cell set objects, answered by the in-process Analysis Services stand-in (see CubeStore.vb).
Namespace Microsoft.AnalysisServices.AdomdClient

    ''' <summary>Anything a collection finds by name: its Name and its UniqueName both match.</summary>
    Friend Interface INamedObject
        ReadOnly Property Name As String
        ReadOnly Property UniqueName As String
    End Interface

    ''' <summary>An ordered, read-only list found by index or by (unique) name.</summary>
    Public MustInherit Class AdomdCollection(Of T As Class)
        Implements IEnumerable

        Friend ReadOnly List As New List(Of T)

        Friend Sub New()
        End Sub

        Friend Sub New(items As IEnumerable(Of T))
            List.AddRange(items)
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return List.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As T
            Get
                Return List(index)
            End Get
        End Property

        ''' <summary>The item of that name or unique name; Nothing when there is none.</summary>
        Default Public ReadOnly Property Item(name As String) As T
            Get
                ' A name that matches neither Name nor UniqueName gives Nothing here, as Find
                ' does. ADOMD.NET's indexer by name throws ArgumentException instead, and only its
                ' Find returns null.
                Return Find(name)
            End Get
        End Property

        Public Function Find(name As String) As T
            For Each x In List
                Dim named = TryCast(x, INamedObject)
                If named IsNot Nothing AndAlso (String.Equals(named.Name, name, StringComparison.OrdinalIgnoreCase) OrElse
                    String.Equals(named.UniqueName, name, StringComparison.OrdinalIgnoreCase)) Then Return x
            Next
            Return Nothing
        End Function

        Public Function GetEnumerator() As Enumerator
            Return New Enumerator(List)
        End Function

        Private Function GetEnumeratorOfObjects() As IEnumerator Implements IEnumerable.GetEnumerator
            Return List.GetEnumerator()
        End Function

        Public Structure Enumerator
            Implements IEnumerator

            Private ReadOnly Items As List(Of T)
            Private Index As Integer

            Friend Sub New(items As List(Of T))
                Me.Items = items
                Index = -1
            End Sub

            Public ReadOnly Property Current As T
                Get
                    Return Items(Index)
                End Get
            End Property

            Private ReadOnly Property CurrentObject As Object Implements IEnumerator.Current
                Get
                    Return Current
                End Get
            End Property

            Public Function MoveNext() As Boolean Implements IEnumerator.MoveNext
                Index += 1
                Return Index < Items.Count
            End Function

            Public Sub Reset() Implements IEnumerator.Reset
                Index = -1
            End Sub
        End Structure
    End Class

    Public NotInheritable Class CubeCollection
        Inherits AdomdCollection(Of CubeDef)
        Friend Sub New(items As IEnumerable(Of CubeDef))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class DimensionCollection
        Inherits AdomdCollection(Of Dimension)
        Friend Sub New(items As IEnumerable(Of Dimension))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class HierarchyCollection
        Inherits AdomdCollection(Of Hierarchy)
        Friend Sub New(items As IEnumerable(Of Hierarchy))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class LevelCollection
        Inherits AdomdCollection(Of Level)
        Friend Sub New(items As IEnumerable(Of Level))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class MemberCollection
        Inherits AdomdCollection(Of Member)
        Friend Sub New(items As IEnumerable(Of Member))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class MeasureCollection
        Inherits AdomdCollection(Of Measure)
        Friend Sub New(items As IEnumerable(Of Measure))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class KpiCollection
        Inherits AdomdCollection(Of Kpi)
        Friend Sub New(items As IEnumerable(Of Kpi))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class NamedSetCollection
        Inherits AdomdCollection(Of NamedSet)
        Friend Sub New(items As IEnumerable(Of NamedSet))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class LevelPropertyCollection
        Inherits AdomdCollection(Of LevelProperty)
        Friend Sub New(items As IEnumerable(Of LevelProperty))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class MemberPropertyCollection
        Inherits AdomdCollection(Of MemberProperty)
        Friend Sub New(items As IEnumerable(Of MemberProperty))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class PropertyCollection
        Inherits AdomdCollection(Of [Property])
        Friend Sub New(items As IEnumerable(Of [Property]))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class CellPropertyCollection
        Inherits AdomdCollection(Of CellProperty)
        Friend Sub New(items As IEnumerable(Of CellProperty))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class AxisCollection
        Inherits AdomdCollection(Of Axis)
        Friend Sub New(items As IEnumerable(Of Axis))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class PositionCollection
        Inherits AdomdCollection(Of Position)
        Friend Sub New(items As IEnumerable(Of Position))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class TupleCollection
        Inherits AdomdCollection(Of Tuple)
        Friend Sub New(items As IEnumerable(Of Tuple))
            MyBase.New(items)
        End Sub
    End Class

End Namespace
