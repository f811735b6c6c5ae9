' Turns an ADOMD cell set into a flat FlexGrid table. Each pairing of a row tuple with a column
' tuple becomes one grid row: the members of both tuples fill the fixed columns, and one value per
' measure fills the rest. DisplayResultsTable first collects these pairings into a RangeRows list.
' It reads the measure for each cell from the MeasuresLevel member on whichever axis carries
' measures. It then sizes the grid from the first collected row, writes one header row and writes
' one grid row per collected entry. When no table gets built, the control switches to navigation
' grid display.
Imports C1.Win.C1FlexGrid
Imports Microsoft.AnalysisServices.AdomdClient
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable


#Region "Populate the table"

#Region "Populate results table"
    ''' <summary>
    ''' Populate Results Table
    ''' </summary>
    Protected NotOverridable Overrides Sub DisplayResultsTable(Optional ByVal IsInternalQuery As Boolean = False)
        ' Set only after the whole grid is written. It stays False on any caught exception, on a
        ' one-axis result or when nothing was collected, and that triggers the fallback at the
        ' end.
        Dim BuildTable As Boolean = False
        Try
            ' Exit Sub returns before the fallback, so a missing cell set leaves the display mode
            ' unchanged.
            If mvarCellSet Is Nothing Then Exit Sub

            ' A result with no axes also exits without the fallback, while a one-axis result
            ' builds nothing and falls through to it.
            If mvarCellSet.Axes().Count > 0 Then
                If mvarCellSet.Axes().Count > 1 Then
                    ' Axis 0 is treated as columns and axis 1 as rows, matching the (column, row)
                    ' order of the Cells lookups below.
                    Dim ColumnsAxis As Microsoft.AnalysisServices.AdomdClient.Axis = _
                        CType(mvarCellSet.Axes.Item(0), Microsoft.AnalysisServices.AdomdClient.Axis)
                    Dim RowsAxis As Microsoft.AnalysisServices.AdomdClient.Axis = _
                        CType(mvarCellSet.Axes.Item(1), Microsoft.AnalysisServices.AdomdClient.Axis)

                    Dim ColumnTuples As TupleCollection = _
                        CType(ColumnsAxis.Tuples, TupleCollection)
                    Dim RowTuples As TupleCollection = _
                        CType(RowsAxis.Tuples, TupleCollection)
                    Dim ColumnIndex, RowIndex As Integer
                    RowIndex = 0
                    ColumnIndex = -1


                    ' Template of measure slots in Measures order; every RangeRow is built from
                    ' it, so all collected rows share the same measure columns.
                    Dim tmpMeasures As New RangeMeasures
                    Dim allColumns As RangeRows
                    allColumns = New RangeRows

                    For Each pivotMeasure As PivotMeasure In Measures
                        tmpMeasures.Add(New RangeMeasure(pivotMeasure))
                    Next

                    ' The branches differ only in which axis holds the measures member. Here the
                    ' row tuples hold it, so the measure comes from the row tuple and that member
                    ' is kept out of the headers; the Else branch swaps the roles.
                    If Me.PivotLayout.RowsAxisIndex <> PivotAxisIndex.Rows Then
                        Dim pivotMeasure As PivotMeasure
                        ' Every row tuple is paired with every column tuple; 2 row tuples and 3
                        ' column tuples give 6 candidate rows before Add combines any.
                        For RowIndex = 0 To RowTuples.Count - 1

                            Dim RowTuple As Microsoft.AnalysisServices.AdomdClient.Tuple = RowTuples(RowIndex)

                            For columnTupleIndex As Integer = 0 To ColumnTuples.Count - 1


                                Dim columnTuple As Microsoft.AnalysisServices.AdomdClient.Tuple = ColumnTuples(columnTupleIndex)
                                pivotMeasure = Nothing

                                ' With several measures, the caption of the MeasuresLevel member
                                ' picks the measure from Measures; if that member is absent,
                                ' pivotMeasure stays Nothing and the pairing is skipped. With one
                                ' measure, it is used directly.
                                If Me.Measures.Count > 1 Then
                                    For Each tmpMember As Member In RowTuple.Members
                                        If tmpMember.UniqueName = "[Measures].[MeasuresLevel]" Then
                                            pivotMeasure = Me.Measures(tmpMember.Caption)
                                        End If
                                    Next

                                Else
                                    pivotMeasure = Me.Measures(0)
                                End If


                                If pivotMeasure IsNot Nothing Then

                                    Dim rowHeader As RangeRow = _
                                            New RangeRow(tmpMeasures)

                                    ' Row members go in first, so they end up left of the column
                                    ' members in the fixed columns.
                                    For Each rowTupleMember As Member In RowTuple.Members
                                        If Not rowTupleMember.UniqueName = "[Measures].[MeasuresLevel]" Then
                                            rowHeader.Members.Add(New RangeRowMember(rowTupleMember, PivotAxisIndex.Rows))
                                        End If

                                    Next

                                    For Each columnMember As Member In columnTuple.Members
                                        rowHeader.Members.Add(New RangeRowMember(columnMember, PivotAxisIndex.Columns))
                                    Next

                                    If rowHeader.Members.Count > 0 Then
                                        ' The value returned by Add replaces rowHeader, so the
                                        ' cell below is stored on whichever row Add hands back. A
                                        ' row with no members is not added, so its cell never
                                        ' reaches the grid.
                                        rowHeader = allColumns.Add(rowHeader, True)
                                    End If

                                    ' Cells takes the position on the column axis first, then the
                                    ' position on the row axis.
                                    Dim cell As Microsoft.AnalysisServices.AdomdClient.Cell = mvarCellSet.Cells(columnTupleIndex, RowIndex)
                                    If cell IsNot Nothing AndAlso cell.Value IsNot Nothing Then
                                        ' A cell without a value leaves the measure slot empty;
                                        ' the slot is found by measure name in the slots copied
                                        ' from tmpMeasures.
                                        rowHeader.Measures.Item(pivotMeasure.Name).Cell = cell
                                    End If
                                End If
                            Next columnTupleIndex

                        Next

                    Else

                        ' Same pairing and collection as above, with the measures member expected
                        ' on the column axis instead.
                        Dim pivotMeasure As PivotMeasure
                        For RowIndex = 0 To RowTuples.Count - 1

                            Dim RowTuple As Microsoft.AnalysisServices.AdomdClient.Tuple = RowTuples(RowIndex)

                            For columnTupleIndex As Integer = 0 To ColumnTuples.Count - 1


                                Dim columnTuple As Microsoft.AnalysisServices.AdomdClient.Tuple = ColumnTuples(columnTupleIndex)
                                pivotMeasure = Nothing

                                If Me.Measures.Count > 1 Then
                                    ' Here the measure is read from the column tuple, and below
                                    ' its MeasuresLevel member is left out of the column headers.
                                    For Each tmpMember As Member In columnTuple.Members
                                        If tmpMember.UniqueName = "[Measures].[MeasuresLevel]" Then
                                            pivotMeasure = Me.Measures(tmpMember.Caption)
                                        End If
                                    Next

                                Else
                                    pivotMeasure = Me.Measures(0)
                                End If


                                If pivotMeasure IsNot Nothing Then

                                    Dim rowHeader As RangeRow = _
                                            New RangeRow(tmpMeasures)

                                    For Each rowTupleMember As Member In RowTuple.Members
                                        rowHeader.Members.Add(New RangeRowMember(rowTupleMember, PivotAxisIndex.Rows))
                                    Next

                                    For Each columnMember As Member In columnTuple.Members
                                        If Not columnMember.UniqueName = "[Measures].[MeasuresLevel]" Then
                                            rowHeader.Members.Add(New RangeRowMember(columnMember, PivotAxisIndex.Columns))
                                        End If
                                    Next

                                    If rowHeader.Members.Count > 0 Then
                                        rowHeader = allColumns.Add(rowHeader, True)
                                    End If

                                    Dim cell As Microsoft.AnalysisServices.AdomdClient.Cell = mvarCellSet.Cells(columnTupleIndex, RowIndex)
                                    If cell IsNot Nothing AndAlso cell.Value IsNot Nothing Then
                                        rowHeader.Measures.Item(pivotMeasure.Name).Cell = cell
                                    End If
                                End If
                            Next columnTupleIndex

                        Next

                    End If


                    ' Exit Try skips building but still reaches the navigation grid fallback after
                    ' the Try block.
                    If allColumns.Count = 0 Then Exit Try
                    Dim HeaderStyle, FixedColumnHeaderStyle, rowMeasureStyle As CellStyle

                    ' Each style is reused if an earlier call already added it to the shared
                    ' Styles collection; otherwise it is created and configured once, so edits to
                    ' these settings only affect controls that have not yet created the style.
                    If Me.Styles("FixedRowHeaderStyle") IsNot Nothing Then
                        HeaderStyle = CType(Me.Styles("FixedRowHeaderStyle"), CellStyle)
                    Else
                        ' Hierarchy and measure captions in the header row use this style,
                        ' centered with wrapping.
                        HeaderStyle = Me.Styles.Add("FixedRowHeaderStyle")
                        HeaderStyle.Font = New Font(Me.Font, FontStyle.Regular)
                        HeaderStyle.BackColor = SystemColors.Control
                        HeaderStyle.ForeColor = MainBackColor
                        HeaderStyle.TextAlign = TextAlignEnum.CenterCenter
                        HeaderStyle.WordWrap = True
                        HeaderStyle.Border.Color = BorderColor
                        HeaderStyle.Border.Direction = BorderDirEnum.Horizontal
                        HeaderStyle.Border.Style = BorderStyleEnum.Flat
                        HeaderStyle.Border.Width = 1
                    End If
                    If Me.Styles("FixedColumnHeaderStyle") IsNot Nothing Then
                        FixedColumnHeaderStyle = CType(Me.Styles("FixedColumnHeaderStyle"), CellStyle)
                    Else
                        ' Member captions in data rows use this style, left aligned.
                        FixedColumnHeaderStyle = Me.Styles.Add("FixedColumnHeaderStyle")
                        FixedColumnHeaderStyle.Font = New Font(Me.Font, FontStyle.Regular)
                        FixedColumnHeaderStyle.BackColor = SystemColors.Control
                        FixedColumnHeaderStyle.ForeColor = MainBackColor
                        FixedColumnHeaderStyle.TextAlign = TextAlignEnum.LeftCenter
                        FixedColumnHeaderStyle.WordWrap = True
                        FixedColumnHeaderStyle.Border.Color = BorderColor
                        FixedColumnHeaderStyle.Border.Direction = BorderDirEnum.Horizontal
                        FixedColumnHeaderStyle.Border.Style = BorderStyleEnum.Flat
                        FixedColumnHeaderStyle.Border.Width = 1
                    End If

                    If Me.Styles("DataStyle") IsNot Nothing Then
                        rowMeasureStyle = CType(Me.Styles("DataStyle"), CellStyle)
                    Else
                        ' Measure values use this right-aligned style.
                        rowMeasureStyle = Me.Styles.Add("DataStyle")
                        rowMeasureStyle.Font = New Font(Me.Font, FontStyle.Regular)
                        rowMeasureStyle.BackColor = WhiteColor
                        rowMeasureStyle.ForeColor = MainBackColor
                        rowMeasureStyle.TextAlign = TextAlignEnum.RightCenter

                        rowMeasureStyle.Border.Color = DataBorderColor
                        rowMeasureStyle.Border.Direction = BorderDirEnum.Horizontal
                        rowMeasureStyle.Border.Style = BorderStyleEnum.Flat
                        rowMeasureStyle.Border.Width = 1
                    End If

                    ' The grid shape comes from the first collected row only. For example, 2
                    ' members, 3 measures and 4 collected rows give 5 columns and 5 rows, one of
                    ' them the header row.
                    Me.Cols.Count = allColumns(0).Members.Count + allColumns(0).Measures.Count
                    Me.Rows.Count = allColumns.Count + 1
                    Me.Cols.Fixed = allColumns(0).Members.Count
                    Me.Rows.Fixed = 1

                    ' These layout counts record the shape just built, in PivotLayout alongside
                    ' RowsAxisIndex.
                    Me.PivotLayout.HeaderRowCount = 1
                    Me.PivotLayout.HeaderColumnCount = allColumns(0).Members.Count
                    Me.PivotLayout.DataRowCount = allColumns.Count
                    Me.PivotLayout.MemberColumnCount = allColumns(0).Members.Count


                    RowIndex = 0
                    ColumnIndex = -1
                    ' Each member column header shows the name of the member's parent hierarchy in
                    ' the current cube, with an image chosen by hierarchy kind.
                    For Each headerMember As RangeRowMember In allColumns(0).Members
                        ColumnIndex = ColumnIndex + 1

                        Dim hier As Cydalio.Connectors.Olap.Hierarchy
                        hier = AdomdHelper.GetParentHeirarchy(CType(Me.AdomdCube, Cydalio.Connectors.Olap.Cube), CType(headerMember.Member, Member))

                        ' With no hierarchy found, the header cell gets no text or image but still
                        ' gets the style and the member as user data.
                        If hier IsNot Nothing Then
                            Me.SetData(RowIndex, ColumnIndex, " " & hier.Name & " ")

                            ' Select Case True takes the first true case, so a user hierarchy is
                            ' checked before parent-child and attribute hierarchies.
                            Select Case True
                                Case hier.IsUserHierarchy
                                    Me.SetCellImage(RowIndex, ColumnIndex, Me.ImageList.Images(54))
                                Case hier.IsParentChildHierarchy
                                    Me.SetCellImage(RowIndex, ColumnIndex, Me.ImageList.Images(44))
                                Case hier.IsAttributeHierarchy
                                    Me.SetCellImage(RowIndex, ColumnIndex, Me.ImageList.Images(53))
                                Case Else
                                    Me.SetCellImage(RowIndex, ColumnIndex, Me.ImageList.Images(55))
                            End Select
                        End If

                        Me.SetCellStyle(RowIndex, ColumnIndex, HeaderStyle)
                        Me.SetUserData(RowIndex, ColumnIndex, headerMember.Member)
                    Next

                    ' Measure headers follow the member headers, and each also tags its whole
                    ' column with the measure so column-level code can find it.
                    For Each rowHeaderItemMeasure As RangeRowMeasure In allColumns(0).Measures
                        ColumnIndex = ColumnIndex + 1
                        Me.SetData(RowIndex, ColumnIndex, rowHeaderItemMeasure.Caption)
                        Me.SetCellStyle(RowIndex, ColumnIndex, HeaderStyle)
                        Me.SetCellImage(RowIndex, ColumnIndex, Me.ImageList.Images(75))
                        Me.SetUserData(RowIndex, ColumnIndex, rowHeaderItemMeasure.Measure)
                        Me.Cols(ColumnIndex).UserData = rowHeaderItemMeasure.Measure
                    Next

                    ' Data rows start below the single header row, and each grid row keeps its
                    ' RangeRow as UserData.
                    RowIndex = 1
                    For Each RowHeader As RangeRow In allColumns

                        ColumnIndex = -1
                        Me.Rows(RowIndex).UserData = RowHeader

                        For Each RowHeaderMember As RangeRowMember In RowHeader.Members
                            ColumnIndex = ColumnIndex + 1
                            Me.SetData(RowIndex, ColumnIndex, RowHeaderMember.Caption)
                            Me.SetCellStyle(RowIndex, ColumnIndex, FixedColumnHeaderStyle)
                            Me.SetUserData(RowIndex, ColumnIndex, RowHeaderMember.Member)
                        Next
                        For Each rowMeasureItem As RangeRowMeasure In RowHeader.Measures
                            ColumnIndex = ColumnIndex + 1
                            Me.SetData(RowIndex, ColumnIndex, rowMeasureItem.Value)
                            Me.SetCellStyle(RowIndex, ColumnIndex, rowMeasureStyle)
                            ' A value cell stores the cell ordinal, and only when a cell was
                            ' assigned to that measure slot.
                            If rowMeasureItem.Cell IsNot Nothing Then
                                Me.SetUserData(RowIndex, ColumnIndex, rowMeasureItem.Cell.Ordinal)
                            End If
                        Next
                        RowIndex = RowIndex + 1
                    Next

                    ' Fixed counts are reset after all data is written, leaving one fixed header
                    ' row and one fixed column whatever member count was set as fixed earlier.
                    BuildTable = True
                    Me.Rows.Frozen = 0
                    Me.Cols.Frozen = 0
                    Me.Rows.Fixed = 1
                    Me.Cols.Fixed = 1
                    ' Column widths are fitted only after all captions and values are in place.
                    Me.AutoSizeCols()

                End If
            Else
                Exit Sub
            End If


        Catch ex As Exception
        End Try


        ' Reached after success, after a caught exception, or after Exit Try, but not after the
        ' Exit Sub paths.
        If BuildTable = False Then
            Me.MainPivotTableDisplayMode = PivotDisplayMode.NavigationGrid
        End If

    End Sub
#End Region

#End Region
End Class
