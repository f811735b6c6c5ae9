' Turns a pivot-table command and a loosely typed argument into an edit of the ParserQuery model
' and, when an edit succeeds, into one MDX run. The argument's exact runtime type picks the path.
' ADOMD members and hierarchies are placed on the table with GetTableAxisIndex and resolved
' against Me.Cube through AdomdHelper, while PivotMember and cell arguments carry their own axis
' and level. Rows and columns are edited in ParserQuery, with PivotDefinition consulted for the
' levels it shows; filter removal and MoveToFilter use the slicer axis, and subcube edits use the
' subcube axis. After each edit, mvarParserBuilder.BuildQuery, called with no arguments, produces
' the MDX, and ExecuteQuery is reached from a single point after the Select Case.
Imports Microsoft.AnalysisServices
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Applies one pivot operation to ParserQuery and runs the resulting MDX if any was built.
    ''' OnOperationStarting is raised on every call, before any argument is checked, so it fires
    ''' even when the operation then returns early. Operations handed to shared handlers return at
    ''' once and never reach the query run at the end.
    ''' </summary>
    Public Overrides Sub DoThisOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        ' Each branch that edits the model stores its MDX here, and the check after End Select
        ' reads it. A branch that exits with Return never reaches that check, whatever this
        ' variable holds at that moment.
        Dim mdxQuery As String

        OnOperationStarting(MyOperation, MyObject)

        ' An empty query means nothing is to be run; only a non-empty one is executed at the end.
        mdxQuery = ""

        ' A MyOperation value with no Case below leaves mdxQuery empty, so the call then has no
        ' effect beyond the starting event.
        Select Case MyOperation

            ' Branches that change an axis follow one order: change the axis model, call Update on
            ' that axis, then build the MDX. The slicer axis uses Refresh and the subcube axis
            ' uses Synchronize in place of Update.
            Case PivotTableOperations.ExpandHierarchy
                ' The Nothing test must come before the type test, because calling GetType on
                ' Nothing throws a NullReferenceException. The branches that inspect MyObject
                ' repeat this guard for the same reason.
                If MyObject Is Nothing Then Return
                ' GetType() Is GetType(...) matches the exact runtime type only, as in every type
                ' test in this method. A subclass of Hierarchy therefore falls through and nothing
                ' happens.
                If MyObject.GetType() Is GetType(Hierarchy) Then
                    Dim hier As Hierarchy = CType(MyObject, Hierarchy)
                    ' GetTableAxisIndex reports where the hierarchy sits on the displayed table.
                    ' The result is used twice below: to pick the ParserQuery axis to edit and as
                    ' the first argument to that axis's Update.
                    Dim axis As PivotAxisIndex = GetTableAxisIndex(hier)
                    ' Undefined means the hierarchy is on neither rows nor columns, and the
                    ' operation stops without a query.
                    If axis = PivotAxisIndex.Undefined Then Return
                    ' An axis value other than Undefined, ColumnAxis or RowAxis matches no Case
                    ' here. The model then stays as it is and mdxQuery stays empty, as in every
                    ' axis Select of this method.
                    Select Case axis
                        Case PivotAxisIndex.ColumnAxis
                            ' The axis model is changed first, so that the Update and BuildQuery
                            ' calls that follow run after the hierarchy is expanded.
                            Me.ParserQuery.ColumnsAxis.ExpandHierarchy(hier)
                            Me.ParserQuery.ColumnsAxis.Update(axis, False)
                            ' BuildQuery takes no arguments, so what it builds comes from state
                            ' the builder already holds. It is called only after Update so that
                            ' this state includes the change just made.
                            mdxQuery = mvarParserBuilder.BuildQuery()
                        Case PivotAxisIndex.RowAxis
                            Me.ParserQuery.RowsAxis.ExpandHierarchy(hier)
                            Me.ParserQuery.RowsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                    End Select
                End If

            ' AddMember accepts two argument types. An ADOMD member is resolved through the cube
            ' and the table, while a PivotMember is placed using its own axis and the pivot
            ' definition's levels.
            Case PivotTableOperations.AddMember
                If MyObject Is Nothing Then Return
                If MyObject.GetType() Is GetType(AdomdClient.Member) Then
                    Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                    Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                    If axis = PivotAxisIndex.Undefined Then Return
                    ' The parent hierarchy is the key under which the member is added on the axis.
                    ' The parent level is needed by the PivotMember constructor below.
                    Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                    Dim parentLevel As Level = AdomdHelper.GetParentLevel(Me.Cube, adomdMember)
                    ' Without a parent level no PivotMember can be built, so the add is skipped.
                    If parentLevel Is Nothing Then Return
                    ' Tagging the new PivotMember with the table axis just found keeps the
                    ' member's Axis in step with the axis model it is added to in the Select
                    ' below.
                    Dim newMember As New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, parentLevel)
                    Select Case axis
                        Case PivotAxisIndex.RowAxis
                            ' The axis-level AddMember calls in this method all pass a
                            ' ParserObject wrapper together with a cube Hierarchy, while
                            ' ParserHierarchy.AddMember further down takes the PivotMember itself.
                            Me.ParserQuery.RowsAxis.AddMember(parentHierarchy, New ParserObject(newMember))
                            Me.ParserQuery.RowsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                        Case PivotAxisIndex.ColumnAxis
                            Me.ParserQuery.ColumnsAxis.AddMember(parentHierarchy, New ParserObject(newMember))
                            Me.ParserQuery.ColumnsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                    End Select
                ElseIf MyObject.GetType() Is GetType(PivotMember) Then
                    Dim pm As PivotMember = CType(MyObject, PivotMember)
                    ' The hierarchy is taken from the member's level, not from the cube. CType
                    ' throws an InvalidCastException if that object is not a Hierarchy.
                    Dim memberHierarchy As Hierarchy = CType(pm.Level.Hierarchy, Hierarchy)
                    Dim parserHier As ParserHierarchy = Nothing
                    Dim pivotHier As PivotHierarchy = Nothing
                    Select Case pm.Axis
                        Case PivotAxisIndex.RowAxis
                            ' In the pivot definition, Axes(1) holds the row hierarchies and
                            ' Axes(0) the column ones.
                            pivotHier = Me.PivotDefinition.Axes(1).Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                        Case PivotAxisIndex.ColumnAxis
                            pivotHier = Me.PivotDefinition.Axes(0).Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                    End Select
                    ' pivotHier is the pivot definition's view of the hierarchy and supplies the
                    ' shown levels, while parserHier below is ParserQuery's view and is the one
                    ' edited. The two are matched only through the hierarchy's UniqueName.
                    If pivotHier IsNot Nothing Then
                        ' matchLevel only gates this step by proving that the member's level is
                        ' among the shown ones. It is not used after the test.
                        Dim matchLevel As PivotLevel = pivotHier.Levels.FindByUniqueName(pm.Level.UniqueName)
                        If matchLevel IsNot Nothing Then
                            ' Before it is added, the member is re-attached to the deepest level
                            ' the pivot hierarchy shows, whatever level it came from.
                            pm.Attach(pivotHier.Levels(pivotHier.Levels.Count - 1))
                            Select Case pm.Axis
                                Case PivotAxisIndex.RowAxis
                                    ' Here the ParserHierarchy already on the rows axis receives
                                    ' the member directly, so this path expects the member's
                                    ' hierarchy to be on the axis model. The fallback below
                                    ' instead hands the cube Hierarchy to the axis.
                                    parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                    parserHier.AddMember(pm)
                                    ' Update is given the literal RowAxis rather than pm.Axis.
                                    ' Within this Case the two values are equal.
                                    Me.ParserQuery.RowsAxis.Update(PivotAxisIndex.RowAxis, False)
                                    mdxQuery = mvarParserBuilder.BuildQuery()
                                Case PivotAxisIndex.ColumnAxis
                                    parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                    parserHier.AddMember(pm)
                                    Me.ParserQuery.ColumnsAxis.Update(PivotAxisIndex.ColumnAxis, False)
                                    mdxQuery = mvarParserBuilder.BuildQuery()
                            End Select
                        End If
                    End If
                    ' This is the fallback when the member's hierarchy is missing from the pivot
                    ' definition for its axis, or its level is not among that hierarchy's levels.
                    ' The member is then added through the axis itself, with the hierarchy taken
                    ' from its level.
                    If String.IsNullOrEmpty(mdxQuery) Then
                        Select Case pm.Axis
                            Case PivotAxisIndex.ColumnAxis
                                parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                ' Unlike the pivot-definition path above, no Attach call is made
                                ' here, so the member keeps the level it arrived with when it is
                                ' added.
                                Me.ParserQuery.ColumnsAxis.AddMember(memberHierarchy, New ParserObject(pm))
                                Me.ParserQuery.ColumnsAxis.Update(pm.Axis, False)
                                mdxQuery = mvarParserBuilder.BuildQuery()
                            Case PivotAxisIndex.RowAxis
                                parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                Me.ParserQuery.RowsAxis.AddMember(memberHierarchy, New ParserObject(pm))
                                Me.ParserQuery.RowsAxis.Update(pm.Axis, False)
                                mdxQuery = mvarParserBuilder.BuildQuery()
                        End Select
                    End If
                End If

            ' KeepOnlySelected takes a whole AdomdMembers collection rather than a single member,
            ' and it needs the exact AdomdMembers type.
            Case PivotTableOperations.KeepOnlySelected
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(AdomdMembers) Then Return
                Dim selectedMembers As AdomdMembers = CType(MyObject, AdomdMembers)
                ' An empty selection is ignored.
                If selectedMembers.Count <= 0 Then Return
                ' Axis, hierarchy and level are taken from the first selected member only and used
                ' for every member in the selection. All selected members are therefore expected
                ' on the same hierarchy and level.
                Dim firstMember As AdomdClient.Member = selectedMembers(0)
                Dim axis As PivotAxisIndex = GetTableAxisIndex(firstMember)
                If axis = PivotAxisIndex.Undefined Then Return
                Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, firstMember)
                Dim parentLevel As Level = AdomdHelper.GetParentLevel(Me.Cube, firstMember)
                If parentLevel Is Nothing Then Return
                ' One PivotMember is made per selected member, in the collection's order, and each
                ' carries the first member's axis and level. For example, three members selected
                ' on one level produce three ParserObjects, all tagged with that level and axis.
                Dim selection As New ParserObjects
                For Each selectedMember As AdomdClient.Member In selectedMembers
                    Dim newMember As New PivotMember(selectedMember.UniqueName, selectedMember.Caption, axis, parentLevel)
                    selection.Add(New ParserObject(newMember))
                Next
                If selection IsNot Nothing AndAlso selection.Count > 0 Then
                    Select Case axis
                        Case PivotAxisIndex.ColumnAxis
                            ' The hierarchy receives the whole selection in one SetMembers call,
                            ' whereas the AddMember operation adds a single member.
                            Me.ParserQuery.ColumnsAxis.SetMembers(parentHierarchy, selection)
                            Me.ParserQuery.ColumnsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                        Case PivotAxisIndex.RowAxis
                            Me.ParserQuery.RowsAxis.SetMembers(parentHierarchy, selection)
                            Me.ParserQuery.RowsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                    End Select
                End If

            ' IsolateMember accepts an ADOMD member, which opens a dialog for that member's own
            ' hierarchy, or an AdomdPivotCell, which opens one dialog over the hierarchies of the
            ' whole query.
            Case PivotTableOperations.IsolateMember
                If MyObject Is Nothing Then Return
                If MyObject.GetType() Is GetType(AdomdClient.Member) Then
                    Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                    Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                    If axis = PivotAxisIndex.Undefined Then Return
                    Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                    Dim parserHier As ParserHierarchy = Nothing
                    Dim calculated As CalculatedMembers = Nothing
                    Select Case axis
                        Case PivotAxisIndex.ColumnAxis
                            ' The ParserQuery hierarchy is found by the cube hierarchy's
                            ' UniqueName. Its calculated members are fetched from the axis,
                            ' because GetCalculatedMembers is an axis method that takes the
                            ' ParserHierarchy.
                            parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                            If parserHier IsNot Nothing Then
                                calculated = Me.ParserQuery.ColumnsAxis.GetCalculatedMembers(parserHier)
                            End If
                        Case PivotAxisIndex.RowAxis
                            parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                            If parserHier IsNot Nothing Then
                                calculated = Me.ParserQuery.RowsAxis.GetCalculatedMembers(parserHier)
                            End If
                    End Select
                    ' Isolating works only on a hierarchy already placed on the member's axis.
                    If parserHier Is Nothing Then Return
                    ' The members offered are requested for the cube hierarchy found through
                    ' AdomdHelper, and that same hierarchy is what the dialog is built for.
                    Dim hierarchyMembers As Members = GetHierarchyMembers(parentHierarchy)
                    ' When there are no members to choose from, the dialog is not shown.
                    If hierarchyMembers Is Nothing Then Return
                    If hierarchyMembers.Count <= 0 Then Return
                    Dim selection As New ParserObjects
                    ' Using disposes the dialog when the block ends, including when an exception
                    ' leaves it. Me.Images is cast to ImageList for the constructor.
                    Using dialog As New Source.DialogIsolateMembers(parentHierarchy, CType(Me.Images, ImageList), Me.OlapConnection)
                        ' Calculated members are passed to the dialog only when the hierarchy has
                        ' some.
                        If calculated IsNot Nothing AndAlso calculated.Count > 0 Then
                            dialog.LoadMembers(hierarchyMembers, calculated)
                        Else
                            dialog.LoadMembers(hierarchyMembers)
                        End If
                        ' ShowDialog(Me) is modal, so Accepted and SelectedObjects are read only
                        ' after the user has closed the dialog, and before Using disposes it.
                        dialog.ShowDialog(Me)
                        ' A cancelled dialog leaves selection empty, so the axis is untouched and
                        ' no query runs.
                        If dialog.Accepted Then
                            ' The selection reference is taken inside the block, before the dialog
                            ' is disposed at End Using, and cast to ParserObjects.
                            selection = CType(dialog.SelectedObjects, ParserObjects)
                        End If
                    End Using
                    ' The Nothing test covers a dialog whose SelectedObjects is Nothing. The count
                    ' test covers an accepted but empty choice, which also leaves the axis
                    ' untouched.
                    If selection IsNot Nothing AndAlso selection.Count > 0 Then
                        Select Case axis
                            Case PivotAxisIndex.ColumnAxis
                                Me.ParserQuery.ColumnsAxis.SetMembers(parentHierarchy, selection)
                                Me.ParserQuery.ColumnsAxis.Update(axis, False)
                                mdxQuery = mvarParserBuilder.BuildQuery()
                            Case PivotAxisIndex.RowAxis
                                Me.ParserQuery.RowsAxis.SetMembers(parentHierarchy, selection)
                                Me.ParserQuery.RowsAxis.Update(axis, False)
                                mdxQuery = mvarParserBuilder.BuildQuery()
                        End Select
                    End If
                ElseIf MyObject.GetType() Is GetType(AdomdPivotCell) Then
                    ' Isolating from a cell offers every hierarchy on rows, columns and filters in
                    ' one dialog. The dialog applies the selection to ParserQuery itself, so only
                    ' its return value decides whether MDX is rebuilt.
                    Dim accepted As Boolean = False
                    Using dialog As New Source.DialogIsolateMembersMore(Me.OlapConnection, CType(Me.Images, ImageList))
                        ' Rows are offered first, then columns, then filters, with one Add call
                        ' for each hierarchy that has members. Each call also carries that axis's
                        ' calculated members for the hierarchy.
                        For Each rowHierarchy As ParserHierarchy In Me.ParserQuery.RowsAxis.Hierarchies
                            Dim rowMembers As Members = GetHierarchyMembers(rowHierarchy.Hierarchy)
                            ' Hierarchies without members are left out of the dialog.
                            If rowMembers IsNot Nothing AndAlso rowMembers.Count > 0 Then
                                Dim rowCalculated As CalculatedMembers = Me.ParserQuery.RowsAxis.GetCalculatedMembers(rowHierarchy)
                                dialog.AddRowHierarchy(rowHierarchy.Hierarchy, rowMembers, rowCalculated)
                            End If
                        Next
                        For Each columnHierarchy As ParserHierarchy In Me.ParserQuery.ColumnsAxis.Hierarchies
                            Dim columnMembers As Members = GetHierarchyMembers(columnHierarchy.Hierarchy)
                            If columnMembers IsNot Nothing AndAlso columnMembers.Count > 0 Then
                                Dim columnCalculated As CalculatedMembers = Me.ParserQuery.ColumnsAxis.GetCalculatedMembers(columnHierarchy)
                                dialog.AddColumnHierarchy(columnHierarchy.Hierarchy, columnMembers, columnCalculated)
                            End If
                        Next
                        ' Filters are offered only when the pivot definition exists and has at
                        ' least one.
                        If Me.PivotDefinition IsNot Nothing AndAlso Me.PivotDefinition.Filters.Count > 0 Then
                            ' The loop walks a clone of PivotDefinition.Filters, cast back to
                            ' PivotFilters, rather than the live collection. The cloned collection
                            ' is also tested for Nothing and emptiness before the loop.
                            Dim filters As PivotFilters = CType(Me.PivotDefinition.Filters.Clone(), PivotFilters)
                            If filters IsNot Nothing AndAlso filters.Count > 0 Then
                                For Each filter As PivotFilter In filters
                                    ' Filter members come from GetFilterMembers, and a filter with
                                    ' none is skipped before the slicer lookup is made.
                                    Dim filterMembers As Members = GetFilterMembers(filter)
                                    If filterMembers IsNot Nothing AndAlso filterMembers.Count > 0 Then
                                        ' A filter is offered only when its hierarchy is also on
                                        ' the slicer axis of the parser query.
                                        Dim filterHierarchy As ParserHierarchy = Me.ParserQuery.SlicerAxis.Hierarchies.FindByUniqueName(filter.Hierarchy.UniqueName)
                                        If filterHierarchy IsNot Nothing Then
                                            Dim filterCalculated As CalculatedMembers = Me.ParserQuery.SlicerAxis.GetCalculatedMembers(filterHierarchy)
                                            dialog.AddFilterHierarchy(filter.Hierarchy, filterMembers, filterCalculated)
                                        End If
                                    End If
                                Next
                            End If
                        End If
                        dialog.ShowDialog(Me)
                        ' If the dialog is closed without acceptance, ApplySelection is never
                        ' called and accepted stays False.
                        If dialog.Accepted Then
                            accepted = dialog.ApplySelection(Me.ParserQuery)
                        End If
                    End Using
                    If accepted Then
                        ' No Update, Refresh or Synchronize is called on this path before
                        ' BuildQuery. Whatever ApplySelection did to the axes is what the builder
                        ' works from.
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    End If
                End If

            ' RemoveDimension drops a whole hierarchy from rows or columns. A hierarchy that
            ' GetTableAxisIndex cannot place on either axis is not touched here; removal from the
            ' slicer is the RemoveFilter branch's job.
            Case PivotTableOperations.RemoveDimension
                If MyObject Is Nothing Then Return
                If MyObject.GetType() Is GetType(Hierarchy) Then
                    Dim removedHierarchy As Hierarchy = CType(MyObject, Hierarchy)
                    Dim axis As PivotAxisIndex = GetTableAxisIndex(removedHierarchy)
                    If axis = PivotAxisIndex.Undefined Then Return
                    Select Case axis
                        Case PivotAxisIndex.ColumnAxis
                            Me.ParserQuery.ColumnsAxis.RemoveHierarchy(removedHierarchy)
                            Me.ParserQuery.ColumnsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                        Case PivotAxisIndex.RowAxis
                            Me.ParserQuery.RowsAxis.RemoveHierarchy(removedHierarchy)
                            Me.ParserQuery.RowsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                    End Select
                End If

            ' RemoveMember takes an ADOMD member from the table and either removes it alone or
            ' removes its whole hierarchy, depending on how many members of its dimension the axis
            ' shows.
            Case PivotTableOperations.RemoveMember
                If MyObject Is Nothing Then Return
                If MyObject.GetType() Is GetType(AdomdClient.Member) Then
                    Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                    Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                    If axis = PivotAxisIndex.Undefined Then Return
                    Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                    Dim parserHier As ParserHierarchy = Nothing
                    ' The count of this dimension's members on the axis decides below whether one
                    ' member or the whole hierarchy goes.
                    Dim axisMembers As AdomdMembers = GetDimensionMembers(adomdMember, axis)
                    Select Case axis
                        Case PivotAxisIndex.ColumnAxis
                            ' When the clicked member is the only one shown for its dimension on
                            ' this axis, the whole hierarchy is removed rather than left with no
                            ' members.
                            If axisMembers.Count = 1 Then
                                Me.ParserQuery.ColumnsAxis.RemoveHierarchy(parentHierarchy)
                                Me.ParserQuery.ColumnsAxis.Update(axis, False)
                                mdxQuery = mvarParserBuilder.BuildQuery()
                            Else
                                parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                                ' The member to remove is described by a new PivotMember built
                                ' from its UniqueName, Caption, axis and parent level, not by an
                                ' object taken from the axis model.
                                parserHier.RemoveMember(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)))
                                Me.ParserQuery.ColumnsAxis.Update(PivotAxisIndex.ColumnAxis, False)
                                mdxQuery = mvarParserBuilder.BuildQuery()
                            End If
                        Case PivotAxisIndex.RowAxis
                            ' This is the same rule as for columns. A count of 1 removes the
                            ' hierarchy, while a count of 3 removes only the clicked member from
                            ' it.
                            If axisMembers.Count = 1 Then
                                Me.ParserQuery.RowsAxis.RemoveHierarchy(parentHierarchy)
                                Me.ParserQuery.RowsAxis.Update(axis, False)
                                mdxQuery = mvarParserBuilder.BuildQuery()
                            Else
                                parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                                parserHier.RemoveMember(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)))
                                Me.ParserQuery.RowsAxis.Update(PivotAxisIndex.RowAxis, False)
                                mdxQuery = mvarParserBuilder.BuildQuery()
                            End If
                    End Select
                End If

            ' RemoveFilter accepts either a cube Hierarchy or a ParserFilterMember and resolves
            ' both to the Hierarchy that is dropped from the slicer.
            Case PivotTableOperations.RemoveFilter
                If MyObject Is Nothing Then Return
                Dim filterHierarchy As Hierarchy = Nothing
                ' The two type tests are separate Ifs, not ElseIf. Because an object has one exact
                ' runtime type, at most one of them assigns filterHierarchy.
                If MyObject.GetType() Is GetType(Hierarchy) Then
                    filterHierarchy = CType(MyObject, Hierarchy)
                End If
                ' A filter member stands for its parent hierarchy, and the whole hierarchy is
                ' removed from the slicer. Any other argument type leaves filterHierarchy Nothing,
                ' so no query runs.
                If MyObject.GetType() Is GetType(ParserFilterMember) Then
                    ' Two steps reach the Hierarchy: the member's ParentHierarchy, then that
                    ' object's Hierarchy property, which is cast with CType.
                    filterHierarchy = CType(CType(MyObject, ParserFilterMember).ParentHierarchy.Hierarchy, Hierarchy)
                End If
                If filterHierarchy IsNot Nothing Then
                    Me.ParserQuery.SlicerAxis.RemoveHierarchy(filterHierarchy)
                    ' The slicer axis is refreshed rather than updated like rows and columns.
                    Me.ParserQuery.SlicerAxis.Refresh(True)
                    mdxQuery = mvarParserBuilder.BuildQuery()
                End If

            ' SelectMembers and AddRemoveMembers share one path.
            Case PivotTableOperations.SelectMembers, PivotTableOperations.AddRemoveMembers
                If MyObject Is Nothing Then Return
                ' The argument must be the exact Hierarchy type. The members that will go on the
                ' axis come from GetAddRemoveMembers, not from MyObject.
                If MyObject.GetType() Is GetType(Hierarchy) Then
                    Dim selectedHierarchy As Hierarchy = CType(MyObject, Hierarchy)
                    Dim axis As PivotAxisIndex = GetTableAxisIndex(selectedHierarchy)
                    If axis = PivotAxisIndex.Undefined Then Return
                    Dim selection As New ParserObjects
                    ' The member list is requested with an Undefined axis, while the axis found
                    ' above decides which axis receives it. A Nothing or empty result leaves the
                    ' axis unchanged.
                    selection = GetAddRemoveMembers(selectedHierarchy, PivotAxisIndex.Undefined)
                    If selection Is Nothing Then Return
                    If selection.Count <= 0 Then Return
                    Select Case axis
                        Case PivotAxisIndex.ColumnAxis
                            Me.ParserQuery.ColumnsAxis.SetMembers(selectedHierarchy, selection)
                            Me.ParserQuery.ColumnsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                        Case PivotAxisIndex.RowAxis
                            Me.ParserQuery.RowsAxis.SetMembers(selectedHierarchy, selection)
                            Me.ParserQuery.RowsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                    End Select
                End If

            ' Each ReplaceFilter overload returns the MDX to run. Other argument types leave the
            ' query empty, so nothing runs.
            Case PivotTableOperations.ReplaceFilter
                ' Each cast selects a different ReplaceFilter overload at compile time, so the
                ' exact-type test and the cast must agree for the intended overload to run.
                If MyObject Is Nothing Then Return
                If MyObject.GetType() Is GetType(ParserFilterMember) Then
                    mdxQuery = ReplaceFilter(CType(MyObject, ParserFilterMember))
                ElseIf MyObject.GetType() Is GetType(Hierarchy) Then
                    mdxQuery = ReplaceFilter(CType(MyObject, Hierarchy))
                ElseIf MyObject.GetType() Is GetType(PivotFilter) Then
                    mdxQuery = ReplaceFilter(CType(MyObject, PivotFilter))
                End If

            ' ResetQuery ignores MyObject, so it runs even when the argument is Nothing.
            Case PivotTableOperations.ResetQuery
                ' Clear must come first. LoadDefaultLayout then fills the emptied query, and the
                ' MDX is built from that layout.
                Me.ParserQuery.Clear()
                LoadDefaultLayout()
                mdxQuery = mvarParserBuilder.BuildQuery()

            ' DrillDown starts from an ADOMD member on rows or columns and changes that member's
            ' hierarchy through ParserHierarchy.DrillDown.
            Case PivotTableOperations.DrillDown
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(AdomdClient.Member) Then Return
                Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                If axis = PivotAxisIndex.Undefined Then Return
                Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                Dim parserHier As ParserHierarchy = Nothing
                Select Case axis
                    Case PivotAxisIndex.ColumnAxis
                        ' The ParserHierarchy is looked up by the parent hierarchy's UniqueName,
                        ' so the clicked member's hierarchy is expected to be on the column axis
                        ' model. The lookup result is used directly.
                        parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        ' Passing True here, against False in DrillDownReplace, is the only
                        ' difference between the two operations' calls.
                        parserHier.DrillDown(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)), True)
                        Me.ParserQuery.ColumnsAxis.Update(PivotAxisIndex.ColumnAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    Case PivotAxisIndex.RowAxis
                        parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        parserHier.DrillDown(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)), True)
                        Me.ParserQuery.RowsAxis.Update(PivotAxisIndex.RowAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                End Select
                ' If the builder returned nothing, the drill-down MDX is taken from the pivot
                ' definition instead.
                If String.IsNullOrEmpty(mdxQuery) Then
                    mdxQuery = String.Empty
                    ' On this path ParserQuery is not edited here. The MDX comes from the pivot
                    ' definition, using the same member description and the same True flag as the
                    ' calls above.
                    mdxQuery = Me.PivotDefinition.GetDrillDownQuery(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)), True)
                End If

            ' The cell drills take a PivotMember and use its own Axis and Level, instead of
            ' looking the member up on the table or in the cube.
            Case PivotTableOperations.DrillDownCell
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(PivotMember) Then Return
                Dim pm As PivotMember = CType(MyObject, PivotMember)
                ' Cell drills need a member whose LinkObject is a Level; otherwise nothing
                ' happens.
                If pm.LinkObject Is Nothing Then Return
                If pm.LinkObject.GetType() IsNot GetType(Level) Then Return
                ' Only LinkObject is checked against Level; the hierarchy used below is read
                ' through pm.Level and cast to Hierarchy.
                Dim memberHierarchy As Hierarchy = CType(pm.Level.Hierarchy, Hierarchy)
                Dim parserHier As ParserHierarchy = Nothing
                Select Case pm.Axis
                    Case PivotAxisIndex.ColumnAxis
                        parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                        ' Unlike DrillDown, which builds a new PivotMember from the ADOMD member,
                        ' DrillDownMember receives the caller's PivotMember object itself.
                        parserHier.DrillDownMember(pm, True)
                        Me.ParserQuery.ColumnsAxis.Update(pm.Axis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    Case PivotAxisIndex.RowAxis
                        parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                        parserHier.DrillDownMember(pm, True)
                        Me.ParserQuery.RowsAxis.Update(pm.Axis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                End Select

            ' DrillDownReplace mirrors DrillDown step for step. Its Case list puts rows before
            ' columns, which changes nothing because only one Case can match.
            Case PivotTableOperations.DrillDownReplace
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(AdomdClient.Member) Then Return
                Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                If axis = PivotAxisIndex.Undefined Then Return
                Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                Dim parserHier As ParserHierarchy = Nothing
                Select Case axis
                    Case PivotAxisIndex.RowAxis
                        parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        ' Same call as DrillDown, but with False.
                        parserHier.DrillDown(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)), False)
                        Me.ParserQuery.RowsAxis.Update(PivotAxisIndex.RowAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    Case PivotAxisIndex.ColumnAxis
                        parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        parserHier.DrillDown(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)), False)
                        Me.ParserQuery.ColumnsAxis.Update(PivotAxisIndex.ColumnAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                End Select

            ' DrillDownCellReplace shares DrillDownCell's checks: an exact PivotMember whose
            ' LinkObject is exactly a Level.
            Case PivotTableOperations.DrillDownCellReplace
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(PivotMember) Then Return
                Dim pm As PivotMember = CType(MyObject, PivotMember)
                If pm.LinkObject Is Nothing Then Return
                If pm.LinkObject.GetType() IsNot GetType(Level) Then Return
                Dim memberHierarchy As Hierarchy = CType(pm.Level.Hierarchy, Hierarchy)
                Dim parserHier As ParserHierarchy = Nothing
                Select Case pm.Axis
                    Case PivotAxisIndex.ColumnAxis
                        parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                        ' The cell replace variant passes False where DrillDownCell passes True.
                        parserHier.DrillDownMember(pm, False)
                        Me.ParserQuery.ColumnsAxis.Update(pm.Axis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    Case PivotAxisIndex.RowAxis
                        parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                        parserHier.DrillDownMember(pm, False)
                        Me.ParserQuery.RowsAxis.Update(pm.Axis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                End Select

            Case PivotTableOperations.TopCountDrillDown
                ' TopCount operations need the TopCount parser function, and it must be the
                ' predefined TopCount. These checks come before the argument is looked at.
                Dim topCountFunction As ParserFunction = GetParserFunction("TopCount")
                If topCountFunction Is Nothing Then Return
                If topCountFunction.PredefinedFunction <> PredefinedMdxFunctions.TopCount Then Return
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(AdomdClient.Member) Then Return
                Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                If axis = PivotAxisIndex.Undefined Then Return
                Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                Dim parserHier As ParserHierarchy = Nothing
                Select Case axis
                    Case PivotAxisIndex.RowAxis
                        parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        Dim topMember As New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                        ' Attach links the function to the member before insertion, so
                        ' InsertMember receives a member that already carries TopCount.
                        topMember.Attach(topCountFunction)
                        ' The member carries the TopCount function and is inserted with True.
                        ' TopCountReplace passes False, which is the only difference between the
                        ' two.
                        parserHier.InsertMember(topMember, True, 0, "")
                        Me.ParserQuery.RowsAxis.Update(PivotAxisIndex.RowAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    Case PivotAxisIndex.ColumnAxis
                        parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        Dim topMember As New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                        topMember.Attach(topCountFunction)
                        parserHier.InsertMember(topMember, True, 0, "")
                        Me.ParserQuery.ColumnsAxis.Update(PivotAxisIndex.ColumnAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                End Select

            ' TopCountReplace repeats the TopCountDrillDown checks in the same order, so a missing
            ' or non-predefined TopCount function ends the call even when MyObject is Nothing.
            Case PivotTableOperations.TopCountReplace
                Dim topCountFunction As ParserFunction = GetParserFunction("TopCount")
                If topCountFunction Is Nothing Then Return
                If topCountFunction.PredefinedFunction <> PredefinedMdxFunctions.TopCount Then Return
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(AdomdClient.Member) Then Return
                Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                If axis = PivotAxisIndex.Undefined Then Return
                Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                Dim parserHier As ParserHierarchy = Nothing
                Select Case axis
                    Case PivotAxisIndex.RowAxis
                        parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        Dim topMember As New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                        topMember.Attach(topCountFunction)
                        parserHier.InsertMember(topMember, False, 0, "")
                        Me.ParserQuery.RowsAxis.Update(PivotAxisIndex.RowAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    Case PivotAxisIndex.ColumnAxis
                        parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        Dim topMember As New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                        topMember.Attach(topCountFunction)
                        parserHier.InsertMember(topMember, False, 0, "")
                        Me.ParserQuery.ColumnsAxis.Update(PivotAxisIndex.ColumnAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                End Select

            ' DrillUp has the same shape as DrillDown: table axis from the member, parent
            ' hierarchy from the cube, a new PivotMember, then the ParserHierarchy call and
            ' Update.
            Case PivotTableOperations.DrillUp
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(AdomdClient.Member) Then Return
                Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                If axis = PivotAxisIndex.Undefined Then Return
                Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                Dim parserHier As ParserHierarchy = Nothing
                Select Case axis
                    Case PivotAxisIndex.ColumnAxis
                        parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        ' DrillUp passes True and DrillUpReplace passes False; the calls are
                        ' otherwise the same.
                        parserHier.DrillUp(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)), True)
                        Me.ParserQuery.ColumnsAxis.Update(PivotAxisIndex.ColumnAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    Case PivotAxisIndex.RowAxis
                        parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        parserHier.DrillUp(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)), True)
                        Me.ParserQuery.RowsAxis.Update(PivotAxisIndex.RowAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                End Select

            ' DrillUpCell takes the same kind of argument as DrillDownCell, a PivotMember with a
            ' Level LinkObject, and calls DrillUpMember instead.
            Case PivotTableOperations.DrillUpCell
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(PivotMember) Then Return
                Dim pm As PivotMember = CType(MyObject, PivotMember)
                If pm.LinkObject Is Nothing Then Return
                If pm.LinkObject.GetType() IsNot GetType(Level) Then Return
                Dim memberHierarchy As Hierarchy = CType(pm.Level.Hierarchy, Hierarchy)
                Dim parserHier As ParserHierarchy = Nothing
                Select Case pm.Axis
                    Case PivotAxisIndex.ColumnAxis
                        parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                        ' The cell drill-up passes True here and False in DrillUpCellReplace.
                        parserHier.DrillUpMember(pm, True)
                        Me.ParserQuery.ColumnsAxis.Update(pm.Axis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    Case PivotAxisIndex.RowAxis
                        parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                        parserHier.DrillUpMember(pm, True)
                        Me.ParserQuery.RowsAxis.Update(pm.Axis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                End Select

            ' DrillUpReplace passes False to DrillUp. Unlike DrillDown, neither drill-up operation
            ' falls back to the pivot definition when BuildQuery returns nothing.
            Case PivotTableOperations.DrillUpReplace
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(AdomdClient.Member) Then Return
                Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                If axis = PivotAxisIndex.Undefined Then Return
                Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                Dim parserHier As ParserHierarchy = Nothing
                Select Case axis
                    Case PivotAxisIndex.ColumnAxis
                        parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        parserHier.DrillUp(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)), False)
                        Me.ParserQuery.ColumnsAxis.Update(PivotAxisIndex.ColumnAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    Case PivotAxisIndex.RowAxis
                        parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                        parserHier.DrillUp(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)), False)
                        Me.ParserQuery.RowsAxis.Update(PivotAxisIndex.RowAxis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                End Select

            ' DrillUpCellReplace is DrillUpCell with False and shares its requirement of a Level
            ' LinkObject.
            Case PivotTableOperations.DrillUpCellReplace
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(PivotMember) Then Return
                Dim pm As PivotMember = CType(MyObject, PivotMember)
                If pm.LinkObject Is Nothing Then Return
                If pm.LinkObject.GetType() IsNot GetType(Level) Then Return
                Dim memberHierarchy As Hierarchy = CType(pm.Level.Hierarchy, Hierarchy)
                Dim parserHier As ParserHierarchy = Nothing
                Select Case pm.Axis
                    Case PivotAxisIndex.ColumnAxis
                        parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                        parserHier.DrillUpMember(pm, False)
                        Me.ParserQuery.ColumnsAxis.Update(pm.Axis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                    Case PivotAxisIndex.RowAxis
                        parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                        parserHier.DrillUpMember(pm, False)
                        Me.ParserQuery.RowsAxis.Update(pm.Axis, False)
                        mdxQuery = mvarParserBuilder.BuildQuery()
                End Select

            ' DrillToMember accepts an ADOMD member, which replaces itself on its axis, or a
            ' PivotMember whose LinkObject is an ADOMD member, which is resolved by comparing
            ' levels.
            Case PivotTableOperations.DrillToMember
                If MyObject Is Nothing Then Return
                If MyObject.GetType() Is GetType(AdomdClient.Member) Then
                    Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                    Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                    If axis = PivotAxisIndex.Undefined Then Return
                    Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                    Dim parserHier As ParserHierarchy = Nothing
                    Select Case axis
                        Case PivotAxisIndex.ColumnAxis
                            parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                            ' ReplaceMember is given a fresh PivotMember for the clicked member,
                            ' and no level comparison is made on this path.
                            parserHier.ReplaceMember(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)))
                            Me.ParserQuery.ColumnsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                        Case PivotAxisIndex.RowAxis
                            parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(parentHierarchy.UniqueName)
                            parserHier.ReplaceMember(New PivotMember(adomdMember.UniqueName, adomdMember.Caption, axis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember)))
                            Me.ParserQuery.RowsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                    End Select
                ElseIf MyObject.GetType() Is GetType(PivotMember) Then
                    Dim pm As PivotMember = CType(MyObject, PivotMember)
                    If pm.LinkObject Is Nothing Then Return
                    If pm.LinkObject.GetType() Is GetType(AdomdClient.Member) Then
                        Dim linkedMember As AdomdClient.Member = CType(pm.LinkObject, AdomdClient.Member)
                        ' The linked member's level comes from the cube through AdomdHelper, while
                        ' pm's level is the one the member already holds. The branches below
                        ' compare the LevelNumber values of the two.
                        Dim linkedLevel As Level = AdomdHelper.GetParentLevel(Me.Cube, linkedMember)
                        Dim memberHierarchy As Hierarchy = CType(pm.Level.Hierarchy, Hierarchy)
                        ' This is built before the branches, but only the one-level branch below
                        ' uses it.
                        Dim linkedPivotMember As New PivotMember(linkedMember.UniqueName, linkedMember.Caption, pm.Axis, AdomdHelper.GetParentLevel(Me.Cube, linkedMember))
                        Dim parserHier As ParserHierarchy = Nothing
                        ' Both levels are required for the comparison. If either is Nothing, the
                        ' call ends with no query.
                        If pm.Level IsNot Nothing AndAlso linkedLevel IsNot Nothing Then
                            Dim pivotHier As PivotHierarchy = Nothing
                            Select Case pm.Axis
                                Case PivotAxisIndex.ColumnAxis
                                    pivotHier = Me.PivotDefinition.Axes(0).Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                Case PivotAxisIndex.RowAxis
                                    pivotHier = Me.PivotDefinition.Axes(1).Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                            End Select
                            ' The Count test is needed because Levels(Levels.Count - 1) is read
                            ' below, and with no levels that index would be -1.
                            If pivotHier IsNot Nothing AndAlso pivotHier.Levels.Count > 0 Then
                                Dim levelDistance As Integer = 0
                                Dim matchLevel As PivotLevel = pivotHier.Levels.FindByUniqueName(pm.Level.UniqueName)
                                If matchLevel IsNot Nothing Then
                                    ' levelDistance is the number of levels the pivot hierarchy
                                    ' shows below the clicked member's level. It is the
                                    ' LevelNumber of the deepest shown level minus that of the
                                    ' matched level. With levels 1, 2 and 3 shown and the member
                                    ' on level 1, the distance is 2. It stays 0 when the member's
                                    ' level is not among the shown levels.
                                    levelDistance = pivotHier.Levels(pivotHier.Levels.Count - 1).LevelNumber - matchLevel.LevelNumber
                                End If
                                ' There are three outcomes. If the member is on the same level as
                                ' its linked member, it is re-attached to the deepest shown level
                                ' and replaced. If the linked member is deeper and the distance is
                                ' 1, the linked member replaces it. If the linked member is deeper
                                ' and the distance is more than 1, the member is re-attached to
                                ' the deepest level and replaced. If the linked member is on a
                                ' shallower level, or the distance is 0 with a deeper link,
                                ' nothing changes and no query runs.
                                If pm.Level.LevelNumber = linkedLevel.LevelNumber Then
                                    pm.Attach(pivotHier.Levels(pivotHier.Levels.Count - 1))
                                    Select Case pm.Axis
                                        Case PivotAxisIndex.ColumnAxis
                                            parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                            parserHier.ReplaceMember(pm)
                                            Me.ParserQuery.ColumnsAxis.Update(pm.Axis, False)
                                            mdxQuery = mvarParserBuilder.BuildQuery()
                                        Case PivotAxisIndex.RowAxis
                                            parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                            parserHier.ReplaceMember(pm)
                                            Me.ParserQuery.RowsAxis.Update(pm.Axis, False)
                                            mdxQuery = mvarParserBuilder.BuildQuery()
                                    End Select
                                ElseIf pm.Level.LevelNumber < linkedLevel.LevelNumber AndAlso levelDistance = 1 Then
                                    Select Case pm.Axis
                                        Case PivotAxisIndex.ColumnAxis
                                            parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                            parserHier.ReplaceMember(linkedPivotMember)
                                            Me.ParserQuery.ColumnsAxis.Update(pm.Axis, False)
                                            mdxQuery = mvarParserBuilder.BuildQuery()
                                        Case PivotAxisIndex.RowAxis
                                            parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                            parserHier.ReplaceMember(linkedPivotMember)
                                            Me.ParserQuery.RowsAxis.Update(pm.Axis, False)
                                            mdxQuery = mvarParserBuilder.BuildQuery()
                                    End Select
                                ElseIf pm.Level.LevelNumber < linkedLevel.LevelNumber AndAlso levelDistance > 1 Then
                                    pm.Attach(pivotHier.Levels(pivotHier.Levels.Count - 1))
                                    Select Case pm.Axis
                                        Case PivotAxisIndex.ColumnAxis
                                            parserHier = Me.ParserQuery.ColumnsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                            parserHier.ReplaceMember(pm)
                                            Me.ParserQuery.ColumnsAxis.Update(pm.Axis, False)
                                            mdxQuery = mvarParserBuilder.BuildQuery()
                                        Case PivotAxisIndex.RowAxis
                                            parserHier = Me.ParserQuery.RowsAxis.Hierarchies.FindByUniqueName(memberHierarchy.UniqueName)
                                            parserHier.ReplaceMember(pm)
                                            Me.ParserQuery.RowsAxis.Update(pm.Axis, False)
                                            mdxQuery = mvarParserBuilder.BuildQuery()
                                    End Select
                                End If
                            End If
                        End If
                    End If
                End If

            ' MoveToFilter places an ADOMD member on the slicer and takes its hierarchy off the
            ' table axis it came from.
            Case PivotTableOperations.MoveToFilter
                If MyObject Is Nothing Then Return
                If MyObject.GetType() Is GetType(AdomdClient.Member) Then
                    Dim adomdMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                    ' The parent hierarchy is resolved before the axis check, and it is the key
                    ' later passed to RemoveHierarchy.
                    Dim parentHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, adomdMember)
                    Dim axis As PivotAxisIndex = GetTableAxisIndex(adomdMember)
                    If axis = PivotAxisIndex.Undefined Then Return
                    ' The slicer gets the cube Member when AdomdHelper can resolve one; otherwise
                    ' it gets a PivotMember on the filter axis.
                    Dim cubeMember As Member = AdomdHelper.GetMember(Me.Cube, adomdMember)
                    If cubeMember IsNot Nothing Then
                        ' The member goes straight into SlicerAxis.Objects, wrapped in
                        ' ParserObject, followed by Refresh(True). No hierarchy-level call is made
                        ' on the slicer.
                        Me.ParserQuery.SlicerAxis.Objects.Add(New ParserObject(cubeMember))
                        Me.ParserQuery.SlicerAxis.Refresh(True)
                    Else
                        ' The fallback member is tagged FilterAxis rather than the table axis it
                        ' was found on, matching the slicer it is added to.
                        Dim filterMember As New PivotMember(adomdMember.UniqueName, adomdMember.Caption, PivotAxisIndex.FilterAxis, AdomdHelper.GetParentLevel(Me.Cube, adomdMember))
                        Me.ParserQuery.SlicerAxis.Objects.Add(New ParserObject(filterMember))
                        Me.ParserQuery.SlicerAxis.Refresh(True)
                    End If
                    ' Once the member is on the slicer, its whole hierarchy is removed from the
                    ' row or column axis it came from.
                    Select Case axis
                        Case PivotAxisIndex.ColumnAxis
                            Me.ParserQuery.ColumnsAxis.RemoveHierarchy(parentHierarchy)
                            Me.ParserQuery.ColumnsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                        Case PivotAxisIndex.RowAxis
                            Me.ParserQuery.RowsAxis.RemoveHierarchy(parentHierarchy)
                            Me.ParserQuery.RowsAxis.Update(axis, False)
                            mdxQuery = mvarParserBuilder.BuildQuery()
                    End Select
                End If

            Case PivotTableOperations.ShowHierarchical
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(Hierarchy) Then Return
                ' Display-mode changes and hierarchy member selection leave mdxQuery empty, so the
                ' block at the end runs no query for them.
                SetDisplayMode(CType(MyObject, Hierarchy), PivotDisplayMode.Hierarchical)

            ' ShowFlat differs from ShowHierarchical only in the PivotDisplayMode passed to
            ' SetDisplayMode.
            Case PivotTableOperations.ShowFlat
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(Hierarchy) Then Return
                SetDisplayMode(CType(MyObject, Hierarchy), PivotDisplayMode.Flat)

            Case PivotTableOperations.SelectHierarchyMembers
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(Hierarchy) Then Return
                SelectHierarchyMembers(CType(MyObject, Hierarchy))

            ' These are handed to shared handlers, and Return skips the query run at the end.
            Case PivotTableOperations.SortAscending, PivotTableOperations.SortDescending, PivotTableOperations.SortNone
                ' MyOperation is passed on so that one handler can tell the three sort kinds
                ' apart. MyObject is handed over unchecked and may be Nothing.
                DoSortOperation(MyOperation, MyObject)
                Return

            ' The handlers from here to the chart cases follow the sort pattern: the operation and
            ' the raw argument go in, and no MDX comes back to this method.
            Case PivotTableOperations.TopFilter, PivotTableOperations.BottomFilter, PivotTableOperations.ValueFilter
                DoFilterOperation(MyOperation, MyObject)
                Return

            Case PivotTableOperations.PercentOfTotal, PivotTableOperations.PercentOfRow, PivotTableOperations.PercentOfColumn
                DoCalculationOperation(MyOperation, MyObject)
                Return

            Case PivotTableOperations.RunningTotal
                DoRunningTotalOperation(MyOperation, MyObject)
                Return

            Case PivotTableOperations.ShowTotals, PivotTableOperations.HideTotals, PivotTableOperations.ShowSubTotals
                DoTotalsOperation(MyOperation, MyObject)
                Return

            ' Moving a hierarchy up or down works on a list of unique names and hands the
            ' reordered list to ReorderHierarchies.
            Case PivotTableOperations.MoveHierarchyUp, PivotTableOperations.MoveHierarchyDown
                If MyObject Is Nothing Then Return
                If MyObject.GetType() IsNot GetType(Hierarchy) Then Return
                Dim movedHierarchy As Hierarchy = CType(MyObject, Hierarchy)
                Dim axis As PivotAxisIndex = GetTableAxisIndex(movedHierarchy)
                If axis = PivotAxisIndex.Undefined Then Return
                ' The current order is read as the unique names of the axis hierarchies, first to
                ' last.
                Dim currentOrder As New CVStrings
                Select Case axis
                    Case PivotAxisIndex.ColumnAxis
                        For Each columnHierarchy As ParserHierarchy In Me.ParserQuery.ColumnsAxis.Hierarchies
                            currentOrder.Add(columnHierarchy.UniqueName)
                        Next
                    Case PivotAxisIndex.RowAxis
                        For Each rowHierarchy As ParserHierarchy In Me.ParserQuery.RowsAxis.Hierarchies
                            currentOrder.Add(rowHierarchy.UniqueName)
                        Next
                End Select
                ' An axis with no hierarchies yields an empty list, and nothing is moved.
                If currentOrder.Count > 0 Then
                    Dim newOrder As New CVStrings
                    Dim position As Integer = 0
                    For index As Integer = 0 To currentOrder.Count - 1
                        ' String.Equals compares names ordinally and with case. If no name
                        ' matches, position stays 0.
                        If String.Equals(currentOrder(index), movedHierarchy.UniqueName) Then
                            position = index
                            Exit For
                        End If
                    Next
                    ' newOrder starts as a copy of currentOrder, so currentOrder keeps the
                    ' original count for the length check below.
                    For index As Integer = 0 To currentOrder.Count - 1
                        newOrder.Add(currentOrder(index))
                    Next
                    ' The name is looked up and removed from the copy. If GetItem finds nothing,
                    ' nothing is removed, and the insert below makes the copy one name longer than
                    ' the current order.
                    If newOrder.GetItem(movedHierarchy.UniqueName) IsNot Nothing Then
                        newOrder.Remove(CStr(newOrder.GetItem(movedHierarchy.UniqueName)))
                    End If
                    ' The move removes the name from a copy of the order and inserts it again one
                    ' place away. With A, B, C and B moved up, position is 1, the copy becomes A,
                    ' C, and B goes in at 0, giving B, A, C. Moved down, B goes in at 2, giving A,
                    ' C, B.
                    If MyOperation = PivotTableOperations.MoveHierarchyUp Then
                        ' Moving the first hierarchy up: with A, B, C and A moved, position is 0
                        ' and Math.Max keeps the index at 0. The order stays A, B, C, yet the axis
                        ' is still reordered and the query rebuilt.
                        newOrder.Insert(Math.Max(position - 1, 0), movedHierarchy.UniqueName)
                    ElseIf MyOperation = PivotTableOperations.MoveHierarchyDown Then
                        ' Moving the last hierarchy down: with A, B, C and C moved, position is 2,
                        ' the copy is A, B with Count 2, and Math.Min(3, 2) gives 2. C goes back
                        ' at the end, so the order is unchanged.
                        newOrder.Insert(Math.Min(position + 1, newOrder.Count), movedHierarchy.UniqueName)
                    End If
                    ' The axis is reordered only when the new order has as many names as the
                    ' current one. Otherwise the axis is left as it is and no query runs.
                    If newOrder.Count > 0 AndAlso newOrder.Count = currentOrder.Count Then
                        Select Case axis
                            Case PivotAxisIndex.RowAxis
                                ' ReorderHierarchies takes the full list of names, and Update and
                                ' BuildQuery follow as in the other axis edits.
                                Me.ParserQuery.RowsAxis.ReorderHierarchies(newOrder)
                                Me.ParserQuery.RowsAxis.Update(axis, False)
                                mdxQuery = mvarParserBuilder.BuildQuery()
                            Case PivotAxisIndex.ColumnAxis
                                Me.ParserQuery.ColumnsAxis.ReorderHierarchies(newOrder)
                                Me.ParserQuery.ColumnsAxis.Update(axis, False)
                                mdxQuery = mvarParserBuilder.BuildQuery()
                        End Select
                    End If
                End If

            ' The editors leave mdxQuery empty, so no query runs here after they close.
            Case PivotTableOperations.NewCalculatedMember
                ShowCalculatedMemberEditor()

            Case PivotTableOperations.NewNamedSet
                ShowNamedSetEditor()

            ' SegmentData hands the argument and a True flag to RunSegmentationAnalysis and ends
            ' the call.
            Case PivotTableOperations.SegmentData
                RunSegmentationAnalysis(MyObject, True)
                Return

            Case PivotTableOperations.AnalyzeData
                AnalyzeData(MyObject)
                Return

            Case PivotTableOperations.ShowKpi
                ShowKpi(MyObject)
                Return

            Case PivotTableOperations.DrillThrough
                ShowDrillThrough(MyObject)
                Return

            Case PivotTableOperations.MemberProperties
                ShowMemberProperties(MyObject)
                Return

            Case PivotTableOperations.ShowTrend
                ShowTrend(MyObject)
                Return

            Case PivotTableOperations.CompareMembers
                ' CompareMembers passes its own enum value as a literal. Within this Case it
                ' equals MyOperation.
                DoCompareOperation(PivotTableOperations.CompareMembers, MyObject)
                Return

            Case PivotTableOperations.TimeAddSelectedDates, PivotTableOperations.TimeExtendSelectedDates
                DoTimeOperation(MyOperation, MyObject)
                Return

            ' ExportToExcel takes no argument, so MyObject is ignored for this operation.
            Case PivotTableOperations.ExportToExcel
                ExportToExcel()
                Return

            Case PivotTableOperations.FormatNumbers, PivotTableOperations.FormatPercent, PivotTableOperations.FormatCurrency
                DoFormatOperation(MyOperation, MyObject)
                Return

            ' Chart changes are split between two handlers: the four basic chart types go to
            ' DoChartOperation and the other six types to DoChartTypeOperation.
            Case PivotTableOperations.ToBarChart, PivotTableOperations.ToLineChart, PivotTableOperations.ToColumnChart, PivotTableOperations.ToPieChart
                DoChartOperation(MyOperation, MyObject)
                Return

            Case PivotTableOperations.ToStackedChart, PivotTableOperations.ToStackedColumnChart, PivotTableOperations.ToCurveChart, PivotTableOperations.ToScatterChart, PivotTableOperations.ToRingsChart, PivotTableOperations.ToCandleStickCurveChart
                DoChartTypeOperation(MyOperation, MyObject)
                Return

            Case PivotTableOperations.RemoveSubCubeHierarchy
                If MyObject Is Nothing Then Return
                Dim subCubeHierarchy As Hierarchy = Nothing
                If MyObject.GetType() Is GetType(Hierarchy) Then
                    subCubeHierarchy = CType(MyObject, Hierarchy)
                End If
                If subCubeHierarchy Is Nothing Then Return
                ' Only the two subcube branches test ParserQuery for Nothing before using it.
                If Me.ParserQuery Is Nothing Then Return
                Me.ParserQuery.SubCubeAxis.RemoveHierarchy(subCubeHierarchy)
                ' The subcube axis is brought into line with the cube through Synchronize rather
                ' than Update.
                Me.ParserQuery.SubCubeAxis.Synchronize(Me.Cube, True)
                mdxQuery = mvarParserBuilder.BuildQuery()

            Case PivotTableOperations.AddSubCubeHierarchy
                If MyObject Is Nothing Then Return
                Dim addedHierarchy As Hierarchy = Nothing
                If MyObject.GetType() Is GetType(Hierarchy) Then
                    addedHierarchy = CType(MyObject, Hierarchy)
                End If
                If addedHierarchy Is Nothing Then Return
                If Me.ParserQuery Is Nothing Then Return
                Dim existingHierarchy As ParserHierarchy = Me.ParserQuery.SubCubeAxis.Hierarchies.FindByUniqueName(addedHierarchy.UniqueName)
                ' Members can only be set on a hierarchy already on the subcube axis; an absent
                ' hierarchy is not added.
                If existingHierarchy Is Nothing Then Return
                Dim selection As New ParserObjects
                ' The choice is made for the subcube axis, and an empty result leaves it
                ' unchanged.
                selection = GetAddRemoveMembers(addedHierarchy, PivotAxisIndex.SubCubeAxis)
                If selection.Count <= 0 Then Return
                ' SetMembers gets the cube Hierarchy named by the argument, even though the lookup
                ' above found the ParserHierarchy. The subcube axis is then synchronized before
                ' the MDX is built.
                Me.ParserQuery.SubCubeAxis.SetMembers(addedHierarchy, selection)
                Me.ParserQuery.SubCubeAxis.Synchronize(Me.Cube, True)
                mdxQuery = mvarParserBuilder.BuildQuery()

        End Select

        ' Only operations that built MDX reach ExecuteQuery; every other path ends without a
        ' query.
        If Not String.IsNullOrEmpty(mdxQuery) Then
            ' ExecuteQuery is called at most once per operation, with the built MDX and False.
            ExecuteQuery(mdxQuery, False)
        End If

    End Sub

End Class
