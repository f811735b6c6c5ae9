' Stand-in for Analysis Services' drill-through: DRILLTHROUGH [MAXROWS n] SELECT ... FROM [cube] [WHERE ...]
' [RETURN column, ...] gives the fact rows of the cube file behind the one cell the SELECT names (its axes'
' and slicer's members; the SELECT is evaluated by the MDX stand-in, Mdx.vb). A row holds, for each dimension,
' its leaf member's name ([$Dimension].[Level], the dimension's last level) and each measure's value
' ([Cube].[Measure]); RETURN picks such columns, a dimension's other levels too. Anything else raises
' AdomdErrorResponseException.
Imports System.Text.RegularExpressions

Namespace Microsoft.AnalysisServices.AdomdClient

    Friend Module DrillThroughQuery

        Private ReadOnly Statement As New Regex("^\s*DRILLTHROUGH\s+(MAXROWS\s+(?<max>\d+)\s+)?(?<select>SELECT\b.*?)(\s+RETURN\s+(?<return>.*?))?\s*;?\s*$",
                                                RegexOptions.IgnoreCase Or RegexOptions.Singleline)

        Friend Function IsDrillThrough(text As String) As Boolean
            Return Regex.IsMatch(text, "^\s*DRILLTHROUGH\b", RegexOptions.IgnoreCase)
        End Function

        Private Sub Fail(what As String)
            Throw New AdomdErrorResponseException("The Analysis Services stand-in can't drill through: " & what & ".")
        End Sub

        Friend Function Execute(database As CubeDatabase, text As String, parameters As AdomdParameterCollection) As DataTable
            Dim parts = Statement.Match(text)
            If Not parts.Success Then Fail("DRILLTHROUGH [MAXROWS n] SELECT ... FROM [cube] [RETURN ...] expected")
            Dim cells = New MdxQuery(database, parts.Groups("select").Value, parameters).Execute()
            If cells.Cells.Count <> 1 Then Fail("the SELECT must name one cell, not " & cells.Cells.Count)
            Dim coordinates = cells.Axes.Cast(Of Axis).SelectMany(Function(a) a.Set.Tuples.List(0).Members.List).ToList()
            Dim slices = cells.FilterAxis.Set.Tuples.List.Select(Function(t) t.Members.List).ToList()
            Dim members = coordinates.Concat(slices.SelectMany(Function(s) s)).ToList()
            If members.Count = 0 Then Fail("the cell has no coordinates")
            If members.Any(Function(m) m.IsFormula) Then Fail("a calculated member's cell has no fact rows")
            Dim cube = members(0).Hierarchy.Dimension.Cube
            Dim measure = members.Select(Function(m) m.Measure).FirstOrDefault(Function(x) x IsNot Nothing)
            Dim columns = ReturnColumns(cube, parts.Groups("return").Value)
            Dim table As New DataTable("Result")
            For Each c In columns
                table.Columns.Add(c.Key, If(c.Value.Item2 Is Nothing, GetType(String), GetType(Double)))
            Next
            ' Without MAXROWS no row limit applies here, while Analysis Services caps a
            ' drill-through by its server default row limit.
            Dim max = If(parts.Groups("max").Success, Integer.Parse(parts.Groups("max").Value), Integer.MaxValue)
            For Each row In cube.Facts
                If table.Rows.Count >= max Then Exit For
                If measure IsNot Nothing AndAlso Not row.Values.ContainsKey(measure) Then Continue For
                If Not coordinates.All(Function(m) m.Measure IsNot Nothing OrElse m.LeafKeys.Contains(row.Keys(m.Hierarchy.Dimension))) Then Continue For
                If Not slices.Any(Function(s) s.All(Function(m) m.Measure IsNot Nothing OrElse m.LeafKeys.Contains(row.Keys(m.Hierarchy.Dimension)))) Then Continue For
                table.Rows.Add(columns.Select(Function(c) Value(row, c.Value.Item1, c.Value.Item2)).ToArray())
            Next
            Return table
        End Function

        ''' <summary>The columns asked for (all when RETURN is empty), each a level or a measure, by name.</summary>
        Private Function ReturnColumns(cube As CubeDef, returned As String) As List(Of KeyValuePair(Of String, System.Tuple(Of Level, Measure)))
            Dim result As New List(Of KeyValuePair(Of String, System.Tuple(Of Level, Measure)))
            If returned.Trim() = "" Then
                For Each d In cube.DimensionList.Where(Function(x) Not x.IsMeasures)
                    Dim leaf = d.HierarchyList(0).LevelList.Last()
                    result.Add(New KeyValuePair(Of String, System.Tuple(Of Level, Measure))("[$" & d.Name & "]." & CubeStore.Bracket(leaf.Name), System.Tuple.Create(leaf, CType(Nothing, Measure))))
                Next
                For Each m In cube.MeasureList
                    result.Add(New KeyValuePair(Of String, System.Tuple(Of Level, Measure))(CubeStore.Bracket(cube.Name) & "." & CubeStore.Bracket(m.Name), System.Tuple.Create(CType(Nothing, Level), m)))
                Next
                Return result
            End If
            For Each item As Match In Regex.Matches(returned, "\[(?<table>(?:[^\]]|\]\])+)\]\s*\.\s*\[(?<column>(?:[^\]]|\]\])+)\]\s*(,|$)")
                Dim owner = item.Groups("table").Value.Replace("]]", "]"), name = item.Groups("column").Value.Replace("]]", "]")
                Dim d = cube.DimensionList.FirstOrDefault(Function(x) Not x.IsMeasures AndAlso ("$" & x.Name).Equals(owner, StringComparison.OrdinalIgnoreCase))
                Dim level = If(d Is Nothing, Nothing, d.HierarchyList(0).LevelList.Skip(1).FirstOrDefault(Function(l) l.Name.Equals(name, StringComparison.OrdinalIgnoreCase)))
                Dim measure = If(owner.Equals(cube.Name, StringComparison.OrdinalIgnoreCase) OrElse owner.Equals("Measures", StringComparison.OrdinalIgnoreCase),
                                 cube.MeasureList.FirstOrDefault(Function(m) m.Name.Equals(name, StringComparison.OrdinalIgnoreCase)), Nothing)
                If level Is Nothing AndAlso measure Is Nothing Then Fail("RETURN names no column [" & owner & "].[" & name & "]")
                result.Add(New KeyValuePair(Of String, System.Tuple(Of Level, Measure))(item.Value.TrimEnd(","c).Trim(), System.Tuple.Create(level, measure)))
            Next
            If result.Count = 0 Then Fail("RETURN must name its columns as [$Dimension].[Level] or [" & cube.Name & "].[Measure]")
            Return result
        End Function

        ''' <summary>A fact row's value of a measure, or the name of its leaf's ancestor (or itself) at a level.</summary>
        Private Function Value(row As FactRow, level As Level, measure As Measure) As Object
            If measure IsNot Nothing Then Return If(row.Values.ContainsKey(measure), CObj(row.Values(measure)), DBNull.Value)
            Dim key = row.Keys(level.Hierarchy.Dimension)
            Dim m = level.Hierarchy.MemberList.FirstOrDefault(Function(x) x.Kids.Count = 0 AndAlso x.Level.Number > 0 AndAlso String.Equals(x.Key, key, StringComparison.OrdinalIgnoreCase))
            While m IsNot Nothing AndAlso m.Level IsNot level
                m = m.ParentMember
            End While
            Return If(m Is Nothing, DBNull.Value, CObj(m.Name))
        End Function

    End Module

End Namespace
