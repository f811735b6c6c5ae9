' Handles the "drill down to level" menu choice on an ADOMD-backed pivot table. It reads what the
' context menu was opened on from MenuDrillDowntoLevel.Tag and the chosen Level from the clicked
' item's Tag, then rewrites the parsed query. For a member source (PivotWithMember, PivotMember or
' a bare ADOMD Member), the member is pushed onto the slicer axis and its hierarchy on the row or
' column axis is swapped for the chosen level. For a Hierarchy source, only the swap happens. Once
' the axes are refreshed, MDX text is read from mvarParserBuilder and executed.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap
Imports Cydalio.Olap.AdomdHelper
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Protected Overridden"
    ''' <summary>
    ''' Expects MySender to be a ToolStripMenuItem whose Tag is a Level. CType on a reference type
    ''' yields Nothing for Nothing but throws InvalidCastException for any other type, so the
    ''' Nothing checks below only cover a missing sender, not a wrong one. Every failed check leaves
    ''' through Exit Sub with the query untouched, except that the slicer may already have been
    ''' changed.
    ''' </summary>
    Protected Overrides Sub OnLevelClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim Mdx As String

        ' The context tag tells which kind of object the drill starts from; without it there is
        ' nothing to drill.
        If MenuDrillDowntoLevel.Tag Is Nothing Then Exit Sub

        Mdx = String.Empty

        ' Select Case True runs the first case whose test is True. GetType() Is compares exact
        ' runtime types, so a subclass of any of these tag types matches no case, Mdx stays empty
        ' and nothing is executed.
        Select Case True
            ' Branch for a PivotWithMember wrapper. Its Member must itself be exactly an ADOMD
            ' Member before it is used.
            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(PivotWithMember)
                Dim MenuLevel As ToolStripMenuItem
                Dim WithMember As PivotWithMember
                Dim AdomdMember2Drill As Microsoft.AnalysisServices.AdomdClient.Member
                Dim DrillLevel As Level
                Dim ParentHeirarchy As Hierarchy
                Dim PTAxis As PivotAxisIndex
                Dim LevelMembers As String
                Dim LevelObject As ParserObject
                Dim CalculatedMembers As CalculatedMembers
                Dim ParserHierarchy As ParserHierarchy
                Dim CalculatedMember As CalculatedMember
                Dim SlicerMember As PivotMember

                MenuLevel = CType(MySender, ToolStripMenuItem)
                If MenuLevel Is Nothing Then Exit Sub
                If MenuLevel.Tag Is Nothing Then Exit Sub
                ' The clicked item must carry exactly a Level; a derived type is rejected as well.
                If MenuLevel.Tag.GetType() IsNot GetType(Level) Then Exit Sub

                WithMember = CType(MenuDrillDowntoLevel.Tag, PivotWithMember)
                If WithMember.Member Is Nothing Then Exit Sub
                If WithMember.Member.GetType() IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Exit Sub

                AdomdMember2Drill = CType(WithMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                DrillLevel = CType(MenuLevel.Tag, Level)

                'Need the hierarchy to replace its level on the axis
                ParentHeirarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, AdomdMember2Drill)
                ' Tells whether the member sits on the column or the row axis. When None is
                ' reported, the method exits before the slicer or any axis is changed.
                PTAxis = Me.GetTableAxisIndex(AdomdMember2Drill)
                If PTAxis = PivotAxisIndex.None Then Exit Sub

                LevelMembers = DrillLevel.UniqueName & ".MEMBERS"
                ' Wraps the chosen level once, so the same object can replace the hierarchy on
                ' whichever axis is found below.
                LevelObject = New ParserObject(DrillLevel)

                CalculatedMembers = Nothing
                ParserHierarchy = Nothing
                ' Only the column and row axes are searched. For any other axis value,
                ' ParserHierarchy stays Nothing, so no calculated members are looked up and the
                ' plain-member path is taken.
                Select Case PTAxis
                    Case PivotAxisIndex.ColumnAxis
                        ' The parser hierarchy is keyed by the cube hierarchy's unique name, so
                        ' the name from GetParentHeirarchy must match the key the axis stored.
                        ParserHierarchy = Me.Query.ColumnAxis.ParserHierarchies.Item(ParentHeirarchy.UniqueName)
                    Case PivotAxisIndex.RowAxis
                        ParserHierarchy = Me.Query.RowAxis.ParserHierarchies.Item(ParentHeirarchy.UniqueName)
                End Select

                If ParserHierarchy IsNot Nothing Then
                    Select Case PTAxis
                        Case PivotAxisIndex.ColumnAxis
                            CalculatedMembers = Me.Query.ColumnAxis.GetCalculatedMembers(ParserHierarchy)
                        Case PivotAxisIndex.RowAxis
                            CalculatedMembers = Me.Query.RowAxis.GetCalculatedMembers(ParserHierarchy)
                    End Select
                End If

                CalculatedMember = Nothing
                If CalculatedMembers IsNot Nothing Then
                    ' The Count guard avoids calling Item on an empty collection.
                    If CalculatedMembers.Count > 0 Then
                        ' A hit means the drilled member is a calculated member defined on this
                        ' axis, keyed by its unique name. That definition is what moves to the
                        ' slicer, instead of a plain member reference.
                        CalculatedMember = CalculatedMembers.Item(AdomdMember2Drill.UniqueName)
                    End If
                End If

                'Keep the drilled member as a filter
                If CalculatedMember IsNot Nothing Then
                    ' Calculated members go through AddOrReplace, while plain members below are
                    ' appended straight to ParserObjects.
                    Me.Query.SlicerAxis.AddOrReplace(New ParserObject(CalculatedMember), True)
                    Me.Query.SlicerAxis.Refresh(True)
                Else
                    ' Builds a slicer entry from the member's unique name, caption, source axis
                    ' and parent level, so the filter keeps the drilled member in effect after its
                    ' hierarchy leaves the axis.
                    SlicerMember = New PivotMember(AdomdMember2Drill.UniqueName, AdomdMember2Drill.Caption, PTAxis, AdomdHelper.GetParentLevel(Me.Cube, AdomdMember2Drill))
                    Me.Query.SlicerAxis.ParserObjects.Add(New ParserObject(SlicerMember))
                    Me.Query.SlicerAxis.Refresh(True)
                End If

                ' Runs after the slicer refresh, so the text read from mvarParserBuilder reflects
                ' both the new filter and the replaced hierarchy. For example, a member drilled on
                ' rows takes the RowAxis case: the row hierarchy becomes the chosen level and the
                ' MDX is read afterwards.
                Select Case PTAxis
                    Case PivotAxisIndex.ColumnAxis
                        Me.Query.ColumnAxis.ReplaceHierarchy(ParentHeirarchy, LevelObject)
                        Me.Query.ColumnAxis.Refresh(PTAxis, False)
                        ' Mdx is only read after Refresh; reading it earlier would miss the axis
                        ' change.
                        Mdx = mvarParserBuilder.ToString()
                    Case PivotAxisIndex.RowAxis
                        Me.Query.RowAxis.ReplaceHierarchy(ParentHeirarchy, LevelObject)
                        Me.Query.RowAxis.Refresh(PTAxis, False)
                        Mdx = mvarParserBuilder.ToString()
                End Select

            ' Same flow as the PivotWithMember branch, except that the existing PivotMember itself
            ' becomes the slicer entry instead of a new one being built.
            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(PivotMember)
                Dim MenuLevel As ToolStripMenuItem
                Dim PTMember As PivotMember
                Dim AdomdMember2Drill As Microsoft.AnalysisServices.AdomdClient.Member
                Dim DrillLevel As Level
                Dim ParentHeirarchy As Hierarchy
                Dim PTAxis As PivotAxisIndex
                Dim LevelMembers As String
                Dim LevelObject As ParserObject
                Dim CalculatedMembers As CalculatedMembers
                Dim ParserHierarchy As ParserHierarchy
                Dim CalculatedMember As CalculatedMember

                MenuLevel = CType(MySender, ToolStripMenuItem)
                If MenuLevel Is Nothing Then Exit Sub
                If MenuLevel.Tag Is Nothing Then Exit Sub
                If MenuLevel.Tag.GetType() IsNot GetType(Level) Then Exit Sub

                ' The tag's Member must be exactly an ADOMD Member; other member kinds exit
                ' without changes.
                PTMember = CType(MenuDrillDowntoLevel.Tag, PivotMember)
                If PTMember.Member Is Nothing Then Exit Sub
                If PTMember.Member.GetType() IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Exit Sub

                AdomdMember2Drill = CType(PTMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
                DrillLevel = CType(MenuLevel.Tag, Level)

                ParentHeirarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, AdomdMember2Drill)
                PTAxis = Me.GetTableAxisIndex(AdomdMember2Drill)
                If PTAxis = PivotAxisIndex.None Then Exit Sub

                LevelMembers = DrillLevel.UniqueName & ".MEMBERS"
                LevelObject = New ParserObject(DrillLevel)

                CalculatedMembers = Nothing
                ParserHierarchy = Nothing
                Select Case PTAxis
                    Case PivotAxisIndex.ColumnAxis
                        ParserHierarchy = Me.Query.ColumnAxis.ParserHierarchies.Item(ParentHeirarchy.UniqueName)
                    Case PivotAxisIndex.RowAxis
                        ParserHierarchy = Me.Query.RowAxis.ParserHierarchies.Item(ParentHeirarchy.UniqueName)
                End Select

                If ParserHierarchy IsNot Nothing Then
                    Select Case PTAxis
                        Case PivotAxisIndex.ColumnAxis
                            CalculatedMembers = Me.Query.ColumnAxis.GetCalculatedMembers(ParserHierarchy)
                        Case PivotAxisIndex.RowAxis
                            CalculatedMembers = Me.Query.RowAxis.GetCalculatedMembers(ParserHierarchy)
                    End Select
                End If

                CalculatedMember = Nothing
                If CalculatedMembers IsNot Nothing Then
                    If CalculatedMembers.Count > 0 Then
                        CalculatedMember = CalculatedMembers.Item(AdomdMember2Drill.UniqueName)
                    End If
                End If

                'Keep the drilled member as a filter
                If CalculatedMember IsNot Nothing Then
                    Me.Query.SlicerAxis.AddOrReplace(New ParserObject(CalculatedMember), True)
                    Me.Query.SlicerAxis.Refresh(True)
                Else
                    ' Reuses the PivotMember as it stands, so the slicer gets whatever axis and
                    ' level it already carries rather than values recomputed from the cube.
                    Me.Query.SlicerAxis.ParserObjects.Add(New ParserObject(PTMember))
                    Me.Query.SlicerAxis.Refresh(True)
                End If

                Select Case PTAxis
                    Case PivotAxisIndex.ColumnAxis
                        Me.Query.ColumnAxis.ReplaceHierarchy(ParentHeirarchy, LevelObject)
                        Me.Query.ColumnAxis.Refresh(PTAxis, False)
                        Mdx = mvarParserBuilder.ToString()
                    Case PivotAxisIndex.RowAxis
                        Me.Query.RowAxis.ReplaceHierarchy(ParentHeirarchy, LevelObject)
                        Me.Query.RowAxis.Refresh(PTAxis, False)
                        Mdx = mvarParserBuilder.ToString()
                End Select

            ' Branch for a bare ADOMD Member tag. No wrapper needs unwrapping, so no extra Member
            ' type check is needed and the tag is cast directly.
            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member)
                Dim MenuLevel As ToolStripMenuItem
                Dim AdomdMember2Drill As Microsoft.AnalysisServices.AdomdClient.Member
                Dim DrillLevel As Level
                Dim ParentHeirarchy As Hierarchy
                Dim PTAxis As PivotAxisIndex
                Dim LevelMembers As String
                Dim LevelObject As ParserObject
                Dim CalculatedMembers As CalculatedMembers
                Dim ParserHierarchy As ParserHierarchy
                Dim CalculatedMember As CalculatedMember
                Dim SlicerMember As PivotMember

                MenuLevel = CType(MySender, ToolStripMenuItem)
                If MenuLevel Is Nothing Then Exit Sub
                If MenuLevel.Tag Is Nothing Then Exit Sub
                If MenuLevel.Tag.GetType() IsNot GetType(Level) Then Exit Sub

                ' The Select Case test has already proven the exact type, so this cast cannot
                ' fail.
                AdomdMember2Drill = CType(MenuDrillDowntoLevel.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
                DrillLevel = CType(MenuLevel.Tag, Level)

                ParentHeirarchy = AdomdHelper.GetParentHeirarchy(Me.Cube, AdomdMember2Drill)
                PTAxis = Me.GetTableAxisIndex(AdomdMember2Drill)
                If PTAxis = PivotAxisIndex.None Then Exit Sub

                LevelMembers = DrillLevel.UniqueName & ".MEMBERS"
                LevelObject = New ParserObject(DrillLevel)

                CalculatedMembers = Nothing
                ParserHierarchy = Nothing
                Select Case PTAxis
                    Case PivotAxisIndex.ColumnAxis
                        ParserHierarchy = Me.Query.ColumnAxis.ParserHierarchies.Item(ParentHeirarchy.UniqueName)
                    Case PivotAxisIndex.RowAxis
                        ParserHierarchy = Me.Query.RowAxis.ParserHierarchies.Item(ParentHeirarchy.UniqueName)
                End Select

                If ParserHierarchy IsNot Nothing Then
                    Select Case PTAxis
                        Case PivotAxisIndex.ColumnAxis
                            CalculatedMembers = Me.Query.ColumnAxis.GetCalculatedMembers(ParserHierarchy)
                        Case PivotAxisIndex.RowAxis
                            CalculatedMembers = Me.Query.RowAxis.GetCalculatedMembers(ParserHierarchy)
                    End Select
                End If

                CalculatedMember = Nothing
                If CalculatedMembers IsNot Nothing Then
                    If CalculatedMembers.Count > 0 Then
                        CalculatedMember = CalculatedMembers.Item(AdomdMember2Drill.UniqueName)
                    End If
                End If

                'Keep the drilled member as a filter
                If CalculatedMember IsNot Nothing Then
                    Me.Query.SlicerAxis.AddOrReplace(New ParserObject(CalculatedMember), True)
                    Me.Query.SlicerAxis.Refresh(True)
                Else
                    ' Same construction as in the PivotWithMember branch: the filter entry takes
                    ' its parent level from the cube through AdomdHelper.
                    SlicerMember = New PivotMember(AdomdMember2Drill.UniqueName, AdomdMember2Drill.Caption, PTAxis, AdomdHelper.GetParentLevel(Me.Cube, AdomdMember2Drill))
                    Me.Query.SlicerAxis.ParserObjects.Add(New ParserObject(SlicerMember))
                    Me.Query.SlicerAxis.Refresh(True)
                End If

                Select Case PTAxis
                    Case PivotAxisIndex.ColumnAxis
                        Me.Query.ColumnAxis.ReplaceHierarchy(ParentHeirarchy, LevelObject)
                        Me.Query.ColumnAxis.Refresh(PTAxis, False)
                        Mdx = mvarParserBuilder.ToString()
                    Case PivotAxisIndex.RowAxis
                        Me.Query.RowAxis.ReplaceHierarchy(ParentHeirarchy, LevelObject)
                        Me.Query.RowAxis.Refresh(PTAxis, False)
                        Mdx = mvarParserBuilder.ToString()
                End Select

            ' Branch for a whole-hierarchy source. No member is involved, so the slicer is left
            ' alone and only the hierarchy on its axis is replaced by the chosen level.
            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(Hierarchy)
                Dim DrillHierarchy As Hierarchy
                Dim MenuLevel As ToolStripMenuItem
                Dim DrillLevel As Level
                Dim LevelObjects As ParserObjects
                Dim PTAxis As PivotAxisIndex

                ' This cast is safe because the case test proved the exact type, but it runs
                ' before the sender checks.
                DrillHierarchy = CType(MenuDrillDowntoLevel.Tag, Hierarchy)
                MenuLevel = CType(MySender, ToolStripMenuItem)
                If MenuLevel Is Nothing Then Exit Sub
                If MenuLevel.Tag Is Nothing Then Exit Sub
                If MenuLevel.Tag.GetType() IsNot GetType(Level) Then Exit Sub

                DrillLevel = CType(MenuLevel.Tag, Level)
                ' Uses the ReplaceHierarchy overload that takes a ParserObjects collection, unlike
                ' the member branches, which pass a single ParserObject.
                LevelObjects = New ParserObjects()
                LevelObjects.Add(New ParserObject(DrillLevel))
                If LevelObjects.Count <= 0 Then Exit Sub

                ' The axis is looked up from the hierarchy itself rather than from a member.
                PTAxis = Me.GetTableAxisIndex(DrillHierarchy)
                If PTAxis = PivotAxisIndex.None Then Exit Sub

                Select Case PTAxis
                    Case PivotAxisIndex.ColumnAxis
                        Me.Query.ColumnAxis.ReplaceHierarchy(DrillHierarchy, LevelObjects)
                        Me.Query.ColumnAxis.Refresh(PTAxis, False)
                        Mdx = mvarParserBuilder.ToString()
                    Case PivotAxisIndex.RowAxis
                        Me.Query.RowAxis.ReplaceHierarchy(DrillHierarchy, LevelObjects)
                        Me.Query.RowAxis.Refresh(PTAxis, False)
                        Mdx = mvarParserBuilder.ToString()
                End Select

        End Select

        ' Mdx stays empty when the tag matched no case, or when the axis was neither rows nor
        ' columns. In those cases no query is sent, even if the slicer was already changed.
        If Not String.IsNullOrEmpty(Mdx) Then
            ' Sends the rebuilt MDX, so the pivot shows the chosen level filtered by the drilled
            ' member.
            Me.ExecuteQuery(Mdx, False)
        End If

    End Sub
#End Region

End Class
