' Asks the user, through a modal DialogSelectFilterMembers, which members of a filter's hierarchy
' to use as a report filter, and returns them as parser objects. An empty ParserObjects comes back
' when the filter has no hierarchy or the user does not mark the choice as a report filter.
Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Public Overrides Function GetReportFilters(ByRef MyParserFilterMember As OlapParser.ParserFilterMember) As OlapParser.ParserObjects
        Dim rst As OlapParser.ParserObjects
        Dim mvarHierarchy As Hierarchy
        Dim mvarMember As Member
        Dim mvarPivotFilter As Cydalio.Olap.Data.PivotFilter
        Dim mvarParserObjectsReturn As OlapParser.ParserObjects
        Dim mvarFilterMember As DialogSelectFilterMembers
        Dim mvarIsReportFilter As Boolean
        Dim isMember As Boolean
        mvarParserObjectsReturn = New OlapParser.ParserObjects
        ' Each missing link in the chain to the hierarchy yields the empty collection rather than
        ' an exception.
        If MyParserFilterMember Is Nothing Then
            rst = mvarParserObjectsReturn
            Return rst
        End If
        If MyParserFilterMember.ParserHierarchy Is Nothing Then
            rst = mvarParserObjectsReturn
            Return rst
        End If
        If MyParserFilterMember.ParserHierarchy.Hierarchy Is Nothing Then
            rst = mvarParserObjectsReturn
            Return rst
        End If
        mvarHierarchy = CType(MyParserFilterMember.ParserHierarchy.Hierarchy, Hierarchy)
        If mvarHierarchy Is Nothing Then
            rst = mvarParserObjectsReturn
            Return rst
        End If
        mvarMember = Nothing
        ' If the filter already defined under this unique name has a value that is exactly a
        ' Member, the dialog starts from that member; otherwise it starts with Nothing.
        mvarPivotFilter = CType(Me.Query.DefinedFilters.Item(MyParserFilterMember.UniqueName), Cydalio.Olap.Data.PivotFilter)
        If mvarPivotFilter IsNot Nothing AndAlso mvarPivotFilter.Value IsNot Nothing Then
            isMember = mvarPivotFilter.Value.GetType() Is GetType(Member)
            If isMember Then
                mvarMember = CType(mvarPivotFilter.Value, Member)
            End If
        End If

        'Show the dialog for selection from the selectable members
        mvarFilterMember = New DialogSelectFilterMembers(mvarHierarchy, Me.PivotControl, True)
        Try
            mvarFilterMember.ShowAvailableFields = Me.ShowAvailableFields
            mvarFilterMember.ShowRadioReport(True)
            mvarFilterMember.Initialise(mvarMember)
            mvarFilterMember.ShowDialog()
            ' Only a choice flagged as a report filter replaces the empty result; closing the
            ' dialog any other way leaves it empty.
            mvarIsReportFilter = mvarFilterMember.IsReportFilter
            If mvarIsReportFilter Then
                mvarParserObjectsReturn = mvarFilterMember.ParserObjects
            End If
        Finally
            ' Finally disposes the dialog even when ShowDialog or the property reads throw.
            If Not mvarFilterMember Is Nothing Then mvarFilterMember.Dispose()
        End Try
        rst = mvarParserObjectsReturn
        Return rst

    End Function

End Class
