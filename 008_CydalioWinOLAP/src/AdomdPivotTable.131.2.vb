' Dispatches a pivot-table operation to the change it makes in the parser query model, then runs
' the resulting MDX. The editing cases take a Hierarchy, a cube member or a PivotMember, find its
' axis, edit the matching ParserQuery axis or the slicer, rebuild that axis, and ask
' mvarParserBuilder for the full query text. Some cases also read or change PivotLayout, whose
' Axes(0) and Axes(1) must stay aligned with the columns and rows of ParserQuery. Charts, exports,
' KPIs, memos, historic navigation and similar operations are handed to other methods with the
' same arguments. BeginOperation always runs first, and this method calls ExecuteQuery at most
' once, at the end.
Imports Cydalio.Common.Constants
Imports Cydalio.Common.Strings

Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser

Imports Cydalio.Win.OLAP.Source

Imports Cydalio.Olap.Data
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable

    Inherits PivotTable

#Region " PivotTable Event Handlers "

    ''' -----------------------------------------------------------------------------
    ''' <summary>
    ''' 	Execute a Pivot Table Operation.
    ''' </summary>
    ''' <param name="MyOperation">The operation to execute</param>
    ''' <param name="MyObject">The object the operation applies to</param>
    ''' -----------------------------------------------------------------------------
    Public Overrides Sub DoThisOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        ' Only the cases that edit rows, columns or the slicer fill MDXQuery. It stays empty when
        ' nothing changed. Cases that hand off to another method never set it, so this method runs
        ' no query for them.
        Dim MDXQuery As String

        ' BeginOperation runs before the object is inspected. It is called even when the object is
        ' Nothing, of another type, or not on a table axis and nothing else happens.
        BeginOperation(MyOperation, MyObject)
        ' An operation value with no Case below skips the Select entirely, so for such a value the
        ' only effect of this method is the BeginOperation call above.
        MDXQuery = ""

        ' Every type test below compares exact runtime types. An instance of a derived class
        ' matches no branch and is silently ignored.
        Select Case MyOperation
            ' AxisExpandLevel receives the cube Hierarchy itself, not a member, and expands it as
            ' a whole through the axis's ExpandHierarchy. Only GetTableAxisIndex decides which
            ' axis is edited, so the caller cannot choose it. A hierarchy that yields NONE changes
            ' nothing, and no query runs.
            Case PivotTableOperations.AxisExpandLevel
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(Hierarchy) Then
                        Dim FieldHierarchy As Hierarchy = CType(MyObject, Hierarchy)
                        ' The returned axis value picks between ParserQuery.Columns and
                        ' ParserQuery.Rows below. Cases that receive a PivotMember skip this call
                        ' and use the member's own AxisIndex instead.
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(FieldHierarchy)
                        ' Any axis value other than COLUMNS or ROWS matches no case below and
                        ' leaves MDXQuery empty.
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    ' Each axis edit follows the same order: change that axis in
                                    ' ParserQuery, Rebuild it, then build the MDX for the whole
                                    ' query. New cases should keep this order.
                                    ParserQuery.Columns.ExpandHierarchy(FieldHierarchy)
                                    ' Every Rebuild call in this method passes False as its second
                                    ' argument. Each one also passes the same axis as the
                                    ' collection it is called on, here COLUMNS on Columns.
                                    ParserQuery.Columns.Rebuild(TableAxisIndex, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                                Case PivotAxisIndex.ROWS
                                    ' The ROWS branch is the COLUMNS branch applied to
                                    ' ParserQuery.Rows. Only the collection differs, and Rebuild
                                    ' receives the axis value that selected this case.
                                    ParserQuery.Rows.ExpandHierarchy(FieldHierarchy)
                                    ParserQuery.Rows.Rebuild(TableAxisIndex, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                            End Select
                        End If
                    End If
                End If

            ' MemberAdd accepts either a cube member or a PivotMember. A cube member is added
            ' through the axis with the level found in the cube.
            Case PivotTableOperations.MemberAdd
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(AdomdClient.Member) Then
                        Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                        ' Here the axis comes from where GetTableAxisIndex places this cube
                        ' member, because a cube member carries no axis of its own, unlike the
                        ' PivotMember handled in the branch below.
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            ' FieldHierarchy is used below through its UniqueName and as an
                            ' AddMember argument without a Nothing check, so a member whose level
                            ' resolves in Cube must also resolve to a hierarchy there.
                            Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                            Dim FieldHierarchyObject As ParserHierarchy = Nothing
                            Dim FieldLevel As Level = AdomdHelper.GetParentLevel(Cube, SelectedMember)
                            ' If the member's level cannot be found in CurrentCube, nothing is
                            ' added.
                            If FieldLevel IsNot Nothing Then
                                ' The PivotMember copies the cube member's unique name and caption
                                ' and is tagged with the axis found above and the cube Level.
                                ' Every PivotMember built in this method uses the same constructor
                                ' order: unique name, caption, axis, level.
                                Dim NewMember As New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, FieldLevel)
                                Select Case TableAxisIndex
                                    Case PivotAxisIndex.COLUMNS
                                        FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        ' Here AddMember is called on the axis with the cube
                                        ' Hierarchy and a ParserObject wrapper. When its layout
                                        ' lookups succeed, the PivotMember branch below instead
                                        ' calls AddMember directly on the ParserHierarchy with the
                                        ' bare PivotMember.
                                        ParserQuery.Columns.AddMember(FieldHierarchy, New ParserObject(NewMember))
                                        ParserQuery.Columns.Rebuild(TableAxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                    Case PivotAxisIndex.ROWS
                                        FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        ParserQuery.Rows.AddMember(FieldHierarchy, New ParserObject(NewMember))
                                        ParserQuery.Rows.Rebuild(TableAxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                End Select
                            End If
                        End If
                    ElseIf MyObject.GetType Is GetType(PivotMember) Then
                        ' A PivotMember goes into the layout hierarchy when both that hierarchy
                        ' and the member's level exist on the member's axis. Otherwise the
                        ' fallback further down adds it through the axis.
                        Dim FieldMember As PivotMember = CType(MyObject, PivotMember)
                        ' The hierarchy is reached through the member's own Level. A PivotMember
                        ' whose Level is Nothing therefore throws here before any lookup, and this
                        ' call never reaches ExecuteQuery.
                        Dim FieldHierarchy As Hierarchy = CType(FieldMember.Level.Hierarchy, Hierarchy)
                        Dim FieldHierarchyObject As ParserHierarchy = Nothing
                        Dim PivotFieldHierarchy As PivotHierarchy = Nothing
                        ' An AxisIndex other than COLUMNS or ROWS leaves PivotFieldHierarchy
                        ' Nothing and drops to the fallback. The fallback tests the same two
                        ' values, so such a member adds nothing and no query is built.
                        Select Case FieldMember.AxisIndex
                            Case PivotAxisIndex.COLUMNS
                                ' Axes(0) is used for COLUMNS and Axes(1) for ROWS. MemberShow
                                ' relies on the same mapping.
                                PivotFieldHierarchy = CType(PivotLayout.Axes(0).Hierarchies.Item(FieldHierarchy.UniqueName), PivotHierarchy)
                            Case PivotAxisIndex.ROWS
                                PivotFieldHierarchy = CType(PivotLayout.Axes(1).Hierarchies.Item(FieldHierarchy.UniqueName), PivotHierarchy)
                        End Select
                        If PivotFieldHierarchy IsNot Nothing Then
                            ' The layout level is found by the member's own level unique name, but
                            ' it serves only as a presence test. The member is attached below to
                            ' the last level in the list, which can be a different level.
                            Dim FieldLevel As PivotLevel = CType(PivotFieldHierarchy.PivotLevels.Item(FieldMember.Level.UniqueName), PivotLevel)
                            If FieldLevel IsNot Nothing Then
                                ' Before being added, the member is re-attached to the last level
                                ' in the layout hierarchy's list, not to its own level. This
                                ' changes the object the caller passed in.
                                FieldMember.Attach(PivotFieldHierarchy.PivotLevels(PivotFieldHierarchy.PivotLevels.Count - 1))
                                ' This inner Select tests ROWS before COLUMNS, the reverse of the
                                ' outer one. Only one branch of a Select Case can run, so the
                                ' order does not change the result.
                                Select Case FieldMember.AxisIndex
                                    Case PivotAxisIndex.ROWS
                                        FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        ' The ParserHierarchy is used without a Nothing check, so
                                        ' whenever the hierarchy exists on the layout's Axes(1) it
                                        ' must also exist on ParserQuery.Rows. Adding directly to
                                        ' the ParserHierarchy passes the re-attached PivotMember
                                        ' itself, with no ParserObject wrapper.
                                        FieldHierarchyObject.AddMember(FieldMember)
                                        ParserQuery.Rows.Rebuild(PivotAxisIndex.ROWS, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                    Case PivotAxisIndex.COLUMNS
                                        FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        FieldHierarchyObject.AddMember(FieldMember)
                                        ParserQuery.Columns.Rebuild(PivotAxisIndex.COLUMNS, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                End Select
                            End If
                        End If
                        ' The fallback runs when the layout lookup found no hierarchy or level.
                        ' Here the member keeps its own level and is added through the axis with
                        ' its cube hierarchy.
                        If String.IsNullOrEmpty(MDXQuery) Then
                            Select Case FieldMember.AxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    ParserQuery.Columns.AddMember(FieldHierarchy, New ParserObject(FieldMember))
                                    ' FieldMember.AxisIndex is COLUMNS inside this case, so the
                                    ' Rebuild argument matches the other columns branches even
                                    ' though it is read from the member.
                                    ParserQuery.Columns.Rebuild(FieldMember.AxisIndex, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                                Case PivotAxisIndex.ROWS
                                    FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    ParserQuery.Rows.AddMember(FieldHierarchy, New ParserObject(FieldMember))
                                    ParserQuery.Rows.Rebuild(FieldMember.AxisIndex, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                            End Select
                        End If
                    End If
                End If

            ' MembersSelect replaces the hierarchy's current members with exactly the selection
            ' through SetMembers, whereas MemberAdd appends one member to what is already shown.
            ' Only an AdomdMembers collection is accepted; a single cube member passed here is
            ' ignored.
            Case PivotTableOperations.MembersSelect
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(AdomdMembers) Then
                        Dim SelectedMembers As AdomdMembers = CType(MyObject, AdomdMembers)
                        If SelectedMembers.Count > 0 Then
                            ' The axis, hierarchy and level are all read from the first member.
                            ' Every selected member is then given that first member's level, so
                            ' the collection is expected to hold members of one hierarchy and one
                            ' level. An empty collection changes nothing.
                            Dim FirstMember As AdomdClient.Member = SelectedMembers(0)
                            ' Only the first member is placed with GetTableAxisIndex and later
                            ' members are never checked, so a selection that mixes axes is applied
                            ' wholly to the first member's axis.
                            Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(FirstMember)
                            If TableAxisIndex <> PivotAxisIndex.NONE Then
                                Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, FirstMember)
                                Dim FieldLevel As Level = AdomdHelper.GetParentLevel(Cube, FirstMember)
                                If FieldLevel IsNot Nothing Then
                                    Dim FieldMembersObject As New ParserObjects
                                    ' For a selection of three members, this loop builds three
                                    ' ParserObjects in the collection's enumeration order, each
                                    ' with its own unique name and caption.
                                    For Each SelectedMember As AdomdClient.Member In SelectedMembers
                                        Dim NewMember As New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, FieldLevel)
                                        FieldMembersObject.Add(New ParserObject(NewMember))
                                    Next
                                    If FieldMembersObject IsNot Nothing AndAlso FieldMembersObject.Count > 0 Then
                                        Select Case TableAxisIndex
                                            Case PivotAxisIndex.COLUMNS
                                                ' SetMembers gets the cube Hierarchy and the whole
                                                ' collection at once, so a single Rebuild and a
                                                ' single BuildQuery cover every selected member,
                                                ' however many there are.
                                                ParserQuery.Columns.SetMembers(FieldHierarchy, FieldMembersObject)
                                                ParserQuery.Columns.Rebuild(TableAxisIndex, False)
                                                MDXQuery = mvarParserBuilder.BuildQuery()
                                            Case PivotAxisIndex.ROWS
                                                ParserQuery.Rows.SetMembers(FieldHierarchy, FieldMembersObject)
                                                ParserQuery.Rows.Rebuild(TableAxisIndex, False)
                                                MDXQuery = mvarParserBuilder.BuildQuery()
                                        End Select
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            ' IsolateMember either edits one hierarchy from a selected cube member or edits every
            ' hierarchy at once from a pivot cell.
            Case PivotTableOperations.IsolateMember
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(AdomdClient.Member) Then
                        Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                            Dim FieldHierarchyObject As ParserHierarchy = Nothing
                            Dim FieldCalculatedMembers As CalculatedMembers = Nothing
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    ' Every Hierarchies.Item lookup in this method is keyed by a
                                    ' hierarchy UniqueName string. The cube Hierarchy and the
                                    ' ParserHierarchy are therefore matched by name, not by object
                                    ' identity.
                                    FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    If FieldHierarchyObject IsNot Nothing Then
                                        ' Calculated members are looked up only when the hierarchy
                                        ' is present on the axis in ParserQuery.
                                        FieldCalculatedMembers = ParserQuery.Columns.GetCalculatedMembers(FieldHierarchyObject)
                                    End If
                                Case PivotAxisIndex.ROWS
                                    FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    If FieldHierarchyObject IsNot Nothing Then
                                        FieldCalculatedMembers = ParserQuery.Rows.GetCalculatedMembers(FieldHierarchyObject)
                                    End If
                            End Select
                            ' A hierarchy that GetTableAxisIndex places on an axis but that is
                            ' missing from that axis in ParserQuery stops here. No dialog is
                            ' shown.
                            If FieldHierarchyObject IsNot Nothing Then
                                ' GetAxisMembers is called with the cube hierarchy and supplies
                                ' the list the dialog offers. A Nothing or empty list skips the
                                ' dialog, so the user is never shown an empty choice.
                                Dim FieldMembers As Members = GetAxisMembers(FieldHierarchy)
                                If FieldMembers IsNot Nothing Then
                                    If FieldMembers.Count > 0 Then
                                        ' The collection starts empty. Cancelling the dialog
                                        ' therefore leaves Count at 0, and the query stays
                                        ' untouched. A Nothing result from the dialog is ignored
                                        ' in the same way.
                                        Dim FieldMembersObject As New ParserObjects
                                        ' The dialog is built from the cube hierarchy,
                                        ' MemberImages and Connection, and End Using disposes it
                                        ' whether the user accepts or cancels.
                                        Using IsolateDialog As New DialogIsolateMembers(FieldHierarchy, MemberImages, Connection)
                                            ' The two-argument LoadMembers is used only when the
                                            ' hierarchy has at least one calculated member on this
                                            ' axis.
                                            If FieldCalculatedMembers IsNot Nothing AndAlso FieldCalculatedMembers.Count > 0 Then
                                                IsolateDialog.LoadMembers(FieldMembers, FieldCalculatedMembers)
                                            Else
                                                IsolateDialog.LoadMembers(FieldMembers)
                                            End If
                                            ' ShowDialog(Me) opens the dialog modally with the
                                            ' pivot table as owner, so IsAccepted and
                                            ' SelectedMembers are read only after the user has
                                            ' closed it.
                                            IsolateDialog.ShowDialog(Me)
                                            If IsolateDialog.IsAccepted Then
                                                ' The selection is read inside the Using block
                                                ' because the dialog is disposed at End Using.
                                                FieldMembersObject = IsolateDialog.SelectedMembers
                                            End If
                                        End Using
                                        If FieldMembersObject IsNot Nothing Then
                                            If FieldMembersObject.Count > 0 Then
                                                Select Case TableAxisIndex
                                                    Case PivotAxisIndex.ROWS
                                                        ' SetMembers replaces the hierarchy's members with
                                                        ' the accepted selection, the same call
                                                        ' MembersSelect uses. Here, though, the
                                                        ' ParserObjects come ready-made from the dialog
                                                        ' instead of being built from cube members.
                                                        ParserQuery.Rows.SetMembers(FieldHierarchy, FieldMembersObject)
                                                        ParserQuery.Rows.Rebuild(TableAxisIndex, False)
                                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                                    Case PivotAxisIndex.COLUMNS
                                                        ParserQuery.Columns.SetMembers(FieldHierarchy, FieldMembersObject)
                                                        ParserQuery.Columns.Rebuild(TableAxisIndex, False)
                                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                                End Select
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    ElseIf MyObject.GetType Is GetType(AdomdPivotCell) Then
                        ' A pivot cell opens one dialog covering every row, column and slicer
                        ' hierarchy. Hierarchies that currently show no members are left out.
                        Dim Accepted As Boolean = False
                        ' This dialog gets Connection and MemberImages but no single hierarchy.
                        ' Each hierarchy is added through the Add calls below: rows first, then
                        ' columns, then slicer filters.
                        Using IsolateMoreDialog As New DialogIsolateMembersMore(Connection, MemberImages)
                            For Each RowHierarchyObject As ParserHierarchy In ParserQuery.Rows.Hierarchies
                                ' Each row hierarchy is visited in ParserQuery order, and its
                                ' members come from GetAxisMembers with the cube hierarchy held by
                                ' the ParserHierarchy.
                                Dim RowMembers As Members = GetAxisMembers(RowHierarchyObject.Hierarchy)
                                If RowMembers IsNot Nothing AndAlso RowMembers.Count > 0 Then
                                    ' The calculated members are passed exactly as returned, even
                                    ' when Nothing or empty. The single-hierarchy path instead
                                    ' chooses between two LoadMembers overloads by their count.
                                    Dim RowCalculatedMembers As CalculatedMembers = ParserQuery.Rows.GetCalculatedMembers(RowHierarchyObject)
                                    IsolateMoreDialog.AddRowHierarchy(RowHierarchyObject.Hierarchy, RowMembers, RowCalculatedMembers)
                                End If
                            Next
                            ' Columns repeat the rows loop on ParserQuery.Columns through
                            ' AddColumnHierarchy, so both axes reach the dialog in the same form.
                            For Each ColumnHierarchyObject As ParserHierarchy In ParserQuery.Columns.Hierarchies
                                Dim ColumnMembers As Members = GetAxisMembers(ColumnHierarchyObject.Hierarchy)
                                If ColumnMembers IsNot Nothing AndAlso ColumnMembers.Count > 0 Then
                                    Dim ColumnCalculatedMembers As CalculatedMembers = ParserQuery.Columns.GetCalculatedMembers(ColumnHierarchyObject)
                                    IsolateMoreDialog.AddColumnHierarchy(ColumnHierarchyObject.Hierarchy, ColumnMembers, ColumnCalculatedMembers)
                                End If
                            Next
                            ' A slicer filter is offered only when it has members and its
                            ' hierarchy is also present in ParserQuery.Slicer.
                            If PivotLayout IsNot Nothing AndAlso PivotLayout.Slicer.Count > 0 Then
                                Dim SlicerFilters As PivotFilters = PivotLayout.Slicer.Filters
                                If SlicerFilters IsNot Nothing AndAlso SlicerFilters.Count > 0 Then
                                    For Each SlicerFilter As PivotFilter In SlicerFilters
                                        ' Filter members come from the layout's PivotFilter, while
                                        ' calculated members come from ParserQuery.Slicer. An
                                        ' offered filter therefore draws on both models and must
                                        ' exist in both.
                                        Dim FilterMembers As Members = GetFilterMembers(SlicerFilter)
                                        If FilterMembers IsNot Nothing AndAlso FilterMembers.Count > 0 Then
                                            Dim FilterHierarchyObject As ParserHierarchy = ParserQuery.Slicer.Hierarchies.Item(SlicerFilter.Heirarchy.UniqueName)
                                            If FilterHierarchyObject IsNot Nothing Then
                                                Dim FilterCalculatedMembers As CalculatedMembers = ParserQuery.Slicer.GetCalculatedMembers(FilterHierarchyObject)
                                                IsolateMoreDialog.AddFilterHierarchy(SlicerFilter.Heirarchy, FilterMembers, FilterCalculatedMembers)
                                            End If
                                        End If
                                    Next
                                End If
                            End If
                            ' HasChanges, not a dialog result, decides whether ApplyTo runs, so
                            ' the way the user closes the dialog matters only through that flag.
                            IsolateMoreDialog.ShowDialog(Me)
                            If IsolateMoreDialog.HasChanges Then
                                ' ApplyTo writes the changes straight into ParserQuery, so this
                                ' path calls no axis Rebuild. Closing the dialog without changes
                                ' leaves Accepted False and nothing is run.
                                Accepted = IsolateMoreDialog.ApplyTo(ParserQuery)
                            End If
                        End Using
                        ' Only the Boolean from ApplyTo leaves the Using block. BuildQuery runs
                        ' after the dialog is disposed, on the ParserQuery that ApplyTo already
                        ' changed.
                        If Accepted Then
                            MDXQuery = mvarParserBuilder.BuildQuery()
                        End If
                    End If
                End If

            ' HierarchyRemove edits only the columns or rows axis. Slicer hierarchies are removed
            ' by FilterRemove, which calls Slicer.RemoveHierarchy and Refresh instead of an axis
            ' Rebuild.
            Case PivotTableOperations.HierarchyRemove
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(Hierarchy) Then
                        Dim FieldHierarchy As Hierarchy = CType(MyObject, Hierarchy)
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(FieldHierarchy)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    ParserQuery.Columns.RemoveHierarchy(FieldHierarchy)
                                    ParserQuery.Columns.Rebuild(TableAxisIndex, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                                Case PivotAxisIndex.ROWS
                                    ParserQuery.Rows.RemoveHierarchy(FieldHierarchy)
                                    ParserQuery.Rows.Rebuild(TableAxisIndex, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                            End Select
                        End If
                    End If
                End If

            Case PivotTableOperations.HideMember
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(AdomdClient.Member) Then
                        Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            ' The cube Hierarchy serves both branches below. RemoveHierarchy takes
                            ' it whole, while the single-member path uses its UniqueName to find
                            ' the ParserHierarchy.
                            Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                            Dim FieldHierarchyObject As ParserHierarchy = Nothing
                            ' DimensionMembers is used only for its count. Hiding the only member
                            ' shown removes the whole hierarchy from the axis, so no hierarchy is
                            ' left with an empty member set. With three members shown, hiding one
                            ' leaves two.
                            Dim DimensionMembers As AdomdMembers = GetDimensionMembers(SelectedMember, TableAxisIndex)
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    ' DimensionMembers.Count is read without a Nothing check, so
                                    ' GetDimensionMembers must return a collection for any member
                                    ' on an axis. A count of 0 takes the member-removal path, as
                                    ' does any count other than 1.
                                    If DimensionMembers.Count = 1 Then
                                        ParserQuery.Columns.RemoveHierarchy(FieldHierarchy)
                                        ParserQuery.Columns.Rebuild(TableAxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                    Else
                                        FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        ' The member to remove is a new PivotMember built from the
                                        ' cube member and its parent level in Cube, not an object
                                        ' taken from the hierarchy. The ParserHierarchy lookup
                                        ' result is used without a check.
                                        FieldHierarchyObject.RemoveMember(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)))
                                        ParserQuery.Columns.Rebuild(PivotAxisIndex.COLUMNS, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                    End If
                                Case PivotAxisIndex.ROWS
                                    If DimensionMembers.Count = 1 Then
                                        ParserQuery.Rows.RemoveHierarchy(FieldHierarchy)
                                        ParserQuery.Rows.Rebuild(TableAxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                    Else
                                        FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        FieldHierarchyObject.RemoveMember(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)))
                                        ParserQuery.Rows.Rebuild(PivotAxisIndex.ROWS, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                    End If
                            End Select
                        End If
                    End If
                End If

            ' FilterRemove drops the whole slicer hierarchy, even when a single ParserFilterMember
            ' is passed. The slicer is refreshed with Refresh(True) rather than rebuilt like an
            ' axis.
            Case PivotTableOperations.FilterRemove
                If MyObject IsNot Nothing Then
                    Dim FilterHierarchy As Hierarchy = Nothing
                    If MyObject.GetType Is GetType(Hierarchy) Then
                        FilterHierarchy = CType(MyObject, Hierarchy)
                    End If
                    ' These two checks are separate Ifs, but the exact type tests exclude each
                    ' other, so at most one of them sets FilterHierarchy.
                    If MyObject.GetType Is GetType(ParserFilterMember) Then
                        ' ParentHierarchy.Hierarchy leads from the parser object to the cube
                        ' hierarchy that Slicer.RemoveHierarchy takes, so both accepted input
                        ' types end in the same call.
                        FilterHierarchy = CType(CType(MyObject, ParserFilterMember).ParentHierarchy.Hierarchy, Hierarchy)
                    End If
                    If FilterHierarchy IsNot Nothing Then
                        ParserQuery.Slicer.RemoveHierarchy(FilterHierarchy)
                        ' Refresh(True) follows each slicer change in this method, here and in
                        ' FilterAddMember, and runs before BuildQuery reads the query.
                        ParserQuery.Slicer.Refresh(True)
                        MDXQuery = mvarParserBuilder.BuildQuery()
                    End If
                End If

            ' ShowAll and Reset share the same path: the hierarchy's members are replaced with
            ' those from GetAllMembers. A Nothing or empty result changes nothing.
            Case PivotTableOperations.MembersShowAll, PivotTableOperations.MembersReset
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(Hierarchy) Then
                        Dim FieldHierarchy As Hierarchy = CType(MyObject, Hierarchy)
                        ' The axis is still required even though GetAllMembers takes only the
                        ' hierarchy, because SetMembers has to be called on Columns or Rows. A
                        ' hierarchy with no table axis keeps its members.
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(FieldHierarchy)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            Dim FieldMembersObject As New ParserObjects
                            ' Both operations get whatever GetAllMembers returns for the
                            ' hierarchy, so ShowAll and Reset end with the same member set.
                            ' Nothing in this case tells them apart.
                            FieldMembersObject = GetAllMembers(FieldHierarchy)
                            If FieldMembersObject IsNot Nothing Then
                                If FieldMembersObject.Count > 0 Then
                                    Dim FieldHierarchyObject As ParserHierarchy = Nothing
                                    Select Case TableAxisIndex
                                        Case PivotAxisIndex.COLUMNS
                                            FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                            ParserQuery.Columns.SetMembers(FieldHierarchy, FieldMembersObject)
                                            ParserQuery.Columns.Rebuild(TableAxisIndex, False)
                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                        Case PivotAxisIndex.ROWS
                                            FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                            ParserQuery.Rows.SetMembers(FieldHierarchy, FieldMembersObject)
                                            ParserQuery.Rows.Rebuild(TableAxisIndex, False)
                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                    End Select
                                End If
                            End If
                        End If
                    End If
                End If

            ' ReplaceFilter returns the MDX itself, and an empty result means nothing is run.
            ' Objects of any other type are ignored.
            Case PivotTableOperations.FilterReplaceMember
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(ParserFilterMember) Then
                        ' ReplaceFilter is overloaded on three input types, and the exact runtime
                        ' type chooses the overload. Each overload returns the full query text, so
                        ' this case calls neither Rebuild nor BuildQuery.
                        MDXQuery = ReplaceFilter(CType(MyObject, ParserFilterMember))
                    ElseIf MyObject.GetType Is GetType(Hierarchy) Then
                        MDXQuery = ReplaceFilter(CType(MyObject, Hierarchy))
                    ElseIf MyObject.GetType Is GetType(PivotFilter) Then
                        MDXQuery = ReplaceFilter(CType(MyObject, PivotFilter))
                    End If
                End If

            ' Pivot always runs. ParserQuery and PivotLayout are swapped together so that both
            ' still agree on which hierarchies are rows and which are columns. The Axes(0) and
            ' Axes(1) lookups elsewhere depend on that agreement.
            Case PivotTableOperations.Pivot
                ' Pivot ignores MyObject, so it runs even when MyObject is Nothing. The query is
                ' built from the swapped ParserQuery with no axis Rebuild call here.
                ParserQuery.Pivot()
                SwapPivotAxes()
                MDXQuery = mvarParserBuilder.BuildQuery()

            Case PivotTableOperations.NavigateDrillDown
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(AdomdClient.Member) Then
                        Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                            Dim FieldHierarchyObject As ParserHierarchy = Nothing
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    ' The ParserHierarchy is used without a check, so the member's
                                    ' hierarchy must be on ParserQuery's columns whenever
                                    ' GetTableAxisIndex reports COLUMNS. The same holds for the
                                    ' drill, show, level, hide and TopCount cases that call
                                    ' methods on the looked-up ParserHierarchy.
                                    FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    ' The second argument True drills down. NavigateDrillUp passes
                                    ' False on the same call.
                                    FieldHierarchyObject.DrillMember(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)), True)
                                    ParserQuery.Columns.Rebuild(PivotAxisIndex.COLUMNS, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                                Case PivotAxisIndex.ROWS
                                    FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    FieldHierarchyObject.DrillMember(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)), True)
                                    ParserQuery.Rows.Rebuild(PivotAxisIndex.ROWS, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                            End Select
                            ' If neither axis case produced a query, the drill-down query is taken
                            ' from PivotLayout instead. NavigateDrillUp has no such fallback.
                            If String.IsNullOrEmpty(MDXQuery) Then
                                ' This line is reached when the axis is neither COLUMNS, ROWS nor
                                ' NONE, or when BuildQuery returned an empty string. The query
                                ' then comes from PivotLayout instead of ParserQuery, using a
                                ' PivotMember built the same way.
                                MDXQuery = PivotLayout.GetDrillDownQuery(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)), True)
                            End If
                        End If
                    End If
                End If

            ' LevelExpand and LevelCollapse act only on a PivotMember whose Source is exactly a
            ' Level. They pass True and False respectively to ExpandLevel.
            Case PivotTableOperations.LevelExpand
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(PivotMember) Then
                        Dim FieldMember As PivotMember = CType(MyObject, PivotMember)
                        If FieldMember.Source IsNot Nothing Then
                            If FieldMember.Source.GetType Is GetType(Level) Then
                                ' The hierarchy comes from FieldMember.Level, not from Source, so
                                ' Level must also be set even though only Source was tested.
                                Dim FieldHierarchy As Hierarchy = CType(FieldMember.Level.Hierarchy, Hierarchy)
                                Dim FieldHierarchyObject As ParserHierarchy = Nothing
                                Select Case FieldMember.AxisIndex
                                    Case PivotAxisIndex.COLUMNS
                                        FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        ' Every PivotMember input in this method takes its axis
                                        ' from its own AxisIndex, never from GetTableAxisIndex.
                                        ' ExpandLevel receives the caller's PivotMember object
                                        ' itself.
                                        FieldHierarchyObject.ExpandLevel(FieldMember, True)
                                        ParserQuery.Columns.Rebuild(FieldMember.AxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                    Case PivotAxisIndex.ROWS
                                        FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        FieldHierarchyObject.ExpandLevel(FieldMember, True)
                                        ParserQuery.Rows.Rebuild(FieldMember.AxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                End Select
                            End If
                        End If
                    End If
                End If

            ' NavigateDrillUp calls DrillMember with False on the same lookups as
            ' NavigateDrillDown. An axis value other than COLUMNS or ROWS therefore leaves
            ' MDXQuery empty, and nothing runs.
            Case PivotTableOperations.NavigateDrillUp
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(AdomdClient.Member) Then
                        Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                            Dim FieldHierarchyObject As ParserHierarchy = Nothing
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    FieldHierarchyObject.DrillMember(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)), False)
                                    ParserQuery.Columns.Rebuild(PivotAxisIndex.COLUMNS, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                                Case PivotAxisIndex.ROWS
                                    FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    FieldHierarchyObject.DrillMember(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)), False)
                                    ParserQuery.Rows.Rebuild(PivotAxisIndex.ROWS, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                            End Select
                        End If
                    End If
                End If

            Case PivotTableOperations.LevelCollapse
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(PivotMember) Then
                        Dim FieldMember As PivotMember = CType(MyObject, PivotMember)
                        If FieldMember.Source IsNot Nothing Then
                            If FieldMember.Source.GetType Is GetType(Level) Then
                                Dim FieldHierarchy As Hierarchy = CType(FieldMember.Level.Hierarchy, Hierarchy)
                                Dim FieldHierarchyObject As ParserHierarchy = Nothing
                                Select Case FieldMember.AxisIndex
                                    Case PivotAxisIndex.COLUMNS
                                        FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        FieldHierarchyObject.ExpandLevel(FieldMember, False)
                                        ParserQuery.Columns.Rebuild(FieldMember.AxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                    Case PivotAxisIndex.ROWS
                                        FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        FieldHierarchyObject.ExpandLevel(FieldMember, False)
                                        ParserQuery.Rows.Rebuild(FieldMember.AxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                End Select
                            End If
                        End If
                    End If
                End If

            ' TopCount applies only when the function named "TopCount" resolves to the predefined
            ' TopCount type. Otherwise the operation does nothing.
            Case PivotTableOperations.TopCountInclude
                Dim TopCountFunction As ParserFunction = GetParserFunction("TopCount")
                If TopCountFunction IsNot Nothing Then
                    If TopCountFunction.FunctionType = PredefinedMdxFunctions.TopCount Then
                        If MyObject IsNot Nothing Then
                            If MyObject.GetType Is GetType(AdomdClient.Member) Then
                                Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                                Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                                If TableAxisIndex <> PivotAxisIndex.NONE Then
                                    Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                                    Dim FieldHierarchyObject As ParserHierarchy = Nothing
                                    Select Case TableAxisIndex
                                        Case PivotAxisIndex.COLUMNS
                                            FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                            ' The new PivotMember has the cube member's own parent
                                            ' level. Attach is given the ParserFunction here,
                                            ' where elsewhere in this method it is given a layout
                                            ' level, so SetFunction receives the member with the
                                            ' function attached.
                                            Dim ColumnMember As New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember))
                                            ' The function is attached to a new PivotMember before
                                            ' SetFunction receives it.
                                            ColumnMember.Attach(TopCountFunction)
                                            ' True here is the only difference from
                                            ' TopCountExclude, which passes False with the same
                                            ' other arguments.
                                            FieldHierarchyObject.SetFunction(ColumnMember, True, 0, "")
                                            ParserQuery.Columns.Rebuild(PivotAxisIndex.COLUMNS, False)
                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                        Case PivotAxisIndex.ROWS
                                            FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                            Dim RowMember As New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember))
                                            RowMember.Attach(TopCountFunction)
                                            ' The last two SetFunction arguments are fixed in both
                                            ' TopCount cases, so MyObject supplies only the member
                                            ' the function applies to.
                                            FieldHierarchyObject.SetFunction(RowMember, True, 0, "")
                                            ParserQuery.Rows.Rebuild(PivotAxisIndex.ROWS, False)
                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                    End Select
                                End If
                            End If
                        End If
                    End If
                End If

            Case PivotTableOperations.TopCountExclude
                ' The function checks run before MyObject is inspected. When no TopCount function
                ' resolves, even a valid member on an axis changes nothing.
                Dim TopCountFunction As ParserFunction = GetParserFunction("TopCount")
                If TopCountFunction IsNot Nothing Then
                    If TopCountFunction.FunctionType = PredefinedMdxFunctions.TopCount Then
                        If MyObject IsNot Nothing Then
                            If MyObject.GetType Is GetType(AdomdClient.Member) Then
                                Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                                Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                                If TableAxisIndex <> PivotAxisIndex.NONE Then
                                    Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                                    Dim FieldHierarchyObject As ParserHierarchy = Nothing
                                    Select Case TableAxisIndex
                                        Case PivotAxisIndex.COLUMNS
                                            FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                            Dim ColumnMember As New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember))
                                            ColumnMember.Attach(TopCountFunction)
                                            FieldHierarchyObject.SetFunction(ColumnMember, False, 0, "")
                                            ParserQuery.Columns.Rebuild(PivotAxisIndex.COLUMNS, False)
                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                        Case PivotAxisIndex.ROWS
                                            FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                            Dim RowMember As New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember))
                                            RowMember.Attach(TopCountFunction)
                                            FieldHierarchyObject.SetFunction(RowMember, False, 0, "")
                                            ParserQuery.Rows.Rebuild(PivotAxisIndex.ROWS, False)
                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                    End Select
                                End If
                            End If
                        End If
                    End If
                End If

            ' ActionDrillDown builds a fresh PivotMember from the cube member and its parent level
            ' and passes it to ActionDrill, as the navigate drill cases do for DrillMember. Only
            ' the edited axis is then rebuilt.
            Case PivotTableOperations.ActionDrillDown
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(AdomdClient.Member) Then
                        Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                            Dim FieldHierarchyObject As ParserHierarchy = Nothing
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    ' ActionDrillDown passes True and ActionDrillUp passes False
                                    ' to ActionDrill. The cases are otherwise the same.
                                    FieldHierarchyObject.ActionDrill(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)), True)
                                    ParserQuery.Columns.Rebuild(PivotAxisIndex.COLUMNS, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                                Case PivotAxisIndex.ROWS
                                    FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    FieldHierarchyObject.ActionDrill(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)), True)
                                    ParserQuery.Rows.Rebuild(PivotAxisIndex.ROWS, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                            End Select
                        End If
                    End If
                End If

            ' LevelDrillDown and LevelDrillUp accept the same Level-sourced PivotMember as
            ' LevelExpand. They pass True and False respectively to DrillLevel.
            Case PivotTableOperations.LevelDrillDown
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(PivotMember) Then
                        Dim FieldMember As PivotMember = CType(MyObject, PivotMember)
                        If FieldMember.Source IsNot Nothing Then
                            If FieldMember.Source.GetType Is GetType(Level) Then
                                Dim FieldHierarchy As Hierarchy = CType(FieldMember.Level.Hierarchy, Hierarchy)
                                Dim FieldHierarchyObject As ParserHierarchy = Nothing
                                Select Case FieldMember.AxisIndex
                                    Case PivotAxisIndex.COLUMNS
                                        FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        ' DrillLevel acts on the display member's level, while
                                        ' NavigateDrillDown's DrillMember acts on one cube member.
                                        ' Both are followed by the same Rebuild and BuildQuery
                                        ' steps.
                                        FieldHierarchyObject.DrillLevel(FieldMember, True)
                                        ParserQuery.Columns.Rebuild(FieldMember.AxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                    Case PivotAxisIndex.ROWS
                                        FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        FieldHierarchyObject.DrillLevel(FieldMember, True)
                                        ParserQuery.Rows.Rebuild(FieldMember.AxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                End Select
                            End If
                        End If
                    End If
                End If

            Case PivotTableOperations.ActionDrillUp
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(AdomdClient.Member) Then
                        Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                            Dim FieldHierarchyObject As ParserHierarchy = Nothing
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    FieldHierarchyObject.ActionDrill(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)), False)
                                    ParserQuery.Columns.Rebuild(PivotAxisIndex.COLUMNS, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                                Case PivotAxisIndex.ROWS
                                    FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    FieldHierarchyObject.ActionDrill(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)), False)
                                    ParserQuery.Rows.Rebuild(PivotAxisIndex.ROWS, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                            End Select
                        End If
                    End If
                End If

            ' LevelDrillUp passes the caller's PivotMember to DrillLevel with False. A PivotMember
            ' whose AxisIndex is neither ROWS nor COLUMNS matches no branch and leaves the query
            ' as it was.
            Case PivotTableOperations.LevelDrillUp
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(PivotMember) Then
                        Dim FieldMember As PivotMember = CType(MyObject, PivotMember)
                        If FieldMember.Source IsNot Nothing Then
                            If FieldMember.Source.GetType Is GetType(Level) Then
                                Dim FieldHierarchy As Hierarchy = CType(FieldMember.Level.Hierarchy, Hierarchy)
                                Dim FieldHierarchyObject As ParserHierarchy = Nothing
                                Select Case FieldMember.AxisIndex
                                    Case PivotAxisIndex.ROWS
                                        FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        FieldHierarchyObject.DrillLevel(FieldMember, False)
                                        ParserQuery.Rows.Rebuild(FieldMember.AxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                    Case PivotAxisIndex.COLUMNS
                                        FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                        FieldHierarchyObject.DrillLevel(FieldMember, False)
                                        ParserQuery.Columns.Rebuild(FieldMember.AxisIndex, False)
                                        MDXQuery = mvarParserBuilder.BuildQuery()
                                End Select
                            End If
                        End If
                    End If
                End If

            ' MemberShow takes either of two inputs. A cube member is shown through a new
            ' PivotMember on the axis GetTableAxisIndex gives. A PivotMember whose Source is a
            ' cube member goes through the depth rules below.
            Case PivotTableOperations.MemberShow
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(AdomdClient.Member) Then
                        Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                            Dim FieldHierarchyObject As ParserHierarchy = Nothing
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    FieldHierarchyObject.ShowMember(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)))
                                    ParserQuery.Columns.Rebuild(TableAxisIndex, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                                Case PivotAxisIndex.ROWS
                                    FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                    FieldHierarchyObject.ShowMember(New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, TableAxisIndex, AdomdHelper.GetParentLevel(Cube, SelectedMember)))
                                    ParserQuery.Rows.Rebuild(TableAxisIndex, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                            End Select
                        End If
                    ElseIf MyObject.GetType Is GetType(PivotMember) Then
                        ' A PivotMember is only handled here when its Source is a cube member. The
                        ' display member's level in the layout is then compared with that cube
                        ' member's own level.
                        Dim FieldMember As PivotMember = CType(MyObject, PivotMember)
                        If FieldMember.Source IsNot Nothing Then
                            If FieldMember.Source.GetType Is GetType(AdomdClient.Member) Then
                                Dim SourceMember As AdomdClient.Member = CType(FieldMember.Source, AdomdClient.Member)
                                Dim SourceLevel As Level = AdomdHelper.GetParentLevel(Cube, SourceMember)
                                Dim FieldHierarchy As Hierarchy = CType(FieldMember.Level.Hierarchy, Hierarchy)
                                ' SourcePivotMember carries the source member's own cube level. It
                                ' is only shown in the branch where the layout level is exactly
                                ' one level above the deepest layout level.
                                Dim SourcePivotMember As New PivotMember(SourceMember.UniqueName, SourceMember.Caption, FieldMember.AxisIndex, AdomdHelper.GetParentLevel(Cube, SourceMember))
                                Dim FieldHierarchyObject As ParserHierarchy = Nothing
                                ' Both levels must be known before depths are compared. A source
                                ' member with no level in Cube leaves the query unchanged.
                                If FieldMember.Level IsNot Nothing Then
                                    If SourceLevel IsNot Nothing Then
                                        Dim PivotFieldHierarchy As PivotHierarchy = Nothing
                                        Select Case FieldMember.AxisIndex
                                            Case PivotAxisIndex.COLUMNS
                                                ' The layout hierarchy is looked up as in MemberAdd,
                                                ' but here there is no fallback. A hierarchy missing
                                                ' from the layout axis ends MemberShow with no
                                                ' query.
                                                PivotFieldHierarchy = CType(PivotLayout.Axes(0).Hierarchies.Item(FieldHierarchy.UniqueName), PivotHierarchy)
                                            Case PivotAxisIndex.ROWS
                                                PivotFieldHierarchy = CType(PivotLayout.Axes(1).Hierarchies.Item(FieldHierarchy.UniqueName), PivotHierarchy)
                                        End Select
                                        If PivotFieldHierarchy IsNot Nothing Then
                                            If PivotFieldHierarchy.PivotLevels.Count > 0 Then
                                                ' LevelDistance is the depth of the last layout
                                                ' level minus the depth of the member's layout
                                                ' level. For example, with layout levels at depths
                                                ' 1, 2 and 3 and a member on depth 2, the distance
                                                ' is 1.
                                                Dim LevelDistance As Integer = 0
                                                ' The last PivotLevels entry is treated as the
                                                ' deepest, as in the example above. If the list is
                                                ' in another order, the distance can be 0 or
                                                ' negative, and only the equal-depth branch can
                                                ' still run.
                                                Dim FieldLevel As PivotLevel = CType(PivotFieldHierarchy.PivotLevels.Item(FieldMember.Level.UniqueName), PivotLevel)
                                                If FieldLevel IsNot Nothing Then
                                                    ' If the member's level is not in the layout
                                                    ' hierarchy, LevelDistance stays 0. In that case
                                                    ' only the equal-depth branch below can apply.
                                                    LevelDistance = PivotFieldHierarchy.PivotLevels(PivotFieldHierarchy.PivotLevels.Count - 1).Depth - FieldLevel.Depth
                                                End If
                                                ' At equal depth, the member itself is shown after
                                                ' being re-attached to the last layout level. This
                                                ' re-attachment changes the object the caller passed
                                                ' in.
                                                If FieldMember.Level.Depth = SourceLevel.Depth Then
                                                    FieldMember.Attach(PivotFieldHierarchy.PivotLevels(PivotFieldHierarchy.PivotLevels.Count - 1))
                                                    Select Case FieldMember.AxisIndex
                                                        Case PivotAxisIndex.COLUMNS
                                                            FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                                            ' ShowMember receives the caller's own PivotMember
                                                            ' after re-attachment to the deepest layout level,
                                                            ' not SourcePivotMember.
                                                            FieldHierarchyObject.ShowMember(FieldMember)
                                                            ParserQuery.Columns.Rebuild(FieldMember.AxisIndex, False)
                                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                                        Case PivotAxisIndex.ROWS
                                                            FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                                            FieldHierarchyObject.ShowMember(FieldMember)
                                                            ParserQuery.Rows.Rebuild(FieldMember.AxisIndex, False)
                                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                                    End Select
                                                ElseIf FieldMember.Level.Depth < SourceLevel.Depth AndAlso LevelDistance = 1 Then
                                                    Select Case FieldMember.AxisIndex
                                                        Case PivotAxisIndex.COLUMNS
                                                            FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                                            FieldHierarchyObject.ShowMember(SourcePivotMember)
                                                            ParserQuery.Columns.Rebuild(FieldMember.AxisIndex, False)
                                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                                        Case PivotAxisIndex.ROWS
                                                            FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                                            FieldHierarchyObject.ShowMember(SourcePivotMember)
                                                            ParserQuery.Rows.Rebuild(FieldMember.AxisIndex, False)
                                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                                    End Select
                                                ElseIf FieldMember.Level.Depth < SourceLevel.Depth AndAlso LevelDistance > 1 Then
                                                    ' As in the equal-depth branch, Attach changes the
                                                    ' caller's object before ShowMember receives it.
                                                    FieldMember.Attach(PivotFieldHierarchy.PivotLevels(PivotFieldHierarchy.PivotLevels.Count - 1))
                                                    Select Case FieldMember.AxisIndex
                                                        Case PivotAxisIndex.ROWS
                                                            FieldHierarchyObject = ParserQuery.Rows.Hierarchies.Item(FieldHierarchy.UniqueName)
                                                            FieldHierarchyObject.ShowMember(FieldMember)
                                                            ParserQuery.Rows.Rebuild(FieldMember.AxisIndex, False)
                                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                                        Case PivotAxisIndex.COLUMNS
                                                            FieldHierarchyObject = ParserQuery.Columns.Hierarchies.Item(FieldHierarchy.UniqueName)
                                                            FieldHierarchyObject.ShowMember(FieldMember)
                                                            ParserQuery.Columns.Rebuild(FieldMember.AxisIndex, False)
                                                            MDXQuery = mvarParserBuilder.BuildQuery()
                                                    End Select
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            ' FilterAddMember moves a cube member from the columns or rows into the slicer. A
            ' member for which GetTableAxisIndex gives NONE is ignored, so nothing is added to the
            ' slicer either.
            Case PivotTableOperations.FilterAddMember
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(AdomdClient.Member) Then
                        Dim SelectedMember As AdomdClient.Member = CType(MyObject, AdomdClient.Member)
                        ' The hierarchy is looked up before the axis check. It is used only when
                        ' the member is on the columns or rows axis.
                        Dim FieldHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(Cube, SelectedMember)
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(SelectedMember)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            ' The cube Member returned by AdomdHelper is preferred. Only when none
                            ' is found is a PivotMember tagged with the FILTERS axis added to the
                            ' slicer instead.
                            Dim SliceMember As Member = AdomdHelper.GetMember(Cube, SelectedMember)
                            If SliceMember IsNot Nothing Then
                                ParserQuery.Slicer.Objects.Add(New ParserObject(SliceMember))
                                ParserQuery.Slicer.Refresh(True)
                            Else
                                ' The PivotMember is tagged with AxisIndexFilter instead of the
                                ' member's own axis, which marks it as a slicer member. It still
                                ' keeps the cube member's unique name, caption and parent level.
                                Dim SlicePivotMember As New PivotMember(SelectedMember.UniqueName, SelectedMember.Caption, PivotAxisIndex.AxisIndexFilter, AdomdHelper.GetParentLevel(Cube, SelectedMember))
                                ParserQuery.Slicer.Objects.Add(New ParserObject(SlicePivotMember))
                                ParserQuery.Slicer.Refresh(True)
                            End If
                            ' After the member goes into the slicer, its whole hierarchy is
                            ' removed from the axis it came from. The hierarchy therefore ends up
                            ' only in the slicer.
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    ParserQuery.Columns.RemoveHierarchy(FieldHierarchy)
                                    ParserQuery.Columns.Rebuild(TableAxisIndex, False)
                                    ' One BuildQuery after the axis Rebuild covers both changes:
                                    ' the slicer addition and the hierarchy's removal from its
                                    ' axis.
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                                Case PivotAxisIndex.ROWS
                                    ParserQuery.Rows.RemoveHierarchy(FieldHierarchy)
                                    ParserQuery.Rows.Rebuild(TableAxisIndex, False)
                                    MDXQuery = mvarParserBuilder.BuildQuery()
                            End Select
                        End If
                    End If
                End If

            ' The display and properties operations only change how the hierarchy is shown. They
            ' leave MDXQuery empty, so no query runs.
            Case PivotTableOperations.DisplayCaption
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(Hierarchy) Then
                        ' SetDisplayMode receives the hierarchy and Caption. DisplayUniqueName
                        ' below differs only in passing UniqueName.
                        SetDisplayMode(CType(MyObject, Hierarchy), PivotDisplayMode.Caption)
                    End If
                End If

            Case PivotTableOperations.DisplayUniqueName
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(Hierarchy) Then
                        SetDisplayMode(CType(MyObject, Hierarchy), PivotDisplayMode.UniqueName)
                    End If
                End If

            Case PivotTableOperations.HierarchyProperties
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(Hierarchy) Then
                        ShowHierarchyProperties(CType(MyObject, Hierarchy))
                    End If
                End If

            ' The operations from here on are handed off whole to their own methods. Anything they
            ' run or refresh is done inside those methods, not by the ExecuteQuery call below.
            Case PivotTableOperations.MemberSuccess, PivotTableOperations.MemberProceeding, _
                PivotTableOperations.MemberChildBrowse
                ' MyOperation is forwarded so the handler can tell the grouped operations apart.
                ' The trace-back, statistical, query-finish, historic, query-start, KPI, chart and
                ' export handlers receive it the same way.
                DoMemberOperation(MyOperation, MyObject)

            Case PivotTableOperations.SDBTraceBackAll, PivotTableOperations.SDBTraceBackContributors, _
                PivotTableOperations.SDBTraceBackNonContributors
                DoSDBTraceBack(MyOperation, MyObject)

            Case PivotTableOperations.StatisticalDifference, PivotTableOperations.StatisticalAverage, _
                PivotTableOperations.StatisticalDeviation
                DoStatisticalOperation(MyOperation, MyObject)

            Case PivotTableOperations.QueryFinish
                FinishQuery(MyOperation, MyObject)

            Case PivotTableOperations.HistoricNavigationStart, PivotTableOperations.HistoricNavigationStop, _
                PivotTableOperations.HistoricNavigationStep
                DoHistoricNavigation(MyOperation, MyObject)

            ' AxisShiftUp and AxisShiftDown move one hierarchy a single place within its own axis.
            ' The new order is a list of hierarchy unique names passed to Reorder. For example,
            ' with the order A, B, C, shifting B up gives B, A, C, and shifting B down gives A, C,
            ' B.
            Case PivotTableOperations.AxisShiftUp, PivotTableOperations.AxisShiftDown
                If MyObject IsNot Nothing Then
                    If MyObject.GetType Is GetType(Hierarchy) Then
                        Dim FieldHierarchy As Hierarchy = CType(MyObject, Hierarchy)
                        Dim TableAxisIndex As PivotAxisIndex = GetTableAxisIndex(FieldHierarchy)
                        If TableAxisIndex <> PivotAxisIndex.NONE Then
                            ' CurrentOrder is a snapshot of the axis order, read from ParserQuery
                            ' rather than from the layout. It is never modified, so its count
                            ' stays the reference for the check further down.
                            Dim CurrentOrder As New CVStrings
                            Select Case TableAxisIndex
                                Case PivotAxisIndex.COLUMNS
                                    For Each FieldHierarchyObject As ParserHierarchy In ParserQuery.Columns.Hierarchies
                                        ' ParserHierarchy.UniqueName is collected here, while the
                                        ' search below compares against the cube Hierarchy's
                                        ' UniqueName. The two must be the same string for the move
                                        ' to find its position.
                                        CurrentOrder.Add(FieldHierarchyObject.UniqueName)
                                    Next
                                Case PivotAxisIndex.ROWS
                                    For Each FieldHierarchyObject As ParserHierarchy In ParserQuery.Rows.Hierarchies
                                        CurrentOrder.Add(FieldHierarchyObject.UniqueName)
                                    Next
                            End Select
                            If CurrentOrder.Count > 0 Then
                                Dim NewOrder As New CVStrings
                                Dim CurrentPosition As Integer = 0
                                ' For B in A, B, C, this loop stops at Index 1, so CurrentPosition
                                ' is 1.
                                For Index As Integer = 0 To CurrentOrder.Count - 1
                                    ' String.Equals with two strings is ordinal and
                                    ' case-sensitive. If no name matches, CurrentPosition stays 0.
                                    If String.Equals(CurrentOrder(Index), FieldHierarchy.UniqueName) Then
                                        CurrentPosition = Index
                                        Exit For
                                    End If
                                Next
                                ' The names are copied into a separate list so that the removal
                                ' and re-insertion below leave CurrentOrder intact.
                                For Index As Integer = 0 To CurrentOrder.Count - 1
                                    NewOrder.Add(CurrentOrder(Index))
                                Next
                                ' Find and Remove act only on the copy. Removing B from A, B, C
                                ' leaves A, C with a Count of 2.
                                If NewOrder.Find(FieldHierarchy.UniqueName) IsNot Nothing Then
                                    NewOrder.Remove(NewOrder.Find(FieldHierarchy.UniqueName))
                                End If
                                ' Shifting up the first hierarchy (CurrentPosition 0) does not
                                ' re-insert it, so NewOrder ends up one entry short.
                                If MyOperation = PivotTableOperations.AxisShiftUp Then
                                    If CurrentPosition > 0 Then
                                        ' Up inserts one place earlier than before. B from
                                        ' position 1 goes in at index 0 of A, C, giving B, A, C.
                                        NewOrder.Insert(CurrentPosition - 1, FieldHierarchy.UniqueName)
                                    End If
                                ElseIf MyOperation = PivotTableOperations.AxisShiftDown Then
                                    ' CurrentPosition is compared with the count after the
                                    ' removal. For the last hierarchy in A, B, C, the position is
                                    ' 2 and the count is 2, so C is not re-inserted and NewOrder
                                    ' is one entry short.
                                    If CurrentPosition < NewOrder.Count Then
                                        ' Down inserts one place later. B from position 1 goes in
                                        ' at index 2 of A, C, giving A, C, B.
                                        NewOrder.Insert(CurrentPosition + 1, FieldHierarchy.UniqueName)
                                    End If
                                End If
                                ' When the name is not in the axis, nothing is removed and
                                ' CurrentPosition stays 0. Shifting up then inserts nothing, so
                                ' the counts stay equal and Reorder runs with the order unchanged.
                                ' Shifting down inserts an extra name, so the count check stops
                                ' it.
                                If NewOrder.Count > 0 Then
                                    ' The equal-count check turns a move past either end into no
                                    ' change. Moving A up or C down in A, B, C leaves two names
                                    ' against three, so Reorder is never called and no query is
                                    ' built.
                                    If NewOrder.Count = CurrentOrder.Count Then
                                        Select Case TableAxisIndex
                                            Case PivotAxisIndex.ROWS
                                                ' Reorder receives the complete list of names, so it
                                                ' sets the order of the whole axis rather than
                                                ' moving a single entry.
                                                ParserQuery.Rows.Reorder(NewOrder)
                                                ParserQuery.Rows.Rebuild(TableAxisIndex, False)
                                                MDXQuery = mvarParserBuilder.BuildQuery()
                                            Case PivotAxisIndex.COLUMNS
                                                ParserQuery.Columns.Reorder(NewOrder)
                                                ParserQuery.Columns.Rebuild(TableAxisIndex, False)
                                                MDXQuery = mvarParserBuilder.BuildQuery()
                                        End Select
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If

            Case PivotTableOperations.QueryResetCells
                ' QueryResetCells ignores MyObject, as Pivot and GridMaximize do, so it acts even
                ' when MyObject is Nothing.
                ResetCalculatedCells()

            Case PivotTableOperations.AnalyticSegmentation
                ' RunSegmentationAnalysis always gets True as its second argument from this
                ' method.
                RunSegmentationAnalysis(MyObject, True)

            Case PivotTableOperations.AnalyticSDB
                ' AnalyticSDB, SegmentationDefineBasePopulation, ActionDefineOwnerRow and the memo
                ' cases each pass only MyObject, because each of these Cases matches a single
                ' operation.
                RunSDBAnalysis(MyObject)

            Case PivotTableOperations.SegmentationDefineBasePopulation
                DefineBasePopulation(MyObject)

            Case PivotTableOperations.ActionDefineOwnerRow
                DefineOwnerRow(MyObject)

            Case PivotTableOperations.MemoStart
                StartMemo(MyObject)

            Case PivotTableOperations.MemoFinish
                FinishMemo(MyObject)

            Case PivotTableOperations.SegmentationResetAll
                ' SegmentationResetAll passes its own constant rather than MyOperation. The value
                ' is the same, because this Case matches only that operation.
                DoSegmentationOperation(PivotTableOperations.SegmentationResetAll, MyObject)

            Case PivotTableOperations.QueryStartFrom, PivotTableOperations.QueryStartTo
                DoQueryStart(MyOperation, MyObject)

            Case PivotTableOperations.GridMaximize
                Maximize()

            Case PivotTableOperations.KPIShiftUp, PivotTableOperations.KPIShiftDown, _
                PivotTableOperations.KPIReset
                DoKPIOperation(MyOperation, MyObject)

            Case PivotTableOperations.ChartBar, PivotTableOperations.ChartLine, _
                PivotTableOperations.ChartPie, PivotTableOperations.ChartArea
                DoChartOperation(MyOperation, MyObject)

            Case PivotTableOperations.ExportExcel, PivotTableOperations.ExportPdf, _
                PivotTableOperations.ExportHtml, PivotTableOperations.ExportText, _
                PivotTableOperations.ExportXml, PivotTableOperations.ExportCsv
                DoExportOperation(MyOperation, MyObject)

        End Select

        ' The query runs once, after the layout has been fully changed. An empty string means the
        ' operation changed nothing, or did its own work, and is skipped.
        If Not String.IsNullOrEmpty(MDXQuery) Then
            ' ExecuteQuery is called with False, on the only path that reaches it, after every
            ' edit and BuildQuery in the chosen case has finished.
            ExecuteQuery(MDXQuery, False)
        End If
    End Sub

#End Region

End Class
