' Handles a context-menu command that drops a dragged OLAP item onto the column or row axis of the
' pivot, rebuilds the MDX script and runs it. The clicked menu item's Tag carries a
' PivotDragObject whose Destination is resolved to a target hierarchy and whose Source is resolved
' to the hierarchy it belongs to and wrapped in a ParserObject. The handler then branches on the
' operation (replace, insert after, insert before) and on the axis. In every branch it first takes
' the source hierarchy off the slicer if it sits there, then edits the column or row parser held
' by ParserBuilder and redraws that axis. The script is read back and passed to ExecuteQuery only
' when some branch set it.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Partial Public Class AdomdPivotTable
    Inherits PivotTable


    ''' <summary>
    ''' Runs in a fixed order: check sender and tag, resolve the target hierarchy, resolve the
    ''' source hierarchy, build the script for the chosen operation and axis, then execute. Each
    ''' operation and axis branch has its own set of locals (scripts, axis index, member wrappers),
    ''' and no branch reads another branch's locals.
    ''' </summary>
    Private Sub OnAddReplaceDimension(ByVal MySender As Object, ByVal e As EventArgs)
        ' Target hierarchy resolved from PivotObj.Destination; it is the hierarchy passed to
        ' ReplaceHierarchy, InsertHierarchy and InsertAtMember.
        Dim dObj As Cydalio.Connectors.Olap.Hierarchy 'The dimension object
        Dim strMDX As String 'MDX Expression
        Dim strUniqueName As String
        Dim mItem As System.Windows.Forms.ToolStripMenuItem
        Dim PivotObj As PivotDragObject

        ' Hierarchy that the dragged source belongs to. It is used to pull that hierarchy off the
        ' slicer and as the argument to GetAddRemoveMembers.
        Dim nCube As Cydalio.Connectors.Olap.Hierarchy 'The hierarchy object
        Dim MemberObj As Cydalio.Connectors.Olap.Member
        Dim vCalcMember As PivotWithMember
        Dim vCalMemInner As Cydalio.Connectors.Olap.CalculatedMember
        Dim vLevel As Cydalio.Connectors.Olap.Level
        Dim AScript As ParserObject
        Dim PScript As ParserObjects
        Dim PAxis As PivotAxisIndex
        Dim vMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim vPivotMember As PivotMember
        Dim vScript As ParserObject
        Dim PScripts As ParserObjects
        Dim PAxis1 As PivotAxisIndex
        Dim vMember1 As Microsoft.AnalysisServices.AdomdClient.Member
        Dim vPivotMember1 As PivotMember
        Dim vScript1 As ParserObject
        Dim PScripts1 As ParserObjects
        Dim PAxis2 As PivotAxisIndex
        Dim vMember2 As Microsoft.AnalysisServices.AdomdClient.Member
        Dim vPivotMember2, vDestMember2 As PivotMember
        Dim vScript2 As ParserObject
        Dim PScripts2 As ParserObjects
        Dim PAxis3 As PivotAxisIndex
        Dim vMember4 As Microsoft.AnalysisServices.AdomdClient.Member
        Dim vPivotMember4, vDestMember4 As PivotMember
        Dim vScript4 As ParserObject
        Dim PScripts4 As ParserObjects
        Dim PAxis4 As PivotAxisIndex
        Dim vMember5 As Microsoft.AnalysisServices.AdomdClient.Member
        Dim vPivotMember5, vDestMember5 As PivotMember
        Dim vScript5 As ParserObject
        Dim PScripts5 As ParserObjects
        Dim PAxis5 As PivotAxisIndex
        Dim vMember3 As Microsoft.AnalysisServices.AdomdClient.Member
        Dim vPivotMember3, vDestMember3 As PivotMember

        ' Any sender other than a menu item, or a menu item without a drag object in its Tag, ends
        ' the handler without changing the query.
        If MySender Is Nothing Then Exit Sub
        ' The test compares exact runtime types with Is, so an instance of a subclass of
        ' ToolStripMenuItem is rejected as well.
        If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        mItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        If mItem Is Nothing Then Exit Sub
        If mItem.Tag Is Nothing Then Exit Sub
        ' The same exact-type rule applies to the Tag: it must be a PivotDragObject itself and not
        ' a derived type.
        If mItem.Tag.GetType IsNot GetType(PivotDragObject) Then Exit Sub

        ' PivotObj supplies everything that follows: Source (what was dragged), Destination (where
        ' it was dropped), Operation, PivotAxis and the optional DataObject.
        PivotObj = CType(mItem.Tag, PivotDragObject)
        ' A drag with no source has nothing to place, so nothing is built.
        If PivotObj.Source Is Nothing Then Exit Sub

        ' Reset before the type switches so that, when no Case matches, the values stay empty and
        ' Nothing rather than unassigned.
        strUniqueName = String.Empty
        nCube = Nothing
        dObj = Nothing

        ' Select Case True runs only the first Case whose type test is true. The three destination
        ' kinds are a whole hierarchy, a raw ADOMD member from the grid, or a PivotMember already
        ' on an axis.
        Select Case True
            Case PivotObj.Destination.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy)
                dObj = CType(PivotObj.Destination, Cydalio.Connectors.Olap.Hierarchy)
            Case PivotObj.Destination.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                ' For a raw ADOMD member, the owning hierarchy is looked up in the current cube
                ' through AdomdHelper rather than read from the member.
                dObj = AdomdHelper.GetParentHeirarchy(Me.Cube, CType(PivotObj.Destination, Microsoft.AnalysisServices.AdomdClient.Member))
            Case PivotObj.Destination.GetType Is GetType(PivotMember)
                ' A PivotMember carries its hierarchy directly.
                dObj = CType(PivotObj.Destination, PivotMember).Hierarchy
        End Select

        ' Any other destination type leaves dObj as Nothing, and every operation below needs a
        ' target hierarchy, so the handler stops.
        If dObj Is Nothing Then Exit Sub

        ' Resolves the source into a hierarchy (nCube) and a unique name. Only the first Case with
        ' a matching exact type runs.
        Select Case True
            Case PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Level)
                ' A dragged level expands to all of its members, for example a level named
                ' [Date].[Year] becomes [Date].[Year].MEMBERS.
                strUniqueName = CType(PivotObj.Source, Cydalio.Connectors.Olap.Level).UniqueName & ".MEMBERS"
                nCube = CType(PivotObj.Source, Cydalio.Connectors.Olap.Level).Hierarchy
            ' A plain member may stand for a calculated member that the query already declares in
            ' its WITH clause. In that case it is swapped for a CalculatedMember before the script
            ' is built.
            Case PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Member)
                MemberObj = CType(PivotObj.Source, Cydalio.Connectors.Olap.Member)
                ' Only members with a non-empty Expression are checked against the query's WITH
                ' members. Other members go straight to the assignments after the If block.
                If Not String.IsNullOrEmpty(MemberObj.Expression) Then
                    ' HasWithMember is checked first. The loop below then locates the matching
                    ' PivotWithMember, and the Count test skips it when the collection is empty.
                    If Me.HasWithMember(MemberObj.UniqueName) Then
                        If Me.PivotQuery.WithMembers.Count > 0 Then
                            For Each vCalcMember In Me.PivotQuery.WithMembers
                                ' String.Equals here is an ordinal, case-sensitive comparison of
                                ' unique names.
                                If String.Equals(vCalcMember.UniqueName, MemberObj.UniqueName) Then
                                    strUniqueName = MemberObj.UniqueName
                                    nCube = MemberObj.Hierarchy
                                    vLevel = MemberObj.Level
                                    ' The new CalculatedMember is built on the member's level and
                                    ' copies its expression, caption and unique name, so it names
                                    ' the same WITH member the query already holds.
                                    vCalMemInner = New Cydalio.Connectors.Olap.CalculatedMember(vLevel)
                                    vCalMemInner.Expression = MemberObj.Expression
                                    vCalMemInner.Caption = MemberObj.Caption
                                    vCalMemInner.UniqueName = MemberObj.UniqueName
                                    'Set the data source for the calculated member
                                    PivotObj.Source = vCalMemInner
                                    ' Exit Select leaves the whole Select Case True, which skips
                                    ' the two lines below. They cast Source to Member, and Source
                                    ' no longer has that type. strUniqueName and nCube were
                                    ' already set from the original member.
                                    Exit Select
                                End If
                            Next
                        End If
                    End If
                End If
                ' Reached when the member has no expression or no matching WITH member was found.
                ' The source then stays a plain member.
                strUniqueName = CType(PivotObj.Source, Cydalio.Connectors.Olap.Member).UniqueName
                nCube = CType(PivotObj.Source, Cydalio.Connectors.Olap.Member).Hierarchy
            Case PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Measure)
                strUniqueName = CType(PivotObj.Source, Cydalio.Connectors.Olap.Measure).UniqueName
                nCube = CType(PivotObj.Source, Cydalio.Connectors.Olap.Measure).Hierarchy
            ' A PivotFilter source takes its hierarchy from the Heirarchy property as it is
            ' spelled on that type.
            Case PivotObj.Source.GetType Is GetType(PivotFilter)
                strUniqueName = CType(PivotObj.Source, PivotFilter).UniqueName
                nCube = CType(PivotObj.Source, PivotFilter).Heirarchy
            Case PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember)
                strUniqueName = CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedMember).UniqueName
                nCube = CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedMember).Hierarchy
            Case PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet)
                strUniqueName = CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedSet).UniqueName
                nCube = CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedSet).Hierarchy
            Case PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet)
                strUniqueName = CType(PivotObj.Source, Cydalio.Connectors.Olap.NamedSet).UniqueName
                ' A named set can span several hierarchies, and only the first one, index 0, is
                ' used as the source hierarchy. An empty Hierarchies collection would make this
                ' index fail.
                nCube = CType(PivotObj.Source, Cydalio.Connectors.Olap.NamedSet).Hierarchies(0)
        End Select

        ' strMDX stays empty unless a branch below finishes its edit. The final check relies on
        ' that to decide whether to run a query at all.
        strMDX = ""

        ' Replace swaps the destination hierarchy on the axis for the source. InsertAfter and
        ' InsertBefore place the source next to the destination hierarchy or member. Any other
        ' operation builds nothing.
        Select Case PivotObj.Operation
            Case PivotDragObject.OperationEnum.Replace
                ' Only the Columns and Rows axes are handled. A drop aimed at any other axis
                ' leaves strMDX empty.
                Select Case PivotObj.PivotAxis
                    Case PivotAxisIndex.Columns
                        ' Replacing on columns needs at least one axis in the current query.
                        ' Otherwise Exit Select leaves strMDX empty and no query runs.
                        If Me.PivotQuery.Axes Is Nothing Then Exit Select
                        If Me.PivotQuery.Axes.Count <= 0 Then Exit Select
                        ' An empty collection means "use the single vScript". It is filled only
                        ' when the drag carries a whole hierarchy as its DataObject.
                        PScripts = New ParserObjects()
                        If PivotObj.DataObject IsNot Nothing AndAlso PivotObj.DataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            ' When a whole hierarchy was dragged, its member selection for the
                            ' source hierarchy is fetched with no particular axis. An empty result
                            ' cancels the whole drop instead of falling back to vScript.
                            PScripts = GetAddRemoveMembers(nCube, PivotAxisIndex.None)
                            If PScripts.Count <= 0 Then Exit Sub
                        End If
                        ' Wraps the resolved source in a ParserObject using the overload for its
                        ' exact type. Only the six types listed here yield a script, so any other
                        ' source, including a PivotFilter, ends the handler at the Nothing check.
                        vScript = Nothing
                        If PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Level) Then
                            vScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Level))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                            vScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Member))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Measure) Then
                            vScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Measure))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                            vScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedMember))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
                            vScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedSet))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet) Then
                            vScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.NamedSet))
                        End If
                        ' vScript is required even when PScripts is used, so a source without a
                        ' ParserObject overload cancels the drop.
                        If vScript Is Nothing Then Exit Sub
                        If nCube IsNot Nothing Then
                            PAxis1 = PivotAxisIndex.None
                            ' Asks the builder which axis currently holds the source hierarchy.
                            ' PAxis1 is preset to None in case that call leaves it unchanged.
                            PAxis1 = Me.ParserBuilder.GetHierarchyAxis(nCube)
                            ' If the source hierarchy is on the slicer, it is removed from the
                            ' filter and the filter is re-rendered before it goes onto columns.
                            ' This keeps one hierarchy from sitting on both the slicer and an
                            ' axis.
                            If PAxis1 = PivotAxisIndex.Slicer Then
                                Me.ParserBuilder.FilterParser.RemoveHierarchy(nCube)
                                Me.ParserBuilder.FilterParser.Update(True)
                            End If
                        End If
                        ' On Replace, the member that was dropped onto is added to the filter
                        ' parser's items, and the filter is re-rendered. A destination that is a
                        ' whole hierarchy adds nothing to the filter.
                        If PivotObj.Destination.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            vMember1 = CType(PivotObj.Destination, Microsoft.AnalysisServices.AdomdClient.Member)
                            ' A raw ADOMD member is first wrapped as a PivotMember with its unique
                            ' name, caption, the Columns axis and its parent level looked up in
                            ' the cube, because the filter parser takes ParserObjects built from
                            ' PivotMembers.
                            vPivotMember1 = New PivotMember(vMember1.UniqueName, vMember1.Caption, PivotAxisIndex.Columns, AdomdHelper.GetParentLevel(Me.Cube, vMember1))
                            Me.ParserBuilder.FilterParser.Items.Add(New ParserObject(vPivotMember1))
                            Me.ParserBuilder.FilterParser.Update(True)
                        ElseIf PivotObj.Destination.GetType Is GetType(PivotMember) Then
                            Me.ParserBuilder.FilterParser.Items.Add(New ParserObject(CType(PivotObj.Destination, PivotMember)))
                            Me.ParserBuilder.FilterParser.Update(True)
                        End If
                        ' Uses the fetched member collection when there is one, and the single
                        ' source script otherwise.
                        If PScripts.Count > 0 Then
                            Me.ParserBuilder.ColumnParser.ReplaceHierarchy(dObj, PScripts)
                        Else
                            Me.ParserBuilder.ColumnParser.ReplaceHierarchy(dObj, vScript)
                        End If
                        ' Redraws the column axis after the replacement. The script is read only
                        ' after this call and the filter updates, so it is taken once all edits
                        ' are done.
                        Me.ParserBuilder.ColumnParser.UpdateAxis(PivotAxisIndex.Columns, False)
                        strMDX = mvarParserBuilder.Script
                    ' Same steps as the Columns branch, applied to RowParser and tagged with the
                    ' Rows axis.
                    Case PivotAxisIndex.Rows
                        If Me.PivotQuery.Axes Is Nothing Then Exit Select
                        ' Rows is the second axis, so replacing on rows needs at least two axes in
                        ' the current query. With only one axis, nothing is built and no query
                        ' runs.
                        If Me.PivotQuery.Axes.Count <= 1 Then Exit Select
                        PScript = New ParserObjects()
                        ' As on columns, a dragged whole hierarchy is replaced by its fetched
                        ' member set, and an empty set cancels the drop.
                        If PivotObj.DataObject IsNot Nothing AndAlso PivotObj.DataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            PScript = GetAddRemoveMembers(nCube, PivotAxisIndex.None)
                            If PScript.Count <= 0 Then Exit Sub
                        End If
                        AScript = Nothing
                        If PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Level) Then
                            AScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Level))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                            AScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Member))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Measure) Then
                            AScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Measure))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                            AScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedMember))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
                            AScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedSet))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet) Then
                            AScript = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.NamedSet))
                        End If
                        ' No script for this source type means nothing can be placed on rows.
                        If AScript Is Nothing Then Exit Sub
                        If nCube IsNot Nothing Then
                            PAxis = PivotAxisIndex.None
                            PAxis = Me.ParserBuilder.GetHierarchyAxis(nCube)
                            ' A source hierarchy found on the slicer is removed from the filter
                            ' before it is placed on rows.
                            If PAxis = PivotAxisIndex.Slicer Then
                                Me.ParserBuilder.FilterParser.RemoveHierarchy(nCube)
                                Me.ParserBuilder.FilterParser.Update(True)
                            End If
                        End If
                        ' The replaced member is pushed to the filter. The PivotMember built here
                        ' is tagged with the Rows axis.
                        If PivotObj.Destination.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            vMember = CType(PivotObj.Destination, Microsoft.AnalysisServices.AdomdClient.Member)
                            vPivotMember = New PivotMember(vMember.UniqueName, vMember.Caption, PivotAxisIndex.Rows, AdomdHelper.GetParentLevel(Me.Cube, vMember))
                            Me.ParserBuilder.FilterParser.Items.Add(New ParserObject(vPivotMember))
                            Me.ParserBuilder.FilterParser.Update(True)
                        ElseIf PivotObj.Destination.GetType Is GetType(PivotMember) Then
                            Me.ParserBuilder.FilterParser.Items.Add(New ParserObject(CType(PivotObj.Destination, PivotMember)))
                            Me.ParserBuilder.FilterParser.Update(True)
                        End If
                        ' Passes the member collection when one was fetched, and otherwise the
                        ' single script.
                        If PScript.Count > 0 Then
                            Me.ParserBuilder.RowParser.ReplaceHierarchy(dObj, PScript)
                        Else
                            Me.ParserBuilder.RowParser.ReplaceHierarchy(dObj, AScript)
                        End If
                        ' Redraws the row axis, then reads the rebuilt script.
                        Me.ParserBuilder.RowParser.UpdateAxis(PivotAxisIndex.Rows, False)
                        strMDX = mvarParserBuilder.Script
                End Select
            ' InsertAfter puts the source after the destination. Unlike Replace, it does not check
            ' how many axes the query already has, and it does not add the destination member to
            ' the filter.
            Case PivotDragObject.OperationEnum.InsertAfter
                Select Case PivotObj.PivotAxis
                    ' Locals for this branch are PScripts5, vScript5, PAxis5 and
                    ' vMember3/vPivotMember3/vDestMember3.
                    Case PivotAxisIndex.Columns
                        PScripts5 = New ParserObjects()
                        ' A dragged whole hierarchy is expanded to its member set, and an empty
                        ' set cancels the insert.
                        If PivotObj.DataObject IsNot Nothing AndAlso PivotObj.DataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            PScripts5 = GetAddRemoveMembers(nCube, PivotAxisIndex.None)
                            If PScripts5.Count <= 0 Then Exit Sub
                        End If
                        vScript5 = Nothing
                        If PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Level) Then
                            vScript5 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Level))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                            vScript5 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Member))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Measure) Then
                            vScript5 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Measure))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                            vScript5 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedMember))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
                            vScript5 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedSet))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet) Then
                            vScript5 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.NamedSet))
                        End If
                        ' The insert cannot proceed without a script for the source.
                        If vScript5 Is Nothing Then Exit Sub
                        If nCube IsNot Nothing Then
                            PAxis5 = PivotAxisIndex.None
                            PAxis5 = Me.ParserBuilder.GetHierarchyAxis(nCube)
                            ' The source hierarchy is taken off the slicer first, so it ends up
                            ' only on the column axis.
                            If PAxis5 = PivotAxisIndex.Slicer Then
                                Me.ParserBuilder.FilterParser.RemoveHierarchy(nCube)
                                Me.ParserBuilder.FilterParser.Update(True)
                            End If
                        End If
                        ' The destination type picks the insert call. A hierarchy is inserted at
                        ' hierarchy level, while either kind of member is inserted at that
                        ' member's position. Any other destination leaves strMDX empty.
                        If PivotObj.Destination.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            If PScripts5.Count > 0 Then
                                ' The trailing True is the only difference from the matching
                                ' InsertBefore call, which passes False.
                                Me.ParserBuilder.ColumnParser.InsertHierarchy(dObj, PScripts5, True)
                            Else
                                Me.ParserBuilder.ColumnParser.InsertHierarchy(dObj, vScript5, True)
                            End If
                            Me.ParserBuilder.ColumnParser.UpdateAxis(PivotAxisIndex.Columns, False)
                            strMDX = mvarParserBuilder.Script
                        ElseIf PivotObj.Destination.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            vMember3 = CType(PivotObj.Destination, Microsoft.AnalysisServices.AdomdClient.Member)
                            vPivotMember3 = New PivotMember(vMember3.UniqueName, vMember3.Caption, PivotAxisIndex.Columns, AdomdHelper.GetParentLevel(Me.Cube, vMember3))
                            If PScripts5.Count > 0 Then
                                ' InsertAtMember receives the target hierarchy, the anchor member
                                ' and what to insert. True matches the other InsertAfter calls.
                                Me.ParserBuilder.ColumnParser.InsertAtMember(dObj, New ParserObject(vPivotMember3), PScripts5, True)
                            Else
                                Me.ParserBuilder.ColumnParser.InsertAtMember(dObj, New ParserObject(vPivotMember3), vScript5, True)
                            End If
                            Me.ParserBuilder.ColumnParser.UpdateAxis(PivotAxisIndex.Columns, False)
                            strMDX = mvarParserBuilder.Script
                        ElseIf PivotObj.Destination.GetType Is GetType(PivotMember) Then
                            vDestMember3 = CType(PivotObj.Destination, PivotMember)
                            If PScripts5.Count > 0 Then
                                Me.ParserBuilder.ColumnParser.InsertAtMember(dObj, New ParserObject(vDestMember3), PScripts5, True)
                            Else
                                Me.ParserBuilder.ColumnParser.InsertAtMember(dObj, New ParserObject(vDestMember3), vScript5, True)
                            End If
                            ' Each inner branch redraws the axis and reads the script itself, so a
                            ' destination type that matches none of them leaves strMDX empty.
                            Me.ParserBuilder.ColumnParser.UpdateAxis(PivotAxisIndex.Columns, False)
                            strMDX = mvarParserBuilder.Script
                        End If
                    ' Mirror of the Columns insert-after branch on RowParser. Its locals are
                    ' PScripts4, vScript4, PAxis4 and vMember5/vPivotMember5/vDestMember5.
                    Case PivotAxisIndex.Rows
                        PScripts4 = New ParserObjects()
                        If PivotObj.DataObject IsNot Nothing AndAlso PivotObj.DataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            PScripts4 = GetAddRemoveMembers(nCube, PivotAxisIndex.None)
                            If PScripts4.Count <= 0 Then Exit Sub
                        End If
                        vScript4 = Nothing
                        If PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Level) Then
                            vScript4 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Level))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                            vScript4 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Member))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Measure) Then
                            vScript4 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Measure))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                            vScript4 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedMember))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
                            vScript4 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedSet))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet) Then
                            vScript4 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.NamedSet))
                        End If
                        If vScript4 Is Nothing Then Exit Sub
                        If nCube IsNot Nothing Then
                            PAxis4 = PivotAxisIndex.None
                            PAxis4 = Me.ParserBuilder.GetHierarchyAxis(nCube)
                            If PAxis4 = PivotAxisIndex.Slicer Then
                                Me.ParserBuilder.FilterParser.RemoveHierarchy(nCube)
                                Me.ParserBuilder.FilterParser.Update(True)
                            End If
                        End If
                        ' Whole-hierarchy destinations insert after that hierarchy on rows, and
                        ' member destinations insert after that member.
                        If PivotObj.Destination.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            If PScripts4.Count > 0 Then
                                Me.ParserBuilder.RowParser.InsertHierarchy(dObj, PScripts4, True)
                            Else
                                Me.ParserBuilder.RowParser.InsertHierarchy(dObj, vScript4, True)
                            End If
                            Me.ParserBuilder.RowParser.UpdateAxis(PivotAxisIndex.Rows, False)
                            strMDX = mvarParserBuilder.Script
                        ElseIf PivotObj.Destination.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            vMember5 = CType(PivotObj.Destination, Microsoft.AnalysisServices.AdomdClient.Member)
                            vPivotMember5 = New PivotMember(vMember5.UniqueName, vMember5.Caption, PivotAxisIndex.Rows, AdomdHelper.GetParentLevel(Me.Cube, vMember5))
                            If PScripts4.Count > 0 Then
                                Me.ParserBuilder.RowParser.InsertAtMember(dObj, New ParserObject(vPivotMember5), PScripts4, True)
                            Else
                                Me.ParserBuilder.RowParser.InsertAtMember(dObj, New ParserObject(vPivotMember5), vScript4, True)
                            End If
                            Me.ParserBuilder.RowParser.UpdateAxis(PivotAxisIndex.Rows, False)
                            strMDX = mvarParserBuilder.Script
                        ElseIf PivotObj.Destination.GetType Is GetType(PivotMember) Then
                            vDestMember5 = CType(PivotObj.Destination, PivotMember)
                            If PScripts4.Count > 0 Then
                                Me.ParserBuilder.RowParser.InsertAtMember(dObj, New ParserObject(vDestMember5), PScripts4, True)
                            Else
                                Me.ParserBuilder.RowParser.InsertAtMember(dObj, New ParserObject(vDestMember5), vScript4, True)
                            End If
                            Me.ParserBuilder.RowParser.UpdateAxis(PivotAxisIndex.Rows, False)
                            strMDX = mvarParserBuilder.Script
                        End If
                End Select
            ' InsertBefore follows the InsertAfter steps exactly, except that every insert call
            ' passes False in place of True.
            Case PivotDragObject.OperationEnum.InsertBefore
                Select Case PivotObj.PivotAxis
                    ' Locals for this branch are PScripts2, vScript2, PAxis3 and
                    ' vMember4/vPivotMember4/vDestMember4.
                    Case PivotAxisIndex.Columns
                        PScripts2 = New ParserObjects()
                        If PivotObj.DataObject IsNot Nothing AndAlso PivotObj.DataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            PScripts2 = GetAddRemoveMembers(nCube, PivotAxisIndex.None)
                            If PScripts2.Count <= 0 Then Exit Sub
                        End If
                        vScript2 = Nothing
                        If PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Level) Then
                            vScript2 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Level))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                            vScript2 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Member))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Measure) Then
                            vScript2 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Measure))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                            vScript2 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedMember))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
                            vScript2 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedSet))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet) Then
                            vScript2 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.NamedSet))
                        End If
                        If vScript2 Is Nothing Then Exit Sub
                        If nCube IsNot Nothing Then
                            PAxis3 = PivotAxisIndex.None
                            PAxis3 = Me.ParserBuilder.GetHierarchyAxis(nCube)
                            If PAxis3 = PivotAxisIndex.Slicer Then
                                Me.ParserBuilder.FilterParser.RemoveHierarchy(nCube)
                                Me.ParserBuilder.FilterParser.Update(True)
                            End If
                        End If
                        ' Hierarchy destinations go through InsertHierarchy with False, and member
                        ' destinations through InsertAtMember with False.
                        If PivotObj.Destination.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            If PScripts2.Count > 0 Then
                                Me.ParserBuilder.ColumnParser.InsertHierarchy(dObj, PScripts2, False)
                            Else
                                Me.ParserBuilder.ColumnParser.InsertHierarchy(dObj, vScript2, False)
                            End If
                            Me.ParserBuilder.ColumnParser.UpdateAxis(PivotAxisIndex.Columns, False)
                            strMDX = mvarParserBuilder.Script
                        ElseIf PivotObj.Destination.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            vMember4 = CType(PivotObj.Destination, Microsoft.AnalysisServices.AdomdClient.Member)
                            vPivotMember4 = New PivotMember(vMember4.UniqueName, vMember4.Caption, PivotAxisIndex.Columns, AdomdHelper.GetParentLevel(Me.Cube, vMember4))
                            If PScripts2.Count > 0 Then
                                Me.ParserBuilder.ColumnParser.InsertAtMember(dObj, New ParserObject(vPivotMember4), PScripts2, False)
                            Else
                                Me.ParserBuilder.ColumnParser.InsertAtMember(dObj, New ParserObject(vPivotMember4), vScript2, False)
                            End If
                            Me.ParserBuilder.ColumnParser.UpdateAxis(PivotAxisIndex.Columns, False)
                            strMDX = mvarParserBuilder.Script
                        ElseIf PivotObj.Destination.GetType Is GetType(PivotMember) Then
                            vDestMember4 = CType(PivotObj.Destination, PivotMember)
                            If PScripts2.Count > 0 Then
                                Me.ParserBuilder.ColumnParser.InsertAtMember(dObj, New ParserObject(vDestMember4), PScripts2, False)
                            Else
                                Me.ParserBuilder.ColumnParser.InsertAtMember(dObj, New ParserObject(vDestMember4), vScript2, False)
                            End If
                            Me.ParserBuilder.ColumnParser.UpdateAxis(PivotAxisIndex.Columns, False)
                            strMDX = mvarParserBuilder.Script
                        End If
                    ' Rows variant of InsertBefore. Its locals are PScripts1, vScript1, PAxis2 and
                    ' vMember2/vPivotMember2/vDestMember2.
                    Case PivotAxisIndex.Rows
                        PScripts1 = New ParserObjects()
                        If PivotObj.DataObject IsNot Nothing AndAlso PivotObj.DataObject.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            PScripts1 = GetAddRemoveMembers(nCube, PivotAxisIndex.None)
                            If PScripts1.Count <= 0 Then Exit Sub
                        End If
                        vScript1 = Nothing
                        If PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Level) Then
                            vScript1 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Level))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Member) Then
                            vScript1 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Member))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.Measure) Then
                            vScript1 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.Measure))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedMember) Then
                            vScript1 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedMember))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.CalculatedSet) Then
                            vScript1 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.CalculatedSet))
                        ElseIf PivotObj.Source.GetType Is GetType(Cydalio.Connectors.Olap.NamedSet) Then
                            vScript1 = New ParserObject(CType(PivotObj.Source, Cydalio.Connectors.Olap.NamedSet))
                        End If
                        If vScript1 Is Nothing Then Exit Sub
                        If nCube IsNot Nothing Then
                            PAxis2 = PivotAxisIndex.None
                            PAxis2 = Me.ParserBuilder.GetHierarchyAxis(nCube)
                            If PAxis2 = PivotAxisIndex.Slicer Then
                                Me.ParserBuilder.FilterParser.RemoveHierarchy(nCube)
                                Me.ParserBuilder.FilterParser.Update(True)
                            End If
                        End If
                        ' The same destination dispatch as the other insert branches, on RowParser
                        ' with False.
                        If PivotObj.Destination.GetType Is GetType(Cydalio.Connectors.Olap.Hierarchy) Then
                            If PScripts1.Count > 0 Then
                                Me.ParserBuilder.RowParser.InsertHierarchy(dObj, PScripts1, False)
                            Else
                                Me.ParserBuilder.RowParser.InsertHierarchy(dObj, vScript1, False)
                            End If
                            Me.ParserBuilder.RowParser.UpdateAxis(PivotAxisIndex.Rows, False)
                            strMDX = mvarParserBuilder.Script
                        ElseIf PivotObj.Destination.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
                            vMember2 = CType(PivotObj.Destination, Microsoft.AnalysisServices.AdomdClient.Member)
                            vPivotMember2 = New PivotMember(vMember2.UniqueName, vMember2.Caption, PivotAxisIndex.Rows, AdomdHelper.GetParentLevel(Me.Cube, vMember2))
                            If PScripts1.Count > 0 Then
                                Me.ParserBuilder.RowParser.InsertAtMember(dObj, New ParserObject(vPivotMember2), PScripts1, False)
                            Else
                                Me.ParserBuilder.RowParser.InsertAtMember(dObj, New ParserObject(vPivotMember2), vScript1, False)
                            End If
                            Me.ParserBuilder.RowParser.UpdateAxis(PivotAxisIndex.Rows, False)
                            strMDX = mvarParserBuilder.Script
                        ElseIf PivotObj.Destination.GetType Is GetType(PivotMember) Then
                            vDestMember2 = CType(PivotObj.Destination, PivotMember)
                            If PScripts1.Count > 0 Then
                                Me.ParserBuilder.RowParser.InsertAtMember(dObj, New ParserObject(vDestMember2), PScripts1, False)
                            Else
                                Me.ParserBuilder.RowParser.InsertAtMember(dObj, New ParserObject(vDestMember2), vScript1, False)
                            End If
                            Me.ParserBuilder.RowParser.UpdateAxis(PivotAxisIndex.Rows, False)
                            strMDX = mvarParserBuilder.Script
                        End If
                End Select
        End Select

        ' The query runs only when a branch finished its edit. Unhandled operations or axes, too
        ' few axes on Replace, and unmatched destination types on insert all leave strMDX empty,
        ' so the grid is not refreshed.
        If Not String.IsNullOrEmpty(strMDX) Then
            ExecuteQuery(strMDX, False)
        End If
    End Sub
End Class
