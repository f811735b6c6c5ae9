' Handles a click on a drill-down-to-level menu item for a pivot table backed by an ADOMD cube,
' then rebuilds and runs the MDX query. The parent menu's Tag holds the context that was clicked:
' a PivotWithMember, a PivotMember, a raw ADOMD member, or a Hierarchy. The clicked item's Tag
' holds the target Level. For the three member contexts, the member is first placed in the slicer,
' either as a matching calculated member or as a plain member. Its hierarchy on the Rows or
' Columns axis is then switched to the chosen level. For a Hierarchy context, only the axis levels
' are replaced. Both paths share ParserBuilder's axes and slicer, and the query text is taken from
' mvarParserBuilder after the axis is refreshed.
Imports System.Windows.Forms
Imports Microsoft.AnalysisServices

Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Expects MySender to be a ToolStripMenuItem whose Tag is a Level, and
    ''' MenuDrillDowntoLevel.Tag to describe what was clicked. Every failed guard leaves the sub
    ''' before any query runs, but slicer edits made before a later failure are not undone.
    ''' </summary>
    Protected Overrides Sub OnLevelClicked(ByVal MySender As Object, ByVal e As EventArgs)

        ' Without a context there is nothing to drill into. Leaving here also keeps the GetType
        ' calls in the Case conditions below from being evaluated on Nothing.
        If MenuDrillDowntoLevel.Tag Is Nothing Then Exit Sub

        '*******************************************************************
        '** After this point we want to do mdx query work 
        '*******************************************************************
        Dim vQueryString As String = String.Empty

        '*******************************************************************
        '** Handle Normal or Drill Down clicks
        '*******************************************************************
        Select Case True

            ' Select Case True tests each condition in order and runs only the first that holds.
            ' GetType() Is compares exact runtime types, so a subclass of any of these four types
            ' matches no case. In that case vQueryString stays empty and no query is executed.
            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(PivotWithMember)

                ' CType throws when the sender is some other type, so the Nothing check below only
                ' covers a null sender.
                Dim vMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)
                If vMenuItem Is Nothing Then Exit Sub
                If vMenuItem.Tag Is Nothing Then Exit Sub
                ' The clicked item's Tag must be exactly a Level, because that Level becomes the
                ' level shown for the member's hierarchy.
                If Not (vMenuItem.Tag.GetType() Is GetType(Level)) Then Exit Sub

                Dim vPivotWithMember As PivotWithMember = CType(MenuDrillDowntoLevel.Tag, PivotWithMember)
                If vPivotWithMember.Member Is Nothing Then Exit Sub
                ' Only ADOMD client members are accepted, because the hierarchy, level and axis
                ' lookups below work on them against the cube.
                If Not (vPivotWithMember.Member.GetType() Is GetType(AdomdClient.Member)) Then Exit Sub

                Dim vMember As AdomdClient.Member = CType(vPivotWithMember.Member, AdomdClient.Member)
                Dim vMenuLevel As Level = CType(vMenuItem.Tag, Level)
                ' DataSource is cast to Cube, so this path requires the table to be bound to a
                ' cube.
                Dim vHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(CType(Me.DataSource, Cube), vMember)
                Dim vTableAxisIndex As PivotAxisIndex = GetTableAxisIndex(vMember)
                ' None means the member's hierarchy is on neither the Rows nor the Columns axis.
                ' The sub then exits with the slicer and axes untouched.
                If vTableAxisIndex = PivotAxisIndex.None Then Exit Sub

                'Setup a Parser level object for edit....
                Dim vParserObject As New ParserObject(vMenuLevel)
                ' Stays Nothing unless the axis holding the member has a parser hierarchy, and in
                ' that case the plain-member slicer branch is taken.
                Dim vCalculatedMembers As CalculatedMembers = Nothing

                '*******************************************************************
                '** Determine the target Hierarchy for the cells requested level 
                '*******************************************************************
                Dim vParserHierarchy As ParserHierarchy = Nothing
                Select Case vTableAxisIndex
                    Case PivotAxisIndex.Rows
                        ' The parser hierarchy is looked up by the hierarchy's UniqueName, on the
                        ' same axis where the member was found.
                        vParserHierarchy = CType(Me.ParserBuilder.RowsAxis.ParserHierarchies.Item(vHierarchy.UniqueName), ParserHierarchy)
                    Case PivotAxisIndex.Columns
                        vParserHierarchy = CType(Me.ParserBuilder.ColumnsAxis.ParserHierarchies.Item(vHierarchy.UniqueName), ParserHierarchy)
                End Select

                ' Calculated members are only searched for when the hierarchy is present in the
                ' axis's parser hierarchies.
                If vParserHierarchy IsNot Nothing Then
                    Select Case vTableAxisIndex
                        Case PivotAxisIndex.Rows
                            vCalculatedMembers = Me.ParserBuilder.RowsAxis.GetCalculatedMembers(vParserHierarchy)
                        Case PivotAxisIndex.Columns
                            vCalculatedMembers = Me.ParserBuilder.ColumnsAxis.GetCalculatedMembers(vParserHierarchy)
                    End Select
                End If

                'Get the right CalculatedMember
                Dim vCalculatedMember As CalculatedMember = Nothing
                If vCalculatedMembers IsNot Nothing AndAlso vCalculatedMembers.Count > 0 Then
                    ' The match is by the member's Name, not its UniqueName. An empty collection
                    ' is skipped, so Find is never called on it.
                    vCalculatedMember = CType(vCalculatedMembers.Find(vMember.Name), CalculatedMember)
                End If

                '****************************************************
                '** Take the clicked Member and add it to the Where list
                '****************************************************
                If vCalculatedMember IsNot Nothing Then
                    ' A calculated member goes into the slicer through Replace, with True as the
                    ' second argument. Enabling the slicer makes it part of the built query.
                    Me.ParserBuilder.Slicer.Replace(New ParserObject(vCalculatedMember), True)
                    Me.ParserBuilder.Slicer.Enabled = True
                Else
                    ' A new PivotMember is built from the ADOMD member's name, unique name, axis
                    ' and parent level, then appended to the slicer's objects rather than
                    ' replacing them.
                    Dim vPivotMember As New PivotMember(vMember.Name, vMember.UniqueName, vTableAxisIndex, AdomdHelper.GetParentLevel(CType(Me.DataSource, Cube), vMember))
                    Me.ParserBuilder.Slicer.ParserObjects.Add(New ParserObject(vPivotMember))
                    Me.ParserBuilder.Slicer.Enabled = True
                End If

                ' Order matters here: the slicer is edited first, then the level is swapped, then
                ' the axis is refreshed, then the text is read. Reading ToString before Refresh
                ' would not reflect the edit. For example, a member on Rows with the level Month
                ' chosen leaves the member in the slicer, and that Rows hierarchy then shows
                ' Month.
                Select Case vTableAxisIndex
                    Case PivotAxisIndex.Rows
                        ' ReplaceLevel swaps this hierarchy's level on the Rows axis for the
                        ' chosen Level. Refresh receives the same axis index that was resolved
                        ' above.
                        Me.ParserBuilder.RowsAxis.ReplaceLevel(vHierarchy, vParserObject)
                        Me.ParserBuilder.RowsAxis.Refresh(vTableAxisIndex, False)
                        vQueryString = mvarParserBuilder.ToString
                    Case PivotAxisIndex.Columns
                        ' This mirrors the Rows case, but against ColumnsAxis.
                        Me.ParserBuilder.ColumnsAxis.ReplaceLevel(vHierarchy, vParserObject)
                        Me.ParserBuilder.ColumnsAxis.Refresh(vTableAxisIndex, False)
                        vQueryString = mvarParserBuilder.ToString
                End Select

            ' This follows the PivotWithMember path. The difference is that the PivotMember from
            ' the Tag is added to the slicer as it is, instead of a new one being built from the
            ' ADOMD member.
            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(PivotMember)

                Dim vMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)
                If vMenuItem Is Nothing Then Exit Sub
                If vMenuItem.Tag Is Nothing Then Exit Sub
                If Not (vMenuItem.Tag.GetType() Is GetType(Level)) Then Exit Sub

                Dim vPivotMember As PivotMember = CType(MenuDrillDowntoLevel.Tag, PivotMember)
                If vPivotMember.Member Is Nothing Then Exit Sub
                ' The PivotMember must wrap an ADOMD client member, because the hierarchy and axis
                ' are resolved from it.
                If Not (vPivotMember.Member.GetType() Is GetType(AdomdClient.Member)) Then Exit Sub

                Dim vMember As AdomdClient.Member = CType(vPivotMember.Member, AdomdClient.Member)
                Dim vMenuLevel As Level = CType(vMenuItem.Tag, Level)
                Dim vHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(CType(Me.DataSource, Cube), vMember)
                Dim vTableAxisIndex As PivotAxisIndex = GetTableAxisIndex(vMember)
                If vTableAxisIndex = PivotAxisIndex.None Then Exit Sub

                'Setup a Parser level object for edit....
                Dim vParserObject As New ParserObject(vMenuLevel)
                Dim vCalculatedMembers As CalculatedMembers = Nothing

                '*******************************************************************
                '** Determine the target Hierarchy for the cells requested level 
                '*******************************************************************
                Dim vParserHierarchy As ParserHierarchy = Nothing
                Select Case vTableAxisIndex
                    Case PivotAxisIndex.Rows
                        vParserHierarchy = CType(Me.ParserBuilder.RowsAxis.ParserHierarchies.Item(vHierarchy.UniqueName), ParserHierarchy)
                    Case PivotAxisIndex.Columns
                        vParserHierarchy = CType(Me.ParserBuilder.ColumnsAxis.ParserHierarchies.Item(vHierarchy.UniqueName), ParserHierarchy)
                End Select

                If vParserHierarchy IsNot Nothing Then
                    Select Case vTableAxisIndex
                        Case PivotAxisIndex.Rows
                            vCalculatedMembers = Me.ParserBuilder.RowsAxis.GetCalculatedMembers(vParserHierarchy)
                        Case PivotAxisIndex.Columns
                            vCalculatedMembers = Me.ParserBuilder.ColumnsAxis.GetCalculatedMembers(vParserHierarchy)
                    End Select
                End If

                'Get the right CalculatedMember
                Dim vCalculatedMember As CalculatedMember = Nothing
                If vCalculatedMembers IsNot Nothing AndAlso vCalculatedMembers.Count > 0 Then
                    vCalculatedMember = CType(vCalculatedMembers.Find(vMember.Name), CalculatedMember)
                End If

                '****************************************************
                '** Take the clicked Member and add it to the Where list
                '****************************************************
                If vCalculatedMember IsNot Nothing Then
                    Me.ParserBuilder.Slicer.Replace(New ParserObject(vCalculatedMember), True)
                    Me.ParserBuilder.Slicer.Enabled = True
                Else
                    ' The existing PivotMember keeps whatever name, axis and level it already
                    ' carries.
                    Me.ParserBuilder.Slicer.ParserObjects.Add(New ParserObject(vPivotMember))
                    Me.ParserBuilder.Slicer.Enabled = True
                End If

                Select Case vTableAxisIndex
                    Case PivotAxisIndex.Rows
                        Me.ParserBuilder.RowsAxis.ReplaceLevel(vHierarchy, vParserObject)
                        Me.ParserBuilder.RowsAxis.Refresh(vTableAxisIndex, False)
                        vQueryString = mvarParserBuilder.ToString
                    Case PivotAxisIndex.Columns
                        Me.ParserBuilder.ColumnsAxis.ReplaceLevel(vHierarchy, vParserObject)
                        Me.ParserBuilder.ColumnsAxis.Refresh(vTableAxisIndex, False)
                        vQueryString = mvarParserBuilder.ToString
                End Select

            ' Here the Tag is the ADOMD member itself, so there is no wrapper whose Member
            ' property needs checking.
            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(AdomdClient.Member)

                Dim vMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)
                If vMenuItem Is Nothing Then Exit Sub
                If vMenuItem.Tag Is Nothing Then Exit Sub
                If Not (vMenuItem.Tag.GetType() Is GetType(Level)) Then Exit Sub

                ' From here on, the steps match the PivotWithMember path, including building a
                ' fresh PivotMember for the slicer.
                Dim vMember As AdomdClient.Member = CType(MenuDrillDowntoLevel.Tag, AdomdClient.Member)
                Dim vMenuLevel As Level = CType(vMenuItem.Tag, Level)
                Dim vHierarchy As Hierarchy = AdomdHelper.GetParentHeirarchy(CType(Me.DataSource, Cube), vMember)
                Dim vTableAxisIndex As PivotAxisIndex = GetTableAxisIndex(vMember)
                If vTableAxisIndex = PivotAxisIndex.None Then Exit Sub

                'Setup a Parser level object for edit....
                Dim vParserObject As New ParserObject(vMenuLevel)
                Dim vCalculatedMembers As CalculatedMembers = Nothing

                '*******************************************************************
                '** Determine the target Hierarchy for the cells requested level 
                '*******************************************************************
                Dim vParserHierarchy As ParserHierarchy = Nothing
                Select Case vTableAxisIndex
                    Case PivotAxisIndex.Rows
                        vParserHierarchy = CType(Me.ParserBuilder.RowsAxis.ParserHierarchies.Item(vHierarchy.UniqueName), ParserHierarchy)
                    Case PivotAxisIndex.Columns
                        vParserHierarchy = CType(Me.ParserBuilder.ColumnsAxis.ParserHierarchies.Item(vHierarchy.UniqueName), ParserHierarchy)
                End Select

                If vParserHierarchy IsNot Nothing Then
                    Select Case vTableAxisIndex
                        Case PivotAxisIndex.Rows
                            vCalculatedMembers = Me.ParserBuilder.RowsAxis.GetCalculatedMembers(vParserHierarchy)
                        Case PivotAxisIndex.Columns
                            vCalculatedMembers = Me.ParserBuilder.ColumnsAxis.GetCalculatedMembers(vParserHierarchy)
                    End Select
                End If

                'Get the right CalculatedMember
                Dim vCalculatedMember As CalculatedMember = Nothing
                If vCalculatedMembers IsNot Nothing AndAlso vCalculatedMembers.Count > 0 Then
                    vCalculatedMember = CType(vCalculatedMembers.Find(vMember.Name), CalculatedMember)
                End If

                '****************************************************
                '** Take the clicked Member and add it to the Where list
                '****************************************************
                If vCalculatedMember IsNot Nothing Then
                    Me.ParserBuilder.Slicer.Replace(New ParserObject(vCalculatedMember), True)
                    Me.ParserBuilder.Slicer.Enabled = True
                Else
                    Dim vPivotMember As New PivotMember(vMember.Name, vMember.UniqueName, vTableAxisIndex, AdomdHelper.GetParentLevel(CType(Me.DataSource, Cube), vMember))
                    Me.ParserBuilder.Slicer.ParserObjects.Add(New ParserObject(vPivotMember))
                    Me.ParserBuilder.Slicer.Enabled = True
                End If

                Select Case vTableAxisIndex
                    Case PivotAxisIndex.Rows
                        Me.ParserBuilder.RowsAxis.ReplaceLevel(vHierarchy, vParserObject)
                        Me.ParserBuilder.RowsAxis.Refresh(vTableAxisIndex, False)
                        vQueryString = mvarParserBuilder.ToString
                    Case PivotAxisIndex.Columns
                        Me.ParserBuilder.ColumnsAxis.ReplaceLevel(vHierarchy, vParserObject)
                        Me.ParserBuilder.ColumnsAxis.Refresh(vTableAxisIndex, False)
                        vQueryString = mvarParserBuilder.ToString
                End Select

            ' Drilling on a whole hierarchy leaves the slicer unchanged and only replaces the
            ' levels shown for that hierarchy.
            Case MenuDrillDowntoLevel.Tag.GetType() Is GetType(Hierarchy)

                '****************************************************
                '** Drilling down on a Hierarchy
                '****************************************************
                Dim vMenuLevelHierarchy As Hierarchy = CType(MenuDrillDowntoLevel.Tag, Hierarchy)

                Dim vMenuItem As ToolStripMenuItem = CType(MySender, ToolStripMenuItem)
                If vMenuItem Is Nothing Then Exit Sub
                If vMenuItem.Tag Is Nothing Then Exit Sub
                If Not (vMenuItem.Tag.GetType() Is GetType(Level)) Then Exit Sub

                ' The chosen Level becomes the only level requested for the hierarchy.
                Dim vMenuLevel As Level = CType(vMenuItem.Tag, Level)

                'Build the target Parser level objects...
                Dim vSelectObjects As New ParserObjects()
                ' ReplaceLevels takes a collection, so the single chosen level is wrapped in a
                ' ParserObjects.
                vSelectObjects.Add(New ParserObject(vMenuLevel))
                If vSelectObjects.Count <= 0 Then Exit Sub

                ' The axis is resolved from the hierarchy itself, because there is no member in
                ' this context.
                Dim vTableAxisIndex As PivotAxisIndex = GetTableAxisIndex(vMenuLevelHierarchy)
                If vTableAxisIndex = PivotAxisIndex.None Then Exit Sub

                Select Case vTableAxisIndex
                    Case PivotAxisIndex.Rows
                        ' ReplaceLevels, unlike ReplaceLevel in the member cases, replaces the
                        ' hierarchy's levels with the whole collection before the axis is
                        ' refreshed.
                        Me.ParserBuilder.RowsAxis.ReplaceLevels(vMenuLevelHierarchy, vSelectObjects)
                        Me.ParserBuilder.RowsAxis.Refresh(vTableAxisIndex, False)
                        vQueryString = mvarParserBuilder.ToString
                    Case PivotAxisIndex.Columns
                        Me.ParserBuilder.ColumnsAxis.ReplaceLevels(vMenuLevelHierarchy, vSelectObjects)
                        Me.ParserBuilder.ColumnsAxis.Refresh(vTableAxisIndex, False)
                        vQueryString = mvarParserBuilder.ToString
                End Select

        End Select
        '*******************************************************************

        If Not String.IsNullOrEmpty(vQueryString) Then
            ' This only runs when one of the cases reached its Rows or Columns branch and produced
            ' text. False is passed through to ExecuteQuery as its second argument.
            ExecuteQuery(vQueryString, False)
        End If

    End Sub

End Class
