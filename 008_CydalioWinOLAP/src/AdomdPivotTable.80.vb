' Context-menu handlers that grow a member on the pivot's row or column axis and then requery the
' cube. Each handler takes an ADOMD Member from a menu item's Tag, or from its owner item's Tag,
' and asks GetTableAxisIndex which axis holds it. It then looks up the matching ParserHierarchy in
' the row or column parser by the unique name of the member's hierarchy, and wraps the member in a
' PivotMember that carries its parent level. The parser state is changed first, the axis is
' refreshed, and only then is the query rebuilt and passed to ExecuteQuery. Any failed check
' leaves the table unchanged and sends no query.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.OlapParser
Imports AdomdConMan = Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " ExpandDescendantLevelClicked "
    ''' <summary>
    ''' Handles a level chosen from a member's submenu. The clicked item's Tag is the target Level
    ''' and its owner item's Tag is the member being expanded, so a Level item with no owning member
    ''' item is ignored. Descendants are added with the flag True, unlike
    ''' ExpandMemberDescendantLevelExt, which passes False.
    ''' </summary>
    Private Sub ExpandMemberDescendantLevelClicked(ByVal MySender As Object, _
                                                        ByVal e As System.EventArgs)

        If MySender Is Nothing Then
            Exit Sub
        End If
        ' The type test is an exact match, so an object of a class derived from ToolStripMenuItem
        ' is rejected as well.
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then
            Exit Sub
        End If
        Dim MenuItem As ToolStripMenuItem = DirectCast(MySender, ToolStripMenuItem)
        If MenuItem Is Nothing Then
            Exit Sub
        End If
        If MenuItem.Tag Is Nothing Then
            Exit Sub
        End If
        ' Only an object whose exact type is the connector Level passes this check; any other Tag
        ' ends the handler.
        If MenuItem.Tag.GetType() IsNot GetType(AdomdConMan.Level) Then
            Exit Sub
        End If
        If MenuItem.OwnerItem Is Nothing Then
            Exit Sub
        End If
        If MenuItem.OwnerItem.Tag Is Nothing Then
            Exit Sub
        End If
        Dim aLevel As AdomdConMan.Level = DirectCast(MenuItem.Tag, AdomdConMan.Level)
        Dim sCmd As String = ""
        ' If the owner's Tag is not exactly an AdomdClient Member, sCmd stays empty and the final
        ' check skips the query.
        If MenuItem.OwnerItem.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            Dim aMember As Microsoft.AnalysisServices.AdomdClient.Member = DirectCast(MenuItem.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
            Dim AxisIndex As PivotAxisIndex = Me.GetTableAxisIndex(aMember)
            ' When GetTableAxisIndex returns -2, the handler ends before any parser state is
            ' touched.
            If AxisIndex = -2 Then
                Exit Sub
            End If
            Dim cube As AdomdConMan.Cube = CType(Me.Cube, AdomdConMan.Cube)
            ' The parent hierarchy's UniqueName is the key used to pick the ParserHierarchy on the
            ' chosen axis.
            Dim ParentHierarchy As AdomdConMan.Hierarchy = AdomdHelper.GetParentHeirarchy(cube, aMember)
            Dim ph As ParserHierarchy = Nothing
            Dim ParentLevel As AdomdConMan.Level
            Dim aPivotMember As PivotMember
            ' Axis 0 uses the column parser and axis 1 the row parser. Any other value matches no
            ' case, so sCmd stays empty and nothing is executed.
            Select Case AxisIndex
                Case 0
                    ph = CType(Me.ParserBuilder.ColumnParser.ParserHierarchies.Item(ParentHierarchy.UniqueName), ParserHierarchy)
                    cube = CType(Me.Cube, AdomdConMan.Cube)
                    ParentLevel = AdomdHelper.GetParentLevel(cube, aMember)
                    aPivotMember = New PivotMember(aMember.UniqueName, aMember.LevelName, AxisIndex, ParentLevel)
                    ' The Level from the clicked item is stored on the PivotMember, so
                    ' AddMemberDescendants receives both the member and the target level in one
                    ' object.
                    aPivotMember.DescendantsLevel = aLevel
                    Me.AddMemberDescendants(ph, aPivotMember, True)
                    ' The axis is refreshed from the updated parser before BuildQuery, so the
                    ' query text is produced only after the descendants were added and the axis
                    ' redrawn.
                    Me.RefreshAxis(Me.ParserBuilder.ColumnParser, AxisIndex, False)
                    sCmd = CStr(mvarParserBuilder.BuildQuery())
                Case 1
                    ph = CType(Me.ParserBuilder.RowParser.ParserHierarchies.Item(ParentHierarchy.UniqueName), ParserHierarchy)
                    cube = CType(Me.Cube, AdomdConMan.Cube)
                    ParentLevel = AdomdHelper.GetParentLevel(cube, aMember)
                    aPivotMember = New PivotMember(aMember.UniqueName, aMember.LevelName, AxisIndex, ParentLevel)
                    aPivotMember.DescendantsLevel = aLevel
                    Me.AddMemberDescendants(ph, aPivotMember, True)
                    Me.RefreshAxis(Me.ParserBuilder.RowParser, AxisIndex, False)
                    sCmd = CStr(mvarParserBuilder.BuildQuery())
            End Select
        End If
        ' An empty command means a guard failed or no axis matched, so no query is sent.
        If Not String.IsNullOrEmpty(sCmd) Then
            Me.ExecuteQuery(sCmd, False)
        End If
    End Sub
#End Region

#Region " ExpandDescendantExtClicked "
    ''' <summary>
    ''' Same checks and flow as ExpandMemberDescendantLevelClicked, except that AddMemberDescendants
    ''' gets False as its last argument. The row case is listed first here, which has no effect on
    ''' which branch runs.
    ''' </summary>
    Private Sub ExpandMemberDescendantLevelExt(ByVal MySender As Object, _
                                                        ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then
            Exit Sub
        End If
        Dim MenuItem As ToolStripMenuItem = DirectCast(MySender, ToolStripMenuItem)
        If MenuItem Is Nothing Then
            Exit Sub
        End If
        If MenuItem.Tag Is Nothing Then
            Exit Sub
        End If
        If MenuItem.Tag.GetType() IsNot GetType(AdomdConMan.Level) Then
            Exit Sub
        End If
        If MenuItem.OwnerItem Is Nothing Then
            Exit Sub
        End If
        If MenuItem.OwnerItem.Tag Is Nothing Then
            Exit Sub
        End If
        ' The Level cast is safe at this point because the exact-type check on the Tag has already
        ' passed.
        Dim aLevel As AdomdConMan.Level = DirectCast(MenuItem.Tag, AdomdConMan.Level)
        Dim sCmd As String = ""
        If MenuItem.OwnerItem.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            Dim aMember As Microsoft.AnalysisServices.AdomdClient.Member = DirectCast(MenuItem.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
            Dim AxisIndex As PivotAxisIndex = Me.GetTableAxisIndex(aMember)
            If AxisIndex = -2 Then
                Exit Sub
            End If
            Dim cube As AdomdConMan.Cube = CType(Me.Cube, AdomdConMan.Cube)
            Dim ParentHierarchy As AdomdConMan.Hierarchy = AdomdHelper.GetParentHeirarchy(cube, aMember)
            Dim ph As ParserHierarchy = Nothing
            Dim ParentLevel As AdomdConMan.Level
            Dim aPivotMember As PivotMember
            Select Case AxisIndex
                Case 1
                    ph = CType(Me.ParserBuilder.RowParser.ParserHierarchies.Item(ParentHierarchy.UniqueName), ParserHierarchy)
                    cube = CType(Me.Cube, AdomdConMan.Cube)
                    ParentLevel = AdomdHelper.GetParentLevel(cube, aMember)
                    aPivotMember = New PivotMember(aMember.UniqueName, aMember.LevelName, AxisIndex, ParentLevel)
                    aPivotMember.DescendantsLevel = aLevel
                    ' Passing False here is the only difference from the row branch of the Clicked
                    ' handler.
                    Me.AddMemberDescendants(ph, aPivotMember, False)
                    Me.RefreshAxis(Me.ParserBuilder.RowParser, AxisIndex, False)
                    sCmd = CStr(mvarParserBuilder.BuildQuery())
                Case 0
                    ph = CType(Me.ParserBuilder.ColumnParser.ParserHierarchies.Item(ParentHierarchy.UniqueName), ParserHierarchy)
                    cube = CType(Me.Cube, AdomdConMan.Cube)
                    ParentLevel = AdomdHelper.GetParentLevel(cube, aMember)
                    aPivotMember = New PivotMember(aMember.UniqueName, aMember.LevelName, AxisIndex, ParentLevel)
                    aPivotMember.DescendantsLevel = aLevel
                    ' The column branch also passes False, matching the row branch of this
                    ' handler.
                    Me.AddMemberDescendants(ph, aPivotMember, False)
                    Me.RefreshAxis(Me.ParserBuilder.ColumnParser, AxisIndex, False)
                    sCmd = CStr(mvarParserBuilder.BuildQuery())
            End Select
        End If
        If Not String.IsNullOrEmpty(sCmd) Then
            Me.ExecuteQuery(sCmd, False)
        End If
    End Sub
#End Region

#Region " ExpandDescendantLevel "

    ''' <summary>
    ''' Expands a member directly. Here the member sits on the clicked item's own Tag rather than
    ''' its owner's, and no Level is read, so ExpandMember is called instead of
    ''' AddMemberDescendants.
    ''' </summary>
    Private Sub OnMenuInternalExpandLevel(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then
            Exit Sub
        End If
        Dim MenuItem As ToolStripMenuItem = DirectCast(MySender, ToolStripMenuItem)
        If MenuItem Is Nothing Then
            Exit Sub
        End If
        If MenuItem.Tag Is Nothing Then
            Exit Sub
        End If
        Dim sCmd As String = ""
        ' A Tag of any other type leaves sCmd empty, so the handler falls through without
        ' querying.
        If MenuItem.Tag.GetType() Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            Dim aMember As Microsoft.AnalysisServices.AdomdClient.Member = DirectCast(MenuItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)

            Dim aPivotAxisIndex As PivotAxisIndex = Me.GetTableAxisIndex(aMember)
            ' A -2 axis index stops the expansion before the cube or parsers are consulted.
            If aPivotAxisIndex = -2 Then
                Exit Sub
            End If

            Dim cube As AdomdConMan.Cube = CType(Me.Cube, AdomdConMan.Cube)

            Dim ParentHierarchy As AdomdConMan.Hierarchy = AdomdHelper.GetParentHeirarchy(cube, aMember)
            Dim ph As ParserHierarchy = Nothing
            Dim ParentLevel As AdomdConMan.Level
            Select Case aPivotAxisIndex
                Case 0
                    ph = CType(Me.ParserBuilder.ColumnParser.ParserHierarchies.Item(ParentHierarchy.UniqueName), ParserHierarchy)
                    cube = CType(Me.Cube, AdomdConMan.Cube)
                    ParentLevel = AdomdHelper.GetParentLevel(cube, aMember)
                    ' The PivotMember is built inline with no DescendantsLevel set, and
                    ' ExpandMember gets True as its last argument.
                    Me.ExpandMember(ph, New PivotMember(aMember.UniqueName, aMember.LevelName, aPivotAxisIndex, ParentLevel), True)
                    Me.RefreshAxis(Me.ParserBuilder.ColumnParser, aPivotAxisIndex, False)
                    sCmd = CStr(mvarParserBuilder.BuildQuery())
                Case 1
                    ph = CType(Me.ParserBuilder.RowParser.ParserHierarchies.Item(ParentHierarchy.UniqueName), ParserHierarchy)
                    cube = CType(Me.Cube, AdomdConMan.Cube)
                    ParentLevel = AdomdHelper.GetParentLevel(cube, aMember)
                    Me.ExpandMember(ph, New PivotMember(aMember.UniqueName, aMember.LevelName, aPivotAxisIndex, ParentLevel), True)
                    ' As in the other handlers, the row axis is refreshed before the query is
                    ' rebuilt from the parser builder.
                    Me.RefreshAxis(Me.ParserBuilder.RowParser, aPivotAxisIndex, False)
                    sCmd = CStr(mvarParserBuilder.BuildQuery())
            End Select
        End If
        ' Only a successful column or row branch yields a non-empty command to execute.
        If Not String.IsNullOrEmpty(sCmd) Then
            Me.ExecuteQuery(sCmd, False)
        End If
    End Sub
#End Region

End Class
