' Stand-in for Analysis Services (the server ADOMD.NET talks to): an in-process store that reads a
' database, its cubes and their fact rows from a cube file (see SampleCube.xml) named by the
' connection string's Data Source.
Imports System.IO

Namespace Microsoft.AnalysisServices.AdomdClient

    ''' <summary>One database of a cube file.</summary>
    Friend NotInheritable Class CubeDatabase
        Friend Name As String
        Friend ReadOnly Cubes As New List(Of CubeDef)
    End Class

    Friend Module CubeStore

        Private ReadOnly Loaded As New Dictionary(Of String, System.Tuple(Of Date, CubeDatabase))(StringComparer.OrdinalIgnoreCase)

        ''' <summary>Finds the cube file as given, under the current directory, or beside this assembly.</summary>
        Friend Function Locate(dataSource As String) As String
            If String.IsNullOrWhiteSpace(dataSource) Then Return Nothing
            Dim candidates = {dataSource, Path.Combine(Directory.GetCurrentDirectory(), dataSource),
                              Path.Combine(Path.GetDirectoryName(GetType(CubeStore).Assembly.Location), dataSource)}
            For Each candidate In candidates
                Try
                    If File.Exists(candidate) Then Return Path.GetFullPath(candidate)
                Catch ex As ArgumentException
                    ' A server name with characters a path can't hold: not a cube file.
                End Try
            Next
            Return Nothing
        End Function

        Friend Function Load(fileName As String) As CubeDatabase
            SyncLock Loaded
                Dim written = File.GetLastWriteTimeUtc(fileName)
                Dim known As System.Tuple(Of Date, CubeDatabase) = Nothing
                If Loaded.TryGetValue(fileName, known) AndAlso known.Item1 = written Then Return known.Item2
                Dim database = Read(XDocument.Load(fileName).Root)
                Loaded(fileName) = System.Tuple.Create(written, database)
                Return database
            End SyncLock
        End Function

        Friend Function Bracket(name As String) As String
            Return "[" & name.Replace("]", "]]") & "]"
        End Function

        Private Function Attr(element As XElement, name As String, Optional otherwise As String = Nothing) As String
            Dim a = element.Attribute(name)
            Return If(a Is Nothing, otherwise, a.Value)
        End Function

        Private Function Read(root As XElement) As CubeDatabase
            Dim database As New CubeDatabase With {.Name = Attr(root, "Name")}
            Dim updated = Date.Parse(Attr(root, "Updated", "2000-01-01"), Globalization.CultureInfo.InvariantCulture)
            For Each c In root.Elements("Cube")
                Dim cube As New CubeDef With {.mName = Attr(c, "Name"), .mUniqueName = Bracket(Attr(c, "Name")),
                    .mDescription = Attr(c, "Description", ""), .Catalog = database.Name, .Updated = updated}
                ReadMeasures(cube, c)
                For Each d In c.Elements("Dimension")
                    ReadDimension(cube, d)
                Next
                For Each s In c.Elements("NamedSet")
                    cube.NamedSetList.Add(New NamedSet With {.Cube = cube, .mName = Attr(s, "Name"), .mUniqueName = Bracket(Attr(s, "Name")),
                                          .Text = Attr(s, "Expression"), .Folder = Attr(s, "DisplayFolder", "")})
                Next
                CubeObjects.Read(cube, c)
                ReadFacts(cube, c)
                database.Cubes.Add(cube)
            Next
            Return database
        End Function

        Private Sub ReadMeasures(cube As CubeDef, c As XElement)
            Dim dimension As New Dimension With {.Cube = cube, .mName = "Measures", .mUniqueName = "[Measures]", .Kind = DimensionTypeEnum.Measure}
            Dim hierarchy As New Hierarchy With {.Dimension = dimension, .mName = "Measures", .mUniqueName = "[Measures]"}
            Dim level As New Level With {.Hierarchy = hierarchy, .mName = "MeasuresLevel", .mUniqueName = "[Measures].[MeasuresLevel]"}
            hierarchy.LevelList.Add(level)
            dimension.HierarchyList.Add(hierarchy)
            For Each m In c.Elements("Measure")
                Dim measure As New Measure With {.Cube = cube, .mName = Attr(m, "Name"), .mUniqueName = "[Measures]." & Bracket(Attr(m, "Name")),
                    .Column = Attr(m, "Column"), .Format = Attr(m, "FormatString", ""), .Folder = Attr(m, "DisplayFolder", "")}
                cube.MeasureList.Add(measure)
                hierarchy.MemberList.Add(New Member With {.Level = level, .Measure = measure, .mName = measure.Name,
                                         .mUniqueName = measure.UniqueName, .Key = measure.Name})
            Next
            cube.DimensionList.Add(dimension)
        End Sub

        Private Sub ReadDimension(cube As CubeDef, d As XElement)
            Dim dimension As New Dimension With {.Cube = cube, .mName = Attr(d, "Name"), .mUniqueName = Bracket(Attr(d, "Name")),
                .Kind = DirectCast([Enum].Parse(GetType(DimensionTypeEnum), Attr(d, "Type", "Other")), DimensionTypeEnum)}
            For Each h In d.Elements("Hierarchy")
                Dim hierarchy As New Hierarchy With {.Dimension = dimension, .mName = Attr(h, "Name"),
                    .mUniqueName = dimension.UniqueName & "." & Bracket(Attr(h, "Name")), .Folder = Attr(h, "DisplayFolder", "")}
                ' Every hierarchy gets an (All) level and an All member here, unlike Analysis
                ' Services, where a hierarchy whose IsAggregatable is false has no All level.
                Dim all As New Level With {.Hierarchy = hierarchy, .mName = "(All)", .mUniqueName = hierarchy.UniqueName & ".[(All)]", .Kind = LevelTypeEnum.All}
                hierarchy.LevelList.Add(all)
                For Each l In h.Elements("Level")
                    Dim level As New Level With {.Hierarchy = hierarchy, .mName = Attr(l, "Name"), .Number = hierarchy.LevelList.Count,
                        .mUniqueName = hierarchy.UniqueName & "." & Bracket(Attr(l, "Name")),
                        .Kind = DirectCast([Enum].Parse(GetType(LevelTypeEnum), Attr(l, "Type", "Regular")), LevelTypeEnum)}
                    For Each p In l.Elements("Property")
                        level.PropertyList.Add(New LevelProperty With {.Level = level, .mName = Attr(p, "Name"),
                                               .mUniqueName = level.UniqueName & "." & Bracket(Attr(p, "Name"))})
                    Next
                    hierarchy.LevelList.Add(level)
                Next
                Dim allMember As New Member With {.Level = all, .mName = "All", .mUniqueName = hierarchy.UniqueName & ".[All]", .Key = ""}
                hierarchy.MemberList.Add(allMember)
                ReadMembers(hierarchy, allMember, h.Elements("Member"), 1)
                dimension.HierarchyList.Add(hierarchy)
            Next
            cube.DimensionList.Add(dimension)
        End Sub

        Private Sub ReadMembers(hierarchy As Hierarchy, parent As Member, elements As IEnumerable(Of XElement), depth As Integer)
            For Each e In elements
                If depth >= hierarchy.LevelList.Count Then Throw New FormatException("The member '" & Attr(e, "Name") & "' lies below the last level.")
                Dim level = hierarchy.LevelList(depth)
                Dim member As New Member With {.Level = level, .ParentMember = parent, .mName = Attr(e, "Name"), .Key = Attr(e, "Key", Attr(e, "Name"))}
                member.mUniqueName = level.UniqueName & ".&" & Bracket(member.Key)
                For Each p In level.PropertyList
                    Dim value = Attr(e, p.Name)
                    If value IsNot Nothing Then member.Values(p.Name) = value
                Next
                parent.Kids.Add(member)
                hierarchy.MemberList.Add(member)
                ReadMembers(hierarchy, member, e.Elements("Member"), depth + 1)
            Next
        End Sub

        Private Sub ReadFacts(cube As CubeDef, c As XElement)
            Dim invariant = Globalization.CultureInfo.InvariantCulture
            For Each r In c.Elements("Facts").Elements("Row")
                Dim row As New FactRow
                For Each d In cube.DimensionList
                    If Not d.IsMeasures Then row.Keys(d) = Attr(r, d.Name, "")
                Next
                For Each m In cube.MeasureList
                    Dim value = Attr(r, m.Column)
                    If value IsNot Nothing Then row.Values(m) = Double.Parse(value, invariant)
                Next
                cube.Facts.Add(row)
            Next
        End Sub

    End Module

End Namespace
