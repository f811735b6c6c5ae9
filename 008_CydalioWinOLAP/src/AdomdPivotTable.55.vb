' Handles a drill-down menu choice on an ADOMD-backed pivot table, using the context object in the
' MenuDrillDowntoLevel tag and the target Hierarchy in the clicked item's tag. The context can be
' an ADOMD member, a hierarchy or a pivot member, and each kind gives the source hierarchy and the
' axis it sits on. GetAddRemoveMembers supplies the parser objects of the target hierarchy, and
' the matching row or column axis of PivotDefinition is drilled down to them. Both member contexts
' are first added to PivotDefinition.Filters. After the axis is refreshed, the token from
' mvarParserBuilder goes to ExecuteQuery, which runs only when a branch produced a non-empty
' token.
Imports System.Windows.Forms
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MySender must be a ToolStripMenuItem whose Tag is a Hierarchy, and e is not read. Every Exit
    ''' Sub inside the branches comes before any filter is added or any axis is changed.
    ''' </summary>
    Protected Overrides Sub OnHierarchyClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim sDatasetName As String
        Dim cHierarchy As Hierarchy
        Dim mmBreakAtMember As AdomdClient.Member
        Dim menuitemSender As ToolStripMenuItem
        Dim crOlapParserObject As ParserObjects
        Dim RowIndex As PivotAxisIndex
        Dim pLevel As PivotMember

        Dim sHierarchy As Hierarchy
        Dim dHierarchy As Hierarchy
        Dim menuMemberDrillDown As ToolStripMenuItem
        Dim crOlapParserObject2 As ParserObjects
        Dim ColumnIndex As PivotAxisIndex
        Dim cHierarchy2 As Hierarchy
        Dim bHierarchy2 As Hierarchy

        Dim menuMemberDrillDown2 As ToolStripMenuItem
        Dim crOlapParserObject3 As ParserObjects
        Dim ColumnIndex2 As PivotAxisIndex
        Dim pLevel2 As PivotMember
        Dim tHierarchy As Hierarchy
        Dim parentCube As Cube

        If MenuDrillDowntoLevel.Tag Is Nothing Then Exit Sub
        ' Starting empty means any path that never reaches a drill skips the query at the end.
        sDatasetName = String.Empty

        ' Select Case True runs the first case whose test is true. The tests compare exact runtime
        ' types with Is, so a subclass of these types matches no case, and the method ends at the
        ' empty-token check.
        Select Case True
            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(AdomdClient.Member)
                ' CType on a sender that is not a ToolStripMenuItem throws InvalidCastException
                ' rather than giving Nothing, so the Nothing check only catches a Nothing sender.
                menuitemSender = CType(MySender, ToolStripMenuItem)
                If menuitemSender Is Nothing Then Exit Sub
                If menuitemSender.Tag Is Nothing Then Exit Sub
                If menuitemSender.Tag.GetType() IsNot GetType(Hierarchy) Then Exit Sub

                mmBreakAtMember = CType(MenuDrillDowntoLevel.Tag, AdomdClient.Member)
                sHierarchy = CType(menuitemSender.Tag, Hierarchy)
                crOlapParserObject = New ParserObjects()
                ' The clicked target hierarchy supplies the members to drill to, with
                ' PivotAxisIndex.None passed as the axis. An empty result ends the handler before
                ' any filter or axis change.
                crOlapParserObject = GetAddRemoveMembers(sHierarchy, PivotAxisIndex.None)
                If crOlapParserObject.Count <= 0 Then Exit Sub

                parentCube = CType(Cube, Cube)
                ' The member's own hierarchy, found in the cube, is the one drilled on the axis.
                ' The target hierarchy only supplies the members.
                cHierarchy = AdomdHelper.GetParentHeirarchy(parentCube, mmBreakAtMember)
                ' None means the member sits on neither table axis, so nothing is changed.
                RowIndex = GetTableAxisIndex(mmBreakAtMember)
                If RowIndex = PivotAxisIndex.None Then Exit Sub

                parentCube = CType(Cube, Cube)
                ' The filter entry gets the member's level from AdomdHelper.GetParentLevel, and
                ' the IsDirty flag marks the filter set as changed.
                pLevel = New PivotMember(mmBreakAtMember.UniqueName, mmBreakAtMember.Caption, PivotAxisIndex.AxisIndexFilter, AdomdHelper.GetParentLevel(parentCube, mmBreakAtMember))
                PivotDefinition.Filters.Items.Add(New ParserObject(pLevel))
                PivotDefinition.Filters.IsDirty = True

                ' Only Rows and Columns drill. Any other non-None index keeps the added filter but
                ' skips the drill, leaving the token empty so no query runs.
                Select Case RowIndex
                    Case PivotAxisIndex.Rows
                        PivotDefinition.RowAxis.DrillDown(cHierarchy, crOlapParserObject)
                        PivotDefinition.RowAxis.Refresh(RowIndex, False)
                        ' The token is read only after the same axis has been drilled and
                        ' refreshed.
                        sDatasetName = mvarParserBuilder.ParserToken()
                    Case PivotAxisIndex.Columns
                        PivotDefinition.ColumnAxis.DrillDown(cHierarchy, crOlapParserObject)
                        PivotDefinition.ColumnAxis.Refresh(RowIndex, False)
                        sDatasetName = mvarParserBuilder.ParserToken()
                End Select

            ' In this branch the tagged hierarchy itself is drilled, and no filter is added.
            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(Hierarchy)
                dHierarchy = CType(MenuDrillDowntoLevel.Tag, Hierarchy)
                menuMemberDrillDown = CType(MySender, ToolStripMenuItem)
                If menuMemberDrillDown Is Nothing Then Exit Sub
                If menuMemberDrillDown.Tag Is Nothing Then Exit Sub
                If menuMemberDrillDown.Tag.GetType() IsNot GetType(Hierarchy) Then Exit Sub

                cHierarchy2 = CType(menuMemberDrillDown.Tag, Hierarchy)
                crOlapParserObject2 = New ParserObjects()
                crOlapParserObject2 = GetAddRemoveMembers(cHierarchy2, PivotAxisIndex.None)
                If crOlapParserObject2.Count <= 0 Then Exit Sub

                ' The axis comes from the hierarchy through the GetTableAxisIndex overload that
                ' takes a Hierarchy.
                ColumnIndex = GetTableAxisIndex(dHierarchy)
                If ColumnIndex = PivotAxisIndex.None Then Exit Sub

                Select Case ColumnIndex
                    Case PivotAxisIndex.Rows
                        PivotDefinition.RowAxis.DrillDown(dHierarchy, crOlapParserObject2)
                        PivotDefinition.RowAxis.Refresh(ColumnIndex, False)
                        sDatasetName = mvarParserBuilder.ParserToken()
                    Case PivotAxisIndex.Columns
                        PivotDefinition.ColumnAxis.DrillDown(dHierarchy, crOlapParserObject2)
                        PivotDefinition.ColumnAxis.Refresh(ColumnIndex, False)
                        sDatasetName = mvarParserBuilder.ParserToken()
                End Select

            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(PivotMember)
                pLevel2 = CType(MenuDrillDowntoLevel.Tag, PivotMember)
                ' The pivot member carries its own parent hierarchy and axis, so no cube lookup or
                ' GetTableAxisIndex call is needed.
                bHierarchy2 = CType(pLevel2.ParentHierarchy, Hierarchy)
                menuMemberDrillDown2 = CType(MySender, ToolStripMenuItem)
                If menuMemberDrillDown2 Is Nothing Then Exit Sub
                If menuMemberDrillDown2.Tag Is Nothing Then Exit Sub
                If menuMemberDrillDown2.Tag.GetType() IsNot GetType(Hierarchy) Then Exit Sub

                crOlapParserObject3 = New ParserObjects()
                tHierarchy = CType(menuMemberDrillDown2.Tag, Hierarchy)
                crOlapParserObject3 = GetAddRemoveMembers(tHierarchy, PivotAxisIndex.None)
                If crOlapParserObject3.Count <= 0 Then Exit Sub

                ' The axis is the one stored on the pivot member when it was placed.
                ColumnIndex2 = pLevel2.AxisIndex
                If ColumnIndex2 = PivotAxisIndex.None Then Exit Sub

                ' The pivot member becomes a new filter member with axis index Filter, as in the
                ' member branch, so the filter does not share the axis's object.
                PivotDefinition.Filters.Items.Add(New ParserObject(New PivotMember(pLevel2.UniqueName, pLevel2.Caption, PivotAxisIndex.AxisIndexFilter, pLevel2.Level)))
                PivotDefinition.Filters.IsDirty = True

                Select Case ColumnIndex2
                    Case PivotAxisIndex.Rows
                        PivotDefinition.RowAxis.DrillDown(bHierarchy2, crOlapParserObject3)
                        PivotDefinition.RowAxis.Refresh(ColumnIndex2, False)
                        sDatasetName = mvarParserBuilder.ParserToken()
                    Case PivotAxisIndex.Columns
                        PivotDefinition.ColumnAxis.DrillDown(bHierarchy2, crOlapParserObject3)
                        PivotDefinition.ColumnAxis.Refresh(ColumnIndex2, False)
                        sDatasetName = mvarParserBuilder.ParserToken()
                End Select
        End Select

        ' The token is empty when the tag matched no case or the axis was neither rows nor
        ' columns.
        If String.IsNullOrEmpty(sDatasetName) Then Exit Sub
        ExecuteQuery(sDatasetName, False)
    End Sub

End Class
