' Rebuilds the pivot model (axis hierarchies, levels, measures and slicer filters) from the
' column, row and slicer axes of the ADOMD cell set held in mvarCellSet. The column axis is read
' before the row axis because the local mvarColsOK flag, set once measures appear on columns,
' stops the row axis and the slicer from collecting measures of their own. A ParserBuilder stored
' in mvarParserBuilder carries each hierarchy's DetailsIndex and RollupIndex from one call to the
' next. A rebuild fills a fresh ParserBuilder from the current pivot and swaps it in only at the
' very end. After the axes come selection, display mode, ordering, named sets and slicer filters,
' then a default-measure fallback and the measure formats.
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Adomd
Imports Cydalio.OlapParser

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Methods "

    ''' <summary>
    ''' When MyRebuild is False, mvarParserBuilder is reused, or created on the first load, and the
    ''' pivot hierarchies take their settings from it. When MyRebuild is True, a local ParserBuilder
    ''' is filled with default members, settings, filters, ordering and a where clause, and it then
    ''' replaces mvarParserBuilder. The next call therefore reads what this one wrote.
    ''' </summary>
    Private Sub ExtractInfoFromCellSet(Optional ByVal MyRebuild As Boolean = False)

        Try
            ' Initialize
            Me.Pivot.PivotMeasures.Clear()
            ' Both flags start True. They are cleared once measures are found on an axis, and a
            ' selected slicer measure can later set RowsOK True with ColsOK False.
            Me.Pivot.ColsOK = True
            Me.Pivot.RowsOK = True
            ' These defaults stand when the cell set has no column axis; otherwise the column
            ' block overwrites them from the axis positions.
            Me.Pivot.LevelNumber = 0
            Me.Pivot.LevelCount = 1

            ' Exctract Info
            Dim ColAxis As Axis = Nothing, RowAxis As Axis = Nothing, FilAxis As Axis = Nothing
            ' Axis 0 is read as columns and axis 1 as rows. If the cell set has fewer axes, the
            ' variable stays Nothing and the whole block for that axis is skipped.
            If mvarCellSet.Axes.Count > 0 Then ColAxis = mvarCellSet.Axes.Item(0)
            If mvarCellSet.Axes.Count > 1 Then RowAxis = mvarCellSet.Axes.Item(1)
            If Not mvarCellSet.FilterAxis Is Nothing Then FilAxis = mvarCellSet.FilterAxis
            ' Becomes True once measures are placed on an axis. From then on, row and slicer
            ' measures are ignored, so measures come from only the first axis that holds them, in
            ' the order columns, rows, slicer.
            Dim mvarColsOK As Boolean = False
            ' Created only on the rebuild path; every later use of MyParser sits inside a
            ' MyRebuild branch or check.
            Dim MyParser As OlapParser.ParserBuilder = Nothing
            If Not ColAxis Is Nothing Then

                ' Clear Column Hierarchies
                If Me.Pivot.Axes.Count > 0 Then Me.Pivot.Axes(0).Hierarchies.Clear()

                ' Make sure the cube is online
                If Not Me.OlapCube.IsOnline Then

                    ' Connects before the hierarchy and level lookups below resolve ADOMD names
                    ' against the cube.
                    Me.OlapCube.Connect()

                End If
                If MyRebuild = True Then

                    ' This new parser collects default members and settings for this pass.
                    ' mvarParserBuilder keeps the previous pass's settings until the swap at the
                    ' end of the method.
                    MyParser = New OlapParser.ParserBuilder(Me.OlapCube)
                    ' With an earlier parser, each column hierarchy copies IndexParam into
                    ' DetailsIndex and NameParam into RollupIndex from the ParserHierarchy of the
                    ' same unique name. This keeps the per-hierarchy settings across a rebuild.
                    If Me.mvarParserBuilder Is Nothing = False Then

                        ' Generate MdxQuery for Columns
                        If ColAxis.[Set] Is Nothing = False AndAlso ColAxis.[Set].Hierarchies Is Nothing = False AndAlso ColAxis.[Set].Hierarchies.Count > 0 Then

                            For Each DimProp As Microsoft.AnalysisServices.AdomdClient.Hierarchy In ColAxis.[Set].Hierarchies

                                ' GetHierByName maps the ADOMD hierarchy name to the cube
                                ' hierarchy. A name that does not resolve is skipped and gets no
                                ' PivotHierarchy on the axis.
                                Dim t As OlapParser.ParserHierarchy = Nothing, hm As Cydalio.Connectors.Olap.Hierarchy = Me.OlapCube.GetHierByName(DimProp.Name)
                                If hm Is Nothing = False Then

                                    Dim ah As New Cydalio.Olap.Data.PivotHierarchy(hm, PivotAxisIndex.Columns)
                                    t = Me.mvarParserBuilder.Columns.Hierarchies(hm.UniqueName)
                                    ' The lookup yields Nothing for a hierarchy the earlier parser
                                    ' never held; such a hierarchy keeps whatever the
                                    ' PivotHierarchy constructor set.
                                    If t Is Nothing = False Then

                                        ah.DetailsIndex = t.IndexParam
                                        ah.RollupIndex = t.NameParam

                                    End If
                                    Me.Pivot.Axes(0).Hierarchies.Add(ah)

                                End If

                            Next

                        End If

                    Else

                        ' Generate MdxQuery for Columns
                        If ColAxis.[Set] Is Nothing = False AndAlso ColAxis.[Set].Hierarchies Is Nothing = False AndAlso ColAxis.[Set].Hierarchies.Count > 0 Then

                            ' With no earlier parser there is nothing to carry over, so every
                            ' resolved hierarchy starts with DetailsIndex PivotDisplayMode.None
                            ' and RollupIndex False.
                            For Each DimProp As Microsoft.AnalysisServices.AdomdClient.Hierarchy In ColAxis.[Set].Hierarchies

                                Dim hm As Cydalio.Connectors.Olap.Hierarchy = Me.OlapCube.GetHierByName(DimProp.Name)
                                If hm Is Nothing = False Then

                                    Dim ah As New Cydalio.Olap.Data.PivotHierarchy(hm, PivotAxisIndex.Columns)
                                    ah.DetailsIndex = PivotDisplayMode.None
                                    ah.RollupIndex = False
                                    Me.Pivot.Axes(0).Hierarchies.Add(ah)

                                End If

                            Next

                        End If

                    End If

                    ' Generate Info for Column Members
                    If Not String.IsNullOrEmpty(Me.Pivot.Axes(0).MdxSet) Then

                        ' With two or more column hierarchies, each one gets its own default
                        ' member from GetDefaultMemberString. With a single hierarchy, the
                        ' axis-wide DefaultMemberString is used for Hierarchies(0).
                        If Me.Pivot.Axes(0).Hierarchies.Count > 1 Then

                            For Each ph As PivotHierarchy In Me.Pivot.Axes(0).Hierarchies

                                Dim DefMemberString As String = Me.Pivot.Axes(0).GetDefaultMemberString(ph.OlapHierarchy)
                                Dim mvarIngHier As New Cydalio.Connectors.Olap.CVMdxMember(ph.OlapHierarchy, DefMemberString)
                                ' Registers the default member in the parser's Columns section.
                                ' For non-measure hierarchies, the pivot hierarchy's settings are
                                ' then written onto the ParserHierarchy of the same unique name,
                                ' if one exists, so the new parser records the current state.
                                MyParser.Columns.DimensionAdd(New OlapParser.ParserObject(mvarIngHier), True)
                                If Not ph.OlapHierarchy.IsMeasures Then

                                    If MyParser.Columns.Hierarchies.Count > 0 Then

                                        Dim t As ParserHierarchy = MyParser.Columns.Hierarchies(ph.OlapHierarchy.UniqueName)
                                        If t Is Nothing = False Then

                                            t.IndexParam = ph.DetailsIndex
                                            t.NameParam = ph.RollupIndex

                                        End If

                                    End If

                                End If

                            Next

                        Else

                            ' Create IgnoreDimension Filter Expression
                            Dim DefMemberString As String = Me.Pivot.Axes(0).DefaultMemberString
                            ' This branch uses Hierarchies(0), so it needs the column axis to hold
                            ' at least one resolved hierarchy whenever MdxSet is non-empty.
                            Dim mvarIngHier As New Cydalio.Connectors.Olap.CVMdxMember(Me.Pivot.Axes(0).Hierarchies(0).OlapHierarchy, DefMemberString)
                            MyParser.Columns.DimensionAdd(New OlapParser.ParserObject(mvarIngHier), True)
                            Dim mvarColHier As PivotHierarchy = Me.Pivot.Axes(0).Hierarchies(0)
                            If Not mvarColHier Is Nothing AndAlso Not mvarColHier.OlapHierarchy.IsMeasures Then

                                If MyParser.Columns.Hierarchies.Count > 0 Then

                                    Dim t As ParserHierarchy = MyParser.Columns.Hierarchies(mvarColHier.OlapHierarchy.UniqueName)
                                    If t Is Nothing = False Then

                                        t.IndexParam = mvarColHier.DetailsIndex
                                        t.NameParam = mvarColHier.RollupIndex

                                    End If

                                End If

                            End If

                        End If

                    End If

                Else ' MyRebuild

                    ' Generate Info for Column Members
                    If Not Me.mvarParserBuilder Is Nothing AndAlso Me.mvarParserBuilder.Columns.Hierarchies.Count > 0 Then

                        ' Non-rebuild pass with a parser that already holds column hierarchies:
                        ' settings are only read from mvarParserBuilder here, and nothing is
                        ' written back into it.
                        If ColAxis.[Set] Is Nothing = False AndAlso ColAxis.[Set].Hierarchies Is Nothing = False AndAlso ColAxis.[Set].Hierarchies.Count > 0 Then

                            For Each DimProp As Microsoft.AnalysisServices.AdomdClient.Hierarchy In ColAxis.[Set].Hierarchies

                                Dim hm As Cydalio.Connectors.Olap.Hierarchy = Me.OlapCube.GetHierByName(DimProp.Name)
                                If hm Is Nothing = False Then

                                    Dim ah As New Cydalio.Olap.Data.PivotHierarchy(hm, PivotAxisIndex.Columns)
                                    Dim t As ParserHierarchy = Me.mvarParserBuilder.Columns.Hierarchies(hm.UniqueName)
                                    If t Is Nothing = False Then

                                        ah.DetailsIndex = t.IndexParam
                                        ah.RollupIndex = t.NameParam

                                    End If
                                    Me.Pivot.Axes(0).Hierarchies.Add(ah)

                                End If

                            Next

                        End If

                    Else

                        ' First load, or a parser without column hierarchies: a new parser is
                        ' stored in mvarParserBuilder right away, not at the end as in a rebuild.
                        Me.mvarParserBuilder = New OlapParser.ParserBuilder(Me.OlapCube)

                        ' Generate MdxQuery for Columns
                        If ColAxis.[Set] Is Nothing = False AndAlso ColAxis.[Set].Hierarchies Is Nothing = False AndAlso ColAxis.[Set].Hierarchies.Count > 0 Then

                            For Each DimProp As Microsoft.AnalysisServices.AdomdClient.Hierarchy In ColAxis.[Set].Hierarchies

                                Dim hm As Cydalio.Connectors.Olap.Hierarchy = Me.OlapCube.GetHierByName(DimProp.Name)
                                If hm Is Nothing = False Then

                                    Dim ah As New Cydalio.Olap.Data.PivotHierarchy(hm, PivotAxisIndex.Columns)
                                    ah.DetailsIndex = PivotDisplayMode.None
                                    ah.RollupIndex = False
                                    Me.Pivot.Axes(0).Hierarchies.Add(ah)

                                End If

                            Next

                        End If

                        ' Only the default-member entries are registered here. No settings are
                        ' copied, because every hierarchy above started at None and False.
                        If Not String.IsNullOrEmpty(Me.Pivot.Axes(0).MdxSet) Then

                            For Each ph As PivotHierarchy In Me.Pivot.Axes(0).Hierarchies

                                Dim DefMemberString As String = Me.Pivot.Axes(0).GetDefaultMemberString(ph.OlapHierarchy)
                                Dim mvarIngHier As New Cydalio.Connectors.Olap.CVMdxMember(ph.OlapHierarchy, DefMemberString)
                                Me.mvarParserBuilder.Columns.DimensionAdd(New OlapParser.ParserObject(mvarIngHier), True)

                            Next

                        End If

                    End If

                End If

                ' Column Level Count
                Me.Pivot.LevelCount = ColAxis.Positions.Count
                ' LevelCount is the number of column tuples, and LevelNumber the number of
                ' hierarchies in the column set. For example, 12 tuples crossing 2 hierarchies
                ' give LevelCount 12 and LevelNumber 2; with no tuples, LevelNumber stays 0.
                If Me.Pivot.LevelCount > 0 Then Me.Pivot.LevelNumber = ColAxis.[Set].Hierarchies.Count

                ' Figure Column Level Count based on Final Flat Entries
                If Me.Pivot.Axes.Count > 0 AndAlso Me.Pivot.Axes(0).Hierarchies.Count > 0 Then

                    ' The outer loop walks each hierarchy index on the column axis, and the inner
                    ' loop reads the member at that index from every tuple. This relies on each
                    ' tuple holding at least as many members as the axis has pivot hierarchies.
                    Dim mvarRowLevelNum As Integer = 0, mvarMaxRowLevelNum As Integer = Me.Pivot.Axes(0).Hierarchies.Count - 1
                    For mvarRowLevelNum = 0 To mvarMaxRowLevelNum

                        Dim mvarExistingLevel As PivotLevel = Nothing
                        For Each mvarTuple As Position In ColAxis.Positions

                            Dim mvarMember As Member = mvarTuple.Members(mvarRowLevelNum)
                            ' A level is requested again only when the level name differs from the
                            ' previous tuple's. For example, level names A, A, B, A lead to three
                            ' AddLevelByName calls and four increments: 2 on the first returned
                            ' level and 1 on each of the other two.
                            If mvarExistingLevel Is Nothing Then

                                mvarExistingLevel = Me.Pivot.AddLevelByName(mvarMember.LevelName, PivotAxisIndex.Columns, True)

                            ElseIf mvarExistingLevel.OlapLevel.UniqueName <> mvarMember.LevelName Then

                                mvarExistingLevel = Me.Pivot.AddLevelByName(mvarMember.LevelName, PivotAxisIndex.Columns, True)

                            End If
                            mvarExistingLevel.LevelCount += 1

                            ' On a measures level, each distinct member unique name becomes one
                            ' PivotMeasure. ItemByUniqueName stops a measure repeated across
                            ' tuples from being added twice, and the Count check skips the lookup
                            ' on an empty list.
                            If CType(mvarExistingLevel, PivotLevel).IsMeasureLevel = True Then

                                Dim newMeasure As PivotMeasure = Nothing
                                If Me.Pivot.PivotMeasures.Count > 0 Then

                                    newMeasure = Me.Pivot.PivotMeasures.ItemByUniqueName(mvarMember.UniqueName)

                                End If
                                If newMeasure Is Nothing Then

                                    newMeasure = New PivotMeasure(Me.OlapCube)
                                    newMeasure.Name = mvarMember.UniqueName
                                    newMeasure.Caption = mvarMember.Caption
                                    Me.Pivot.PivotMeasures.Add(newMeasure)

                                End If

                            End If

                        Next

                    Next

                End If

                ' Adjust Measures
                If Me.Pivot.PivotMeasures.Count > 0 Then

                    ' Measures found on columns mark the column axis with HasMeasures, clear both
                    ' OK flags and set mvarColsOK, so the row axis and the slicer add no further
                    ' measures.
                    If Me.Pivot.Axes.Count > 0 Then

                        Me.Pivot.Axes(0).HasMeasures = True
                        Me.Pivot.ColsOK = False
                        Me.Pivot.RowsOK = False
                        mvarColsOK = True

                    End If

                End If

            End If
            ' A rebuild whose cell set has no column axis still needs a parser, because the row,
            ' slicer and final steps all call into MyParser.
            If MyRebuild = True AndAlso MyParser Is Nothing Then MyParser = New OlapParser.ParserBuilder(Me.OlapCube)
            ' Row defaults, overwritten below when a row axis exists.
            Me.Pivot.RowLevelNumber = 0
            Me.Pivot.RowLevelCount = 1
            If Not RowAxis Is Nothing Then

                ' Clear Row Hierarchies
                If Me.Pivot.Axes.Count > 1 Then Me.Pivot.Axes(1).Hierarchies.Clear()
                ' The row axis repeats the column logic on Axes(1) and the parser's Rows section,
                ' with the same carry-over, default-member and settings steps.
                If MyRebuild = True Then

                    If Not Me.mvarParserBuilder Is Nothing Then

                        ' Generate Mdx Query for Rows
                        If RowAxis.[Set] Is Nothing = False AndAlso RowAxis.[Set].Hierarchies Is Nothing = False AndAlso RowAxis.[Set].Hierarchies.Count > 0 Then

                            For Each DimProp As Microsoft.AnalysisServices.AdomdClient.Hierarchy In RowAxis.[Set].Hierarchies

                                Dim hm As Cydalio.Connectors.Olap.Hierarchy = Me.OlapCube.GetHierByName(DimProp.Name)
                                If hm Is Nothing = False Then

                                    Dim ah As New Cydalio.Olap.Data.PivotHierarchy(hm, PivotAxisIndex.Rows)
                                    Dim t As ParserHierarchy = Me.mvarParserBuilder.Rows.Hierarchies(hm.UniqueName)
                                    If t Is Nothing = False Then

                                        ah.DetailsIndex = t.IndexParam
                                        ah.RollupIndex = t.NameParam

                                    End If
                                    Me.Pivot.Axes(1).Hierarchies.Add(ah)

                                End If

                            Next

                        End If

                    Else

                        ' Generate Mdx Query for Rows
                        If RowAxis.[Set] Is Nothing = False AndAlso RowAxis.[Set].Hierarchies Is Nothing = False AndAlso RowAxis.[Set].Hierarchies.Count > 0 Then

                            For Each DimProp As Microsoft.AnalysisServices.AdomdClient.Hierarchy In RowAxis.[Set].Hierarchies

                                Dim hm As Cydalio.Connectors.Olap.Hierarchy = Me.OlapCube.GetHierByName(DimProp.Name)
                                If hm Is Nothing = False Then

                                    Dim ah As New Cydalio.Olap.Data.PivotHierarchy(hm, PivotAxisIndex.Rows)
                                    ah.DetailsIndex = PivotDisplayMode.None
                                    ah.RollupIndex = False
                                    Me.Pivot.Axes(1).Hierarchies.Add(ah)

                                End If

                            Next

                        End If

                    End If

                    ' Generate Info for Row Members
                    If Not String.IsNullOrEmpty(Me.Pivot.Axes(1).MdxSet) Then

                        ' Two or more row hierarchies each get their own default member; a single
                        ' one uses the axis-wide DefaultMemberString.
                        If Me.Pivot.Axes(1).Hierarchies.Count > 1 Then

                            For Each ph As PivotHierarchy In Me.Pivot.Axes(1).Hierarchies

                                Dim DefMemberString As String = Me.Pivot.Axes(1).GetDefaultMemberString(ph.OlapHierarchy)
                                Dim mvarIngHier As New Cydalio.Connectors.Olap.CVMdxMember(ph.OlapHierarchy, DefMemberString)
                                MyParser.Rows.DimensionAdd(New OlapParser.ParserObject(mvarIngHier), True)
                                If Not ph.OlapHierarchy.IsMeasures Then

                                    If MyParser.Rows.Hierarchies.Count > 0 Then

                                        Dim t As ParserHierarchy = MyParser.Rows.Hierarchies(ph.OlapHierarchy.UniqueName)
                                        If t Is Nothing = False Then

                                            t.IndexParam = ph.DetailsIndex
                                            t.NameParam = ph.RollupIndex

                                        End If

                                    End If

                                End If

                            Next

                        Else

                            ' Create IgnoreDimension Filter Expression
                            Dim DefMemberString As String = Me.Pivot.Axes(1).DefaultMemberString
                            ' As on columns, this needs at least one resolved row hierarchy when
                            ' the row MdxSet is non-empty.
                            Dim mvarIngHier As New Cydalio.Connectors.Olap.CVMdxMember(Me.Pivot.Axes(1).Hierarchies(0).OlapHierarchy, DefMemberString)
                            MyParser.Rows.DimensionAdd(New OlapParser.ParserObject(mvarIngHier), True)
                            Dim mvarRowHier As PivotHierarchy = Me.Pivot.Axes(1).Hierarchies(0)
                            If Not mvarRowHier Is Nothing AndAlso Not mvarRowHier.OlapHierarchy.IsMeasures Then

                                If MyParser.Rows.Hierarchies.Count > 0 Then

                                    Dim t As ParserHierarchy = MyParser.Rows.Hierarchies(mvarRowHier.OlapHierarchy.UniqueName)
                                    If t Is Nothing = False Then

                                        t.IndexParam = mvarRowHier.DetailsIndex
                                        t.NameParam = mvarRowHier.RollupIndex

                                    End If

                                End If

                            End If

                        End If

                    End If

                Else ' MyRebuild

                    ' Generate Info for Row Members
                    If Not Me.mvarParserBuilder Is Nothing AndAlso Me.mvarParserBuilder.Rows.Hierarchies.Count > 0 Then

                        ' Non-rebuild pass with row hierarchies already in the parser: settings
                        ' are only read from it.
                        If RowAxis.[Set] Is Nothing = False AndAlso RowAxis.[Set].Hierarchies Is Nothing = False AndAlso RowAxis.[Set].Hierarchies.Count > 0 Then

                            For Each DimProp As Microsoft.AnalysisServices.AdomdClient.Hierarchy In RowAxis.[Set].Hierarchies

                                Dim hm As Cydalio.Connectors.Olap.Hierarchy = Me.OlapCube.GetHierByName(DimProp.Name)
                                If hm Is Nothing = False Then

                                    Dim ah As New Cydalio.Olap.Data.PivotHierarchy(hm, PivotAxisIndex.Rows)
                                    Dim t As ParserHierarchy = Me.mvarParserBuilder.Rows.Hierarchies(hm.UniqueName)
                                    If t Is Nothing = False Then

                                        ah.DetailsIndex = t.IndexParam
                                        ah.RollupIndex = t.NameParam

                                    End If
                                    Me.Pivot.Axes(1).Hierarchies.Add(ah)

                                End If

                            Next

                        End If

                    Else

                        ' Generate Mdx Query for Rows
                        If RowAxis.[Set] Is Nothing = False AndAlso RowAxis.[Set].Hierarchies Is Nothing = False AndAlso RowAxis.[Set].Hierarchies.Count > 0 Then

                            For Each DimProp As Microsoft.AnalysisServices.AdomdClient.Hierarchy In RowAxis.[Set].Hierarchies

                                Dim hm As Cydalio.Connectors.Olap.Hierarchy = Me.OlapCube.GetHierByName(DimProp.Name)
                                If hm Is Nothing = False Then

                                    Dim ah As New Cydalio.Olap.Data.PivotHierarchy(hm, PivotAxisIndex.Rows)
                                    ah.DetailsIndex = PivotDisplayMode.None
                                    ah.RollupIndex = False
                                    Me.Pivot.Axes(1).Hierarchies.Add(ah)

                                End If

                            Next

                        End If

                        ' Generate Info for Row Members
                        If Not String.IsNullOrEmpty(Me.Pivot.Axes(1).MdxSet) Then

                            ' Registers row default members in the stored parser; settings stay at
                            ' None and False.
                            For Each ph As PivotHierarchy In Me.Pivot.Axes(1).Hierarchies

                                Dim DefMemberString As String = Me.Pivot.Axes(1).GetDefaultMemberString(ph.OlapHierarchy)
                                Dim mvarIngHier As New Cydalio.Connectors.Olap.CVMdxMember(ph.OlapHierarchy, DefMemberString)
                                Me.mvarParserBuilder.Rows.DimensionAdd(New OlapParser.ParserObject(mvarIngHier), True)

                            Next

                        End If

                    End If

                End If

                ' Row Level Count
                Me.Pivot.RowLevelCount = RowAxis.Positions.Count
                ' Same counting as for columns: RowLevelCount is the number of row tuples, and
                ' RowLevelNumber the number of row set hierarchies, or 0 when there are no tuples.
                If Me.Pivot.RowLevelCount > 0 Then Me.Pivot.RowLevelNumber = RowAxis.[Set].Hierarchies.Count
                If Me.Pivot.Axes.Count > 1 AndAlso Me.Pivot.Axes(1).Hierarchies.Count > 0 Then

                    Dim mvarColLevelNum As Integer = 0, mvarMaxColLevelNum As Integer = Me.Pivot.Axes(1).Hierarchies.Count - 1
                    For mvarColLevelNum = 0 To mvarMaxColLevelNum

                        Dim mvarExistingLevel As PivotLevel = Nothing
                        For Each mvarTuple As Position In RowAxis.Positions

                            Dim mvarMember As Member = mvarTuple.Members(mvarColLevelNum)
                            If mvarExistingLevel Is Nothing Then

                                mvarExistingLevel = Me.Pivot.AddLevelByName(mvarMember.LevelName, PivotAxisIndex.Rows, True)

                            ElseIf mvarExistingLevel.OlapLevel.UniqueName <> mvarMember.LevelName Then

                                ' A new level is requested only when the level name changes
                                ' between consecutive row tuples.
                                mvarExistingLevel = Me.Pivot.AddLevelByName(mvarMember.LevelName, PivotAxisIndex.Rows, True)

                            End If
                            mvarExistingLevel.LevelCount += 1

                            ' Row measures are collected only when the column axis carried none.
                            If mvarColsOK = False AndAlso CType(mvarExistingLevel, PivotLevel).IsMeasureLevel = True Then

                                Dim newMeasure As PivotMeasure = Nothing
                                If Me.Pivot.PivotMeasures.Count > 0 Then

                                    newMeasure = Me.Pivot.PivotMeasures.ItemByUniqueName(mvarMember.UniqueName)

                                End If
                                If newMeasure Is Nothing Then

                                    newMeasure = New PivotMeasure(Me.Pivot.Cube)
                                    newMeasure.Name = mvarMember.UniqueName
                                    newMeasure.Caption = mvarMember.Caption
                                    Me.Pivot.PivotMeasures.Add(newMeasure)

                                End If

                            End If

                        Next

                    Next

                End If

                ' Adjust Measures
                If Me.Pivot.PivotMeasures.Count > 0 AndAlso mvarColsOK = False Then

                    ' Measures found only on rows mark the row axis with HasMeasures and set
                    ' mvarColsOK, which keeps slicer measures out.
                    If Me.Pivot.Axes.Count > 0 Then

                        Me.Pivot.Axes(1).HasMeasures = True
                        Me.Pivot.ColsOK = False
                        Me.Pivot.RowsOK = False
                        mvarColsOK = True

                    End If

                End If

            End If

            ' Selection is recalculated on the rebuilt axes before display mode is checked. Any
            ' mode other than MOLAP falls back to Undefined when the pivot has no rows or no
            ' columns.
            Me.Pivot.CalculateSelection(Me.NoStatus, Me.Status)
            If Me.mvarDisplayMode <> PivotDisplayMode.MOLAP Then

                If Me.Pivot.PivotHasNoRows = True OrElse Me.Pivot.PivotHasNoCols = True Then

                    Me.mvarDisplayMode = PivotDisplayMode.Undefined

                End If

            End If
            ' Reapplies the stored order-by statement to the axes just rebuilt.
            Me.Pivot.ApplyOrderBy(Me.Pivot.OrderByStatement)
            If Me.Pivot.PivotNamedSets.Count > 0 Then

                For Each item As PivotWithMember In Me.Pivot.PivotNamedSets

                    ' Calculated members of the Measures dimension
                    If item.CalculatedType = PivotWithMemberType.CalculatedMember AndAlso UCase(item.CalculatedMeasureAllName) = UCase("Measures") Then

                        item.CalculatedType = PivotWithMemberType.NamedSet

                    End If

                Next

            End If

            ' Adjust Slicer Filters
            Me.Pivot.PivotFilters.Clear()
            ' Filters are cleared and rebuilt from every member of every slicer position. A member
            ' whose level GetLevelByName cannot resolve produces no filter.
            If Not FilAxis Is Nothing Then

                For Each mvarPosition As Position In FilAxis.Positions

                    For Each Member As Member In mvarPosition.Members

                        Dim cbLevel As Cydalio.Connectors.Olap.Level = Me.OlapCube.GetLevelByName(Member.LevelName)
                        If Not cbLevel Is Nothing Then

                            Dim hFilter As New PivotFilter(Member.UniqueName, Member.Caption, cbLevel)
                            Dim mbrCaption As String = String.Empty
                            Dim mbrFilter As String = String.Empty
                            ' The resolved cube member is attached to the filter. It is also the
                            ' member added to the parser's Filters section and matched against
                            ' named sets below.
                            Dim cbMember As Cydalio.Connectors.Olap.Member = AdomdHelper.GetMember(Me.OlapCube, Member)
                            hFilter.OlapMember = cbMember

                            ' Compare with the default member of the hierarchy
                            mbrFilter = cbLevel.Hierarchy.DefaultMember
                            If Not String.IsNullOrEmpty(mbrFilter) AndAlso Not Member.UniqueName = mbrFilter Then

                                hFilter.Visible = True

                            End If
                            ' Visibility is decided by SelectedFilters. Contains is a substring
                            ' test on that string, so a unique name that occurs inside a longer
                            ' selected entry also counts as selected. Only on a rebuild is a
                            ' selected member added to the parser's Filters section.
                            If Not String.IsNullOrEmpty(Me.Pivot.SelectedFilters) AndAlso Me.Pivot.SelectedFilters.Contains(Member.UniqueName) Then

                                hFilter.Visible = True
                                If MyRebuild = True Then MyParser.Filters.Dimensions.Add(New OlapParser.ParserObject(cbMember))

                            Else

                                hFilter.Visible = False

                            End If
                            Me.Pivot.PivotFilters.Add(hFilter)

                            ' Add Measures based on measure members used in the filter slicer
                            If cbLevel.IsMeasure = True AndAlso mvarColsOK = False Then

                                Dim newMeasure As PivotMeasure = Nothing
                                If Me.Pivot.PivotMeasures.Count > 0 Then

                                    newMeasure = Me.Pivot.PivotMeasures.ItemByUniqueName(Member.UniqueName)

                                End If
                                If newMeasure Is Nothing Then

                                    newMeasure = New PivotMeasure(Me.Pivot.Cube)
                                    newMeasure.Name = Member.UniqueName
                                    newMeasure.Caption = Member.Caption
                                    Me.Pivot.PivotMeasures.Add(newMeasure)
                                    ' A newly added slicer measure that is also selected sets
                                    ' RowsOK True and ColsOK False.
                                    If Not String.IsNullOrEmpty(Me.Pivot.SelectedFilters) AndAlso Me.Pivot.SelectedFilters.Contains(Member.UniqueName) Then

                                        Me.Pivot.RowsOK = True
                                        Me.Pivot.ColsOK = False

                                    End If

                                End If

                            End If

                            ' Mark calculated filter members
                            If Me.Pivot.PivotNamedSets.Count > 0 Then

                                ' A filter member whose unique name equals a named set or
                                ' calculated member name is flagged as calculated, and that item's
                                ' Expression is stored as a string property on the cube member.
                                For Each item As PivotWithMember In Me.Pivot.PivotNamedSets

                                    If item.Name = cbMember.UniqueName Then

                                        hFilter.IsCalculated = True
                                        cbMember.Properties.Add("Expression", GetType(String), item.Expression)

                                    End If

                                Next

                            End If

                        End If

                    Next

                Next

            End If

            ' Adjust Measures
            If Me.Pivot.PivotMeasures.Count = 0 Then

                ' If no axis or slicer supplied a measure, the cube's default measure is used.
                ' When the cube has none, the list stays empty and the format step is skipped.
                If Not Me.OlapCube.DefaultMeasure Is Nothing Then

                    Dim newMeasure As New PivotMeasure(Me.Pivot.Cube)
                    newMeasure.Name = Me.OlapCube.DefaultMeasure.UniqueName
                    newMeasure.Caption = Me.OlapCube.DefaultMeasure.Caption
                    Me.Pivot.PivotMeasures.Add(newMeasure)

                End If

            End If

            ' Adjust Measure Formats
            If Me.Pivot.PivotMeasures.Count > 0 Then

                ' Each PivotMeasure is looked up in the cube's measures by OlapName, and a
                ' non-empty FormatString is copied into Format. Measures not found, or with an
                ' empty format string, keep their current Format.
                Dim cbMeasures As Cydalio.Connectors.Olap.Measures = Me.Pivot.Cube.Measures
                If MyRebuild = True Then
                    If cbMeasures Is Nothing = False AndAlso cbMeasures.Count > 0 Then

                        For Each Measure As PivotMeasure In Me.Pivot.PivotMeasures

                            Dim cbMeasure As Cydalio.Connectors.Olap.Measure = cbMeasures(Measure.OlapName)
                            If Not cbMeasure Is Nothing AndAlso Not String.IsNullOrEmpty(cbMeasure.FormatString) Then

                                Measure.Format = cbMeasure.FormatString

                            End If

                        Next

                    End If
                Else
                    If cbMeasures Is Nothing = False AndAlso cbMeasures.Count > 0 Then

                        For Each Measure As PivotMeasure In Me.Pivot.PivotMeasures

                            Dim cbMeasure As Cydalio.Connectors.Olap.Measure = cbMeasures(Measure.OlapName)
                            If Not cbMeasure Is Nothing AndAlso Not String.IsNullOrEmpty(cbMeasure.FormatString) Then

                                Measure.Format = cbMeasure.FormatString

                            End If

                        Next

                    End If
                End If
                ' When the cube has calculated members, every PivotMeasure is also passed to
                ' ApplyCube.
                If Me.OlapCube.HasCalculatedMembers Then

                    For Each Measure As PivotMeasure In Me.Pivot.PivotMeasures

                        Measure.ApplyCube(Me.OlapCube)

                    Next

                End If

            End If
            If MyRebuild = True Then

                ' Each parser section computes its dimension positions only when it holds
                ' dimensions. Columns and Rows pass their axis index, Havings passes the cube, and
                ' Filters passes only True.
                If MyParser.Columns.Dimensions.Count > 0 Then MyParser.Columns.CalculateDimensionsPosition(PivotAxisIndex.Columns, False)
                If MyParser.Rows.Dimensions.Count > 0 Then MyParser.Rows.CalculateDimensionsPosition(PivotAxisIndex.Rows, False)
                If MyParser.Havings.Dimensions.Count > 0 Then MyParser.Havings.CalculateDimensionsPosition(Me.OlapCube, True)
                If MyParser.Filters.Dimensions.Count > 0 Then MyParser.Filters.CalculateDimensionsPosition(True)

                ' Ordering
                If String.IsNullOrEmpty(Me.Pivot.OrderByStatement) Then

                    MyParser.OrderByStatement = String.Empty

                Else

                    MyParser.OrderByStatement = Me.Pivot.OrderByStatement

                End If
                ' Where clause
                If String.IsNullOrEmpty(Me.Pivot.QuerySet) OrElse InStr(Me.Pivot.QuerySet, "(", CompareMethod.Binary) <> 1 Then

                    MyParser.WhereStatement = String.Empty

                Else

                    MyParser.WhereStatement = Me.Pivot.QuerySet

                End If
                ' The new parser replaces the stored one, so the next call reads the IndexParam
                ' and NameParam values written during this rebuild.
                Me.mvarParserBuilder = MyParser

            End If

        Catch ex As Exception

        End Try

    End Sub

#End Region

End Class
