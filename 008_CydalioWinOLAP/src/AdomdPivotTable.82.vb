' Three context-menu handlers expand a cube member in place on the pivot table. Each one reads an
' ADOMD member from the clicked menu item's Tag (or, for descendants, a Level from the item and
' the member from its parent item), finds which table axis shows that member, and adds it to the
' matching ParserHierarchy on ParserWorkSheet's Columns or Rows. It then refreshes that axis, asks
' mvarParserBuilder for MDX and runs it through ExecuteQuery. The two set handlers differ only in
' the Boolean they pass to Add and ExpandSetSortmdx. Each handler expects the member's hierarchy
' to already be in the axis's Hierarchies collection, keyed by the hierarchy's UniqueName.
Imports Microsoft.AnalysisServices
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Expands the tagged member on its axis, passing True both to ParserHierarchy.Add and to the
    ''' fallback ExpandSetSortmdx call.
    ''' </summary>
    Private Sub ExpandSetMenuClicked(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim mmdxString As String
        Dim mmenuItem As ToolStripMenuItem
        Dim mphierarchy As Hierarchy
        Dim mpMember As AdomdClient.Member
        Dim mphPHierarchy As ParserHierarchy
        Dim mtableAxisIndex As PivotAxisIndex
        Dim mcube As Cube

        If MySender Is Nothing Then Exit Sub

        ' The check compares exact runtime types, so a sender whose class derives from
        ' ToolStripMenuItem is rejected as well.
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub

        mmenuItem = CType(MySender, ToolStripMenuItem)

        If mmenuItem Is Nothing Then Exit Sub

        If mmenuItem.Tag Is Nothing Then Exit Sub

        mmdxString = ""

        If mmenuItem.Tag.GetType Is GetType(AdomdClient.Member) Then

            mpMember = CType(mmenuItem.Tag, AdomdClient.Member)

            ' A None result ends the handler before any hierarchy is touched or any query is run.
            mtableAxisIndex = Me.GetTableAxisIndex(mpMember)

            If mtableAxisIndex = PivotAxisIndex.None Then Exit Sub

            mcube = CType(Me.Cube, Cube)

            ' The UniqueName of this parent hierarchy is the key used below to fetch the
            ' ParserHierarchy from the axis's Hierarchies collection.
            mphierarchy = AdomdHelper.GetParentHeirarchy(mcube, mpMember)

            mphPHierarchy = Nothing

            Select Case mtableAxisIndex
                Case PivotAxisIndex.Column
                    mphPHierarchy = DirectCast(ParserWorkSheet.Columns.Hierarchies(mphierarchy.UniqueName), ParserHierarchy)
                    ' The PivotMember carries caption, unique name, axis and the member's parent
                    ' level; the True flag here is what sets this handler apart from
                    ' ExpandSetMenuClickedExt.
                    mphPHierarchy.Add(New PivotMember(mpMember.Caption, mpMember.UniqueName, mtableAxisIndex, AdomdHelper.GetParentLevel(CType(Me.Cube, Cube), mpMember)), True)
                    ' The axis is refreshed after the Add and before GetMDX, so the generated
                    ' query is built from the changed worksheet.
                    ParserWorkSheet.Columns.UpdateAxis(PivotAxisIndex.Column, False)
                    mmdxString = mvarParserBuilder.GetMDX()
                Case PivotAxisIndex.Row
                    mphPHierarchy = DirectCast(ParserWorkSheet.Rows.Hierarchies(mphierarchy.UniqueName), ParserHierarchy)
                    mphPHierarchy.Add(New PivotMember(mpMember.Caption, mpMember.UniqueName, mtableAxisIndex, AdomdHelper.GetParentLevel(CType(Me.Cube, Cube), mpMember)), True)
                    ParserWorkSheet.Rows.UpdateAxis(PivotAxisIndex.Row, False)
                    mmdxString = mvarParserBuilder.GetMDX()
            End Select

            ' When the parser builder yields nothing, a second query is built from a fresh
            ' PivotMember with the same fields and the same True flag. It also covers an axis
            ' value that matches neither Case, which leaves the string empty.
            If String.IsNullOrEmpty(mmdxString) Then
                mmdxString = String.Empty
                mmdxString = Me.QueryBuilder.ExpandSetSortmdx(New PivotMember(mpMember.Caption, mpMember.UniqueName, mtableAxisIndex, AdomdHelper.GetParentLevel(CType(Me.Cube, Cube), mpMember)), True)
            End If

        End If

        ' Nothing runs when both the parser builder and the fallback gave an empty or null string,
        ' or when the Tag was not exactly an AdomdClient.Member.
        If Not String.IsNullOrEmpty(mmdxString) Then
            Me.ExecuteQuery(mmdxString, False)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as ExpandSetMenuClicked, except that False is passed to ParserHierarchy.Add and to
    ''' ExpandSetSortmdx.
    ''' </summary>
    Private Sub ExpandSetMenuClickedExt(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim mmdxString As String
        Dim mmenuItem As ToolStripMenuItem
        Dim mphierarchy As Hierarchy
        Dim mpMember As AdomdClient.Member
        Dim mphPHierarchy As ParserHierarchy
        Dim mtableAxisIndex As PivotAxisIndex
        Dim mcube As Cube

        If MySender Is Nothing Then Exit Sub

        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub

        mmenuItem = CType(MySender, ToolStripMenuItem)

        If mmenuItem Is Nothing Then Exit Sub

        If mmenuItem.Tag Is Nothing Then Exit Sub

        mmdxString = ""

        If mmenuItem.Tag.GetType Is GetType(AdomdClient.Member) Then

            mpMember = CType(mmenuItem.Tag, AdomdClient.Member)

            mtableAxisIndex = Me.GetTableAxisIndex(mpMember)

            If mtableAxisIndex = PivotAxisIndex.None Then Exit Sub

            mcube = CType(Me.Cube, Cube)

            mphierarchy = AdomdHelper.GetParentHeirarchy(mcube, mpMember)

            mphPHierarchy = Nothing

            Select Case mtableAxisIndex
                Case PivotAxisIndex.Column
                    mphPHierarchy = DirectCast(ParserWorkSheet.Columns.Hierarchies(mphierarchy.UniqueName), ParserHierarchy)
                    mphPHierarchy.Add(New PivotMember(mpMember.Caption, mpMember.UniqueName, mtableAxisIndex, AdomdHelper.GetParentLevel(CType(Me.Cube, Cube), mpMember)), False)
                    ' In this branch mtableAxisIndex is Column, so this call matches the literal
                    ' argument used in ExpandSetMenuClicked.
                    ParserWorkSheet.Columns.UpdateAxis(mtableAxisIndex, False)
                    mmdxString = mvarParserBuilder.GetMDX()
                Case PivotAxisIndex.Row
                    mphPHierarchy = DirectCast(ParserWorkSheet.Rows.Hierarchies(mphierarchy.UniqueName), ParserHierarchy)
                    mphPHierarchy.Add(New PivotMember(mpMember.Caption, mpMember.UniqueName, mtableAxisIndex, AdomdHelper.GetParentLevel(CType(Me.Cube, Cube), mpMember)), False)
                    ParserWorkSheet.Rows.UpdateAxis(mtableAxisIndex, False)
                    mmdxString = mvarParserBuilder.GetMDX()
            End Select

            If String.IsNullOrEmpty(mmdxString) Then
                mmdxString = String.Empty
                mmdxString = Me.QueryBuilder.ExpandSetSortmdx(New PivotMember(mpMember.Caption, mpMember.UniqueName, mtableAxisIndex, AdomdHelper.GetParentLevel(CType(Me.Cube, Cube), mpMember)), False)
            End If

        End If

        If Not String.IsNullOrEmpty(mmdxString) Then
            Me.ExecuteQuery(mmdxString, False)
        End If

    End Sub

    ''' <summary>
    ''' Handles a submenu item whose Tag is the target Level; the member to expand is read from the
    ''' Tag of the parent menu item (OwnerItem).
    ''' </summary>
    Private Sub ExpandSetDescendantLevel(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim mlevel As Level
        Dim mmdxString As String
        Dim mmenuItem As ToolStripMenuItem
        Dim mphierarchy As Hierarchy
        Dim mpMember As AdomdClient.Member
        Dim mphPHierarchy As ParserHierarchy
        Dim mtableAxisIndex As PivotAxisIndex
        Dim mpmember_ As PivotMember, mVarPmember As PivotMember
        Dim mcube As Cube

        If MySender Is Nothing Then Exit Sub

        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub

        mmenuItem = CType(MySender, ToolStripMenuItem)

        If mmenuItem Is Nothing Then Exit Sub

        If mmenuItem.Tag Is Nothing Then Exit Sub

        ' Exact type match, so only a Level instance itself is accepted in the submenu item's Tag.
        If Not mmenuItem.Tag.GetType Is GetType(Level) Then Exit Sub

        ' The owner item must exist and carry a tag, because the member comes from there rather
        ' than from the clicked item.
        If mmenuItem.OwnerItem Is Nothing Then Exit Sub

        If mmenuItem.OwnerItem.Tag Is Nothing Then Exit Sub

        mlevel = CType(mmenuItem.Tag, Level)

        mmdxString = ""

        ' If the owner's tag is not exactly a Member, the MDX string stays empty and no query is
        ' executed.
        If mmenuItem.OwnerItem.Tag.GetType Is GetType(AdomdClient.Member) Then

            'convert the menu tag to a member
            mpMember = CType(mmenuItem.OwnerItem.Tag, AdomdClient.Member)

            mtableAxisIndex = Me.GetTableAxisIndex(mpMember)

            If mtableAxisIndex = PivotAxisIndex.None Then Exit Sub

            'get the column/dimension for the member
            mcube = CType(Me.Cube, Cube)

            mphierarchy = AdomdHelper.GetParentHeirarchy(mcube, mpMember)

            mphPHierarchy = Nothing

            Select Case mtableAxisIndex
                Case PivotAxisIndex.Column
                    mphPHierarchy = DirectCast(ParserWorkSheet.Columns.Hierarchies(mphierarchy.UniqueName), ParserHierarchy)
                    mVarPmember = New PivotMember(mpMember.Caption, mpMember.UniqueName, mtableAxisIndex, AdomdHelper.GetParentLevel(CType(Me.Cube, Cube), mpMember))
                    ' DescendantLevel must be set before AddDescendants, which receives the member
                    ' together with the level to expand down to.
                    mVarPmember.DescendantLevel = mlevel
                    mphPHierarchy.AddDescendants(mVarPmember, True)
                    ParserWorkSheet.Columns.UpdateAxis(mtableAxisIndex, False)
                    mmdxString = mvarParserBuilder.GetMDX()

                Case PivotAxisIndex.Row
                    mphPHierarchy = DirectCast(ParserWorkSheet.Rows.Hierarchies(mphierarchy.UniqueName), ParserHierarchy)
                    ' Mirrors the column branch, using a separate local PivotMember for the row
                    ' axis.
                    mpmember_ = New PivotMember(mpMember.Caption, mpMember.UniqueName, mtableAxisIndex, AdomdHelper.GetParentLevel(CType(Me.Cube, Cube), mpMember))
                    mpmember_.DescendantLevel = mlevel
                    mphPHierarchy.AddDescendants(mpmember_, True)
                    ParserWorkSheet.Rows.UpdateAxis(mtableAxisIndex, False)
                    mmdxString = mvarParserBuilder.GetMDX()

            End Select

        End If

        ' Unlike the set handlers, there is no ExpandSetSortmdx fallback here, so empty parser
        ' output simply means no query.
        If Not String.IsNullOrEmpty(mmdxString) Then
            Me.ExecuteQuery(mmdxString, False)
        End If
    End Sub

End Class
