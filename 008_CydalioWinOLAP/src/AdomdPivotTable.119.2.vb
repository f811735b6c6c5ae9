' Applies a sort chosen from a pivot-table context menu. The clicked item's Tag gives the sort
' kind, and its parent item's Tag gives the pivot member that was clicked. The handler builds an
' MDX Order function with two parameters: the expression to sort by and the direction. Member-name
' sorts attach that function to the member's own hierarchy; value sorts attach it to the opposite
' axis instead. It then refreshes that axis, records the sort in RowsSort or ColumnsSort, and runs
' the regenerated MDX.
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Private Sub OnMenuSort(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim vAxis As AdomdPivotMember
        Dim vParam As ParserFunctionParameter
        Dim vHierarchy As Cydalio.Connectors.Olap.Hierarchy
        Dim strMdx As String
        Dim mItem As System.Windows.Forms.ToolStripMenuItem
        Dim vFilter As ParserFunction
        Dim pDim As ParserHierarchy
        Dim cv As CVSortEnum
        Dim strExpression As String
        Dim vFilters As ParserFunctions
        Dim vCube As Cydalio.Connectors.Olap.Cube

        If MySender Is Nothing Then Exit Sub
        ' The check compares exact types, so a subclass of ToolStripMenuItem is rejected; this and
        ' each guard below exits silently and leaves the query unchanged.
        If MySender.GetType() IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then Exit Sub

        mItem = DirectCast(MySender, System.Windows.Forms.ToolStripMenuItem)
        cv = CVSortEnum.None
        If mItem Is Nothing Then Exit Sub
        If mItem.Tag Is Nothing Then Exit Sub
        'Handle the sort order type (Ascending / Descending) selection
        If mItem.Tag.GetType() IsNot GetType(CVSortEnum) Then Exit Sub
        If mItem.OwnerItem Is Nothing Then Exit Sub
        If mItem.OwnerItem.Tag Is Nothing Then Exit Sub
        If mItem.OwnerItem.Tag.GetType() IsNot GetType(AdomdPivotMember) Then Exit Sub

        ' None is mapped to BDESC, so an untagged default behaves as a breaking descending sort. A
        ' tag value outside these cases leaves cv as None, which still takes the value-sort path
        ' and gets the BDESC modifier.
        Select Case CType(mItem.Tag, CVSortEnum)
            Case CVSortEnum.None, CVSortEnum.BDESC
                cv = CVSortEnum.BDESC
            Case CVSortEnum.BASC
                cv = CVSortEnum.BASC
            Case CVSortEnum.DESC
                cv = CVSortEnum.DESC
            Case CVSortEnum.ASC
                cv = CVSortEnum.ASC
            Case CVSortEnum.MemberBDESC
                cv = CVSortEnum.MemberBDESC
            Case CVSortEnum.MemberBASC
                cv = CVSortEnum.MemberBASC
            Case CVSortEnum.MemberDESC
                cv = CVSortEnum.MemberDESC
            Case CVSortEnum.MemberASC
                cv = CVSortEnum.MemberASC
        End Select

        vAxis = DirectCast(mItem.OwnerItem.Tag, AdomdPivotMember)
        If vAxis.Member Is Nothing Then Exit Sub

        vCube = Me.Cube
        ' DirectCast raises InvalidCastException here if the stored member is not an ADOMD Member.
        Dim vAdomdMember As Microsoft.AnalysisServices.AdomdClient.Member = DirectCast(vAxis.Member, Microsoft.AnalysisServices.AdomdClient.Member)
        ' The hierarchy's UniqueName is the key used below to find the matching parser hierarchy
        ' on the query axis.
        vHierarchy = AdomdHelper.GetParentHeirarchy(vCube, vAdomdMember)
        If vHierarchy Is Nothing Then Exit Sub

        vFilter = New ParserFunction
        vParam = New ParserFunctionParameter
        pDim = Nothing
        ' The lookup uses the axis the member was clicked on; any other axis index leaves pDim as
        ' Nothing, and the method exits.
        Select Case vAxis.Index
            Case PivotAxisIndex.Columns
                pDim = Me.Query.Columns.Hierarchies.Item(vHierarchy.UniqueName)
            Case PivotAxisIndex.Rows
                pDim = Me.Query.Rows.Hierarchies.Item(vHierarchy.UniqueName)
        End Select
        If pDim Is Nothing Then Exit Sub

        vFilter.IsSort = True
        vFilter.Function = "Order"
        vFilter.Name = "Order"

        'First parameter: the set expression to order by
        vParam.Connector = CVFunctionConnector.None
        ' Name sorts order by the current member's name on the member's own hierarchy, for example
        ' "[Product].[Category].CurrentMember.Name". Value sorts use the clicked member's unique
        ' name instead.
        Select Case cv
            Case CVSortEnum.MemberBDESC, CVSortEnum.MemberBASC, CVSortEnum.MemberDESC, CVSortEnum.MemberASC
                vParam.Expression = pDim.UniqueName & ".CurrentMember.Name"
            Case Else
                vParam.Expression = vAxis.Member.UniqueName
        End Select
        vParam.Value = ""

        If cv <> CVSortEnum.MemberBASC AndAlso cv <> CVSortEnum.MemberBDESC AndAlso cv <> CVSortEnum.MemberASC AndAlso cv <> CVSortEnum.MemberDESC Then
            ' For value sorts, the tuple's members are joined with "|" into Value, so two members
            ' [A] and [B] give "[A]|[B]". An empty or missing tuple leaves Value as an empty
            ' string.
            If vAxis.TupleMembers IsNot Nothing AndAlso vAxis.TupleMembers.Count > 0 Then
                strExpression = String.Empty
                For Each vMember As Microsoft.AnalysisServices.AdomdClient.Member In vAxis.TupleMembers
                    If Not String.IsNullOrEmpty(strExpression) Then strExpression &= "|"
                    strExpression &= vMember.UniqueName
                Next
                vParam.Value = strExpression
            End If
        End If

        ' The first parameter is tagged with the Exist operator and the second with Void, so the
        ' two parameters are told apart by their Code.
        vParam.Code = CVFunctionOperator.Exist
        vParam.Modifier = ""
        vFilter.Parameters.Add(vParam)

        'Second parameter: the sort direction
        vParam = New ParserFunctionParameter
        vParam.Connector = CVFunctionConnector.None
        vParam.Modifier = ""
        vParam.Code = CVFunctionOperator.Void
        ' The modifier is the MDX Order direction keyword; BASC and BDESC order across the whole
        ' set, ignoring the hierarchy, while ASC and DESC keep members within their parents.
        Select Case cv
            Case CVSortEnum.None, CVSortEnum.BDESC, CVSortEnum.MemberBDESC
                vParam.Modifier = "BDESC"
            Case CVSortEnum.BASC, CVSortEnum.MemberBASC
                vParam.Modifier = "BASC"
            Case CVSortEnum.DESC, CVSortEnum.MemberDESC
                vParam.Modifier = "DESC"
            Case CVSortEnum.ASC, CVSortEnum.MemberASC
                vParam.Modifier = "ASC"
        End Select
        vFilter.Parameters.Add(vParam)

        strMdx = String.Empty

        If cv = CVSortEnum.MemberBASC OrElse cv = CVSortEnum.MemberBDESC OrElse cv = CVSortEnum.MemberASC OrElse cv = CVSortEnum.MemberDESC Then
            'Sort by member names: order the hierarchy of the member itself
            pDim.Functions.Add(vFilter)
            Select Case vAxis.Index
                Case PivotAxisIndex.Columns
                    ' Refreshing the axis regenerates the query, so Query.MDX is read only after
                    ' the refresh.
                    Me.Query.Columns.Refresh(PivotAxisIndex.Columns, False)
                    strMdx = Me.Query.MDX
                    ' The sort state stores the current mvarSortIndex, the sort kind, and the
                    ' member's unique name, so the axis remembers which sort was applied.
                    Me.ColumnsSort.Index = mvarSortIndex
                    Me.ColumnsSort.SortType = cv
                    Me.ColumnsSort.MemberName = vAxis.Member.UniqueName
                Case PivotAxisIndex.Rows
                    Me.Query.Rows.Refresh(PivotAxisIndex.Rows, False)
                    strMdx = Me.Query.MDX
                    Me.RowsSort.Index = mvarSortIndex
                    Me.RowsSort.SortType = cv
                    Me.RowsSort.MemberName = vAxis.Member.UniqueName
            End Select
        Else
            'Sort by values: order the opposite axis, replacing any earlier sort
            vFilters = New ParserFunctions
            ' Value sorting reorders the other axis by the clicked member's values: clicking a
            ' column member sorts the rows, and clicking a row member sorts the columns.
            Select Case vAxis.Index
                Case PivotAxisIndex.Columns
                    If Me.Query.Rows.Functions.Count > 0 Then
                        ' Sort functions are first gathered into vFilters and only removed
                        ' afterwards, so Functions is not modified while it is being enumerated.
                        ' Only functions marked IsSort are removed; other functions on the axis
                        ' are kept.
                        For Each vFunction As ParserFunction In Me.Query.Rows.Functions
                            If vFunction.IsSort Then vFilters.Add(vFunction)
                        Next
                    End If
                    If vFilters.Count > 0 Then
                        For Each vFunction As ParserFunction In vFilters
                            Me.Query.Rows.Functions.Remove(vFunction)
                        Next
                    End If
                    ' After the old sorts are removed, the new Order function is the only sort on
                    ' this axis.
                    Me.Query.Rows.Functions.Add(vFilter)
                    Me.Query.Rows.Refresh(PivotAxisIndex.Rows, False)
                    strMdx = Me.Query.MDX
                    Me.RowsSort.Index = mvarSortIndex
                    Me.RowsSort.SortType = cv
                    Me.RowsSort.MemberName = vAxis.Member.UniqueName
                Case PivotAxisIndex.Rows
                    If Me.Query.Columns.Functions.Count > 0 Then
                        For Each vFunction As ParserFunction In Me.Query.Columns.Functions
                            If vFunction.IsSort Then vFilters.Add(vFunction)
                        Next
                    End If
                    If vFilters.Count > 0 Then
                        For Each vFunction As ParserFunction In vFilters
                            Me.Query.Columns.Functions.Remove(vFunction)
                        Next
                    End If
                    Me.Query.Columns.Functions.Add(vFilter)
                    Me.Query.Columns.Refresh(PivotAxisIndex.Columns, False)
                    strMdx = Me.Query.MDX
                    Me.ColumnsSort.Index = mvarSortIndex
                    Me.ColumnsSort.SortType = cv
                    Me.ColumnsSort.MemberName = vAxis.Member.UniqueName
            End Select
        End If

        ' strMdx stays empty if neither axis branch ran, and in that case no query is executed.
        If Not String.IsNullOrEmpty(strMdx) Then
            ExecuteQuery(strMdx, False)
        End If

    End Sub

End Class
