' Builds multi-series chart data from the grid as it currently stands, pairing the measures the
' caller asks for with the table's own PrimaryMeasures. It reads StaticMember objects stored as
' user data in the header cells and values from the data cells. The header block starts at
' StartRow/StartCol: PivotAxis.NAM(0) sets how many header rows there are, and NAM(1) sets how
' many header columns. MeasureAxis decides whether the measure member sits in the row headers or
' the column headers. Cases with only one usable measure go to GetTableGraphData, and every other
' guard failure returns an empty PivotGraphData.
Imports Cydalio.Win.Controls
Imports Cydalio.Olap
Imports Cydalio.OlapServer
Imports Cydalio.OlapServer.Adomd


Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.UIControls


Partial Public Class AdomdPivotTable

    Inherits PivotTable

    ''' <summary>
    ''' MyPrimaryMeasures is the set of measures to plot. Each one is matched against
    ''' PrimaryMeasures by comparing ToString text, never by reference.
    ''' </summary>
    Private Function GetGraphDataForSnapShotTable(ByVal MyPrimaryMeasures As Cydalio.Olap.Data.PivotMeasures) As Cydalio.Olap.Data.PivotGraphData

        ' This empty instance is what every guard returns. On the multi-measure path it is filled
        ' in place, so a failure partway through still hands back whatever was written before it.
        Dim MyGraphData As New Cydalio.Olap.Data.PivotGraphData

        ' Only a pivot with exactly two axes is read, because the loops below use NAM(0) for the
        ' header-row depth and NAM(1) for the header-column depth.
        If PivotAxis IsNot Nothing Then

            If PivotAxis.NAM.Count = 2 Then

                ' A null or empty request, or a table with no primary measures, gives an empty
                ' graph instead of an error.
                If MyPrimaryMeasures Is Nothing Then

                    Return MyGraphData

                Else

                    If MyPrimaryMeasures.Count <= 0 Then

                        Return MyGraphData

                    Else

                        If PrimaryMeasures Is Nothing Then

                            Return MyGraphData

                        Else

                            If PrimaryMeasures.Count <= 0 Then

                                Return MyGraphData

                            Else

                                ' With a single primary measure the table holds no measure member
                                ' to split on, so the single-measure builder handles it whatever
                                ' was requested.
                                If PrimaryMeasures.Count = 1 Then

                                    Return GetTableGraphData(PrimaryMeasures(0))

                                Else

                                    'MULTI DATA MEASURES
                                    Dim measureColumnCount As Integer = 0

                                    ' Counts the requested measures that have a same-named primary
                                    ' measure. Exit For stops a requested measure from being
                                    ' counted twice.
                                    For Each pmeasure As Cydalio.Olap.Data.PivotMeasure In MyPrimaryMeasures

                                        For Each measure As Cydalio.Olap.Data.PivotMeasure In PrimaryMeasures

                                            If String.Equals(pmeasure.ToString, measure.ToString) Then

                                                measureColumnCount += 1
                                                Exit For

                                            End If

                                        Next

                                    Next

                                    ' If any requested measure is missing from the table, the
                                    ' whole request is dropped and the table's first measure is
                                    ' plotted instead. For example, requesting {Sales, Cost}
                                    ' against primaries {Sales, Profit} gives a count of 1, which
                                    ' is not 2, so only Sales is charted.
                                    If Not measureColumnCount = MyPrimaryMeasures.Count Then

                                        Return GetTableGraphData(PrimaryMeasures(0))

                                    Else

                                        ' All requested measures exist, but a single one still
                                        ' needs no series merging, so it goes to the
                                        ' single-measure builder.
                                        If MyPrimaryMeasures.Count = 1 Then

                                            Return GetTableGraphData(MyPrimaryMeasures(0))

                                        Else

                                            Try

                                                Dim index As Integer = 0
                                                Dim pointIndex As Integer = -1
                                                Dim graphMeasures As New RangeMeasures
                                                Dim graphRows As New RangeRows
                                                Dim graphRow As RangeRow

                                                ' graphMeasures follows the caller's order, not
                                                ' PrimaryMeasures order. That order later becomes
                                                ' the series order and the legend order.
                                                For Each pmeasure As Cydalio.Olap.Data.PivotMeasure In MyPrimaryMeasures

                                                    For Each measure As Cydalio.Olap.Data.PivotMeasure In PrimaryMeasures

                                                        If String.Equals(pmeasure.ToString, measure.ToString) Then

                                                            graphMeasures.Add(New RangeMeasure(measure))

                                                        End If

                                                    Next

                                                Next

                                                ' Exit Try skips to the Return below, so an empty
                                                ' measure set yields the empty graph.
                                                If graphMeasures.Count <= 0 Then Exit Try

                                                ' Both branches walk the same cells. They differ
                                                ' only in which header, row or column, holds the
                                                ' member whose LN is the measures level, and so
                                                ' which header chooses the measure for a cell.
                                                Select Case Me.MeasureAxis

                                                    Case Cydalio.Olap.Data.PivotAxisIndex.Rows

                                                        ' Data rows start right after the header rows. For
                                                        ' example, with StartRow 1 and two hierarchies in
                                                        ' NAM(0), rows 1 and 2 are headers and data begins
                                                        ' at row 3.
                                                        For index = PivotAxis.NAM(0).Hierarchies.Count + Me.StartRow To Me.Rows.Count - 1

                                                            Dim rowMembers As New Cydalio.Olap.Data.StaticMembers

                                                            ' The header columns of this data row hold the
                                                            ' row-axis members. Cells whose user data is not
                                                            ' exactly a StaticMember are skipped.
                                                            For colIndex As Integer = Me.StartCol To PivotAxis.NAM(1).Hierarchies.Count + Me.StartCol - 1

                                                                Dim cellMember As Object = Me.GetUserData(index, colIndex)

                                                                If cellMember IsNot Nothing AndAlso cellMember.GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then rowMembers.Add(DirectCast(cellMember, Cydalio.Olap.Data.StaticMember))

                                                            Next

                                                            ' Data columns start after the NAM(1) header columns
                                                            ' and run to the last grid column.
                                                            For dataColIndex As Integer = PivotAxis.NAM(1).Hierarchies.Count + Me.StartCol To Me.Cols.Count - 1

                                                                Dim colMembers As New Cydalio.Olap.Data.StaticMembers

                                                                ' Reads the column-axis members stacked above this
                                                                ' data column in the header rows.
                                                                For headerRowIndex As Integer = Me.StartRow To PivotAxis.NAM(0).Hierarchies.Count + Me.StartRow - 1

                                                                    Dim headerMember As Object = Me.GetUserData(headerRowIndex, dataColIndex)

                                                                    If headerMember IsNot Nothing AndAlso headerMember.GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then colMembers.Add(DirectCast(headerMember, Cydalio.Olap.Data.StaticMember))

                                                                Next

                                                                Dim rowMeasure As Cydalio.Olap.Data.PivotMeasure = Nothing
                                                                Dim graphMeasure As RangeMeasure = Nothing

                                                                ' This branch always runs here, since a
                                                                ' PrimaryMeasures count of 1 returned earlier. The
                                                                ' measure comes from the row member at the measures
                                                                ' level, looked up in PrimaryMeasures by its UN, and
                                                                ' the last such member wins.
                                                                If PrimaryMeasures.Count > 1 Then

                                                                    For Each member As Cydalio.Olap.Data.StaticMember In rowMembers

                                                                        If String.Equals(member.LN, "[Measures].[MeasuresLevel]") Then

                                                                            rowMeasure = PrimaryMeasures(member.UN)

                                                                        End If

                                                                    Next

                                                                Else

                                                                    rowMeasure = PrimaryMeasures(0)

                                                                End If

                                                                ' Looking the measure up in graphMeasures by name
                                                                ' drops cells whose measure was not requested. Their
                                                                ' rowMeasure or graphMeasure stays Nothing, so the
                                                                ' block below is skipped.
                                                                If rowMeasure IsNot Nothing Then graphMeasure = graphMeasures(rowMeasure.ToString)

                                                                If rowMeasure IsNot Nothing AndAlso graphMeasure IsNot Nothing Then

                                                                    ' Every row is built over the same graphMeasures
                                                                    ' collection, so all rows carry the same measure
                                                                    ' list in the same order.
                                                                    graphRow = New RangeRow(graphMeasures)

                                                                    For Each member As Cydalio.Olap.Data.StaticMember In rowMembers

                                                                        ' The measure member is left out of the row's
                                                                        ' identity. Cells for different measures on
                                                                        ' otherwise identical members therefore get the same
                                                                        ' member list.
                                                                        If Not String.Equals(member.LN, "[Measures].[MeasuresLevel]") Then

                                                                            graphRow.RangeRowMembers.Add(New RangeRowMember(member, Cydalio.Olap.Data.PivotAxisIndex.Rows))

                                                                        End If

                                                                    Next

                                                                    For Each member As Cydalio.Olap.Data.StaticMember In colMembers

                                                                        graphRow.RangeRowMembers.Add(New RangeRowMember(member, Cydalio.Olap.Data.PivotAxisIndex.Columns))

                                                                    Next

                                                                    ' graphRows.Add returns the row to write into, and
                                                                    ' it is reassigned so the value goes on the row the
                                                                    ' collection hands back. When no members were found,
                                                                    ' the row is not added and the value below lands
                                                                    ' only on the local object.
                                                                    If graphRow.RangeRowMembers.Count > 0 Then graphRow = graphRows.Add(graphRow, True)

                                                                    Dim cellValue As Object = Me.GetData(index, dataColIndex)

                                                                    ' An empty cell leaves that measure's value
                                                                    ' untouched on the row.
                                                                    If Not cellValue Is Nothing Then graphRow.Measures(rowMeasure.ToString).Value = cellValue

                                                                End If

                                                            Next

                                                        Next

                                                    ' Mirror of the Rows case, except that the measure
                                                    ' member is read from the column headers above each
                                                    ' data cell.
                                                    Case Cydalio.Olap.Data.PivotAxisIndex.Columns

                                                        For index = PivotAxis.NAM(0).Hierarchies.Count + Me.StartRow To Me.Rows.Count - 1

                                                            Dim rowMembers As New Cydalio.Olap.Data.StaticMembers

                                                            For colIndex As Integer = Me.StartCol To PivotAxis.NAM(1).Hierarchies.Count + Me.StartCol - 1

                                                                Dim cellMember As Object = Me.GetUserData(index, colIndex)

                                                                If cellMember IsNot Nothing AndAlso cellMember.GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then rowMembers.Add(DirectCast(cellMember, Cydalio.Olap.Data.StaticMember))

                                                            Next

                                                            For dataColIndex As Integer = PivotAxis.NAM(1).Hierarchies.Count + Me.StartCol To Me.Cols.Count - 1

                                                                Dim colMembers As New Cydalio.Olap.Data.StaticMembers

                                                                For headerRowIndex As Integer = Me.StartRow To PivotAxis.NAM(0).Hierarchies.Count + Me.StartRow - 1

                                                                    Dim headerMember As Object = Me.GetUserData(headerRowIndex, dataColIndex)

                                                                    If headerMember IsNot Nothing AndAlso headerMember.GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then colMembers.Add(DirectCast(headerMember, Cydalio.Olap.Data.StaticMember))

                                                                Next

                                                                Dim colMeasure As Cydalio.Olap.Data.PivotMeasure = Nothing
                                                                Dim graphMeasure As RangeMeasure = Nothing

                                                                If PrimaryMeasures.Count > 1 Then

                                                                    ' The column header stack is searched for the
                                                                    ' measures-level member, and its UN picks the
                                                                    ' measure for this data column.
                                                                    For Each member As Cydalio.Olap.Data.StaticMember In colMembers

                                                                        If String.Equals(member.LN, "[Measures].[MeasuresLevel]") Then

                                                                            colMeasure = PrimaryMeasures(member.UN)

                                                                        End If

                                                                    Next

                                                                Else

                                                                    colMeasure = PrimaryMeasures(0)

                                                                End If

                                                                ' As in the Rows case, a measure outside the
                                                                ' requested set leaves graphMeasure Nothing and the
                                                                ' cell is ignored.
                                                                If colMeasure IsNot Nothing Then graphMeasure = graphMeasures(colMeasure.ToString)

                                                                If colMeasure IsNot Nothing AndAlso graphMeasure IsNot Nothing Then

                                                                    graphRow = New RangeRow(graphMeasures)

                                                                    ' All row members are kept here because the measure
                                                                    ' member lives on the column side in this layout.
                                                                    For Each member As Cydalio.Olap.Data.StaticMember In rowMembers

                                                                        graphRow.RangeRowMembers.Add(New RangeRowMember(member, Cydalio.Olap.Data.PivotAxisIndex.Rows))

                                                                    Next

                                                                    ' The measure member is filtered out of the column
                                                                    ' members so it does not become part of the point's
                                                                    ' identity or label.
                                                                    For Each member As Cydalio.Olap.Data.StaticMember In colMembers

                                                                        If Not String.Equals(member.LN, "[Measures].[MeasuresLevel]") Then

                                                                            graphRow.RangeRowMembers.Add(New RangeRowMember(member, Cydalio.Olap.Data.PivotAxisIndex.Columns))

                                                                        End If

                                                                    Next

                                                                    If graphRow.RangeRowMembers.Count > 0 Then graphRow = graphRows.Add(graphRow, True)

                                                                    Dim cellValue As Object = Me.GetData(index, dataColIndex)

                                                                    If Not cellValue Is Nothing Then graphRow.Measures(colMeasure.ToString).Value = cellValue

                                                                End If

                                                            Next

                                                        Next

                                                End Select

                                                ' No cell produced a row, so the empty graph is
                                                ' returned through the Exit Try path.
                                                If graphRows.Count = 0 Then Exit Try

                                                ' The measure count is taken from the first row.
                                                ' This is enough because every row was built from
                                                ' the same graphMeasures collection.
                                                Dim measureCount As Integer = graphRows(0).Measures.Count
                                                Dim pointCount As Integer = graphRows.Count

                                                index = 0
                                                pointIndex = 0

                                                ' The data array is addressed from 1: series run
                                                ' from 1 to measureCount and points from 1 to
                                                ' pointCount, matching the loops below.
                                                MyGraphData.Initialize(measureCount, pointCount)

                                                Dim dataArray As System.Array = MyGraphData.Data

                                                ' index is reused here as the series number, one
                                                ' series per requested measure, in the caller's
                                                ' order.
                                                For index = 1 To measureCount

                                                    pointIndex = 0

                                                    For Each graphRow In graphRows

                                                        pointIndex += 1

                                                        ' Each point starts at 0, so a zero or missing value
                                                        ' is charted as 0.
                                                        dataArray.SetValue(0, index, pointIndex)

                                                        Dim value As Double = graphRow.Measures(index - 1).NumericValue

                                                        If value <> 0 Then

                                                            ' Values below -1.0E+308 are written as 0, values
                                                            ' above 1.0E+308 are capped at 1.0E+308, and
                                                            ' anything in between is written as it is.
                                                            If value < -1.0E+308 Then

                                                                dataArray.SetValue(0, index, pointIndex)

                                                            ElseIf value > 1.0E+308 Then

                                                                dataArray.SetValue(1.0E+308, index, pointIndex)

                                                            Else

                                                                dataArray.SetValue(value, index, pointIndex)

                                                            End If

                                                        End If

                                                        ' Joins the member captions with "|", row members
                                                        ' first and then column members, in the order they
                                                        ' were added. A point on row member 2020 and column
                                                        ' member Bikes is labelled "2020|Bikes".
                                                        Dim labelText As String = String.Empty

                                                        For Each rowMember As RangeRowMember In graphRow.RangeRowMembers

                                                            If Not String.IsNullOrEmpty(labelText) Then

                                                                labelText = labelText & "|"

                                                            End If

                                                            labelText = labelText & rowMember.Caption

                                                        Next

                                                        ' This runs inside the series loop, so each point
                                                        ' gets one label per series. With 3 measures and 4
                                                        ' points, DataLabels receives 12 entries, and each
                                                        ' point index appears three times.
                                                        Dim dataLabel As New Cydalio.Olap.Data.PivotGraphLabel(labelText, labelText, pointIndex, Nothing, 0)
                                                        ' Tagging the label with its RangeRow keeps the
                                                        ' point's full member set reachable from the chart
                                                        ' label.
                                                        dataLabel.Tag = graphRow
                                                        MyGraphData.DataLabels.Add(dataLabel)

                                                    Next

                                                    ' One legend entry per series, captioned from the
                                                    ' first row's measure at the same position. This
                                                    ' works because all rows share the measure order of
                                                    ' graphMeasures.
                                                    Dim legendText As String = graphRows(0).Measures(index - 1).Caption

                                                    Dim legend As New Cydalio.Olap.Data.PivotGraphLabel(legendText, legendText, index, Nothing, 0)
                                                    ' The legend's Tag holds the RangeMeasure itself, so
                                                    ' a legend entry can be traced back to its measure.
                                                    legend.Tag = graphRows(0).Measures(index - 1)
                                                    MyGraphData.Legends.Add(legend)

                                                Next

                                            Catch ex As Exception

                                            End Try

                                            ' Reached after the Catch, which swallows any
                                            ' exception. The caller therefore gets a full, partial
                                            ' or empty graph and is never told that an error
                                            ' occurred.
                                            Return MyGraphData

                                        End If

                                    End If

                                End If

                            End If

                        End If

                    End If

                End If

            Else

                ' An axis count other than two yields the empty graph.
                Return MyGraphData

            End If

        Else

            ' With no PivotAxis there is no header layout to read, so the empty graph is returned.
            Return MyGraphData

        End If

    End Function

End Class
