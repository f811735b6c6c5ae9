' Handles context-menu clicks that expand an OLAP member on the pivot table's row or column axis,
' then rebuild and run the query. Each handler checks that the sender is a ToolStripMenuItem and
' reads an AdomdClient.Member from a menu Tag. It then finds which table axis the member sits on
' and locates that axis's ParserHierarchy by the unique name of the member's hierarchy. After
' asking that hierarchy to expand, it updates the axis parser, builds the query text with
' mvarParserBuilder and passes it to ExecuteQuery only when the text is non-empty. The three
' handlers differ in where the member and target level come from and in which ParserHierarchy
' expand method they call.
Imports AdomdClient = Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Reads the member directly from the clicked item's Tag and calls ExpandLevelExt with False,
    ''' without setting a NextLevel on the PivotMember.
    ''' </summary>
    Private Sub OnMenuInternalExpandLevelExt(ByVal MySender As Object, ByVal e As EventArgs)
        Dim key As String
        Dim expandMenu As ToolStripMenuItem
        Dim MyHier As Connectors.Olap.Hierarchy
        Dim MyMember As AdomdClient.Member
        Dim h As ParserHierarchy
        Dim ai As PivotAxisIndex
        Dim mycube As Connectors.Olap.Cube

        If MySender Is Nothing Then
            Exit Sub
        End If

        ' GetType() Is GetType compares exact runtime types, so a class derived from
        ' ToolStripMenuItem is rejected here.
        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then
            Exit Sub
        End If

        expandMenu = CType(MySender, ToolStripMenuItem)

        If expandMenu Is Nothing Then
            Exit Sub
        End If

        If expandMenu.Tag Is Nothing Then
            Exit Sub
        End If

        ' Starting with an empty key means a Tag of another type, or an axis other than Rows or
        ' Columns, reaches the final check and runs no query.
        key = ""

        ' This is an exact type match, so a Tag holding anything but an AdomdClient.Member exits
        ' without a query.
        If expandMenu.Tag.GetType() Is GetType(AdomdClient.Member) Then
            MyMember = CType(expandMenu.Tag, AdomdClient.Member)
            ' NotFound means the member is on neither table axis, so there is nothing to expand.
            ai = GetTableAxisIndex(MyMember)
            If ai = PivotAxisIndex.NotFound Then
                Exit Sub
            End If

            mycube = CType(MyBase.Cube, Connectors.Olap.Cube)
            ' The hierarchy's UniqueName is the key used below to find the matching
            ' ParserHierarchy in the axis parser.
            MyHier = AdomdHelper.GetParentHeirarchy(mycube, MyMember)
            h = Nothing

            ' Let's go expand the members for the selected level.
            Select Case ai
                ' The Columns and Rows branches are identical apart from which parser they use;
                ' any other axis value leaves key empty.
                Case PivotAxisIndex.Columns
                    h = CType(ParserBuilder.ColumnParser.ParserHierarchies.Find(MyHier.UniqueName), ParserHierarchy)
                    ' The PivotMember carries the member's unique name, its caption, the axis and
                    ' the level that GetParentLevel returns for it within the current cube.
                    h.ExpandLevelExt(New PivotMember(MyMember.UniqueName, _
                                                     MyMember.Name, ai, _
                                                     AdomdHelper.GetParentLevel(CType(MyBase.Cube, Connectors.Olap.Cube), MyMember)), False)
                    ' Update runs after the expansion so that BuildQuery reads the changed
                    ' hierarchy state of this axis.
                    ParserBuilder.ColumnParser.Update(ai, False)
                    key = mvarParserBuilder.BuildQuery()
                Case PivotAxisIndex.Rows
                    h = CType(ParserBuilder.RowParser.ParserHierarchies.Find(MyHier.UniqueName), ParserHierarchy)
                    h.ExpandLevelExt(New PivotMember(MyMember.UniqueName, _
                                                     MyMember.Name, ai, _
                                                     AdomdHelper.GetParentLevel(CType(MyBase.Cube, Connectors.Olap.Cube), MyMember)), False)
                    ParserBuilder.RowParser.Update(ai, False)
                    key = mvarParserBuilder.BuildQuery()
            End Select
        End If

        ' Only a query built by one of the two axis branches is executed.
        If Not String.IsNullOrEmpty(key) Then
            ExecuteQuery(key, False)
        End If
    End Sub

    ''' <summary>
    ''' Handles a click on a level entry in a submenu: the clicked item's Tag holds the target Level
    ''' and its parent item's Tag holds the member to expand.
    ''' </summary>
    Private Sub OnMenuInternalExpandNextLevel(ByVal MySender As Object, ByVal e As EventArgs)
        Dim adomdHier As Connectors.Olap.Hierarchy
        Dim lev As Connectors.Olap.Level
        Dim key As String
        Dim MyMember As AdomdClient.Member
        Dim expandMenu As ToolStripMenuItem
        Dim h As ParserHierarchy
        Dim ai As PivotAxisIndex
        Dim mycube As Connectors.Olap.Cube

        key = ""

        If MySender Is Nothing Then
            Exit Sub
        End If

        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then
            Exit Sub
        End If

        expandMenu = CType(MySender, ToolStripMenuItem)

        If expandMenu Is Nothing Then
            Exit Sub
        End If

        If expandMenu.Tag Is Nothing Then
            Exit Sub
        End If

        ' The Level check runs before the owner checks, so a click on an item without a Level tag
        ' returns at once.
        If Not expandMenu.Tag.GetType() Is GetType(Connectors.Olap.Level) Then
            Exit Sub
        End If

        ' OwnerItem is the parent menu item whose dropdown contains the clicked level entry, and
        ' it is where the member is stored.
        If expandMenu.OwnerItem Is Nothing Then
            Exit Sub
        End If

        If expandMenu.OwnerItem.Tag Is Nothing Then
            Exit Sub
        End If

        ' Next level clicked. Need to build a query to return all the
        ' members of this level.
        lev = CType(expandMenu.Tag, Connectors.Olap.Level)

        ' As with the Level tag, only an exact AdomdClient.Member type is accepted from the parent
        ' item.
        If Not expandMenu.OwnerItem.Tag.GetType() Is GetType(AdomdClient.Member) Then
            Exit Sub
        End If

        MyMember = CType(expandMenu.OwnerItem.Tag, AdomdClient.Member)
        ai = GetTableAxisIndex(MyMember)
        If ai = PivotAxisIndex.NotFound Then
            Exit Sub
        End If

        mycube = CType(MyBase.Cube, Connectors.Olap.Cube)
        ' The member's hierarchy, not the chosen level, determines which ParserHierarchy is looked
        ' up.
        adomdHier = AdomdHelper.GetParentHeirarchy(mycube, MyMember)
        h = Nothing

        ' Let's go expand the members for the selected level.
        Select Case ai
            Case PivotAxisIndex.Columns
                h = CType(ParserBuilder.ColumnParser.ParserHierarchies.Find(adomdHier.UniqueName), ParserHierarchy)
                Dim nextMember As PivotMember = New PivotMember(MyMember.UniqueName, _
                                                                MyMember.Name, ai, _
                                                                AdomdHelper.GetParentLevel(CType(MyBase.Cube, Connectors.Olap.Cube), MyMember))
                ' NextLevel passes the level the user picked from the submenu to ExpandNextLevel
                ' along with the member.
                nextMember.NextLevel = lev
                ' This handler passes True as the second argument, while
                ' OnMenuInternalExpandLevelExt passes False.
                h.ExpandNextLevel(nextMember, True)
                ' The column parser is refreshed before BuildQuery so the generated query includes
                ' the new expansion.
                ParserBuilder.ColumnParser.Update(ai, False)
                key = mvarParserBuilder.BuildQuery()
            Case PivotAxisIndex.Rows
                h = CType(ParserBuilder.RowParser.ParserHierarchies.Find(adomdHier.UniqueName), ParserHierarchy)
                Dim nextMember As PivotMember = New PivotMember(MyMember.UniqueName, _
                                                                MyMember.Name, ai, _
                                                                AdomdHelper.GetParentLevel(CType(MyBase.Cube, Connectors.Olap.Cube), MyMember))
                nextMember.NextLevel = lev
                h.ExpandNextLevel(nextMember, True)
                ' Mirrors the column branch for the row axis, updating only the row parser.
                ParserBuilder.RowParser.Update(ai, False)
                key = mvarParserBuilder.BuildQuery()
        End Select

        ' key is non-empty only when one of the two branches above ran.
        If Not String.IsNullOrEmpty(key) Then
            ExecuteQuery(key, False)
        End If
    End Sub

    ''' <summary>
    ''' Uses the same sender, Tag and OwnerItem checks and the same flow as
    ''' OnMenuInternalExpandNextLevel, but expands through ExpandNextLevelExt.
    ''' </summary>
    Private Sub OnMenuInternalExpandNextLevelExt(ByVal MySender As Object, ByVal e As EventArgs)
        Dim adomdHier As Connectors.Olap.Hierarchy
        Dim lev As Connectors.Olap.Level
        Dim key As String
        Dim MyMember As AdomdClient.Member
        Dim expandMenu As ToolStripMenuItem
        Dim h As ParserHierarchy
        Dim ai As PivotAxisIndex
        Dim mycube As Connectors.Olap.Cube

        key = ""

        If MySender Is Nothing Then
            Exit Sub
        End If

        If Not MySender.GetType() Is GetType(ToolStripMenuItem) Then
            Exit Sub
        End If

        expandMenu = CType(MySender, ToolStripMenuItem)

        If expandMenu Is Nothing Then
            Exit Sub
        End If

        If expandMenu.Tag Is Nothing Then
            Exit Sub
        End If

        ' The clicked item must carry the target Level, and the parent item must carry the member.
        If Not expandMenu.Tag.GetType() Is GetType(Connectors.Olap.Level) Then
            Exit Sub
        End If

        If expandMenu.OwnerItem Is Nothing Then
            Exit Sub
        End If

        If expandMenu.OwnerItem.Tag Is Nothing Then
            Exit Sub
        End If

        ' Next level clicked. Need to build a query to return all the
        ' members of this level.
        lev = CType(expandMenu.Tag, Connectors.Olap.Level)

        If Not expandMenu.OwnerItem.Tag.GetType() Is GetType(AdomdClient.Member) Then
            Exit Sub
        End If

        MyMember = CType(expandMenu.OwnerItem.Tag, AdomdClient.Member)
        ' A member that is on neither table axis stops the handler before any parser state is
        ' changed.
        ai = GetTableAxisIndex(MyMember)
        If ai = PivotAxisIndex.NotFound Then
            Exit Sub
        End If

        mycube = CType(MyBase.Cube, Connectors.Olap.Cube)
        adomdHier = AdomdHelper.GetParentHeirarchy(mycube, MyMember)
        h = Nothing

        ' Let's go expand the members for the selected level.
        Select Case ai
            Case PivotAxisIndex.Columns
                h = CType(ParserBuilder.ColumnParser.ParserHierarchies.Find(adomdHier.UniqueName), ParserHierarchy)
                Dim nextMember As PivotMember = New PivotMember(MyMember.UniqueName, _
                                                                MyMember.Name, ai, _
                                                                AdomdHelper.GetParentLevel(CType(MyBase.Cube, Connectors.Olap.Cube), MyMember))
                ' NextLevel carries the level chosen in the submenu into ExpandNextLevelExt.
                nextMember.NextLevel = lev
                h.ExpandNextLevelExt(nextMember, True)
                ' Updating the column parser after ExpandNextLevelExt lets BuildQuery pick up the
                ' change.
                ParserBuilder.ColumnParser.Update(ai, False)
                key = mvarParserBuilder.BuildQuery()
            Case PivotAxisIndex.Rows
                h = CType(ParserBuilder.RowParser.ParserHierarchies.Find(adomdHier.UniqueName), ParserHierarchy)
                Dim nextMember As PivotMember = New PivotMember(MyMember.UniqueName, _
                                                                MyMember.Name, ai, _
                                                                AdomdHelper.GetParentLevel(CType(MyBase.Cube, Connectors.Olap.Cube), MyMember))
                nextMember.NextLevel = lev
                h.ExpandNextLevelExt(nextMember, True)
                ' Same refresh order for the row axis: expand first, then update, then build.
                ParserBuilder.RowParser.Update(ai, False)
                key = mvarParserBuilder.BuildQuery()
        End Select

        ' Runs the rebuilt query only when an axis branch produced text.
        If Not String.IsNullOrEmpty(key) Then
            ExecuteQuery(key, False)
        End If
    End Sub

End Class
