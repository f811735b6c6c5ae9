' Handles a sort choice from a pivot table member's context menu and re-runs the query with that
' sort applied. The clicked menu item's Tag holds the sort kind, and its parent item's Tag holds
' the AdomdPivotMember that was clicked. From these the code builds an "Order" parser function
' with two parameters: the sort key expression and the direction keyword. Name sorts are attached
' to the member's own hierarchy on its axis, while value sorts replace every sort function on the
' opposite axis. The affected axis is then updated, the sort is recorded in RowSort or ColumnSort
' along with mvarSortIndex, and the MDX regenerated from CurrentQueryDefinition is executed.
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapParser
Imports Cydalio.Olap.Data
Imports System.Windows.Forms


Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Private Methods"


    ''' <summary>
    ''' Every guard below returns silently, so a menu item whose Tag or OwnerItem Tag is missing or
    ''' of the wrong type does nothing.
    ''' </summary>
    Private Sub OnMenuSort(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mnu As ToolStripMenuItem
        Dim memberList As String
        Dim sortByName As Boolean
        Dim olapFunctions As ParserFunctions
        Dim newPFunction As ParserFunction
        Dim pmFunctionParameter As ParserFunctionParameter
        Dim sortDirection As CVSortEnum
        Dim qMember As AdomdPivotMember
        Dim qHierarchy As Hierarchy
        Dim _hierarchy As ParserHierarchy
        Dim sExpBuilder As String


        ' If the call is not from a toolstrip item then return
        If MySender Is Nothing Then Return
        ' The type comparison is exact, so an instance of a class derived from ToolStripMenuItem
        ' is rejected here.
        If MySender.GetType() IsNot GetType(ToolStripMenuItem) Then Return
        mnu = DirectCast(MySender, ToolStripMenuItem)
        sortDirection = CVSortEnum.None
        If mnu Is Nothing Then Return
        If mnu.Tag Is Nothing Then Return
        If mnu.Tag.GetType() IsNot GetType(CVSortEnum) Then Return
        If mnu.OwnerItem Is Nothing Then Return
        If mnu.OwnerItem.Tag Is Nothing Then Return
        If mnu.OwnerItem.Tag.GetType() IsNot GetType(AdomdPivotMember) Then Return

        ' Retrieve the requested sort
        Select Case CType(mnu.Tag, CVSortEnum)
            ' None is mapped to ValueBDesc. A Tag value not listed in these cases leaves
            ' sortDirection at the None assigned above, and the direction step further down treats
            ' None as BDESC.
            Case CVSortEnum.None, CVSortEnum.ValueBDesc
                sortDirection = CVSortEnum.ValueBDesc
            Case CVSortEnum.ValueBAsc
                sortDirection = CVSortEnum.ValueBAsc
            Case CVSortEnum.ValueDesc
                sortDirection = CVSortEnum.ValueDesc
            Case CVSortEnum.ValueAsc
                sortDirection = CVSortEnum.ValueAsc
            Case CVSortEnum.NameBDesc
                sortDirection = CVSortEnum.NameBDesc
            Case CVSortEnum.NameBAsc
                sortDirection = CVSortEnum.NameBAsc
            Case CVSortEnum.NameDesc
                sortDirection = CVSortEnum.NameDesc
            Case CVSortEnum.NameAsc
                sortDirection = CVSortEnum.NameAsc
        End Select

        qMember = DirectCast(mnu.OwnerItem.Tag, AdomdPivotMember)
        If qMember.Member Is Nothing Then Return

        ' Retrieve the hierarchy to get the sort applied for the member.
        qHierarchy = AdomdHelper.GetParentHeirarchy(CubeMetaInfo, qMember.Member)
        If qHierarchy Is Nothing Then Return

        newPFunction = New ParserFunction()
        pmFunctionParameter = New ParserFunctionParameter()
        _hierarchy = Nothing
        ' Only the column and row axes are handled; a member on any other axis leaves _hierarchy
        ' as Nothing and the method returns.
        Select Case qMember.AxisIndex
            Case PivotAxisIndex.Columns
                _hierarchy = CurrentQueryDefinition.ColumnAxis.Hierarchies.Item(qHierarchy.UniqueName)
            Case PivotAxisIndex.Rows
                _hierarchy = CurrentQueryDefinition.RowAxis.Hierarchies.Item(qHierarchy.UniqueName)
        End Select
        If _hierarchy Is Nothing Then Return

        ' Build the Order function
        newPFunction.IsSort = True
        newPFunction.Name = "Order"
        newPFunction.FunctionName = "Order"
        pmFunctionParameter.Connector = CVFunctionConnector.None
        Select Case sortDirection
            ' This range relies on the numeric order of CVSortEnum placing the name sorts from
            ' NameBDesc through NameAsc. For a hierarchy named [Product].[Category], the key
            ' becomes [Product].[Category].CurrentMember.Name; value sorts use the clicked
            ' member's unique name instead.
            Case CVSortEnum.NameBDesc To CVSortEnum.NameAsc
                pmFunctionParameter.Expression = _hierarchy.UniqueName & ".CurrentMember.Name"
            Case Else
                pmFunctionParameter.Expression = qMember.Member.UniqueName
        End Select
        pmFunctionParameter.Value = ""

        ' This is the same set of directions tested again before the function is attached, and it
        ' decides between the hierarchy branch and the opposite-axis branch.
        sortByName = (sortDirection = CVSortEnum.NameBAsc OrElse sortDirection = CVSortEnum.NameBDesc OrElse sortDirection = CVSortEnum.NameAsc OrElse sortDirection = CVSortEnum.NameDesc)
        If Not sortByName Then
            ' For a value sort, the member's tuple members are joined with "|". For example,
            ' members [A] and [B] give "[A]|[B]", and no separator comes first because of the
            ' empty check. With no tuple members, Value stays "".
            If qMember.Members IsNot Nothing AndAlso qMember.Members.Count > 0 Then
                memberList = String.Empty
                For Each tupleMember As Microsoft.AnalysisServices.AdomdClient.Member In qMember.Members
                    If Not String.IsNullOrEmpty(memberList) Then
                        memberList = memberList & "|"
                    End If
                    memberList = memberList & tupleMember.UniqueName
                Next
                pmFunctionParameter.Value = memberList
            End If
        End If
        pmFunctionParameter.Operator = CVFunctionOperator.Tuple
        pmFunctionParameter.SortOrder = ""
        newPFunction.Parameters.Add(pmFunctionParameter)

        ' A second parameter carries only the direction keyword, with no expression and no
        ' operator.
        pmFunctionParameter = New ParserFunctionParameter()
        pmFunctionParameter.Connector = CVFunctionConnector.None
        pmFunctionParameter.SortOrder = ""
        pmFunctionParameter.Operator = CVFunctionOperator.None
        Select Case sortDirection
            ' BDESC and BASC are the MDX Order options that sort across hierarchy levels; DESC and
            ' ASC keep members under their parents.
            Case CVSortEnum.None, CVSortEnum.ValueBDesc, CVSortEnum.NameBDesc
                pmFunctionParameter.SortOrder = "BDESC"
            Case CVSortEnum.ValueBAsc, CVSortEnum.NameBAsc
                pmFunctionParameter.SortOrder = "BASC"
            Case CVSortEnum.ValueDesc, CVSortEnum.NameDesc
                pmFunctionParameter.SortOrder = "DESC"
            Case CVSortEnum.ValueAsc, CVSortEnum.NameAsc
                pmFunctionParameter.SortOrder = "ASC"
        End Select
        newPFunction.Parameters.Add(pmFunctionParameter)

        sExpBuilder = String.Empty

        ' Add new Order function for sorting.
        If sortDirection = CVSortEnum.NameBAsc OrElse sortDirection = CVSortEnum.NameBDesc OrElse sortDirection = CVSortEnum.NameAsc OrElse sortDirection = CVSortEnum.NameDesc Then
            ' A name sort is added to the member's own ParserHierarchy rather than to the axis
            ' function list.
            _hierarchy.ParserFunctions.Add(newPFunction)
            Select Case qMember.AxisIndex
                Case PivotAxisIndex.Columns
                    ' The axis is updated before GetMdxStatement reads the whole query definition
                    ' into one statement.
                    CurrentQueryDefinition.ColumnAxis.Update(PivotAxisIndex.Columns, False)
                    sExpBuilder = CurrentQueryDefinition.GetMdxStatement()
                    ColumnSort.SortIndex = mvarSortIndex
                    ColumnSort.Direction = sortDirection
                    ColumnSort.MemberName = qMember.Member.UniqueName
                Case PivotAxisIndex.Rows
                    CurrentQueryDefinition.RowAxis.Update(PivotAxisIndex.Rows, False)
                    sExpBuilder = CurrentQueryDefinition.GetMdxStatement()
                    RowSort.SortIndex = mvarSortIndex
                    RowSort.Direction = sortDirection
                    RowSort.MemberName = qMember.Member.UniqueName
            End Select
        Else
            ' Replace the existing sort functions on the opposite axis
            olapFunctions = New ParserFunctions()
            ' A value sort on a column member orders the row axis by that column's values, and a
            ' row member orders the column axis the same way.
            Select Case qMember.AxisIndex
                Case PivotAxisIndex.Columns
                    ' Existing sort functions are gathered into a separate collection first and
                    ' removed in a second pass, so the axis collection is not changed while it is
                    ' being enumerated. Functions that are not sorts are left in place.
                    If CurrentQueryDefinition.RowAxis.Functions.Count > 0 Then
                        For Each pmFunction As ParserFunction In CurrentQueryDefinition.RowAxis.Functions
                            If pmFunction.IsSort Then
                                olapFunctions.Add(pmFunction)
                            End If
                        Next
                    End If
                    If olapFunctions.Count > 0 Then
                        For Each oldFunction As ParserFunction In olapFunctions
                            CurrentQueryDefinition.RowAxis.Functions.Remove(oldFunction)
                        Next
                    End If
                    CurrentQueryDefinition.RowAxis.Functions.Add(newPFunction)
                    CurrentQueryDefinition.RowAxis.Update(PivotAxisIndex.Rows, False)
                    sExpBuilder = CurrentQueryDefinition.GetMdxStatement()
                    ' RowSort stores the column member's unique name, because the row axis is what
                    ' this sort reorders.
                    RowSort.SortIndex = mvarSortIndex
                    RowSort.Direction = sortDirection
                    RowSort.MemberName = qMember.Member.UniqueName
                Case PivotAxisIndex.Rows
                    If CurrentQueryDefinition.ColumnAxis.Functions.Count > 0 Then
                        For Each pmFunction As ParserFunction In CurrentQueryDefinition.ColumnAxis.Functions
                            If pmFunction.IsSort Then
                                olapFunctions.Add(pmFunction)
                            End If
                        Next
                    End If
                    If olapFunctions.Count > 0 Then
                        For Each oldFunction As ParserFunction In olapFunctions
                            CurrentQueryDefinition.ColumnAxis.Functions.Remove(oldFunction)
                        Next
                    End If
                    CurrentQueryDefinition.ColumnAxis.Functions.Add(newPFunction)
                    CurrentQueryDefinition.ColumnAxis.Update(PivotAxisIndex.Columns, False)
                    sExpBuilder = CurrentQueryDefinition.GetMdxStatement()
                    ColumnSort.SortIndex = mvarSortIndex
                    ColumnSort.Direction = sortDirection
                    ColumnSort.MemberName = qMember.Member.UniqueName
            End Select
        End If

        ' The query runs only when a statement was produced. An empty result from GetMdxStatement
        ' leaves the pivot table as it was, but the sort function and the sort state have already
        ' been stored.
        If Not String.IsNullOrEmpty(sExpBuilder) Then
            ExecuteQuery(sExpBuilder, False)
        End If

    End Sub

#End Region


End Class
