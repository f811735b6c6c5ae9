' Copies the current ADOMD cell set into a SmartTable laid out like the pivot grid. Header members
' go across the top and down the left, cell values fill the lower right block, and placeholders
' fill the corner where the two header areas meet. Measures found on the column, row or filter
' axes are registered in the table's PivotMeasures. When metadata is requested, the control's
' styles, properties and grouping settings are added as well. The grid stays in update mode during
' the build, and errors are swallowed, so callers may receive a partly filled table or Nothing.
Imports Cydalio.Win.PivotGrid
Imports Cydalio.Win.Controls
Imports Cydalio.OlapServer.ADOMD
Imports Cydalio.OlapServer
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' The result is Nothing when the cell set has no column axis or an error occurs before the
    ''' table is created.
    ''' </summary>
    Public Overrides Function GetSmartTableFromCellset(Optional ByVal MyIncludeMeta As Boolean = True) As SmartTable
        Dim sm As SmartTable
        Dim ColumnAxis As Axis
        Dim nColumnAxisMembers As Int32 = 0
        ' A missing axis counts as one position with no header members, so the cell block still
        ' keeps one row or column for it.
        Dim nColumnAxisPositions As Int32 = 1
        Dim nColumnHeaders As Int32
        Dim RowAxis As Axis
        Dim nRowAxisMembers As Int32 = 0
        Dim nRowAxisPositions As Int32 = 1
        Dim nRowHeaders As Int32
        Dim r, c, i, j As Int32
        Dim oTuple As Member
        Dim oPosition As Position
        Dim oCell As SmartColumn
        Dim MeasureList() As Object
        Dim oAxis As Axis
        Dim sError As String
        Dim sMessage As String
        Dim pa As PivotAxis
        Dim oa As StaticAxis
        Dim ph As PivotHierarchy
        Dim sh As StaticHierarchy
        Dim pl As PivotLevel
        Dim sl As StaticLevel
        Dim oPivotMeasure As PivotMeasure
        Dim oPivotStyle As PivotStyle
        Dim oPivotProperty As PivotProperty

        Try
            Me.Grid.BeginUpdate()
            ' fill measures headers with appropriate number of columns
            If mvarCellSet.Axes.Count > 0 Then ColumnAxis = mvarCellSet.Axes(0)
            If mvarCellSet.Axes.Count > 1 Then RowAxis = mvarCellSet.Axes(1)

            If ColumnAxis Is Nothing Then
                nColumnAxisMembers = 0
                nColumnAxisPositions = 1
            Else
                nColumnAxisPositions = ColumnAxis.Positions.Count
                If nColumnAxisPositions > 0 Then nColumnAxisMembers = ColumnAxis.Set.Hierarchies.Count
            End If

            If RowAxis Is Nothing Then
                nRowAxisMembers = 0
                nRowAxisPositions = 1
            Else
                nRowAxisPositions = RowAxis.Positions.Count
                If nRowAxisPositions > 0 Then nRowAxisMembers = RowAxis.Set.Hierarchies.Count
            End If

            ' Each row-axis hierarchy adds a header column, and each column-axis hierarchy adds a
            ' header row. For example, 3 column positions over 2 hierarchies and 4 row positions
            ' over 1 hierarchy give 3 + 1 = 4 columns and 4 + 2 = 6 rows.
            nColumnHeaders = nColumnAxisPositions + nRowAxisMembers
            nRowHeaders = nRowAxisPositions + nColumnAxisMembers

            ' Exit Try leaves before sm is created, so a cell set without a column axis returns
            ' Nothing.
            If ColumnAxis Is Nothing Then Exit Try

            sm = New Cydalio.Olap.Data.SmartTable

            For c = 1 To nColumnHeaders
                oCell = New SmartColumn
                sm.SmartColumns.Add(oCell)
            Next c

            For r = 1 To nRowHeaders
                ' ReDim builds a fresh array of nColumnHeaders slots for each row, so rows never
                ' share storage.
                ReDim MeasureList(nColumnHeaders - 1)
                sm.SmartRows.Add(MeasureList)
            Next r

            With sm
                ' Fill upper left quadrant.
                If nColumnAxisMembers > 0 AndAlso nRowAxisMembers > 0 Then
                    ' The corner block, sized column-hierarchy rows by row-hierarchy columns, gets
                    ' placeholders built from Nothing.
                    For r = 0 To nColumnAxisMembers - 1
                        For c = 0 To nRowAxisMembers - 1
                            .SmartRows(r)(c) = GetStaticMemberFromObject(Nothing, "CSM")
                        Next c
                    Next r
                End If

                ' Fill top quadrant.
                ' Fill column axis members (their attributes/levels) including scope.
                i = nRowAxisMembers
                ' Column position k fills table column nRowAxisMembers + k, with its tuple members
                ' stacked down the header rows from 0. In the example above, position 0 writes
                ' rows 0 and 1 of column 1.
                For Each oPosition In ColumnAxis.Positions
                    c = 0
                    For Each oTuple In oPosition.Members
                        .SmartRows(c)(i) = GetStaticMemberFromObject(oTuple, "CSM")

                        c += 1
                        oPivotMeasure = Nothing

                        If sm.PivotMeasures.Count > 0 Then oPivotMeasure = sm.PivotMeasures(oTuple.UniqueName)
                        ' AndAlso binds tighter than OrElse, so the condition reads as (not yet
                        ' registered AndAlso level is [MeasuresLevel]) OrElse level is
                        ' [Measures].[MeasuresLevel]. A member on the fully qualified measures
                        ' level is therefore added at every position where it appears.
                        If oPivotMeasure Is Nothing AndAlso oTuple.LevelName = "[MeasuresLevel]" OrElse
                            oTuple.LevelName = "[Measures].[MeasuresLevel]" Then

                            oPivotMeasure = New PivotMeasure
                            oPivotMeasure.Name = oTuple.UniqueName
                            oPivotMeasure.Caption = oTuple.Caption
                            sm.PivotMeasures.Add(oPivotMeasure)
                        End If
                    Next oTuple
                    i += 1
                Next oPosition
            End With

            ' Fill row axis headers and members.
            If Not RowAxis Is Nothing Then
                With sm
                    If nRowAxisMembers > 0 Then
                        For c = 0 To RowAxis.Set.Hierarchies.Count - 1
                            ' Row hierarchy objects are written into the last column-header row,
                            ' directly above the first row of row members.
                            .SmartRows(nColumnAxisMembers - 1)(c) = GetStaticMemberFromObject(RowAxis.Set.Hierarchies(c), "CSM")
                        Next c
                    End If

                    ' Row position k fills table row nColumnAxisMembers + k, with its tuple
                    ' members spread across the header columns from 0.
                    j = nColumnAxisMembers
                    For Each oPosition In RowAxis.Positions
                        i = 0
                        For Each oTuple In oPosition.Members
                            .SmartRows(j)(i) = GetStaticMemberFromObject(oTuple, "RSM")

                            i += 1
                            oPivotMeasure = Nothing

                            If sm.PivotMeasures.Count > 0 Then oPivotMeasure = sm.PivotMeasures(oTuple.UniqueName)
                            If oPivotMeasure Is Nothing AndAlso oTuple.LevelName = "[MeasuresLevel]" OrElse
                                oTuple.LevelName = "[Measures].[MeasuresLevel]" Then
                                oPivotMeasure = New PivotMeasure
                                oPivotMeasure.Name = oTuple.UniqueName
                                oPivotMeasure.Caption = oTuple.Caption
                                sm.PivotMeasures.Add(oPivotMeasure)
                            End If
                        Next oTuple
                        j += 1
                    Next oPosition
                End With
            End If

            ' The filter axis is scanned only when neither axis held a measure. There, any tuple
            ' on a measures level, or whose unique name starts with [Measures], is registered.
            If sm.PivotMeasures.Count = 0 Then
                oAxis = mvarCellSet.FilterAxis
                If Not oAxis Is Nothing Then
                    For Each oPosition In oAxis.Positions
                        For Each oTuple In oPosition.Members
                            If oTuple.LevelName = "[MeasuresLevel]" OrElse
                                oTuple.LevelName = "[Measures].[MeasuresLevel]" OrElse
                                oTuple.UniqueName.StartsWith("[Measures]") Then

                                oPivotMeasure = New PivotMeasure
                                oPivotMeasure.Name = oTuple.UniqueName
                                oPivotMeasure.Caption = oTuple.Caption
                                sm.PivotMeasures.Add(oPivotMeasure)
                            End If
                        Next oTuple
                    Next oPosition
                End If
            End If

            ' Fill lower right quadrant (row/column intersections, i.e. CELLS).
            Try
                sError = CStr(mvarCellSet.LastError)

                ' The cell at axis positions (i, j) lands at row nColumnAxisMembers + j and column
                ' nRowAxisMembers + i. With a single axis, the cells are indexed by column
                ' position alone and fill one row.
                Select Case mvarCellSet.Axes.Count

                    Case 0
                        sm.SmartRows(0)(0) = GetStaticMemberFromObject(mvarCellSet.Cells(0), "CSM")

                    Case 1
                        With sm
                            r = nColumnAxisMembers
                            For j = 0 To nRowAxisPositions - 1
                                c = nRowAxisMembers
                                For i = 0 To nColumnAxisPositions - 1
                                    .SmartRows(r)(c) = GetStaticMemberFromObject(mvarCellSet.Cells(i), "CSM")
                                    c += 1
                                Next i
                                r += 1
                            Next j
                        End With

                    Case 2
                        If sm.PivotMeasures.Count > 1 Then
                            With sm
                                r = nColumnAxisMembers
                                For j = 0 To nRowAxisPositions - 1
                                    c = nRowAxisMembers
                                    For i = 0 To nColumnAxisPositions - 1
                                        .SmartRows(r)(c) = GetStaticMemberFromObject(mvarCellSet.Cells(i, j), "CSM")
                                        c += 1
                                    Next i
                                    r += 1
                                Next j
                            End With
                        Else
                            With sm
                                r = nColumnAxisMembers
                                For j = 0 To nRowAxisPositions - 1
                                    c = nRowAxisMembers
                                    For i = 0 To nColumnAxisPositions - 1
                                        .SmartRows(r)(c) = GetStaticMemberFromObject(mvarCellSet.Cells(i, j), "CSM")
                                        c += 1
                                    Next i
                                    r += 1
                                Next j
                            End With
                        End If
                End Select
            Catch ex As Exception
                ' If building static members fails, the whole block is refilled with plain values
                ' from GetCellValue, overwriting any cells already written.
                sMessage = CStr(mvarCellSet.LastError)

                Select Case mvarCellSet.Axes.Count

                    Case 0
                        sm.SmartRows(0)(0) = GetCellValue(mvarCellSet.Cells(0))

                    Case 1
                        With sm
                            r = nColumnAxisMembers
                            For j = 0 To nRowAxisPositions - 1
                                c = nRowAxisMembers
                                For i = 0 To nColumnAxisPositions - 1
                                    .SmartRows(r)(c) = GetCellValue(mvarCellSet.Cells(i))
                                    c += 1
                                Next i
                                r += 1
                            Next j
                        End With

                    Case 2
                        If sm.PivotMeasures.Count > 1 Then
                            With sm
                                r = nColumnAxisMembers
                                For j = 0 To nRowAxisPositions - 1
                                    c = nRowAxisMembers
                                    For i = 0 To nColumnAxisPositions - 1
                                        .SmartRows(r)(c) = GetCellValue(mvarCellSet.Cells(i, j))
                                        c += 1
                                    Next i
                                    r += 1
                                Next j
                            End With
                        Else
                            With sm
                                r = nColumnAxisMembers
                                For j = 0 To nRowAxisPositions - 1
                                    c = nRowAxisMembers
                                    For i = 0 To nColumnAxisPositions - 1
                                        .SmartRows(r)(c) = GetCellValue(mvarCellSet.Cells(i, j))
                                        c += 1
                                    Next i
                                    r += 1
                                Next j
                            End With
                        End If
                End Select
            End Try

            ' Save smart table metadata.
            If MyIncludeMeta Then
                ' Grid styles and pivot properties are saved before the grouping checks, so they
                ' are kept even when those checks stop the rest of the metadata copy.
                If Me.Styles.Count > 0 Then
                    For Each oPivotStyle In Me.Styles
                        sm.PivotStyles.Add(oPivotStyle.Clone())
                    Next
                End If

                If Me.PivotProperties.Count > 0 Then
                    For Each oPivotProperty In Me.PivotProperties
                        sm.PivotProperties.Add(oPivotProperty.Clone())
                    Next
                End If

                ' Groupings.
                If Me.Grouping Is Nothing Then Exit Try
                ' Exit Try jumps to Finally, so without grouping axes the measures, the total
                ' flags and the static axes are not written, but the grid update is still ended.
                If Me.Grouping.Axes.Count <= 0 Then Exit Try

                ' Measures header.
                If Me.Grouping.Measures.Count > 0 Then
                    ' Grouping measures replace, rather than extend, the ones collected from the
                    ' cell set.
                    sm.PivotMeasures.Clear()

                    For Each oPivotMeasure In Me.Grouping.Measures
                        sm.PivotMeasures.Add(oPivotMeasure.Clone())
                    Next oPivotMeasure
                End If

                sm.ShowRowGrandTotals = Me.Grouping.ShowRowGrandTotals
                sm.ShowColumnGrandTotals = Me.Grouping.ShowColumnGrandTotals
                sm.ShowRowSubtotals = Me.Grouping.ShowRowSubtotals
                sm.ShowColumnSubtotals = Me.Grouping.ShowColumnSubtotals
                sm.HideEmptyRows = Me.Grouping.HideEmptyRows
                sm.HideEmptyColumns = Me.Grouping.HideEmptyColumns
                sm.PivotTableType = Me.Grouping.PivotTableType

                ' Each grouping axis becomes a StaticAxis. For every hierarchy it stores the
                ' caption, the dimension unique name and the unique name, plus only those levels
                ' that hold at least one member.
                For Each pa In Me.Grouping.Axes
                    oa = New StaticAxis
                    For Each ph In pa.PivotHierarchies
                        sh = New StaticHierarchy
                        sh.CP = CStr(ph.Hierarchy.Caption)
                        sh.DN = CStr(ph.Hierarchy.Dimension.UniqueName)
                        sh.UN = CStr(ph.UniqueName)

                        If ph.PivotLevels.Count > 0 Then
                            For Each pl In ph.PivotLevels
                                If pl.MemberCount > 0 Then
                                    sl = New StaticLevel
                                    sl.CP = CStr(pl.Level.Caption)
                                    sl.UN = CStr(pl.Level.UniqueName)
                                    sl.LD = pl.Level.LevelNumber
                                    sh.Levels.Add(sl)
                                End If
                            Next pl
                        End If

                        oa.Hierarchies.Add(sh)
                    Next ph
                    sm.StaticAxes.Add(oa)
                Next pa
            End If

            Me.Grid.EndUpdate()
        Catch ex As Exception
            Me.Grid.EndUpdate()
        Finally
            Me.Grid.EndUpdate()
        End Try

        ' sm may be only partly filled when a later step threw, since the outer Catch discards the
        ' error.
        Return sm
    End Function

End Class
