' Handlers that add difference calculated members to the pivot query when a context menu item is
' clicked. Each reads the clicked item's Tag as a Hierarchy and its parent menu item's Tag as an
' ADOMD Member. It then finds the member's hierarchy in the cube and the pivot axis that holds it,
' and builds a CalculatedMember on that hierarchy's first level. The new member is inserted next
' to the selected member on the query parser's axis, the query text is rebuilt through
' mvarParserBuilder, and the query is run. If any check fails, the handler returns without
' touching the query.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.OlapServer.Data
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Calculated Members: Difference"

    ''' <summary>
    ''' Adds a simple difference member that reuses the base measure's display format, after
    ''' checking that the menu item's hierarchy is present on the parser axis.
    ''' </summary>
    Private Sub OnMeasureDifferenceSimple(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mcalcmember As CalculatedMember
        Dim mhierarchydim As Hierarchy
        Dim mstmember, mcode, mformat As String
        Dim mhierarchy As Hierarchy
        Dim mmember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mnmenuitem As ToolStripMenuItem
        Dim mparenthierarchy As ParserHierarchy
        Dim maxis As PivotAxisIndex
        Dim mmeasurename As String
        Dim mmeasure As PivotMeasure
        Dim mcodeexec As String
        Dim mcube As Cube
        Dim mlevel As Level

        mmeasurename = ""
        mstmember = ""
        mhierarchy = Nothing
        mhierarchydim = Nothing
        maxis = PivotAxisIndex.undefined
        If MySender Is Nothing Then Exit Sub
        ' GetType Is compares exact runtime types, so a class derived from ToolStripMenuItem is
        ' rejected here, as are derived types in the Tag checks below.
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub
        mnmenuitem = CType(MySender, ToolStripMenuItem)
        If mnmenuitem Is Nothing Then Exit Sub
        If mnmenuitem.Tag Is Nothing Then Exit Sub
        If Not mnmenuitem.Tag.GetType Is GetType(Hierarchy) Then Exit Sub
        If mnmenuitem.OwnerItem Is Nothing Then Exit Sub
        If mnmenuitem.OwnerItem.Tag Is Nothing Then Exit Sub
        ' The selected member sits on the parent menu item, so OwnerItem must exist and carry an
        ' ADOMD Member in its Tag.
        If Not mnmenuitem.OwnerItem.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Exit Sub
        mhierarchydim = CType(mnmenuitem.Tag, Hierarchy)
        mmember = CType(mnmenuitem.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        mmeasurename = mmember.UniqueName
        mstmember = mmember.Name
        mcube = Me.Cube
        ' The hierarchy is looked up from the cube through the member. Its axis index decides
        ' which parser axis receives the new member.
        mhierarchy = AdomdHelper.GetParentHeirarchy(mcube, mmember)
        maxis = GetTableAxisIndex(mhierarchy)
        If mhierarchy Is Nothing Then Exit Sub
        If String.IsNullOrEmpty(mmeasurename) Then Exit Sub
        If String.IsNullOrEmpty(mstmember) Then Exit Sub
        ' Members whose hierarchy is on neither the row nor the column axis stop here.
        If maxis = PivotAxisIndex.undefined Then Exit Sub

        mcalcmember = Nothing
        mparenthierarchy = Nothing
        Select Case maxis
            Case PivotAxisIndex.rowaxis
                ' The lookup uses the unique name of the hierarchy tagged on the menu item, which
                ' is not necessarily the hierarchy found from the member.
                mparenthierarchy = CType(Me.QueryParser.RowAxis.Hierarchies(mhierarchydim.UniqueName), ParserHierarchy)
            Case PivotAxisIndex.columnaxis
                mparenthierarchy = CType(Me.QueryParser.ColumnAxis.Hierarchies(mhierarchydim.UniqueName), ParserHierarchy)
        End Select
        ' Continues only when that hierarchy exists on the matching parser axis.
        If mparenthierarchy Is Nothing Then Exit Sub

        mformat = ""
        mstmember = mstmember & " Diff-S"
        mstmember = FormatUniqueName("[Measures]", mstmember)

        'GET THE MEASURE FORMAT
        If Me.Cube.Measures.Count >= 1 Then
            ' The format is read only when the measure has a non-empty FormatString, and
            ' DisplayFormat overrides it when set. For example, FormatString "#,##0" with
            ' DisplayFormat "Currency" gives "Currency". With no matching measure, the format
            ' stays empty.
            mmeasure = CType(Me.Measures.GetMeasure(mmeasurename), PivotMeasure)
            If mmeasure IsNot Nothing Then
                If mmeasure.FormatString <> "" Then
                    If Not String.IsNullOrEmpty(mmeasure.FormatString) Then mformat = mmeasure.FormatString
                    If Not String.IsNullOrEmpty(mmeasure.DisplayFormat) Then mformat = mmeasure.DisplayFormat
                End If
            End If
        End If

        '-------------------------------------------------------------
        'LEVEL
        '-------------------------------------------------------------
        mlevel = CType(mhierarchy.Levels.FirstLevel, Level)
        ' The calculated member is anchored on the first level of the member's hierarchy.
        mcalcmember = New CalculatedMember(mlevel)
        mcalcmember.BaseMeasure = mmeasurename
        ' For a member named "Sales", the name becomes "Sales Diff-Simple", and its unique name is
        ' formed under "[Measures]".
        mcalcmember.Name = mmember.Name & " Diff-Simple"
        mcalcmember.UniqueName = FormatUniqueName("[Measures]", mcalcmember.Name)
        mcalcmember.Type = CalculatedMemberType.CalcMemberDifferenceSimple
        mcalcmember.FormatString = mformat
        If mcalcmember Is Nothing Then Exit Sub

        mcodeexec = ""
        '-------------------------------------------------------------------------------------------------------
        'ADD THE CALCULATED MEMBER TO THE CORRECT AXIS
        '-------------------------------------------------------------------------------------------------------
        Select Case maxis
            Case PivotAxisIndex.rowaxis
                ' The calculated member's unique name is registered against the selected member's
                ' unique name on the same axis.
                Me.QueryParser.RowAxis.AddMember(mmember.UniqueName, mcalcmember.UniqueName, True)
                ' The axis is updated before Build is called, so the rebuilt query text includes
                ' the newly added member.
                Me.QueryParser.RowAxis.Update(maxis, False)
                mcodeexec = CType(mvarParserBuilder.Build(), String)
            Case PivotAxisIndex.columnaxis
                Me.QueryParser.ColumnAxis.AddMember(mmember.UniqueName, mcalcmember.UniqueName, True)
                Me.QueryParser.ColumnAxis.Update(maxis, False)
                mcodeexec = CType(mvarParserBuilder.Build(), String)
        End Select

        ' An empty build result leaves the current query as it is.
        If String.IsNullOrEmpty(mcodeexec) Then Exit Sub
        ExecuteQuery(mcodeexec, False)
    End Sub

    ''' <summary>
    ''' Adds a percentage difference member. It follows the same steps as the simple handler but
    ''' does not check that the hierarchy is on the parser axis, and it always uses the "Percent"
    ''' format.
    ''' </summary>
    Private Sub OnMeasureDifferencePercent(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mcalcmember As CalculatedMember
        Dim mstmember As String
        Dim mhierarchy As Hierarchy
        Dim mmember As Microsoft.AnalysisServices.AdomdClient.Member
        Dim mnmenuitem As ToolStripMenuItem
        Dim maxis As PivotAxisIndex
        Dim mmeasurename, mcodeexec As String
        Dim mcube As Cube
        Dim mlevel As Level
        Dim mhierarchydim As Hierarchy

        mmeasurename = ""
        mstmember = ""
        mhierarchy = Nothing
        mhierarchydim = Nothing
        maxis = PivotAxisIndex.undefined
        If MySender Is Nothing Then Exit Sub
        If Not MySender.GetType Is GetType(ToolStripMenuItem) Then Exit Sub
        mnmenuitem = CType(MySender, ToolStripMenuItem)
        If mnmenuitem Is Nothing Then Exit Sub
        If mnmenuitem.Tag Is Nothing Then Exit Sub
        If Not mnmenuitem.Tag.GetType Is GetType(Hierarchy) Then Exit Sub
        If mnmenuitem.OwnerItem Is Nothing Then Exit Sub
        If mnmenuitem.OwnerItem.Tag Is Nothing Then Exit Sub
        If Not mnmenuitem.OwnerItem.Tag.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then Exit Sub
        mhierarchydim = CType(mnmenuitem.Tag, Hierarchy)
        mmember = CType(mnmenuitem.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        mmeasurename = mmember.UniqueName
        mstmember = mmember.Name
        mcube = Me.Cube
        mhierarchy = AdomdHelper.GetParentHeirarchy(mcube, mmember)
        maxis = GetTableAxisIndex(mhierarchy)
        If mhierarchy Is Nothing Then Exit Sub
        If String.IsNullOrEmpty(mmeasurename) Then Exit Sub
        If String.IsNullOrEmpty(mstmember) Then Exit Sub
        ' Any missing hierarchy, empty member name or undefined axis ends the handler before a
        ' calculated member is built.
        If maxis = PivotAxisIndex.undefined Then Exit Sub

        mcalcmember = Nothing
        '-------------------------------------------------------------
        'LEVEL
        '-------------------------------------------------------------
        mlevel = CType(mhierarchy.Levels.FirstLevel, Level)
        mcalcmember = New CalculatedMember(mlevel)
        mcalcmember.BaseMeasure = mmeasurename
        ' For a member named "Sales", the name becomes "Sales Diff-%".
        mcalcmember.Name = mmember.Name & " Diff-%"
        mcalcmember.UniqueName = FormatUniqueName("[Measures]", mcalcmember.Name)
        mcalcmember.Type = CalculatedMemberType.CalcMemberDifferencePercent
        ' The fixed "Percent" format replaces any format the base measure carries.
        mcalcmember.FormatString = "Percent"
        If mcalcmember Is Nothing Then Exit Sub

        mcodeexec = ""
        '-------------------------------------------------------------------------------------------------------
        'ADD THE CALCULATED MEMBER TO THE CORRECT AXIS
        '-------------------------------------------------------------------------------------------------------
        Select Case maxis
            Case PivotAxisIndex.rowaxis
                ' AddMember is called on the row axis directly, with no prior check that the menu
                ' item's hierarchy is on it.
                Me.QueryParser.RowAxis.AddMember(mmember.UniqueName, mcalcmember.UniqueName, True)
                Me.QueryParser.RowAxis.Update(maxis, False)
                mcodeexec = CType(mvarParserBuilder.Build(), String)
            Case PivotAxisIndex.columnaxis
                Me.QueryParser.ColumnAxis.AddMember(mmember.UniqueName, mcalcmember.UniqueName, True)
                Me.QueryParser.ColumnAxis.Update(maxis, False)
                mcodeexec = CType(mvarParserBuilder.Build(), String)
            ' For any other axis, the query text stays empty, so the check below exits without
            ' running anything.
            Case Else

        End Select

        If String.IsNullOrEmpty(mcodeexec) Then Exit Sub
        ' The rebuilt query is run with the same False flag as the simple handler.
        ExecuteQuery(mcodeexec, False)

    End Sub


#End Region

End Class
