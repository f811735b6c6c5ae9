' Stand-in for Analysis Services' schema rowsets (what ADOMD.NET's GetSchemaDataSet asks the server
' for): each row is the schema row of a metadata object of the cube file, filtered by the restrictions.
Namespace Microsoft.AnalysisServices.AdomdClient

    Friend Module SchemaRowsets

        Private ReadOnly ActionColumns As String() = {"CATALOG_NAME", "SCHEMA_NAME", "CUBE_NAME", "ACTION_NAME", "ACTION_TYPE",
            "COORDINATE", "COORDINATE_TYPE", "ACTION_CAPTION", "DESCRIPTION", "CONTENT", "APPLICATION", "INVOCATION"}

        ''' <summary>Restrictions given by position: CATALOG_NAME, SCHEMA_NAME, CUBE_NAME, then the rowset's other columns.</summary>
        Friend Function Fill(database As CubeDatabase, rowset As String, restrictions As Object()) As DataSet
            ' Positional restrictions are named here by the rowset's column order after the first
            ' three names, where ADOMD.NET takes them in the order of the rowset's own list of
            ' restrictions.
            Dim names = {"CATALOG_NAME", "SCHEMA_NAME", "CUBE_NAME"}.Concat(
                Columns(database, rowset).Except({"CATALOG_NAME", "SCHEMA_NAME", "CUBE_NAME"})).ToList()
            Dim named As New AdomdRestrictionCollection()
            For i = 0 To If(restrictions Is Nothing, 0, Math.Min(restrictions.Length, names.Count)) - 1
                If restrictions(i) IsNot Nothing Then named.Add(names(i), restrictions(i))
            Next
            Return Fill(database, rowset, named)
        End Function

        Friend Function Fill(database As CubeDatabase, rowset As String, restrictions As AdomdRestrictionCollection) As DataSet
            Dim rows = Candidates(database, rowset, restrictions).ToList()
            Dim table As New DataTable(rowset)
            For Each name In Columns(database, rowset)
                Dim sample = rows.Select(Function(r) r.Find(name)).FirstOrDefault(Function(p) p IsNot Nothing AndAlso p.Value IsNot Nothing)
                ' Each column takes the type of its first non-null value, or String when no row
                ' has one; Analysis Services gives every schema rowset a fixed type for each
                ' column.
                table.Columns.Add(name, If(sample Is Nothing, GetType(String), sample.Value.GetType()))
            Next
            For Each row In rows
                If Kept(row, restrictions) Then
                    table.Rows.Add((From c As DataColumn In table.Columns
                                    Let p = row.Find(c.ColumnName)
                                    Select If(p Is Nothing OrElse p.Value Is Nothing, DBNull.Value, p.Value)).ToArray())
                End If
            Next
            Dim result As New DataSet()
            result.Tables.Add(table)
            Return result
        End Function

        ''' <summary>
        ''' Except for MDSCHEMA_ACTIONS, the columns are the properties of the first object found,
        ''' so a rowset with no objects comes back with no columns at all, unlike Analysis Services,
        ''' which returns each schema rowset with its full set of columns even when it has no rows.
        ''' </summary>
        Private Function Columns(database As CubeDatabase, rowset As String) As IEnumerable(Of String)
            If rowset.Equals("MDSCHEMA_ACTIONS", StringComparison.OrdinalIgnoreCase) Then Return ActionColumns
            Dim first = Candidates(database, rowset, Nothing).FirstOrDefault()
            Return If(first Is Nothing, New String() {}, first.List.Select(Function(p) p.Name))
        End Function

        Private Function Restriction(restrictions As AdomdRestrictionCollection, name As String) As String
            If restrictions Is Nothing Then Return Nothing
            Dim found = restrictions.FirstOrDefault(Function(r) String.Equals(r.Name, name, StringComparison.OrdinalIgnoreCase))
            Return If(found Is Nothing OrElse found.Value Is Nothing, Nothing, Convert.ToString(found.Value))
        End Function

        Private Function Kept(row As PropertyCollection, restrictions As AdomdRestrictionCollection) As Boolean
            If restrictions Is Nothing Then Return True
            Dim treeOp = Restriction(restrictions, "TREE_OP") IsNot Nothing
            For Each r In restrictions
                If r.Value Is Nothing OrElse String.Equals(r.Name, "TREE_OP", StringComparison.OrdinalIgnoreCase) Then Continue For
                If treeOp AndAlso String.Equals(r.Name, "MEMBER_UNIQUE_NAME", StringComparison.OrdinalIgnoreCase) Then Continue For
                Dim p = row.Find(r.Name)
                If p IsNot Nothing AndAlso Not String.Equals(Convert.ToString(p.Value), Convert.ToString(r.Value), StringComparison.OrdinalIgnoreCase) Then Return False
            Next
            Return True
        End Function

        Private Iterator Function Candidates(database As CubeDatabase, rowset As String, restrictions As AdomdRestrictionCollection) As IEnumerable(Of PropertyCollection)
            For Each cube In database.Cubes
                Select Case rowset.ToUpperInvariant()
                    Case "MDSCHEMA_CUBES"
                        Yield cube.SchemaRow()
                    Case "MDSCHEMA_DIMENSIONS"
                        For Each d In cube.DimensionList
                            Yield d.SchemaRow()
                        Next
                    Case "MDSCHEMA_MEASUREGROUP_DIMENSIONS"
                        For Each d In cube.DimensionList.Where(Function(x) Not x.IsMeasures)
                            Yield d.SchemaRow()
                        Next
                    Case "MDSCHEMA_HIERARCHIES"
                        For Each h In cube.AllHierarchies()
                            Yield h.SchemaRow()
                        Next
                    Case "MDSCHEMA_LEVELS"
                        For Each l In cube.AllHierarchies().SelectMany(Function(h) h.LevelList)
                            Yield l.SchemaRow()
                        Next
                    Case "MDSCHEMA_PROPERTIES"
                        For Each p In cube.AllHierarchies().SelectMany(Function(h) h.LevelList).SelectMany(Function(l) l.PropertyList)
                            Yield p.SchemaRow()
                        Next
                    Case "MDSCHEMA_MEASURES"
                        For Each m In cube.MeasureList
                            Yield m.SchemaRow()
                        Next
                    Case "MDSCHEMA_SETS"
                        For Each s In cube.NamedSetList
                            Yield s.SchemaRow()
                        Next
                    Case "MDSCHEMA_MEMBERS"
                        For Each m In TreeMembers(cube, restrictions)
                            Yield m.SchemaRow()
                        Next
                    Case "MDSCHEMA_ACTIONS"
                        For Each row In CubeObjects.ActionRows(cube, Restriction(restrictions, "COORDINATE"))
                            Yield row
                        Next
                    Case Else
                        Throw New AdomdErrorResponseException("The Analysis Services stand-in serves no schema rowset " & rowset & ".")
                End Select
            Next
        End Function

        ''' <summary>Every member, or with TREE_OP the members related to MEMBER_UNIQUE_NAME: children 1,
        ''' siblings 2, parent 4, self 8, descendants 16, ancestors 32.</summary>
        Private Function TreeMembers(cube As CubeDef, restrictions As AdomdRestrictionCollection) As IEnumerable(Of Member)
            Dim all = cube.AllHierarchies().SelectMany(Function(h) h.MemberList)
            Dim op = Restriction(restrictions, "TREE_OP")
            Dim name = Restriction(restrictions, "MEMBER_UNIQUE_NAME")
            If op Is Nothing OrElse name Is Nothing Then Return all
            Dim self = all.FirstOrDefault(Function(m) String.Equals(m.UniqueName, name, StringComparison.OrdinalIgnoreCase))
            If self Is Nothing Then Return New Member() {}
            Dim flags = CInt(op)
            Return self.Hierarchy.MemberList.Where(Function(m)
                                                       Return (flags And 1) <> 0 AndAlso m.ParentMember Is self OrElse
                                                           (flags And 2) <> 0 AndAlso m IsNot self AndAlso m.ParentMember Is self.ParentMember AndAlso m.Level Is self.Level OrElse
                                                           (flags And 4) <> 0 AndAlso self.ParentMember Is m OrElse
                                                           (flags And 8) <> 0 AndAlso m Is self OrElse
                                                           (flags And 16) <> 0 AndAlso m IsNot self AndAlso self.IsAncestorOrSelfOf(m) OrElse
                                                           (flags And 32) <> 0 AndAlso m IsNot self AndAlso m.IsAncestorOrSelfOf(self)
                                                   End Function)
        End Function

    End Module

End Namespace
