' Handles the pivot table's context-menu commands that expand a cube member on the row or column
' axis and then rerun the query. Each handler takes the clicked ToolStripMenuItem and reads an
' ADOMD Member from its Tag, or from its owner item's Tag when the item itself carries a Level. It
' then works out which table axis holds that member. It finds the matching ParserHierarchy in
' Me.ParserBuilder by the parent hierarchy's unique name, records the expansion there, refreshes
' that axis, builds the query text from mvarParserBuilder and hands it to ExecuteQuery. The Ext
' handlers repeat their partners step for step and differ only in passing False instead of True as
' the second argument to AddDescendant or AddMember.
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Resources
Imports Cydalio.Connectors.Olap
Imports c1.Win.C1Ribbon
Imports Cydalio.Common.UI
Imports Cydalio.Win.Controls
Imports c1.Win.C1Command
Imports Cydalio.Common.Converters
Partial Public Class AdomdPivotTable
    Inherits PivotTable


#Region " Expand members "

    ''' <summary>
    ''' Expands the member shown on the parent menu entry down to the Level stored on the clicked
    ''' submenu entry. The member comes from OwnerItem.Tag and the level from the item's own Tag, so
    ''' the menu must be built as a member entry with level subentries; any other shape exits
    ''' without changing the layout.
    ''' </summary>
    Private Sub ExpandMemberDescendantLevelClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mvarMenuItem As ToolStripMenuItem
        Dim mvarParentHierarchy As Hierarchy
        Dim mvarLevel As Level
        Dim mvarParserHierarchy As ParserHierarchy
        Dim mvarPivotAxisIndex As PivotAxisIndex
        Dim mvarPivotMember As PivotMember
        Dim mvarItem As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mvarExpand As String

        If MySender Is Nothing Then Exit Sub
        ' GetType compares exact runtime types, so a subclass of ToolStripMenuItem is rejected
        ' here rather than cast.
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Exit Sub
        mvarMenuItem = CType(MySender, ToolStripMenuItem)
        If mvarMenuItem Is Nothing Then Exit Sub
        If mvarMenuItem.Tag Is Nothing Then Exit Sub
        ' Exact type check again: only a Level instance, not a derived type, is accepted as the
        ' target level.
        If mvarMenuItem.Tag.GetType() IsNot GetType(Level) Then Exit Sub
        If mvarMenuItem.OwnerItem Is Nothing Then Exit Sub
        If mvarMenuItem.OwnerItem.Tag Is Nothing Then Exit Sub
        mvarLevel = CType(mvarMenuItem.Tag, Level)
        mvarExpand = ""
        ' When the owner tag is not exactly an ADOMD Member, mvarExpand stays empty and the final
        ' check below skips ExecuteQuery.
        If mvarMenuItem.OwnerItem.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            mvarItem = CType(mvarMenuItem.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
            ' get table axis
            mvarPivotAxisIndex = GetTableAxisIndex(mvarItem)
            ' A member that is on neither table axis cannot be expanded, so the handler leaves
            ' before touching any parser state.
            If mvarPivotAxisIndex = PivotAxisIndex.None Then Exit Sub
            mvarParentHierarchy = AdomdHelper.GetParentHeirarchy(Me.PivotCube, mvarItem)
            mvarParserHierarchy = Nothing
            ' Only Rows and Cols build a query; any other axis value falls through with mvarExpand
            ' still empty, so nothing is executed.
            Select Case mvarPivotAxisIndex
                Case PivotAxisIndex.Rows
                    ' The parser hierarchy is looked up by the parent hierarchy's UniqueName, so
                    ' it must already sit in the row axis of Me.ParserBuilder under that key.
                    mvarParserHierarchy = CType(Me.ParserBuilder.Rows.Hierarchies.Item(mvarParentHierarchy.UniqueName), ParserHierarchy)
                    ' A fresh PivotMember carries the member's unique name, caption, axis and
                    ' parent level; the target level is attached to it before it is handed to the
                    ' hierarchy.
                    mvarPivotMember = New PivotMember(mvarItem.UniqueName, mvarItem.Caption, mvarPivotAxisIndex, AdomdHelper.GetParentLevel(Me.PivotCube, mvarItem))
                    mvarPivotMember.AddDescendantLevel(mvarLevel)
                    mvarParserHierarchy.AddDescendant(mvarPivotMember, True)
                    ' The axis is refreshed after the hierarchy changes and before BuildQuery, so
                    ' the built query reflects the added descendant.
                    Me.ParserBuilder.Rows.Refresh(mvarPivotAxisIndex, False)
                    ' The query text is built from the mvarParserBuilder field, after the axis
                    ' refresh above.
                    mvarExpand = mvarParserBuilder.BuildQuery()
                Case PivotAxisIndex.Cols
                    ' The column branch mirrors the row branch step for step, using
                    ' ParserBuilder.Cols for both the lookup and the refresh.
                    mvarParserHierarchy = CType(Me.ParserBuilder.Cols.Hierarchies.Item(mvarParentHierarchy.UniqueName), ParserHierarchy)
                    mvarPivotMember = New PivotMember(mvarItem.UniqueName, mvarItem.Caption, mvarPivotAxisIndex, AdomdHelper.GetParentLevel(Me.PivotCube, mvarItem))
                    mvarPivotMember.AddDescendantLevel(mvarLevel)
                    mvarParserHierarchy.AddDescendant(mvarPivotMember, True)
                    Me.ParserBuilder.Cols.Refresh(mvarPivotAxisIndex, False)
                    mvarExpand = mvarParserBuilder.BuildQuery()
            End Select
        End If
        ' An empty string means no axis branch ran, so no query is sent.
        If Not String.IsNullOrEmpty(mvarExpand) Then
            ExecuteQuery(mvarExpand, False)
        End If
    End Sub

    ''' <summary>
    ''' Add a level as component
    ''' </summary>
    ''' <param name="MySender"></param>
    ''' <param name="e"></param>
    ''' <remarks></remarks>
    Private Sub ExpandMemberDescendantLevelExt(ByVal MySender As Object, ByVal e As System.EventArgs)
        ' Same checks and steps as ExpandMemberDescendantLevelClicked; the only difference is
        ' False as the second AddDescendant argument on both axes.
        Dim mvarMenuItem As ToolStripMenuItem
        Dim mvarParentHierarchy As Hierarchy
        Dim mvarLevel As Level
        Dim mvarParserHierarchy As ParserHierarchy
        Dim mvarPivotAxisIndex As PivotAxisIndex
        Dim mvarPivotMember As PivotMember
        Dim mvarItem As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mvarExpand As String

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Exit Sub
        mvarMenuItem = CType(MySender, ToolStripMenuItem)
        If mvarMenuItem Is Nothing Then Exit Sub
        If mvarMenuItem.Tag Is Nothing Then Exit Sub
        If mvarMenuItem.Tag.GetType() IsNot GetType(Level) Then Exit Sub
        If mvarMenuItem.OwnerItem Is Nothing Then Exit Sub
        If mvarMenuItem.OwnerItem.Tag Is Nothing Then Exit Sub
        mvarLevel = CType(mvarMenuItem.Tag, Level)
        mvarExpand = ""
        If mvarMenuItem.OwnerItem.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            mvarItem = CType(mvarMenuItem.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
            ' get table axis
            mvarPivotAxisIndex = GetTableAxisIndex(mvarItem)
            If mvarPivotAxisIndex = PivotAxisIndex.None Then Exit Sub
            mvarParentHierarchy = AdomdHelper.GetParentHeirarchy(Me.PivotCube, mvarItem)
            mvarParserHierarchy = Nothing
            Select Case mvarPivotAxisIndex
                Case PivotAxisIndex.Rows
                    mvarParserHierarchy = CType(Me.ParserBuilder.Rows.Hierarchies.Item(mvarParentHierarchy.UniqueName), ParserHierarchy)
                    mvarPivotMember = New PivotMember(mvarItem.UniqueName, mvarItem.Caption, mvarPivotAxisIndex, AdomdHelper.GetParentLevel(Me.PivotCube, mvarItem))
                    mvarPivotMember.AddDescendantLevel(mvarLevel)
                    mvarParserHierarchy.AddDescendant(mvarPivotMember, False)
                    Me.ParserBuilder.Rows.Refresh(mvarPivotAxisIndex, False)
                    mvarExpand = mvarParserBuilder.BuildQuery()
                Case PivotAxisIndex.Cols
                    mvarParserHierarchy = CType(Me.ParserBuilder.Cols.Hierarchies.Item(mvarParentHierarchy.UniqueName), ParserHierarchy)
                    mvarPivotMember = New PivotMember(mvarItem.UniqueName, mvarItem.Caption, mvarPivotAxisIndex, AdomdHelper.GetParentLevel(Me.PivotCube, mvarItem))
                    mvarPivotMember.AddDescendantLevel(mvarLevel)
                    mvarParserHierarchy.AddDescendant(mvarPivotMember, False)
                    Me.ParserBuilder.Cols.Refresh(mvarPivotAxisIndex, False)
                    mvarExpand = mvarParserBuilder.BuildQuery()
            End Select
        End If
        If Not String.IsNullOrEmpty(mvarExpand) Then
            ExecuteQuery(mvarExpand, False)
        End If
    End Sub

    ''' <summary>
    ''' Adds the member stored directly in the clicked item's Tag to its hierarchy on the table axis
    ''' and reruns the query. Unlike the descendant-level handlers, no Level is read and no
    ''' OwnerItem is needed; the PivotMember goes through AddMember with True.
    ''' </summary>
    Private Sub OnMenuInternalExpandLevel(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mvarMenuItem As ToolStripMenuItem
        Dim mvarParentHierarchy As Hierarchy
        Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mvarParserHierarchy As ParserHierarchy
        Dim mvarPivotAxisIndex As PivotAxisIndex
        Dim mvarExpand As String

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Exit Sub
        mvarMenuItem = CType(MySender, ToolStripMenuItem)
        If mvarMenuItem Is Nothing Then Exit Sub
        If mvarMenuItem.Tag Is Nothing Then Exit Sub
        mvarExpand = ""
        ' Only an exact ADOMD Member tag proceeds; anything else leaves mvarExpand empty and the
        ' handler ends without a query.
        If mvarMenuItem.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            mvarMember = CType(mvarMenuItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
            ' get table axis
            mvarPivotAxisIndex = GetTableAxisIndex(mvarMember)
            If mvarPivotAxisIndex = PivotAxisIndex.None Then Exit Sub
            mvarParentHierarchy = AdomdHelper.GetParentHeirarchy(Me.PivotCube, mvarMember)
            mvarParserHierarchy = Nothing
            Select Case mvarPivotAxisIndex
                Case PivotAxisIndex.Rows
                    ' Row lookup and refresh both use ParserBuilder.Rows, keeping the added member
                    ' and the refresh on the same axis.
                    mvarParserHierarchy = CType(Me.ParserBuilder.Rows.Hierarchies.Item(mvarParentHierarchy.UniqueName), ParserHierarchy)
                    ' add a member 
                    mvarParserHierarchy.AddMember(New PivotMember(mvarMember.UniqueName, mvarMember.Caption, mvarPivotAxisIndex, AdomdHelper.GetParentLevel(Me.PivotCube, mvarMember)), True)
                    ' Refresh runs before BuildQuery so the newly added member is part of the
                    ' rebuilt query.
                    Me.ParserBuilder.Rows.Refresh(mvarPivotAxisIndex, False)
                    mvarExpand = mvarParserBuilder.BuildQuery()
                Case PivotAxisIndex.Cols
                    mvarParserHierarchy = CType(Me.ParserBuilder.Cols.Hierarchies.Item(mvarParentHierarchy.UniqueName), ParserHierarchy)
                    ' add a member 
                    mvarParserHierarchy.AddMember(New PivotMember(mvarMember.UniqueName, mvarMember.Caption, mvarPivotAxisIndex, AdomdHelper.GetParentLevel(Me.PivotCube, mvarMember)), True)
                    Me.ParserBuilder.Cols.Refresh(mvarPivotAxisIndex, False)
                    mvarExpand = mvarParserBuilder.BuildQuery()
            End Select
        End If
        If Not String.IsNullOrEmpty(mvarExpand) Then
            ExecuteQuery(mvarExpand, False)
        End If
    End Sub

    ''' <summary>
    ''' Twin of OnMenuInternalExpandLevel that passes False instead of True to AddMember;
    ''' validation, axis lookup, refresh and query execution are identical.
    ''' </summary>
    Private Sub OnMenuInternalExpandLevelExt(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mvarMenuItem As ToolStripMenuItem
        Dim mvarParentHierarchy As Hierarchy
        Dim mvarMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mvarParserHierarchy As ParserHierarchy
        Dim mvarPivotAxisIndex As PivotAxisIndex
        Dim mvarExpand As String

        If MySender Is Nothing Then Exit Sub
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Exit Sub
        mvarMenuItem = CType(MySender, ToolStripMenuItem)
        If mvarMenuItem Is Nothing Then Exit Sub
        If mvarMenuItem.Tag Is Nothing Then Exit Sub
        mvarExpand = ""
        If mvarMenuItem.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            mvarMember = CType(mvarMenuItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
            ' get table axis
            mvarPivotAxisIndex = GetTableAxisIndex(mvarMember)
            ' As in the other handlers, a member found on no table axis ends the handler before
            ' the parser builder is changed.
            If mvarPivotAxisIndex = PivotAxisIndex.None Then Exit Sub
            mvarParentHierarchy = AdomdHelper.GetParentHeirarchy(Me.PivotCube, mvarMember)
            mvarParserHierarchy = Nothing
            Select Case mvarPivotAxisIndex
                Case PivotAxisIndex.Rows
                    mvarParserHierarchy = CType(Me.ParserBuilder.Rows.Hierarchies.Item(mvarParentHierarchy.UniqueName), ParserHierarchy)
                    ' add a member 
                    mvarParserHierarchy.AddMember(New PivotMember(mvarMember.UniqueName, mvarMember.Caption, mvarPivotAxisIndex, AdomdHelper.GetParentLevel(Me.PivotCube, mvarMember)), False)
                    Me.ParserBuilder.Rows.Refresh(mvarPivotAxisIndex, False)
                    mvarExpand = mvarParserBuilder.BuildQuery()
                Case PivotAxisIndex.Cols
                    mvarParserHierarchy = CType(Me.ParserBuilder.Cols.Hierarchies.Item(mvarParentHierarchy.UniqueName), ParserHierarchy)
                    ' add a member 
                    mvarParserHierarchy.AddMember(New PivotMember(mvarMember.UniqueName, mvarMember.Caption, mvarPivotAxisIndex, AdomdHelper.GetParentLevel(Me.PivotCube, mvarMember)), False)
                    Me.ParserBuilder.Cols.Refresh(mvarPivotAxisIndex, False)
                    mvarExpand = mvarParserBuilder.BuildQuery()
            End Select
        End If
        ' Runs the rebuilt query only when one of the axis branches produced text.
        If Not String.IsNullOrEmpty(mvarExpand) Then
            ExecuteQuery(mvarExpand, False)
        End If
    End Sub

#End Region

End Class
