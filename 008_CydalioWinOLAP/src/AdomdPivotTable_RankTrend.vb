' Fills the pivot grid with a rank trend table built from the distribution series in
' AdomdResultSets. It has one member column, three header rows and three columns per time member,
' holding the actual value, absolute rank and relative rank. Some rank cells get highlight styles.
' The whole build runs between BeginUpdate and EndUpdate and is bracketed by PreChartDrawn and
' PostChartDrawn notifications. ExecuteAsRankTrend is an empty overridable hook.
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Microsoft.AnalysisServices.AdomdClient
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Rank Trend"

    Private Sub PrepareDistibutionGrid()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer

        Dim MySource As PivotTable = Me

        ' PreChartDrawn is raised before the grid is cleared. PostChartDrawn at the end still
        ' fires after EndUpdate even if filling throws, because the Catch swallows the exception
        ' and leaves whatever was already written.
        OnPropertyChanged(MySource, PivotTableEvents.PreChartDrawn, Nothing)
        Me.BeginUpdate()
        Me.Clear()
        mvarIsDrawn = False
        FormatRows()
        FormatHeaders()

        Try
            'If no data then leave the grid blank
            If Me.AdomdResultSets.DistributionSeries.Count > 0 Then

                'One fixed column for the members, three columns per trend member
                Me.Rows.Count = Me.AdomdResultSets.DistributionSeries.Count + 3
                ' With 4 series and 3 time members this gives 7 rows and 10 columns. Time member i
                ' then occupies columns 3i+1 through 3i+3.
                Me.Cols.Count = Me.AdomdResultSets.DistributionSeries(0).TimeMembers.Count * 3 + 1
                ' The three fixed rows hold the measure caption, the time member caption and the
                ' value-type caption, top to bottom.
                Me.Rows.Fixed = 3
                Me.Cols.Fixed = 1

                'Build Styles
                Dim StyleRowHeader As C1.Win.C1FlexGrid.CellStyle = Me.Styles("FixedRowHeaderStyle")
                Dim StyleColumnHeader As C1.Win.C1FlexGrid.CellStyle = Me.Styles("FixedColumnHeaderStyle")
                Dim StyleDefaultForSerial As C1.Win.C1FlexGrid.CellStyle = Me.Styles("DataStyle")
                Dim StyleRankRelative As C1.Win.C1FlexGrid.CellStyle = Me.Styles("DataStyleRankRelative")
                Dim StyleRankGoldenRod As C1.Win.C1FlexGrid.CellStyle = Me.Styles("DataStyleRankGoldenRod")
                Dim StyleRankSkyBlue As C1.Win.C1FlexGrid.CellStyle = Me.Styles("DataStyleRankSkyBlue")
                Dim StyleRankCoral As C1.Win.C1FlexGrid.CellStyle = Me.Styles("DataStyleRankCoral")

                k = 0

                'Member column heading
                For i = 0 To 2
                    SetCellCaption(i, 0, "Members")
                    SetCellStyle(i, 0, StyleRowHeader)
                Next

                'Measure heading
                For i = Me.Cols.Fixed To Me.Cols.Count - 1
                    SetCellCaption(0, i, "Rank Values for " & vbNewLine & Me.AdomdResultSets.Parameters.MeasuresColumn)
                    SetCellStyle(0, i, StyleRowHeader)
                Next

                'Trend member headings (repeated for each of the three value columns)
                j = 0
                ' Each time member caption is written into all three of its cells so that
                ' fixed-cell merging can join them into one heading.
                For i = 0 To Me.AdomdResultSets.DistributionSeries(0).TimeMembers.Count - 1
                    j = j + 1
                    SetCellCaption(1, j, Me.AdomdResultSets.DistributionSeries(0).TimeMembers(i).Caption)
                    SetCellStyle(1, j, StyleRowHeader)
                    j = j + 1
                    SetCellCaption(1, j, Me.AdomdResultSets.DistributionSeries(0).TimeMembers(i).Caption)
                    SetCellStyle(1, j, StyleRowHeader)
                    j = j + 1
                    SetCellCaption(1, j, Me.AdomdResultSets.DistributionSeries(0).TimeMembers(i).Caption)
                    SetCellStyle(1, j, StyleRowHeader)
                Next

                'Value column headings
                For i = Me.Cols.Fixed To Me.Cols.Count - 1 Step 3
                    SetCellCaption(2, i, "Actual Value")
                    SetCellStyle(2, i, StyleRowHeader)
                    SetCellCaption(2, i + 1, "Absolute Ranks")
                    SetCellStyle(2, i + 1, StyleRowHeader)
                    SetCellCaption(2, i + 2, "Relative Ranks")
                    SetCellStyle(2, i + 2, StyleRowHeader)
                Next

                'Load with actual Data
                k = 0
                ' k walks the series in step with the data rows, which start at row 3.
                For i = Me.Rows.Fixed To Me.Rows.Count - 1
                    SetCellCaption(i, 0, Me.AdomdResultSets.DistributionSeries(k).Name)
                    SetCellStyle(i, 0, StyleColumnHeader)
                    l = 0
                    ' Column count was taken from series 0, so each series is expected to have the
                    ' same number of time members in the same order as the headings.
                    For j = 0 To Me.AdomdResultSets.DistributionSeries(k).TimeMembers.Count - 1
                        l = l + 1
                        SetCellCaption(i, l, FormatNumber(Me.AdomdResultSets.DistributionSeries(k).TimeMembers(j).ActualValue, 2, TriState.True, TriState.False, TriState.True))
                        SetCellStyle(i, l, StyleDefaultForSerial)

                        l = l + 1
                        SetCellCaption(i, l, FormatNumber(Me.AdomdResultSets.DistributionSeries(k).TimeMembers(j).AbsoluteRank, 0, TriState.True, TriState.False, TriState.True))
                        ' An absolute rank larger than the number of listed members is highlighted
                        ' in goldenrod. For example, rank 7 among 4 series is highlighted.
                        If Me.AdomdResultSets.DistributionSeries(k).TimeMembers(j).AbsoluteRank > Me.AdomdResultSets.DistributionSeries.Count Then
                            SetCellStyle(i, l, StyleRankGoldenRod)
                        Else
                            SetCellStyle(i, l, StyleDefaultForSerial)
                        End If

                        l = l + 1
                        SetCellCaption(i, l, FormatNumber(Me.AdomdResultSets.DistributionSeries(k).TimeMembers(j).RelativeRank, 0, TriState.True, TriState.False, TriState.True))
                        Dim RelativeRank As Integer = Me.AdomdResultSets.DistributionSeries(k).TimeMembers(j).RelativeRank
                        ' A relative rank of 1 is highlighted sky blue and the last place (equal
                        ' to the series count) coral. For example, with 4 series, rank 4 is coral
                        ' and ranks 2 and 3 use the plain relative style.
                        If RelativeRank = 1 Then
                            SetCellStyle(i, l, StyleRankSkyBlue)
                        ElseIf RelativeRank = Me.AdomdResultSets.DistributionSeries.Count Then
                            SetCellStyle(i, l, StyleRankCoral)
                        Else
                            SetCellStyle(i, l, StyleRankRelative)
                        End If
                    Next
                    k = k + 1
                Next

                'Merge the fixed headers
                Me.AllowMerging = C1.Win.C1FlexGrid.AllowMergingEnum.FixedOnly
                ' Row 0 is doubled in height because its caption contains a line break before the
                ' measure name.
                Me.Rows(0).Height = StyleRowHeader.Font.Height * 2 + 4

                ' Merging only joins adjacent fixed cells with equal text: Members down column 0,
                ' the measure caption across row 0, and each time member over its three columns.
                For i = 0 To Me.Cols.Fixed - 1
                    Me.Cols(i).AllowMerging = True
                Next

                For i = 0 To Me.Rows.Fixed - 1
                    Me.Rows(i).AllowMerging = True
                Next

                For i = 0 To Me.Cols.Count - 1
                    Me.AutoSizeCol(i)
                Next
            End If
        Catch ex As Exception
        End Try

        Me.EndUpdate()
        OnPropertyChanged(MySource, PivotTableEvents.PostChartDrawn, Nothing)
    End Sub

    ''' <summary>
    ''' Empty overridable hook that derived classes can override.
    ''' </summary>
    Protected Overridable Sub ExecuteAsRankTrend()

    End Sub





#End Region

End Class
