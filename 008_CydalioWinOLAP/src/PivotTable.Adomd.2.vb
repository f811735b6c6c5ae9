' Handles context-menu clicks that expand a member on the column or row axis of an ADOMD pivot
' table, either down to that member or down to a chosen descendant level. Each handler reads an
' AdomdClient.Member, and for the level handlers also a Level, from the clicked
' ToolStripMenuItem's Tag or its owner item's Tag. It maps the member to its pivot axis with
' GetTableAxisIndex and then changes the matching parser hierarchy. The edited axis is refreshed,
' the MDX text is read from mvarParserBuilder, and ExecuteQuery runs it. Any failed precondition
' ends a handler quietly without running a query.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Expands the member stored in the menu item's Tag so that it shows on its axis. The sender
    ''' must be exactly a ToolStripMenuItem and the Tag exactly an AdomdClient.Member, because both
    ''' checks compare types with Is rather than TypeOf, so derived types are turned away.
    ''' </summary>
    Private Sub ExpandSetMenuClickedExt(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then
            Exit Sub
        End If

        Dim menuItem As ToolStripMenuItem = MySender
        Dim mdx As String

        If menuItem Is Nothing Then
            Exit Sub
        End If
        If menuItem.Tag Is Nothing Then
            Exit Sub
        End If

        mdx = ""

        ' A Tag of any other type skips this block, so mdx stays empty and nothing is executed.
        If GetType(AdomdClient.Member) Is menuItem.Tag.GetType Then
            Dim mbr As AdomdClient.Member = menuItem.Tag
            Dim tblAxis As PivotAxisIndex = GetTableAxisIndex(mbr)
            Dim hier As Hierarchy

            ' A member that is on neither the column nor the row axis cannot be expanded here, so
            ' the handler stops before any parser state is touched.
            If tblAxis = PivotAxisIndex.None Then
                Exit Sub
            End If

            hier = AdomdHelper.GetParentHeirarchy(SelectedCube, mbr)

            Dim pHier As OlapParser.ParserHierarchy = Nothing
            ' Returns the hierarchy currently associated with the sort-menu.
            With Me
                ' Both branches keep the same order: change the parser hierarchy, refresh that
                ' axis, then read the MDX, so that GetMdx runs after the expansion. For example, a
                ' member found on the row axis uses GetRowAxisHierarchy and RowsAxis.Refresh, and
                ' the column branch mirrors this with the column members.
                Select Case tblAxis
                    Case PivotAxisIndex.ColumnAxis
                        pHier = .GetColumnAxisHierarchy(.SelectedCube.GetHierarchy(mbr))
                        ' The member's quoted caption-with-key is passed as both the first and the
                        ' second PivotMember argument, together with the axis and the member's
                        ' parent level.
                        pHier.ExpandToMember(New PivotMember(OlapHelper.QuoteCaptionWithKey(mbr),
                                                             OlapHelper.QuoteCaptionWithKey(mbr),
                                                             tblAxis,
                                                             AdomdHelper.GetParentLevel(SelectedCube, mbr)), False)
                        .QueryParser.ColumnsAxis.Refresh(tblAxis, False)
                        mdx = .mvarParserBuilder.GetMdx()
                    Case PivotAxisIndex.RowAxis
                        pHier = .GetRowAxisHierarchy(.SelectedCube.GetHierarchy(mbr))
                        pHier.ExpandToMember(New PivotMember(OlapHelper.QuoteCaptionWithKey(mbr),
                                                             OlapHelper.QuoteCaptionWithKey(mbr),
                                                             tblAxis,
                                                             AdomdHelper.GetParentLevel(SelectedCube, mbr)), False)
                        .QueryParser.RowsAxis.Refresh(tblAxis, False)
                        mdx = .mvarParserBuilder.GetMdx()
                End Select
            End With

            ' If the builder gives back null or an empty string, or if the axis value matched
            ' neither branch, the expansion is built through ExpandMember instead, using a new
            ' PivotMember made the same way, so that a query can still be produced.
            If String.IsNullOrEmpty(mdx) Then
                mdx = String.Empty
                Dim pm As New PivotMember(OlapHelper.QuoteCaptionWithKey(mbr),
                                          OlapHelper.QuoteCaptionWithKey(mbr),
                                          tblAxis, AdomdHelper.GetParentLevel(SelectedCube, mbr))
                mdx = ExpandMember(pm, False)
            End If
        End If

        ' Only a non-empty MDX string is sent to ExecuteQuery.
        If Not String.IsNullOrEmpty(mdx) Then
            ExecuteQuery(mdx, False)
        End If
    End Sub

    ''' <summary>
    ''' Expands the member held in the parent menu item's Tag down to the Level held in the clicked
    ''' item's Tag. Both Tags must have exactly those types, and a clicked item with no owner, or an
    ''' owner with no Tag, ends the handler.
    ''' </summary>
    Private Sub ExpandSetDescendantLevel(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then
            Exit Sub
        End If

        Dim menuItem As ToolStripMenuItem = MySender
        Dim lvl As Level
        Dim mdx As String

        If menuItem Is Nothing Then
            Exit Sub
        End If
        If menuItem.Tag Is Nothing Then
            Exit Sub
        End If
        If menuItem.Tag.GetType IsNot GetType(Level) Then
            Exit Sub
        End If
        If menuItem.OwnerItem Is Nothing Then
            Exit Sub
        End If
        If menuItem.OwnerItem.Tag Is Nothing Then
            Exit Sub
        End If

        lvl = menuItem.Tag
        mdx = ""

        ' If the owner's Tag is not exactly an AdomdClient.Member, mdx stays empty and no query
        ' runs; unlike ExpandSetMenuClickedExt, this handler has no ExpandMember fallback.
        If GetType(AdomdClient.Member) Is menuItem.OwnerItem.Tag.GetType Then
            Dim mbr As AdomdClient.Member = menuItem.OwnerItem.Tag
            Dim hier As Hierarchy
            Dim tblAxis As PivotAxisIndex = GetTableAxisIndex(mbr)
            Dim pHier As OlapParser.ParserHierarchy
            Dim lvlAxis As PivotMember

            If tblAxis = PivotAxisIndex.None Then
                Exit Sub
            End If

            hier = AdomdHelper.GetParentHeirarchy(SelectedCube, mbr)
            pHier = Nothing

            ' Returns the hierarchy currently associated with the sort-menu.
            With Me
                Select Case tblAxis
                    Case PivotAxisIndex.ColumnAxis
                        pHier = .GetColumnAxisHierarchy(.SelectedCube.GetHierarchy(mbr))
                        lvlAxis = New PivotMember(OlapHelper.QuoteCaptionWithKey(mbr),
                                                  OlapHelper.QuoteCaptionWithKey(mbr),
                                                  tblAxis,
                                                  AdomdHelper.GetParentLevel(SelectedCube, mbr))
                        ' SetTargetLevel stores the chosen level on the PivotMember before
                        ' ExpandSetToLevel receives it, so this call must come first. This handler
                        ' passes True as the second argument to ExpandSetToLevel.
                        lvlAxis.SetTargetLevel(lvl)
                        pHier.ExpandSetToLevel(lvlAxis, True)
                        .QueryParser.ColumnsAxis.Refresh(tblAxis, False)
                        mdx = .mvarParserBuilder.GetMdx()
                    Case PivotAxisIndex.RowAxis
                        pHier = .GetRowAxisHierarchy(.SelectedCube.GetHierarchy(mbr))
                        lvlAxis = New PivotMember(OlapHelper.QuoteCaptionWithKey(mbr),
                                                  OlapHelper.QuoteCaptionWithKey(mbr),
                                                  tblAxis,
                                                  AdomdHelper.GetParentLevel(SelectedCube, mbr))
                        lvlAxis.SetTargetLevel(lvl)
                        pHier.ExpandSetToLevel(lvlAxis, True)
                        .QueryParser.RowsAxis.Refresh(tblAxis, False)
                        mdx = .mvarParserBuilder.GetMdx()
                End Select
            End With
        End If

        If Not String.IsNullOrEmpty(mdx) Then
            ExecuteQuery(mdx, False)
        End If
    End Sub

    ''' <summary>
    ''' Follows the same flow as ExpandSetDescendantLevel, with the same checks on the item, its Tag
    ''' and its owner's Tag. The only difference is that ExpandSetToLevel receives False here
    ''' instead of True.
    ''' </summary>
    Private Sub ExpandSetDescendantLevelExt(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then
            Exit Sub
        End If

        Dim menuItem As ToolStripMenuItem = MySender
        Dim lvl As Level
        Dim mdx As String

        If menuItem Is Nothing Then
            Exit Sub
        End If
        If menuItem.Tag Is Nothing Then
            Exit Sub
        End If
        If menuItem.Tag.GetType IsNot GetType(Level) Then
            Exit Sub
        End If
        If menuItem.OwnerItem Is Nothing Then
            Exit Sub
        End If
        If menuItem.OwnerItem.Tag Is Nothing Then
            Exit Sub
        End If

        lvl = menuItem.Tag
        mdx = ""

        If GetType(AdomdClient.Member) Is menuItem.OwnerItem.Tag.GetType Then
            Dim mbr As AdomdClient.Member = menuItem.OwnerItem.Tag

            Dim hier As Hierarchy
            Dim tblAxis As PivotAxisIndex = GetTableAxisIndex(mbr)

            Dim pHier As OlapParser.ParserHierarchy

            Dim lvlAxis As PivotMember

            If tblAxis = PivotAxisIndex.None Then
                Exit Sub
            End If

            hier = AdomdHelper.GetParentHeirarchy(SelectedCube, mbr)
            pHier = Nothing

            ' Returns the hierarchy currently associated with the sort-menu.
            With Me
                Select Case tblAxis
                    Case PivotAxisIndex.ColumnAxis
                        ' The column branch and the row branch differ only in which axis hierarchy
                        ' they fetch and which axis they refresh; the PivotMember and its target
                        ' level are built the same way in both.
                        pHier = .GetColumnAxisHierarchy(.SelectedCube.GetHierarchy(mbr))
                        lvlAxis = New PivotMember(OlapHelper.QuoteCaptionWithKey(mbr),
                                                  OlapHelper.QuoteCaptionWithKey(mbr),
                                                  tblAxis,
                                                  AdomdHelper.GetParentLevel(SelectedCube, mbr))
                        lvlAxis.SetTargetLevel(lvl)
                        pHier.ExpandSetToLevel(lvlAxis, False)
                        .QueryParser.ColumnsAxis.Refresh(tblAxis, False)
                        mdx = .mvarParserBuilder.GetMdx()
                    Case PivotAxisIndex.RowAxis
                        pHier = .GetRowAxisHierarchy(.SelectedCube.GetHierarchy(mbr))
                        lvlAxis = New PivotMember(OlapHelper.QuoteCaptionWithKey(mbr),
                                                  OlapHelper.QuoteCaptionWithKey(mbr),
                                                  tblAxis,
                                                  AdomdHelper.GetParentLevel(SelectedCube, mbr))
                        lvlAxis.SetTargetLevel(lvl)
                        pHier.ExpandSetToLevel(lvlAxis, False)
                        .QueryParser.RowsAxis.Refresh(tblAxis, False)
                        mdx = .mvarParserBuilder.GetMdx()
                End Select
            End With
        End If

        ' As in the other handlers, an empty string left after the Select Case, for example from
        ' an axis value other than column or row, means no query is run.
        If Not String.IsNullOrEmpty(mdx) Then
            ExecuteQuery(mdx, False)
        End If
    End Sub





End Class
