' Rebuilds the pivot table's own model of columns, rows, levels, measures and filters from the
' ADOMD.NET CellSet held in mvarCellSet. The column axis is handled first and the row axis second.
' For each one, the pivot hierarchies are rebuilt from the axis set, its positions are walked to
' register pivot levels and measures, and the axis MDX is optionally parsed into an
' OlapParser.ParserBuilder. After the axes come caption refresh, display-mode and
' calculated-member adjustments, and filters built from the slicer axis. The last steps are
' measure fallback and format copying. A rebuild parses into a fresh builder and only stores it in
' mvarParserBuilder at the very end, so throughout the call mvarParserBuilder still holds the
' previous parse state.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' MyRebuild selects how parse state is produced. When True, a new ParserBuilder is filled from
    ''' the current axis expressions while display settings are read from the previous builder. When
    ''' False, the previous builder's column and row settings are reused if it has any; otherwise a
    ''' builder is created and filled once.
    ''' </summary>
    Private Sub ExtractInfoFromCellSet(Optional ByVal MyRebuild As Boolean = False)
        ' Any exception is rethrown unchanged by the Catch, so the caller sees the original error
        ' and stack; pivot state already changed before the failure is not rolled back.
        Try

            Dim vColAxis As Axis = Nothing
            Dim vRowAxis As Axis = Nothing
            Dim vFilterAxis As Axis = Nothing
            Dim vSlicerAdded As Boolean = False
            Dim vParserBuilder As OlapParser.ParserBuilder = Nothing
            Dim vParserHierarchy As OlapParser.ParserHierarchy
            Dim vParserHierarchy2 As OlapParser.ParserHierarchy
            Dim vWithMember As PivotWithMember
            Dim vPivotMeasure As PivotMeasure
            Dim vMeasure As Connectors.Olap.Measure
            Dim vPivotLevel As PivotLevel
            Dim axisPos As Position
            Dim mbr As Microsoft.AnalysisServices.AdomdClient.Member
            Dim vFilter As PivotFilter
            Dim vLevel As Connectors.Olap.Level
            Dim vMember As Connectors.Olap.Member
            Dim vExpr1 As String
            Dim vHier As Connectors.Olap.Hierarchy
            Dim vHierarchy As Microsoft.AnalysisServices.AdomdClient.Hierarchy
            Dim vHierarchy1 As Microsoft.AnalysisServices.AdomdClient.Hierarchy
            Dim vHier1 As Connectors.Olap.Hierarchy
            Dim vPivotHier As PivotHierarchy
            Dim vValuePath As Connectors.Olap.CVMdxMember
            Dim vMemberName5 As String

            ' Measures are rediscovered from scratch on each call: first from the column axis,
            ' else the row axis, else the slicer, else the cube default measure.
            Call Me.PivotMeasures.Clear()

            ' These are the defaults for a cellset with no column axis: removal of measures is
            ' allowed on both axes, and there is a single column of depth zero.
            Me.AllowRemoveMeasuresFromColAxis = True
            Me.AllowRemoveMeasuresFromRowAxis = True
            Me.ColAxisMaxDepth = 0
            Me.ColumnCount = 1

            ' Axis 0 of a cellset is the column axis and axis 1 the row axis; either may be
            ' absent, leaving the variable Nothing and skipping that whole section.
            If Me.mvarCellSet.Axes.Count > 0 Then vColAxis = Me.mvarCellSet.Axes(0)
            If Me.mvarCellSet.Axes.Count > 1 Then vRowAxis = Me.mvarCellSet.Axes(1)
            If Me.mvarCellSet.FilterAxis Is Nothing = False Then vFilterAxis = Me.mvarCellSet.FilterAxis

            If vColAxis Is Nothing = False Then
                ' The column pivot hierarchies are cleared and re-added below in the order of the
                ' axis set, so their index matches the member index inside each position tuple
                ' used later.
                If Me.PivotAxes.Count > 0 Then Me.PivotAxes(0).Hierarchies.Clear()
                ' The cube must be initialized before Hierarchies, Levels and Measures lookups by
                ' unique name are made against it.
                If Not Me.Cube.IsInitialized Then Call Me.Cube.Initialize()

                If MyRebuild Then

                    ' A fresh builder collects the re-parsed column, row and filter expressions;
                    ' it replaces mvarParserBuilder only at the end of the method.
                    vParserBuilder = New OlapParser.ParserBuilder(CType(Me.Cube, Connectors.Olap.Cube))

                    ' With a previous builder, each hierarchy keeps the DisplayMode and
                    ' DrillToMembers that the previous column parse recorded for the same unique
                    ' name; hierarchies the cube cannot resolve are skipped.
                    If mvarParserBuilder Is Nothing = False Then
                        If vColAxis.Set Is Nothing = False AndAlso vColAxis.Set.Hierarchies Is Nothing = False AndAlso vColAxis.Set.Hierarchies.Count > 0 Then
                            For Each vHierarchy In vColAxis.Set.Hierarchies
                                vHier = Me.Cube.Hierarchies(vHierarchy.UniqueName)
                                If Not vHier Is Nothing Then
                                    vPivotHier = New PivotHierarchy(vHier, PivotAxisIndex.ColumnAxis)
                                    vParserHierarchy = Me.mvarParserBuilder.ColumnParser.ParserHierarchies(vHier.UniqueName)
                                    If vParserHierarchy Is Nothing = False Then
                                        vPivotHier.DisplayMode = vParserHierarchy.DisplayMode
                                        vPivotHier.DrillToMembers = vParserHierarchy.DrillToMembers
                                    End If
                                    Me.PivotAxes(0).Hierarchies.Add(vPivotHier)
                                End If
                            Next
                        End If
                    Else
                        ' Without any previous parse state, every column hierarchy starts with
                        ' display mode None and drilling off.
                        If vColAxis.Set Is Nothing = False AndAlso vColAxis.Set.Hierarchies Is Nothing = False AndAlso vColAxis.Set.Hierarchies.Count > 0 Then
                            For Each vHierarchy In vColAxis.Set.Hierarchies
                                vHier = Me.Cube.Hierarchies(vHierarchy.UniqueName)
                                If Not vHier Is Nothing Then
                                    vPivotHier = New PivotHierarchy(vHier, PivotAxisIndex.ColumnAxis)
                                    vPivotHier.DisplayMode = PivotDisplayMode.None
                                    vPivotHier.DrillToMembers = False
                                    Me.PivotAxes(0).Hierarchies.Add(vPivotHier)
                                End If
                            Next
                        End If
                    End If

                    ' Re-parsing happens only when the column axis carries an MDX expression; an
                    ' empty or missing expression leaves the new builder's column parser empty,
                    ' and SetParserObjects is then skipped at the end.
                    If Not String.IsNullOrEmpty(Me.PivotAxes(0).MdxExpression) Then

                        ' With several hierarchies, the axis expression is split per hierarchy
                        ' through Member(hierarchy) and each part is parsed separately; with one
                        ' hierarchy, the whole MemberExpression is parsed against that hierarchy.
                        If Me.PivotAxes(0).Hierarchies.Count > 1 Then
                            For Each vPivotHier In Me.PivotAxes(0).Hierarchies
                                vMemberName5 = Me.PivotAxes(0).Member(vPivotHier.Hierarchy)
                                vValuePath = New Connectors.Olap.CVMdxMember(CType(vPivotHier.Hierarchy, Connectors.Olap.Hierarchy), vMemberName5)
                                Call vParserBuilder.ColumnParser.Parse(New OlapParser.ParserObject(vValuePath), True)
                                ' For a hierarchy not yet initialized, the parsed entry is given
                                ' the pivot hierarchy's FullyQualifiedPath and ParserClause, so
                                ' the parser keeps the path and clause the pivot already knows.
                                If vPivotHier.Hierarchy.IsInitialized = False Then
                                    If vParserBuilder.ColumnParser.ParserHierarchies.Count > 0 Then
                                        vParserHierarchy2 = vParserBuilder.ColumnParser.ParserHierarchies(vPivotHier.Hierarchy.UniqueName)
                                        If vParserHierarchy2 Is Nothing = False Then
                                            vParserHierarchy2.FullyQualifiedPath = vPivotHier.FullyQualifiedPath
                                            vParserHierarchy2.MdxClause = vPivotHier.ParserClause
                                        End If
                                    End If
                                End If
                            Next
                        Else
                            ' Single-hierarchy case: the full member expression of the axis is
                            ' wrapped as a CVMdxMember of the first hierarchy and parsed in one
                            ' call.
                            vMemberName5 = Me.PivotAxes(0).MemberExpression
                            vValuePath = New Connectors.Olap.CVMdxMember(CType(Me.PivotAxes(0).Hierarchies(0).Hierarchy, Connectors.Olap.Hierarchy), vMemberName5)
                            Call vParserBuilder.ColumnParser.Parse(New OlapParser.ParserObject(vValuePath), True)
                            vPivotHier = Me.PivotAxes(0).Hierarchies(0)
                            If vPivotHier Is Nothing = False AndAlso vPivotHier.Hierarchy.IsInitialized = False AndAlso vParserBuilder.ColumnParser.ParserHierarchies.Count > 0 Then
                                vParserHierarchy2 = vParserBuilder.ColumnParser.ParserHierarchies(vPivotHier.Hierarchy.UniqueName)
                                If vParserHierarchy2 Is Nothing = False Then
                                    vParserHierarchy2.FullyQualifiedPath = vPivotHier.FullyQualifiedPath
                                    vParserHierarchy2.MdxClause = vPivotHier.ParserClause
                                End If
                            End If
                        End If
                    End If
                Else
                    ' Without a rebuild, a previous builder that already holds parsed column
                    ' hierarchies is reused as is; only display settings are copied and no parsing
                    ' takes place.
                    If mvarParserBuilder Is Nothing = False AndAlso mvarParserBuilder.ColumnParser.ParserHierarchies.Count > 0 Then

                        If vColAxis.Set Is Nothing = False AndAlso vColAxis.Set.Hierarchies Is Nothing = False AndAlso vColAxis.Set.Hierarchies.Count > 0 Then
                            For Each vHierarchy In vColAxis.Set.Hierarchies
                                vHier = Me.Cube.Hierarchies(vHierarchy.UniqueName)
                                If Not vHier Is Nothing Then
                                    vPivotHier = New PivotHierarchy(vHier, PivotAxisIndex.ColumnAxis)
                                    vParserHierarchy = Me.mvarParserBuilder.ColumnParser.ParserHierarchies(vHier.UniqueName)
                                    If vParserHierarchy Is Nothing = False Then
                                        vPivotHier.DisplayMode = vParserHierarchy.DisplayMode
                                        vPivotHier.DrillToMembers = vParserHierarchy.DrillToMembers
                                    End If
                                    Me.PivotAxes(0).Hierarchies.Add(vPivotHier)
                                End If
                            Next
                        End If
                    Else
                        ' No usable previous state: a builder is created directly into
                        ' mvarParserBuilder, and the column members are parsed into it once.
                        mvarParserBuilder = New OlapParser.ParserBuilder(CType(Me.Cube, Connectors.Olap.Cube))

                        If vColAxis.Set Is Nothing = False AndAlso vColAxis.Set.Hierarchies Is Nothing = False AndAlso vColAxis.Set.Hierarchies.Count > 0 Then
                            For Each vHierarchy In vColAxis.Set.Hierarchies
                                vHier = Me.Cube.Hierarchies(vHierarchy.UniqueName)
                                If Not vHier Is Nothing Then
                                    vPivotHier = New PivotHierarchy(vHier, PivotAxisIndex.ColumnAxis)
                                    vPivotHier.DisplayMode = PivotDisplayMode.None
                                    vPivotHier.DrillToMembers = False
                                    Me.PivotAxes(0).Hierarchies.Add(vPivotHier)
                                End If
                            Next
                        End If
                        ' Here every hierarchy is parsed from its own Member(hierarchy) part,
                        ' whatever the hierarchy count, and no path or clause is copied back.
                        If Not String.IsNullOrEmpty(Me.PivotAxes(0).MdxExpression) Then
                            For Each vPivotHier In Me.PivotAxes(0).Hierarchies
                                vMemberName5 = Me.PivotAxes(0).Member(vPivotHier.Hierarchy)
                                vValuePath = New Connectors.Olap.CVMdxMember(CType(vPivotHier.Hierarchy, Connectors.Olap.Hierarchy), vMemberName5)
                                Call mvarParserBuilder.ColumnParser.Parse(New OlapParser.ParserObject(vValuePath), True)
                            Next
                        End If
                    End If
                End If

                ' ColumnCount is the number of tuples on the axis. Depth is taken from the axis
                ' set only when there is at least one tuple. For example, Measures × Date with six
                ' tuples gives ColumnCount 6 and ColAxisMaxDepth 2, while zero tuples give depth
                ' 0.
                Me.ColumnCount = vColAxis.Positions.Count
                If Me.ColumnCount > 0 Then
                    Me.ColAxisMaxDepth = vColAxis.Set.Hierarchies.Count
                End If

                If Me.PivotAxes.Count > 0 AndAlso Me.PivotAxes(0).Hierarchies.Count > 0 Then
                    ' Each hierarchy index is scanned down all positions. A pivot level is
                    ' requested whenever the member's level differs from the level of the previous
                    ' position. For example, levels Year, Year, Quarter, Quarter, Year produce
                    ' AddPivotLevel calls for Year, Quarter, Year, with MemberCount incremented
                    ' once per position on whichever level is current.
                    For levelIndex = 0 To Me.PivotAxes(0).Hierarchies.Count - 1
                        vPivotLevel = Nothing
                        For Each axisPos In vColAxis.Positions
                            ' Members(levelIndex) is the member of that hierarchy inside the
                            ' tuple, relying on the tuple order matching the order of the
                            ' hierarchies added above.
                            mbr = axisPos.Members(levelIndex)
                            If vPivotLevel Is Nothing Then
                                vPivotLevel = Me.AddPivotLevel(mbr.LevelUniqueName, PivotAxisIndex.ColumnAxis, True)
                            ElseIf vPivotLevel.Level.UniqueName <> mbr.LevelUniqueName Then
                                vPivotLevel = Me.AddPivotLevel(mbr.LevelUniqueName, PivotAxisIndex.ColumnAxis, True)
                            End If
                            vPivotLevel.MemberCount += 1

                            ' Members on a measure level become pivot measures, de-duplicated by
                            ' unique name, so a measure repeated across many tuples is added only
                            ' once.
                            If vPivotLevel.IsMeasureLevel Then
                                vPivotMeasure = Nothing
                                If Me.PivotMeasures.Count > 0 Then vPivotMeasure = Me.PivotMeasures.ItemByUniqueName(mbr.UniqueName)
                                If vPivotMeasure Is Nothing Then
                                    vPivotMeasure = New PivotMeasure(CType(Me.Cube, Connectors.Olap.Cube))
                                    vPivotMeasure.Name = mbr.UniqueName
                                    vPivotMeasure.Caption = mbr.Caption
                                    Me.PivotMeasures.Add(vPivotMeasure)
                                End If
                            End If
                        Next
                    Next
                End If


                ' When the column axis holds measures, they are anchored there. Removing them from
                ' either axis is disallowed, and vSlicerAdded stops the row axis and the slicer
                ' from adding measures again.
                If Me.PivotMeasures.Count > 0 AndAlso Me.PivotAxes.Count > 0 Then

                    Me.PivotAxes(0).MeasuresLocation = True

                    Me.AllowRemoveMeasuresFromColAxis = False
                    Me.AllowRemoveMeasuresFromRowAxis = False

                    vSlicerAdded = True
                End If
            End If

            ' A rebuild needs a builder even when there is no column axis, because the row parse,
            ' the filter parser objects and the final step all use vParserBuilder.
            If MyRebuild AndAlso vParserBuilder Is Nothing Then
                vParserBuilder = New OlapParser.ParserBuilder(CType(Me.Cube, Connectors.Olap.Cube))
            End If

            ' Same defaults for rows as for columns: a single row of depth zero when there is no
            ' row axis.
            Me.RowAxisMaxDepth = 0
            Me.RowCount = 1

            If vRowAxis Is Nothing = False Then

                ' Row pivot hierarchies are rebuilt in axis-set order, mirroring the column axis
                ' but using RowParser and PivotAxisIndex.RowAxis.
                If Me.PivotAxes.Count > 1 Then Me.PivotAxes(1).Hierarchies.Clear()

                If MyRebuild Then

                    ' With a previous builder, row hierarchies take their display settings from
                    ' the previous row parse by unique name; otherwise they default to None with
                    ' drilling off.
                    If mvarParserBuilder Is Nothing = False Then
                        If vRowAxis.Set Is Nothing = False AndAlso vRowAxis.Set.Hierarchies Is Nothing = False AndAlso vRowAxis.Set.Hierarchies.Count > 0 Then
                            For Each vHierarchy1 In vRowAxis.Set.Hierarchies
                                vHier1 = Me.Cube.Hierarchies(vHierarchy1.UniqueName)
                                If Not vHier1 Is Nothing Then
                                    vPivotHier = New PivotHierarchy(vHier1, PivotAxisIndex.RowAxis)
                                    vParserHierarchy = Me.mvarParserBuilder.RowParser.ParserHierarchies(vHier1.UniqueName)
                                    If vParserHierarchy Is Nothing = False Then
                                        vPivotHier.DisplayMode = vParserHierarchy.DisplayMode
                                        vPivotHier.DrillToMembers = vParserHierarchy.DrillToMembers
                                    End If
                                    Me.PivotAxes(1).Hierarchies.Add(vPivotHier)
                                End If
                            Next
                        End If
                    Else
                        If vRowAxis.Set Is Nothing = False AndAlso vRowAxis.Set.Hierarchies Is Nothing = False AndAlso vRowAxis.Set.Hierarchies.Count > 0 Then
                            For Each vHierarchy1 In vRowAxis.Set.Hierarchies
                                vHier1 = Me.Cube.Hierarchies(vHierarchy1.UniqueName)
                                If Not vHier1 Is Nothing Then
                                    vPivotHier = New PivotHierarchy(vHier1, PivotAxisIndex.RowAxis)
                                    vPivotHier.DisplayMode = PivotDisplayMode.None
                                    vPivotHier.DrillToMembers = False
                                    Me.PivotAxes(1).Hierarchies.Add(vPivotHier)
                                End If
                            Next
                        End If
                    End If
                    ' Row re-parse follows the column logic: per-hierarchy members when there are
                    ' several hierarchies, the whole MemberExpression when there is one.
                    ' Uninitialized hierarchies pass their path and clause to the parsed entry.
                    If Not String.IsNullOrEmpty(Me.PivotAxes(1).MdxExpression) Then

                        If Me.PivotAxes(1).Hierarchies.Count > 1 Then
                            For Each vPivotHier In Me.PivotAxes(1).Hierarchies
                                vMemberName5 = Me.PivotAxes(1).Member(vPivotHier.Hierarchy)
                                vValuePath = New Connectors.Olap.CVMdxMember(CType(vPivotHier.Hierarchy, Connectors.Olap.Hierarchy), vMemberName5)
                                Call vParserBuilder.RowParser.Parse(New OlapParser.ParserObject(vValuePath), True)
                                If vPivotHier.Hierarchy.IsInitialized = False Then

                                    If vParserBuilder.RowParser.ParserHierarchies.Count > 0 Then

                                        vParserHierarchy2 = vParserBuilder.RowParser.ParserHierarchies(vPivotHier.Hierarchy.UniqueName)
                                        If vParserHierarchy2 Is Nothing = False Then
                                            vParserHierarchy2.FullyQualifiedPath = vPivotHier.FullyQualifiedPath
                                            vParserHierarchy2.MdxClause = vPivotHier.ParserClause
                                        End If

                                    End If
                                End If
                            Next
                        Else
                            ' Single row hierarchy: the whole row member expression is parsed
                            ' against the first row hierarchy.
                            vMemberName5 = Me.PivotAxes(1).MemberExpression
                            vValuePath = New Connectors.Olap.CVMdxMember(CType(Me.PivotAxes(1).Hierarchies(0).Hierarchy, Connectors.Olap.Hierarchy), vMemberName5)
                            Call vParserBuilder.RowParser.Parse(New OlapParser.ParserObject(vValuePath), True)
                            vPivotHier = Me.PivotAxes(1).Hierarchies(0)
                            If vPivotHier Is Nothing = False AndAlso vPivotHier.Hierarchy.IsInitialized = False AndAlso vParserBuilder.RowParser.ParserHierarchies.Count > 0 Then
                                vParserHierarchy2 = vParserBuilder.RowParser.ParserHierarchies(vPivotHier.Hierarchy.UniqueName)
                                If vParserHierarchy2 Is Nothing = False Then
                                    vParserHierarchy2.FullyQualifiedPath = vPivotHier.FullyQualifiedPath
                                    vParserHierarchy2.MdxClause = vPivotHier.ParserClause
                                End If
                            End If
                        End If
                    End If


                Else

                    ' Without a rebuild, previously parsed row hierarchies are reused for display
                    ' settings and nothing is re-parsed.
                    If mvarParserBuilder Is Nothing = False AndAlso mvarParserBuilder.RowParser.ParserHierarchies.Count > 0 Then
                        If vRowAxis.Set Is Nothing = False AndAlso vRowAxis.Set.Hierarchies Is Nothing = False AndAlso vRowAxis.Set.Hierarchies.Count > 0 Then
                            For Each vHierarchy1 In vRowAxis.Set.Hierarchies
                                vHier1 = Me.Cube.Hierarchies(vHierarchy1.UniqueName)
                                If Not vHier1 Is Nothing Then
                                    vPivotHier = New PivotHierarchy(vHier1, PivotAxisIndex.RowAxis)
                                    vParserHierarchy = Me.mvarParserBuilder.RowParser.ParserHierarchies(vHier1.UniqueName)
                                    If vParserHierarchy Is Nothing = False Then
                                        vPivotHier.DisplayMode = vParserHierarchy.DisplayMode
                                        vPivotHier.DrillToMembers = vParserHierarchy.DrillToMembers
                                    End If
                                    Me.PivotAxes(1).Hierarchies.Add(vPivotHier)
                                End If
                            Next
                        End If
                    Else

                        ' Without parsed row state, row hierarchies start with defaults, and the
                        ' row members are parsed into the RowParser of mvarParserBuilder.
                        If vRowAxis.Set Is Nothing = False AndAlso vRowAxis.Set.Hierarchies Is Nothing = False AndAlso vRowAxis.Set.Hierarchies.Count > 0 Then
                            For Each vHierarchy1 In vRowAxis.Set.Hierarchies
                                vHier1 = Me.Cube.Hierarchies(vHierarchy1.UniqueName)
                                If Not vHier1 Is Nothing Then
                                    vPivotHier = New PivotHierarchy(vHier1, PivotAxisIndex.RowAxis)
                                    vPivotHier.DisplayMode = PivotDisplayMode.None
                                    vPivotHier.DrillToMembers = False
                                    Me.PivotAxes(1).Hierarchies.Add(vPivotHier)
                                End If
                            Next
                        End If
                        If Not String.IsNullOrEmpty(Me.PivotAxes(1).MdxExpression) Then

                            For Each vPivotHier In Me.PivotAxes(1).Hierarchies
                                vMemberName5 = Me.PivotAxes(1).Member(vPivotHier.Hierarchy)
                                vValuePath = New Connectors.Olap.CVMdxMember(CType(vPivotHier.Hierarchy, Connectors.Olap.Hierarchy), vMemberName5)
                                Call mvarParserBuilder.RowParser.Parse(New OlapParser.ParserObject(vValuePath), True)
                            Next

                        End If
                    End If
                End If


                ' RowCount and RowAxisMaxDepth follow the same rule as the column axis: tuple
                ' count, and hierarchy count only when at least one tuple exists.
                Me.RowCount = vRowAxis.Positions.Count
                If Me.RowCount > 0 Then
                    Me.RowAxisMaxDepth = vRowAxis.Set.Hierarchies.Count
                End If


                ' Row levels are registered with the same run-change scan as columns.
                If Me.PivotAxes.Count > 1 AndAlso Me.PivotAxes(1).Hierarchies.Count > 0 Then
                    For levelIndex = 0 To Me.PivotAxes(1).Hierarchies.Count - 1
                        vPivotLevel = Nothing
                        For Each axisPos In vRowAxis.Positions
                            mbr = axisPos.Members(levelIndex)

                            If vPivotLevel Is Nothing Then
                                vPivotLevel = Me.AddPivotLevel(mbr.LevelUniqueName, PivotAxisIndex.RowAxis, True)
                            ElseIf vPivotLevel.Level.UniqueName <> mbr.LevelUniqueName Then
                                vPivotLevel = Me.AddPivotLevel(mbr.LevelUniqueName, PivotAxisIndex.RowAxis, True)
                            End If
                            vPivotLevel.MemberCount += 1

                            ' Measures are taken from the row axis only when the column axis
                            ' supplied none.
                            If vPivotLevel.IsMeasureLevel AndAlso vSlicerAdded = False Then
                                vPivotMeasure = Nothing
                                If Me.PivotMeasures.Count > 0 Then vPivotMeasure = Me.PivotMeasures.ItemByUniqueName(mbr.UniqueName)
                                If vPivotMeasure Is Nothing Then
                                    vPivotMeasure = New PivotMeasure(CType(Me.Cube, Connectors.Olap.Cube))
                                    vPivotMeasure.Name = mbr.UniqueName
                                    vPivotMeasure.Caption = mbr.Caption
                                    Me.PivotMeasures.Add(vPivotMeasure)
                                End If
                            End If
                        Next
                    Next
                End If

                ' Measures found on rows are anchored to the row axis and locked against removal.
                ' Setting vSlicerAdded then keeps the slicer loop from adding measures.
                If Me.PivotMeasures.Count > 0 AndAlso vSlicerAdded = False AndAlso Me.PivotAxes.Count > 0 Then

                    Me.PivotAxes(1).MeasuresLocation = True
                    Me.AllowRemoveMeasuresFromColAxis = False
                    Me.AllowRemoveMeasuresFromRowAxis = False
                    vSlicerAdded = True
                End If

            End If

            ' Captions are refreshed only after both axes have their hierarchies, using the
            ' current refresh filter and the hierarchies-as-column setting.
            Call Me.RefreshPivotHierarchyCaptions(Me.RefreshCellsetFilter, Me.ShowHierarchiesAsColumn)

            ' Unless the formula display mode is active, a non-public property or secured measures
            ' force the detail display mode.
            If mvarDisplayMode <> PivotDisplayMode.Formular Then
                If Me.HasNonPublicProperty OrElse Me.HasSecuredMeasures Then
                    mvarDisplayMode = PivotDisplayMode.Detail
                End If
            End If

            ' The current member filter is kept as the previous one, so a later call can compare
            ' against the state this extraction was built from.
            Me.PreviousMemberFilter = Me.MemberFilter

            If Me.WithMembers.Count > 0 Then

                ' Calculated members typed as Item whose dimension name is Measures, compared
                ' case-insensitively, are reclassified as calculated measures.
                For Each vWithMember In Me.WithMembers
                    If vWithMember.MemberType = PivotWithMemberType.Item And UCase(vWithMember.DimensionName) = UCase("Measures") Then
                        Call vWithMember.SetMemberType(PivotWithMemberType.WithMeasure)
                    End If
                Next

            End If

            ' Filters are rebuilt entirely from the slicer axis; with no slicer axis the list
            ' stays empty.
            Call Me.Filters.Clear()

            If Not vFilterAxis Is Nothing Then

                ' Every member of every slicer tuple becomes a PivotFilter, provided the cube
                ' knows its level; members with unknown levels are skipped without error.
                For Each axisPos In vFilterAxis.Positions
                    For Each mbr In axisPos.Members
                        vLevel = CType(Me.Cube.Levels(mbr.LevelUniqueName), Connectors.Olap.Level)
                        If Not vLevel Is Nothing Then
                            vFilter = New PivotFilter(mbr.UniqueName, mbr.Caption, vLevel)
                            vExpr1 = String.Empty

                            vMember = AdomdHelper.GetMember(CType(Me.Cube, Connectors.Olap.Cube), mbr)
                            vFilter.Member = vMember
                            ' The hierarchy's default member is compared with the slicer member.
                            ' The check below then assigns IsMember in both its branches, so the
                            ' final flag follows whether the member equals
                            ' mvarRefreshCellsetFilter.
                            vExpr1 = vLevel.Hierarchy.DefaultMember

                            If Not String.IsNullOrEmpty(vExpr1) AndAlso vExpr1 <> mbr.UniqueName Then
                                vFilter.IsMember = True
                            End If
                            ' A slicer member equal to the refresh filter is marked as a member
                            ' filter. During a rebuild it is also queued on the new FilterParser,
                            ' which SetFilterObjects applies at the end.
                            If Not String.IsNullOrEmpty(mvarRefreshCellsetFilter) AndAlso mvarRefreshCellsetFilter.Equals(mbr.UniqueName) Then
                                vFilter.IsMember = True
                                If MyRebuild Then
                                    vParserBuilder.FilterParser.ParserObjects.Add(New OlapParser.ParserObject(vMember))
                                End If
                            Else
                                vFilter.IsMember = False
                            End If

                            Me.Filters.Add(vFilter)
                            ' Measures come from the slicer only when neither axis supplied any.
                            ' If such a measure is the refresh filter member, removal is then
                            ' allowed from rows and disallowed from columns.
                            If vLevel.IsMeasureLevel AndAlso vSlicerAdded = False Then
                                vPivotMeasure = Nothing
                                If Me.PivotMeasures.Count > 0 Then
                                    vPivotMeasure = Me.PivotMeasures.ItemByUniqueName(mbr.UniqueName)
                                End If
                                If vPivotMeasure Is Nothing Then
                                    vPivotMeasure = New PivotMeasure(CType(Me.Cube, Connectors.Olap.Cube))
                                    vPivotMeasure.Name = mbr.UniqueName
                                    vPivotMeasure.Caption = mbr.Caption
                                    Me.PivotMeasures.Add(vPivotMeasure)
                                    If Not String.IsNullOrEmpty(mvarRefreshCellsetFilter) AndAlso mvarRefreshCellsetFilter.Equals(mbr.UniqueName) Then
                                        Me.AllowRemoveMeasuresFromRowAxis = True
                                        Me.AllowRemoveMeasuresFromColAxis = False
                                    End If
                                End If
                            End If

                            ' A filter whose member matches a calculated member by unique name is
                            ' flagged as calculated, and the calculation's expression is attached
                            ' to the member as an Expression property.
                            If Me.WithMembers.Count > 0 Then
                                For Each vWithMember In Me.WithMembers
                                    If vWithMember.UniqueName = vMember.UniqueName Then
                                        vFilter.IsCalculated = True
                                        vMember.MemberProperties.Add("Expression", GetType(String), vWithMember.Expression)
                                    End If
                                Next
                            End If

                        End If
                    Next
                Next
            End If

            ' If no axis or slicer yielded a measure, the cube's default measure is used, provided
            ' the cube has one; otherwise the collection stays empty.
            If Me.PivotMeasures.Count = 0 Then
                If Me.Cube.DefaultMeasure Is Nothing = False Then
                    vPivotMeasure = New PivotMeasure(CType(Me.Cube, Connectors.Olap.Cube))
                    With Me.Cube.DefaultMeasure
                        vPivotMeasure.Name = .UniqueName
                        vPivotMeasure.Caption = .Caption
                    End With
                    Me.PivotMeasures.Add(vPivotMeasure)
                End If
            End If

            Dim vCubeMeasures As Connectors.Olap.Measures
            If Me.PivotMeasures.Count > 0 Then
                vCubeMeasures = Me.Cube.Measures
                ' Format strings are copied from the cube measure with the same unique name, and
                ' only when that format is non-empty, so a blank cube format leaves the pivot
                ' measure's existing format in place.
                If MyRebuild Then
                    If vCubeMeasures Is Nothing = False AndAlso vCubeMeasures.Count > 0 Then
                        For Each vPivotMeasure In Me.PivotMeasures
                            vMeasure = CType(vCubeMeasures.Item(vPivotMeasure.Name), Connectors.Olap.Measure)
                            If vMeasure Is Nothing = False AndAlso Not String.IsNullOrEmpty(vMeasure.FormatString) Then
                                vPivotMeasure.FormatString = vMeasure.FormatString
                            End If
                        Next
                    End If
                Else
                    If vCubeMeasures Is Nothing = False AndAlso vCubeMeasures.Count > 0 Then
                        For Each vPivotMeasure In Me.PivotMeasures
                            vMeasure = CType(vCubeMeasures.Item(vPivotMeasure.Name), Connectors.Olap.Measure)
                            If vMeasure Is Nothing = False AndAlso Not String.IsNullOrEmpty(vMeasure.FormatString) Then
                                vPivotMeasure.FormatString = vMeasure.FormatString
                            End If
                        Next
                    End If
                End If

                ' When the cube places measures in columns, each pivot measure is parented to the
                ' cube.
                If Me.Cube.MeasuresInColumns Then
                    For Each vPivotMeasure In Me.PivotMeasures
                        vPivotMeasure.Parent = Me.Cube
                    Next
                End If
            End If

            ' The parsed objects are pushed to their axes only when the new builder has some; the
            ' refresh member filter is applied when one is set.
            If MyRebuild Then

                If vParserBuilder.ColumnParser.ParserObjects.Count > 0 Then
                    Call vParserBuilder.ColumnParser.SetParserObjects(PivotAxisIndex.ColumnAxis, False)
                End If

                If vParserBuilder.RowParser.ParserObjects.Count > 0 Then
                    Call vParserBuilder.RowParser.SetParserObjects(PivotAxisIndex.RowAxis, False)
                End If

                If vParserBuilder.FilterParser.ParserObjects.Count > 0 Then
                    Call vParserBuilder.FilterParser.SetFilterObjects(True)
                End If

                If Not String.IsNullOrEmpty(Me.MemberFilter) Then
                    Call vParserBuilder.SetRefreshMemberFilter(Me.MemberFilter)
                End If

                ' The builder is swapped in last, so every earlier lookup through
                ' mvarParserBuilder still read the display settings from before this rebuild.
                mvarParserBuilder = vParserBuilder

            End If

        Catch ex As Exception
            Throw
        End Try
    End Sub

End Class
