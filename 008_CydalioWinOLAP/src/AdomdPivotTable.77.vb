' Builds context-menu entries for expanding an OLAP member down its level chain, and handles
' clicks that expand a member on the rows or columns axis and rerun the query. The two menu
' builders put the member and each level below it into menu item Tags, and the click handlers read
' those Tags back. Each expand handler finds the member's axis, marks the member for expansion in
' that axis's parsed hierarchy, rebuilds the axis, and asks the parser builder for new MDX. If no
' query comes back, the handler asks the engine for an expression path instead, and it runs only a
' non-empty result through ExecuteQuery.
Imports Cydalio.Win.OLAP.Data
Imports Cydalio.Win
Imports Cydalio.Connectors
Imports Cydalio.Connectors.Olap
Imports Cydalio.Connectors.Olap.Adomd
Imports Cydalio.OlapParser
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Adds one item for the member itself, then a separator, then one item for each level below
    ''' the member's level, deepest last. For example, a member on Year with Quarter and Month below
    ''' it yields: member name, separator, Quarter, Month. A leaf member, an unknown level, or a
    ''' level with no child level leaves MyMenu unchanged. Any exception is swallowed, so a failure
    ''' partway through can leave a partly filled menu.
    ''' </summary>
    Private Sub PrepareInternalExpandSetLevelsMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)
        Try
            Dim MyMi As ToolStripMenuItem
            Dim MyLevel As Cydalio.Connectors.Olap.Level = Nothing
            ' Members without children get no expand entries, because there is nothing below them
            ' to expand.
            If MyMember.ChildCount > 0 Then
                MyLevel = CType(MyCube.GetLevel(MyMember.LevelName), Cydalio.Connectors.Olap.Level)
                If MyLevel Is Nothing Then
                    Exit Sub
                End If
                If MyLevel.ChildLevel Is Nothing Then
                    Exit Sub
                End If
                ' The listing starts one level below the member, because the member's own level is
                ' already covered by the member item.
                MyLevel = CType(MyLevel.ChildLevel, Cydalio.Connectors.Olap.Level)
                MyMi = New ToolStripMenuItem(MyMember.Name, Me.SR.Images(82), AddressOf ExpandSetMenuClicked)
                ' The member item's Tag holds the Member, while the level items below hold a
                ' Level, so the click handlers must check the Tag's type.
                MyMi.Tag = MyMember
                MyMenu.DropDownItems.Add(MyMi)
                MyMenu.DropDownItems.Add(New ToolStripSeparator)
                ' The walk follows ChildLevel until it runs out, so it ends only if the level
                ' chain has a bottom.
                Do Until MyLevel Is Nothing
                    MyMi = New ToolStripMenuItem(GetSimplifiedLevelName(MyLevel), Me.SR.Images(GetLevelImageIndex(MyLevel.LevelType)), AddressOf ExpandSetDescendantLevel)
                    MyMi.Tag = MyLevel
                    MyMenu.DropDownItems.Add(MyMi)
                    If MyLevel.ChildLevel IsNot Nothing Then
                        MyLevel = CType(MyLevel.ChildLevel, Cydalio.Connectors.Olap.Level)
                    Else
                        MyLevel = Nothing
                    End If
                Loop
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Identical walk to PrepareInternalExpandSetLevelsMenu but wires the Ext click handlers;
    ''' changes to one usually belong in both.
    ''' </summary>
    Private Sub PrepareInternalExpandSetLevelsExtMenu(ByRef MyMember As Microsoft.AnalysisServices.AdomdClient.Member, ByRef MyMenu As ToolStripMenuItem)
        Try
            Dim MyMi As ToolStripMenuItem
            Dim MyLevel As Cydalio.Connectors.Olap.Level = Nothing
            If MyMember.ChildCount > 0 Then
                MyLevel = CType(MyCube.GetLevel(MyMember.LevelName), Cydalio.Connectors.Olap.Level)
                If MyLevel Is Nothing Then
                    Exit Sub
                End If
                If MyLevel.ChildLevel Is Nothing Then
                    Exit Sub
                End If
                MyLevel = CType(MyLevel.ChildLevel, Cydalio.Connectors.Olap.Level)
                MyMi = New ToolStripMenuItem(MyMember.Name, Me.SR.Images(82), AddressOf ExpandSetMenuClickedExt)
                MyMi.Tag = MyMember
                MyMenu.DropDownItems.Add(MyMi)
                MyMenu.DropDownItems.Add(New ToolStripSeparator)
                Do Until MyLevel Is Nothing
                    MyMi = New ToolStripMenuItem(GetSimplifiedLevelName(MyLevel), Me.SR.Images(GetLevelImageIndex(MyLevel.LevelType)), AddressOf ExpandSetDescendantLevelExt)
                    MyMi.Tag = MyLevel
                    MyMenu.DropDownItems.Add(MyMi)
                    If MyLevel.ChildLevel IsNot Nothing Then
                        MyLevel = CType(MyLevel.ChildLevel, Cydalio.Connectors.Olap.Level)
                    Else
                        MyLevel = Nothing
                    End If
                Loop
            End If
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Expands the Member stored in the clicked item's Tag one step on its axis, then reruns the
    ''' resulting query.
    ''' </summary>
    Private Sub ExpandMemberClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        'Get ExpressionPath
        Dim MyMi As ToolStripMenuItem
        Dim MyHier As Cydalio.Connectors.Olap.Hierarchy
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyFunction As ParserHierarchy
        Dim MyExpression As String
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex

        If MySender Is Nothing Then
            Exit Sub
        End If
        ' The type check is exact, so an item of a class derived from ToolStripMenuItem is
        ' ignored.
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then
            Exit Sub
        End If
        MyMi = CType(MySender, ToolStripMenuItem)
        If MyMi Is Nothing Then
            Exit Sub
        End If
        If MyMi.Tag Is Nothing Then
            Exit Sub
        End If
        ' Starting empty means a Tag that is not a Member falls through to the final check and
        ' runs nothing.
        MyExpression = ""
        If MyMi.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            MyMember = CType(MyMi.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
            ' rowNone means the member is on neither table axis, so there is nothing to expand.
            MyAxis = Me.GetTableAxisIndex(MyMember)
            If MyAxis = Cydalio.Olap.Data.PivotAxisIndex.rowNone Then
                Exit Sub
            End If
            MyHier = AdomdHelper.GetParentHeirarchy(MyCube, MyMember)
            MyFunction = Nothing
            ' Only Columns and Rows rewrite the parsed command; any other axis value leaves
            ' MyExpression empty and goes to the engine fallback.
            Select Case MyAxis
                Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                    ' The axis's parsed hierarchy is found by the unique name of the hierarchy
                    ' that owns the member.
                    MyFunction = CType(Me.ParsedCommand.Columns.Hierarchies(MyHier.UniqueName), ParserHierarchy)
                    MyFunction.SetExpandItem(New Cydalio.Olap.Data.PivotMember(MyMember.UniqueName, MyMember.Name, MyAxis, AdomdHelper.GetParentLevel(MyCube, MyMember)), True)
                    ' Rebuild has to come after SetExpandItem so that BuildQuery sees the changed
                    ' axis.
                    Me.ParsedCommand.Columns.Rebuild(Cydalio.Olap.Data.PivotAxisIndex.Columns, False)
                    MyExpression = mvarParserBuilder.BuildQuery
                Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                    MyFunction = CType(Me.ParsedCommand.Rows.Hierarchies(MyHier.UniqueName), ParserHierarchy)
                    MyFunction.SetExpandItem(New Cydalio.Olap.Data.PivotMember(MyMember.UniqueName, MyMember.Name, MyAxis, AdomdHelper.GetParentLevel(MyCube, MyMember)), True)
                    Me.ParsedCommand.Rows.Rebuild(Cydalio.Olap.Data.PivotAxisIndex.Rows, False)
                    MyExpression = mvarParserBuilder.BuildQuery
            End Select

            ' The engine's expression path is used only when the parser builder gave no query.
            If String.IsNullOrEmpty(MyExpression) Then
                MyExpression = String.Empty
                MyExpression = CStr(Me.MDMEngine.GetExpressionPath(New Cydalio.Olap.Data.PivotMember(MyMember.UniqueName, MyMember.Name, MyAxis, AdomdHelper.GetParentLevel(MyCube, MyMember)), True))
            End If
        End If

        ' An empty result skips execution, so the table stays as it was.
        If Not String.IsNullOrEmpty(MyExpression) Then
            Me.ExecuteQuery(MyExpression, False)
        End If
    End Sub

    ''' <summary>
    ''' Same flow as ExpandMemberClicked, except the expanded PivotMember carries the BottomCount
    ''' parser function, so the expansion is built with that function applied.
    ''' </summary>
    Private Sub ExpandMemberBottomClicked(ByVal MySender As Object, ByVal e As System.EventArgs)
        'Get ExpressionPath
        Dim MyMi As ToolStripMenuItem
        Dim MyHier As Cydalio.Connectors.Olap.Hierarchy
        Dim MyParserFunction As ParserFunction
        Dim MyMember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim MyParserHierarchy As ParserHierarchy
        Dim MyAxis As Cydalio.Olap.Data.PivotAxisIndex
        Dim MyPivotMember As Cydalio.Olap.Data.PivotMember
        Dim MyExpression As String

        If MySender Is Nothing Then
            Exit Sub
        End If
        If MySender.GetType IsNot GetType(ToolStripMenuItem) Then
            Exit Sub
        End If
        MyMi = CType(MySender, ToolStripMenuItem)
        If MyMi Is Nothing Then
            Exit Sub
        End If
        If MyMi.Tag Is Nothing Then
            Exit Sub
        End If

        ' Without a parser function registered under BottomCount, the handler does nothing.
        MyParserFunction = Me.GetParserFunction("BottomCount")
        If MyParserFunction Is Nothing Then
            Exit Sub
        End If
        ' The lookup result is also checked by its FunctionType, so a function found under that
        ' name but of another type is rejected.
        If MyParserFunction.FunctionType <> Cydalio.Common.Constants.PredefinedMdxFunctions.BottomCount Then
            Exit Sub
        End If

        MyExpression = ""
        If MyMi.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            MyMember = CType(MyMi.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
            MyAxis = Me.GetTableAxisIndex(MyMember)
            If MyAxis = Cydalio.Olap.Data.PivotAxisIndex.rowNone Then
                Exit Sub
            End If
            MyHier = AdomdHelper.GetParentHeirarchy(MyCube, MyMember)
            MyParserHierarchy = Nothing
            Select Case MyAxis
                Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                    MyParserHierarchy = CType(Me.ParsedCommand.Columns.Hierarchies(MyHier.UniqueName), ParserHierarchy)
                    MyPivotMember = New Cydalio.Olap.Data.PivotMember(MyMember.UniqueName, MyMember.Name, MyAxis, AdomdHelper.GetParentLevel(MyCube, MyMember))
                    ' The function has to be attached before SetExpandItem so the hierarchy
                    ' records it together with the expanded member.
                    MyPivotMember.ParserFunction = MyParserFunction
                    MyParserHierarchy.SetExpandItem(MyPivotMember, True, 0, "")
                    ' As in the plain expand, the axis is rebuilt before BuildQuery reads it.
                    Me.ParsedCommand.Columns.Rebuild(Cydalio.Olap.Data.PivotAxisIndex.Columns, False)
                    MyExpression = mvarParserBuilder.BuildQuery
                Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                    MyParserHierarchy = CType(Me.ParsedCommand.Rows.Hierarchies(MyHier.UniqueName), ParserHierarchy)
                    MyPivotMember = New Cydalio.Olap.Data.PivotMember(MyMember.UniqueName, MyMember.Name, MyAxis, AdomdHelper.GetParentLevel(MyCube, MyMember))
                    MyPivotMember.ParserFunction = MyParserFunction
                    MyParserHierarchy.SetExpandItem(MyPivotMember, True, 0, "")
                    Me.ParsedCommand.Rows.Rebuild(Cydalio.Olap.Data.PivotAxisIndex.Rows, False)
                    MyExpression = mvarParserBuilder.BuildQuery
            End Select

            If String.IsNullOrEmpty(MyExpression) Then
                MyExpression = String.Empty
                ' This fallback PivotMember carries the same ParserFunction, so the engine path
                ' is built with BottomCount.
                MyPivotMember = New Cydalio.Olap.Data.PivotMember(MyMember.UniqueName, MyMember.Name, MyAxis, AdomdHelper.GetParentLevel(MyCube, MyMember))
                MyPivotMember.ParserFunction = MyParserFunction
                MyExpression = CStr(Me.MDMEngine.GetExpressionPath(MyPivotMember, True))
            End If
        End If

        ' A query runs only when either the parser builder or the engine fallback produced one.
        If Not String.IsNullOrEmpty(MyExpression) Then
            Me.ExecuteQuery(MyExpression, False)
        End If
    End Sub
End Class
