Imports Cydalio.Olap
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Process "
    ''' <summary>
    ''' Adds one difference-index measure beside the measure whose context menu was used, then
    ''' rebuilds the axis query and runs it again.
    ''' </summary>
    Private Sub OnMeasureDifferenceIndex(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim tmpMeasureName As String = String.Empty
        Dim tmpMeasureCaption As String = String.Empty
        Dim tmpParentHierarichy As Cydalio.Connectors.Olap.Hierarchy = Nothing
        Dim tmpMenuHierarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing
        Dim tmpAxis As Cydalio.Olap.Data.PivotAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.Unknown
        If MySender Is Nothing Then
            Exit Sub
        End If
        ' GetType is compared exactly, so a subclass of ToolStripMenuItem is rejected as well.
        If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then
            Exit Sub
        End If
        Dim ToolStripGen As System.Windows.Forms.ToolStripMenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        If ToolStripGen Is Nothing Then
            Exit Sub
        End If
        If ToolStripGen.Tag Is Nothing Then
            Exit Sub
        End If
        ' The clicked item's Tag must be a Hierarchy, and its owner item's Tag must be the
        ' AdomdClient Member for the measure. Any other menu wiring leaves the handler doing
        ' nothing.
        If ToolStripGen.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then
            Exit Sub
        End If
        If ToolStripGen.OwnerItem Is Nothing Then
            Exit Sub
        End If
        If ToolStripGen.OwnerItem.Tag Is Nothing Then
            Exit Sub
        End If
        If ToolStripGen.OwnerItem.Tag.GetType IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            Exit Sub
        End If
        tmpMenuHierarchy = CType(ToolStripGen.Tag, Cydalio.Connectors.Olap.Hierarchy)
        Dim currentMemmber As Microsoft.AnalysisServices.AdomdClient.Member = CType(ToolStripGen.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        tmpMeasureName = currentMemmber.Name
        tmpMeasureCaption = currentMemmber.Caption
        ' The parent hierarchy decides which pivot axis gets the new member, because the axis
        ' index is looked up from it.
        tmpParentHierarichy = AdomdHelper.GetParentHeirarchy(MyCube, currentMemmber)
        tmpAxis = GetTableAxisIndex(tmpParentHierarichy)
        If tmpParentHierarichy Is Nothing Then
            Exit Sub
        End If
        If String.IsNullOrEmpty(tmpMeasureName) Then
            Exit Sub
        End If
        If String.IsNullOrEmpty(tmpMeasureCaption) Then
            Exit Sub
        End If
        ' If the measure's hierarchy is on neither pivot axis, nothing is inserted.
        If tmpAxis = Cydalio.Olap.Data.PivotAxisIndex.Unknown Then
            Exit Sub
        End If
        Dim CalcMember1 As Cydalio.Connectors.Olap.CalculatedMember = Nothing
        ' The calculated member is bound to the first level of the measure's parent hierarchy.
        CalcMember1 = New Cydalio.Connectors.Olap.CalculatedMember(tmpParentHierarichy.Levels.First)
        CalcMember1.BaseMeasure = tmpMeasureName
        ' The name comes from the caption, not the unique name. A measure captioned "Sales" gives
        ' "Sales Diff-Index", the same name OnMeasureDifference gives its index member.
        CalcMember1.Name = currentMemmber.Caption & " Diff-Index"
        CalcMember1.UniqueName = Me.GetMemberUniqueName("[Measures]", CalcMember1.Name)
        CalcMember1.MemberType = Cydalio.Connectors.Olap.CalculatedMemberType.DifferenceIndex
        CalcMember1.FormatString = "#,0.00"
        If CalcMember1 Is Nothing Then
            Exit Sub
        End If
        Dim tmpQuery As String = String.Empty
        ' Only Columns and Rows build a query. Any other axis leaves tmpQuery empty, so nothing is
        ' executed.
        Select Case tmpAxis
            Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                Me.PivotQuery.ColumnAxis.InsertAfter(currentMemmber.Name, CalcMember1.UniqueName, True)
                Me.PivotQuery.ColumnAxis.Build(tmpAxis, False)
                ' The query text is read from mvarParserBuilder after Build on the same axis, so
                ' Build must come first.
                tmpQuery = mvarParserBuilder.ToString
            Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                Me.PivotQuery.RowAxis.InsertAfter(currentMemmber.Name, CalcMember1.UniqueName, True)
                Me.PivotQuery.RowAxis.Build(tmpAxis, False)
                tmpQuery = mvarParserBuilder.ToString
        End Select
        ' An empty query is never sent to the cube.
        If Not String.IsNullOrEmpty(tmpQuery) Then
            ExecuteQuery(tmpQuery, False)
        End If
    End Sub

    ''' <summary>
    ''' Adds three difference measures for the chosen measure: simple, percent and index. It then
    ''' rebuilds the query for that measure's axis and runs it again.
    ''' </summary>
    Private Sub OnMeasureDifference(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim tmpMeasureName As String = String.Empty
        Dim tmpMeasureCaption As String = String.Empty
        Dim tmpParentHierarichy As Cydalio.Connectors.Olap.Hierarchy = Nothing
        Dim tmpMenuHierarchy As Cydalio.Connectors.Olap.Hierarchy = Nothing
        Dim tmpAxis As Cydalio.Olap.Data.PivotAxisIndex = Cydalio.Olap.Data.PivotAxisIndex.Unknown
        If MySender Is Nothing Then
            Exit Sub
        End If
        If MySender.GetType IsNot GetType(System.Windows.Forms.ToolStripMenuItem) Then
            Exit Sub
        End If
        Dim ToolStripGen As System.Windows.Forms.ToolStripMenuItem = CType(MySender, System.Windows.Forms.ToolStripMenuItem)
        If ToolStripGen Is Nothing Then
            Exit Sub
        End If
        If ToolStripGen.Tag Is Nothing Then
            Exit Sub
        End If
        If ToolStripGen.Tag.GetType IsNot GetType(Cydalio.Connectors.Olap.Hierarchy) Then
            Exit Sub
        End If
        If ToolStripGen.OwnerItem Is Nothing Then
            Exit Sub
        End If
        If ToolStripGen.OwnerItem.Tag Is Nothing Then
            Exit Sub
        End If
        If ToolStripGen.OwnerItem.Tag.GetType IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
            Exit Sub
        End If
        tmpMenuHierarchy = CType(ToolStripGen.Tag, Cydalio.Connectors.Olap.Hierarchy)
        Dim currentMemmber As Microsoft.AnalysisServices.AdomdClient.Member = CType(ToolStripGen.OwnerItem.Tag, Microsoft.AnalysisServices.AdomdClient.Member)
        tmpMeasureName = currentMemmber.Name
        tmpMeasureCaption = currentMemmber.Caption
        tmpParentHierarichy = AdomdHelper.GetParentHeirarchy(MyCube, currentMemmber)
        tmpAxis = GetTableAxisIndex(tmpParentHierarichy)
        If tmpParentHierarichy Is Nothing Then
            Exit Sub
        End If
        If String.IsNullOrEmpty(tmpMeasureName) Then
            Exit Sub
        End If
        If String.IsNullOrEmpty(tmpMeasureCaption) Then
            Exit Sub
        End If
        If tmpAxis = Cydalio.Olap.Data.PivotAxisIndex.Unknown Then
            Exit Sub
        End If
        Dim tmpFormat As String = String.Empty
        ' tmpFormat stays empty unless the cube has measures and the pivot measure is found by
        ' name.
        If MyCube.Measures.Count >= 1 Then
            Dim tmpPivotMeasure As Cydalio.Olap.Data.PivotMeasure = Me.PivotMeasures.Item(tmpMeasureName)
            If tmpPivotMeasure IsNot Nothing Then
                ' In Visual Basic, comparing a string with "" is also true for Nothing. So when
                ' FormatString is unset, DiffFormat is ignored even if it has a value.
                If tmpPivotMeasure.FormatString <> "" Then
                    If Not String.IsNullOrEmpty(tmpPivotMeasure.FormatString) Then
                        tmpFormat = tmpPivotMeasure.FormatString
                    End If
                    ' DiffFormat wins over FormatString. For example, FormatString "#,0" with
                    ' DiffFormat "#,0.0" gives "#,0.0".
                    If Not String.IsNullOrEmpty(tmpPivotMeasure.DiffFormat) Then
                        tmpFormat = tmpPivotMeasure.DiffFormat
                    End If
                End If
            End If
        End If
        Dim CalcMemberSimple As Cydalio.Connectors.Olap.CalculatedMember = Nothing
        Dim CalcMemberPercent As Cydalio.Connectors.Olap.CalculatedMember = Nothing
        Dim CalcMemberIndex As Cydalio.Connectors.Olap.CalculatedMember = Nothing

        CalcMemberSimple = New Cydalio.Connectors.Olap.CalculatedMember(tmpParentHierarichy.Levels.First)
        CalcMemberSimple.BaseMeasure = tmpMeasureName
        CalcMemberSimple.Name = currentMemmber.Caption & " Diff-Simple"
        CalcMemberSimple.UniqueName = Me.GetMemberUniqueName("[Measures]", CalcMemberSimple.Name)
        CalcMemberSimple.MemberType = Cydalio.Connectors.Olap.CalculatedMemberType.DifferenceSimple
        ' Only the simple difference uses the measure's own format. Percent and index use fixed
        ' formats.
        CalcMemberSimple.FormatString = tmpFormat

        CalcMemberPercent = New Cydalio.Connectors.Olap.CalculatedMember(tmpParentHierarichy.Levels.First)
        CalcMemberPercent.BaseMeasure = tmpMeasureName
        CalcMemberPercent.Name = currentMemmber.Caption & " Diff-%"
        CalcMemberPercent.UniqueName = Me.GetMemberUniqueName("[Measures]", CalcMemberPercent.Name)
        CalcMemberPercent.MemberType = Cydalio.Connectors.Olap.CalculatedMemberType.DifferencePercent
        CalcMemberPercent.FormatString = "Percent"

        CalcMemberIndex = New Cydalio.Connectors.Olap.CalculatedMember(tmpParentHierarichy.Levels.First)
        CalcMemberIndex.BaseMeasure = tmpMeasureName
        CalcMemberIndex.Name = currentMemmber.Caption & " Diff-Index"
        CalcMemberIndex.UniqueName = Me.GetMemberUniqueName("[Measures]", CalcMemberIndex.Name)
        CalcMemberIndex.MemberType = Cydalio.Connectors.Olap.CalculatedMemberType.DifferenceIndex
        CalcMemberIndex.FormatString = "#,0.00"

        If CalcMemberIndex Is Nothing Then
            Exit Sub
        End If
        Dim tmpQuery As String = String.Empty
        Select Case tmpAxis
            Case Cydalio.Olap.Data.PivotAxisIndex.Columns
                ' All three inserts anchor on the base measure's name rather than on the member
                ' inserted before. Their final order therefore depends on how InsertAfter places
                ' entries after the same anchor.
                Me.PivotQuery.ColumnAxis.InsertAfter(currentMemmber.Name, CalcMemberSimple.UniqueName, True)
                Me.PivotQuery.ColumnAxis.InsertAfter(currentMemmber.Name, CalcMemberPercent.UniqueName, True)
                Me.PivotQuery.ColumnAxis.InsertAfter(currentMemmber.Name, CalcMemberIndex.UniqueName, True)
                ' Build runs once, after all three inserts, so the query holds every new member.
                Me.PivotQuery.ColumnAxis.Build(tmpAxis, False)
                tmpQuery = mvarParserBuilder.ToString
            Case Cydalio.Olap.Data.PivotAxisIndex.Rows
                Me.PivotQuery.RowAxis.InsertAfter(currentMemmber.Name, CalcMemberSimple.UniqueName, True)
                Me.PivotQuery.RowAxis.InsertAfter(currentMemmber.Name, CalcMemberPercent.UniqueName, True)
                Me.PivotQuery.RowAxis.InsertAfter(currentMemmber.Name, CalcMemberIndex.UniqueName, True)
                Me.PivotQuery.RowAxis.Build(tmpAxis, False)
                tmpQuery = mvarParserBuilder.ToString
        End Select
        ' Nothing runs when no query text was produced, for example on an axis other than Columns
        ' or Rows.
        If Not String.IsNullOrEmpty(tmpQuery) Then
            ExecuteQuery(tmpQuery, False)
        End If
    End Sub

    Private Sub OnDifferenceOnly(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OnDifferencePercent(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OnDifferenceIndex(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OnDifference(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OnDifferenceOnlyExternal(ByRef MyMeasure As Cydalio.Olap.Data.PivotMeasure)
    End Sub

    Private Sub OnDifferencePercentExternal(ByRef MyMeasure As Cydalio.Olap.Data.PivotMeasure)
    End Sub

    Private Sub OnDifferenceIndexExternal(ByRef MyMeasure As Cydalio.Olap.Data.PivotMeasure)
    End Sub

    Private Sub OnDifferenceExternal(ByRef MyMeasure As Cydalio.Olap.Data.PivotMeasure)
    End Sub

#End Region

End Class
