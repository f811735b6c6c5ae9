' Stand-in for ADOMD.NET (Microsoft.AnalysisServices.AdomdClient): the result of an MDX query
' (CellSet, Axis, Position, Tuple, Set, Cell, CellProperty), filled by the in-process Analysis
' Services stand-in's evaluator (see Mdx.vb).
Namespace Microsoft.AnalysisServices.AdomdClient

    Public NotInheritable Class CellSet
        Private ReadOnly mAxes As AxisCollection
        Private ReadOnly mFilterAxis As Axis
        Private ReadOnly mCells As CellCollection
        Private ReadOnly mOlapInfo As OlapInfo

        Friend Sub New(cube As CubeDef, axes As List(Of Axis), filterAxis As Axis, cells As List(Of Cell))
            mOlapInfo = New OlapInfo(cube)
            mAxes = New AxisCollection(axes)
            mFilterAxis = filterAxis
            mCells = New CellCollection(Me, cells)
        End Sub

        Public ReadOnly Property Axes As AxisCollection
            Get
                Return mAxes
            End Get
        End Property

        ''' <summary>The WHERE clause's tuples.</summary>
        Public ReadOnly Property FilterAxis As Axis
            Get
                Return mFilterAxis
            End Get
        End Property

        Public ReadOnly Property OlapInfo As OlapInfo
            Get
                Return mOlapInfo
            End Get
        End Property

        Public ReadOnly Property Cells As CellCollection
            Get
                Return mCells
            End Get
        End Property

        ''' <summary>The month (1 to 12) the cube's fiscal year starts in: the cube file's time
        ''' dimension follows the calendar year.</summary>
        Public ReadOnly Property FiscalMonth As Integer
            Get
                Return 1
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Cell
            Get
                Return mCells(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(index1 As Integer, index2 As Integer) As Cell
            Get
                Return mCells(index1, index2)
            End Get
        End Property

        ''' <summary>The ordinal of the cell at one position index per axis, axis 0 varying fastest.</summary>
        Friend Function Ordinal(indexes() As Integer) As Integer
            If indexes.Length = 1 Then Return indexes(0)
            If indexes.Length <> mAxes.Count Then Throw New ArgumentException("A cell needs one index per axis.", "indexes")
            Dim result = 0, size = 1
            For i = 0 To indexes.Length - 1
                Dim count = mAxes(i).Positions.Count
                If indexes(i) < 0 OrElse indexes(i) >= count Then Throw New ArgumentOutOfRangeException("indexes")
                result += indexes(i) * size
                size *= count
            Next
            Return result
        End Function
    End Class

    ''' <summary>What a cell set tells of the cube it came from.</summary>
    Public NotInheritable Class OlapInfo
        Private ReadOnly mCubeInfo As CubeInfo

        Friend Sub New(cube As CubeDef)
            mCubeInfo = New CubeInfo(cube)
        End Sub

        Public ReadOnly Property CubeInfo As CubeInfo
            Get
                Return mCubeInfo
            End Get
        End Property
    End Class

    Public NotInheritable Class CubeInfo
        Private ReadOnly mCubes As OlapInfoCubeCollection

        Friend Sub New(cube As CubeDef)
            mCubes = New OlapInfoCubeCollection({New OlapInfoCube(cube)})
        End Sub

        Public ReadOnly Property Cubes As OlapInfoCubeCollection
            Get
                Return mCubes
            End Get
        End Property
    End Class

    Public NotInheritable Class OlapInfoCubeCollection
        Inherits AdomdCollection(Of OlapInfoCube)
        Friend Sub New(items As IEnumerable(Of OlapInfoCube))
            MyBase.New(items)
        End Sub
    End Class

    Public NotInheritable Class OlapInfoCube
        Implements INamedObject

        Private ReadOnly mCube As CubeDef

        Friend Sub New(cube As CubeDef)
            mCube = cube
        End Sub

        Public ReadOnly Property CubeName As String
            Get
                Return mCube.Name
            End Get
        End Property

        Private ReadOnly Property Name As String Implements INamedObject.Name, INamedObject.UniqueName
            Get
                Return mCube.Name
            End Get
        End Property

        Public ReadOnly Property LastDataUpdate As Date
            Get
                Return mCube.Updated
            End Get
        End Property
    End Class

    Public NotInheritable Class CellCollection
        Implements IEnumerable

        Private ReadOnly mCellSet As CellSet
        Private ReadOnly mCells As List(Of Cell)

        Friend Sub New(cellSet As CellSet, cells As List(Of Cell))
            mCellSet = cellSet
            mCells = cells
        End Sub

        Public ReadOnly Property Count As Integer
            Get
                Return mCells.Count
            End Get
        End Property

        Default Public ReadOnly Property Item(index As Integer) As Cell
            Get
                Return mCells(index)
            End Get
        End Property

        Default Public ReadOnly Property Item(index1 As Integer, index2 As Integer) As Cell
            Get
                Return mCells(mCellSet.Ordinal({index1, index2}))
            End Get
        End Property

        Public Function GetEnumerator() As IEnumerator Implements IEnumerable.GetEnumerator
            Return mCells.GetEnumerator()
        End Function
    End Class

    Public NotInheritable Class Cell
        Private ReadOnly mOrdinal As Integer
        Private ReadOnly mValue As Object
        Private ReadOnly mFormatString As String
        Private ReadOnly mAsked As List(Of String)
        Private ReadOnly mCoordinates As Member()

        Friend Sub New(ordinal As Integer, value As Object, formatString As String, asked As List(Of String), Optional coordinates As Member() = Nothing)
            mOrdinal = ordinal
            mValue = value
            mFormatString = formatString
            mAsked = asked
            mCoordinates = If(coordinates, New Member() {})
        End Sub

        ''' <summary>The innermost member of the cell's coordinates that is not a measure; Nothing when
        ''' the cell has none.</summary>
        Public ReadOnly Property Member As Member
            Get
                Return mCoordinates.LastOrDefault(Function(m) m.Measure Is Nothing AndAlso m.Level.Hierarchy.Dimension.Kind <> DimensionTypeEnum.Measure)
            End Get
        End Property

        ''' <summary>The value formatted by the given picture; by the cell's own format string when the
        ''' picture is empty.</summary>
        Public Function GetFormattedValueAsString(picture As String) As String
            If mValue Is Nothing OrElse String.IsNullOrEmpty(picture) Then Return FormattedValue
            Return Format(mValue, picture)
        End Function

        ''' <summary>The value: the stand-in's cube file holds no lookup lists for the lookups to name.</summary>
        Public Function LookupValue(lookups As String) As Object
            Return mValue
        End Function

        Public ReadOnly Property Ordinal As Integer
            Get
                Return mOrdinal
            End Get
        End Property

        ''' <summary>The sum of the fact rows under the cell's coordinates; Nothing when no row lies there.</summary>
        Public ReadOnly Property Value As Object
            Get
                Return mValue
            End Get
        End Property

        Public ReadOnly Property FormattedValue As String
            Get
                If mValue Is Nothing Then Return ""
                ' Formats in process, with Visual Basic's Format and the cell's format string, or
                ' with a Double's ToString when there is no format string. ADOMD.NET instead
                ' returns the formatted value sent by the server.
                Return If(String.IsNullOrEmpty(mFormatString), CDbl(mValue).ToString(), Format(mValue, mFormatString))
            End Get
        End Property

        ''' <summary>VALUE, FORMATTED_VALUE, FORMAT_STRING and CELL_ORDINAL, and any other property the
        ''' query's CELL PROPERTIES asked for, which the stand-in leaves empty.</summary>
        Public ReadOnly Property Properties As CellPropertyCollection
            Get
                Return CellProperties
            End Get
        End Property

        Public ReadOnly Property CellProperties As CellPropertyCollection
            Get
                ' These four properties are present whatever the query's CELL PROPERTIES clause
                ' named. In ADOMD.NET a cell carries only the properties the server returned.
                Dim items As New List(Of CellProperty) From {
                    New CellProperty("VALUE", mValue), New CellProperty("FORMATTED_VALUE", FormattedValue),
                    New CellProperty("FORMAT_STRING", mFormatString), New CellProperty("CELL_ORDINAL", mOrdinal)}
                For Each name In mAsked
                    If Not items.Any(Function(p) String.Equals(p.Name, name, StringComparison.OrdinalIgnoreCase)) Then items.Add(New CellProperty(name, Nothing))
                Next
                Return New CellPropertyCollection(items)
            End Get
        End Property
    End Class

    Public NotInheritable Class CellProperty
        Implements INamedObject

        Private ReadOnly mName As String
        Private ReadOnly mValue As Object

        Friend Sub New(name As String, value As Object)
            mName = name
            mValue = value
        End Sub

        Public ReadOnly Property Name As String Implements INamedObject.Name
            Get
                Return mName
            End Get
        End Property

        Private ReadOnly Property UniqueName As String Implements INamedObject.UniqueName
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property Value As Object
            Get
                Return mValue
            End Get
        End Property
    End Class

    Public NotInheritable Class Axis
        Implements INamedObject

        Private ReadOnly mName As String
        Private ReadOnly mSet As [Set]

        Friend Sub New(name As String, hierarchies As List(Of Hierarchy), tuples As List(Of Member()))
            mName = name
            Dim list As New List(Of Tuple)
            For i = 0 To tuples.Count - 1
                Dim members(tuples(i).Length - 1) As Member
                For j = 0 To members.Length - 1
                    Dim m = tuples(i)(j)
                    ' The drilled-down and same-parent flags are worked out from the neighbouring
                    ' tuples. A member counts as drilled when the member at the same place in the
                    ' next tuple has it as parent by unique name; for example, a year followed by
                    ' one of its quarters marks the year. ADOMD.NET takes these flags from the
                    ' display information the server sends.
                    Dim drilled = i < tuples.Count - 1 AndAlso tuples(i + 1)(j).ParentMember IsNot Nothing AndAlso tuples(i + 1)(j).ParentMember.UniqueName = m.UniqueName
                    Dim sameParent = i > 0 AndAlso tuples(i - 1)(j).ParentMember Is m.ParentMember
                    members(j) = m.OnPosition(drilled, sameParent)
                Next
                list.Add(New Tuple(members))
            Next
            mSet = New [Set](hierarchies, list)
        End Sub

        Public ReadOnly Property Name As String Implements INamedObject.Name
            Get
                Return mName
            End Get
        End Property

        Private ReadOnly Property UniqueName As String Implements INamedObject.UniqueName
            Get
                Return mName
            End Get
        End Property

        Public ReadOnly Property [Set] As [Set]
            Get
                Return mSet
            End Get
        End Property

        ''' <summary>The axis's tuples, as Set.Tuples gives them.</summary>
        Public ReadOnly Property Tuples As TupleCollection
            Get
                Return mSet.Tuples
            End Get
        End Property

        Public ReadOnly Property Positions As PositionCollection
            Get
                Return New PositionCollection(From t In mSet.Tuples.List Select New Position(t))
            End Get
        End Property
    End Class

    Public NotInheritable Class [Set]
        Private ReadOnly mHierarchies As List(Of Hierarchy)
        Private ReadOnly mTuples As List(Of Tuple)

        Friend Sub New(hierarchies As List(Of Hierarchy), tuples As List(Of Tuple))
            mHierarchies = hierarchies
            mTuples = tuples
        End Sub

        Public ReadOnly Property Hierarchies As HierarchyCollection
            Get
                Return New HierarchyCollection(mHierarchies)
            End Get
        End Property

        Public ReadOnly Property Tuples As TupleCollection
            Get
                Return New TupleCollection(mTuples)
            End Get
        End Property
    End Class

    Public NotInheritable Class Tuple
        Private ReadOnly mMembers As Member()

        Friend Sub New(members As Member())
            mMembers = members
        End Sub

        Public ReadOnly Property Members As MemberCollection
            Get
                Return New MemberCollection(mMembers)
            End Get
        End Property
    End Class

    Public NotInheritable Class Position
        Private ReadOnly mTuple As Tuple

        Friend Sub New(tuple As Tuple)
            mTuple = tuple
        End Sub

        Public ReadOnly Property Members As MemberCollection
            Get
                Return mTuple.Members
            End Get
        End Property
    End Class

End Namespace
