Imports Cydalio.Connectors.Olap
Imports Cydalio.Win.OLAP.Source

Public Class AdomdPivotTable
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
        ' Every early exit returns an empty ParserObjects rather than Nothing, so callers can
        ' always check Count.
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
        mvarPivotFilter = CType(Me.Query.DefinedFilters.Item(MyParserFilterMember.UniqueName), Cydalio.Olap.Data.PivotFilter)
        If mvarPivotFilter IsNot Nothing AndAlso mvarPivotFilter.Value IsNot Nothing Then
            ' Exact type comparison, so only a value whose runtime type is exactly Member
            ' preselects a member in the dialog.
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
            mvarIsReportFilter = mvarFilterMember.IsReportFilter
            ' Unless the user chose the report-filter option, the empty collection is returned and
            ' the selection is discarded.
            If mvarIsReportFilter Then
                mvarParserObjectsReturn = mvarFilterMember.ParserObjects
            End If
        Finally
            ' Disposed in Finally, so the dialog is released even if setup or ShowDialog throws.
            ' Its selection is read before this point.
            If Not mvarFilterMember Is Nothing Then mvarFilterMember.Dispose()
        End Try
        rst = mvarParserObjectsReturn
        Return rst

    End Function
    Public Overrides Sub AddReportFilters(ByVal MyParserObjects As OlapParser.ParserObjects, Optional ByVal MyReplace As Boolean = False)
        If MyParserObjects Is Nothing Then Exit Sub
        Dim mvarHierarchyText As OlapParser.ParserHierarchy
        Dim mvarParserObject As OlapParser.ParserObject
        Dim mvarParserHierarchy As OlapParser.ParserHierarchy
        Dim mvarAdded As Boolean
        Dim mvarSQLDescription As String
        If MyParserObjects.Count <= 0 Then Exit Sub
        If Me.ReportView Is Nothing Then Exit Sub
        If Me.ReportView.DefinedReportFilters Is Nothing Then Exit Sub
        If MyReplace Then
            ' Only the first object's hierarchy is removed. The other objects are assumed to
            ' belong to the same hierarchy.
            mvarHierarchyText = CType(MyParserObjects(0).ParserHierarchy, OlapParser.ParserHierarchy)
            Me.ReportView.DefinedReportFilters.RemoveHierarchy(mvarHierarchyText.Hierarchy)
        End If
        mvarAdded = False
        For Each mvarParserObject In MyParserObjects
            If mvarParserObject.Hierarchy IsNot Nothing Then
                ' Objects whose hierarchy is already used are skipped without notice, so a
                ' hierarchy is never added twice.
                If Not Me.HierarchyIsUsed(mvarParserObject.Hierarchy.UniqueName) Then
                    mvarParserHierarchy = CType(mvarParserObject.ParserHierarchy, OlapParser.ParserHierarchy)
                    If mvarParserHierarchy IsNot Nothing Then
                        Me.ReportView.DefinedReportFilters.ParserObjects.Add(mvarParserObject)
                        mvarAdded = True
                    End If
                End If
            End If
        Next
        ' Refresh and re-query run only when at least one object was added.
        If mvarAdded Then
            Me.ReportView.DefinedReportFilters.Refresh(True)
            mvarSQLDescription = CStr(mvarParserBuilder.SQLDescription)
            ' An empty or missing query text skips execution, leaving the view refreshed but not
            ' re-queried.
            If Not String.IsNullOrEmpty(mvarSQLDescription) Then
                ExecuteQuery(mvarSQLDescription, False)
            End If
        End If

    End Sub

    Public Overrides Sub ReplaceParserFilter(ByRef MySource As OlapParser.ParserFilterMember, ByVal MyParserObjects As OlapParser.ParserObjects)
        Dim mvarParserObject As OlapParser.ParserObject
        Dim mvarReportFilter As OlapParser.ParserFilterMember
        If MySource Is Nothing Then Exit Sub
        If MySource.ParserHierarchy Is Nothing Then Exit Sub
        If MySource.ParserHierarchy.Hierarchy Is Nothing Then Exit Sub
        If MyParserObjects Is Nothing Then Exit Sub
        If MyParserObjects.Count <= 0 Then Exit Sub
        If Me.ReportView Is Nothing Then Exit Sub
        If Me.ReportView.DefinedReportFilters Is Nothing Then Exit Sub
        If Me.ReportView.DefinedReportFilters.FilterMembers Is Nothing Then Exit Sub
        If Not Me.ReportView.DefinedReportFilters.FilterMembers.Count > 0 Then Exit Sub

        For Each mvarReportFilter In Me.ReportView.DefinedReportFilters.FilterMembers
            ' Each filter matching by UniqueName has its hierarchy removed, then all of
            ' MyParserObjects are added without the used-hierarchy check that AddReportFilters
            ' applies.
            If mvarReportFilter.UniqueName = MySource.UniqueName Then
                Me.ReportView.DefinedReportFilters.RemoveHierarchy(mvarReportFilter.ParserHierarchy.Hierarchy)
                For Each mvarParserObject In MyParserObjects
                    Me.ReportView.DefinedReportFilters.ParserObjects.Add(mvarParserObject)
                Next
                Me.ReportView.DefinedReportFilters.Refresh(True)
                Dim mvarSQLDescription As String = CStr(mvarParserBuilder.SQLDescription)
                If Not String.IsNullOrEmpty(mvarSQLDescription) Then
                    Me.ExecuteQuery(mvarSQLDescription, False)
                End If
            End If
        Next
    End Sub


End Class
