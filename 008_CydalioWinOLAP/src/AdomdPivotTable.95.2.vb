' Fills and reads the pivot grid around its calculated data. OnShowSubtotalsTop reads the first
' axis of PivotData and, depending on the TopPercent setting, hands that axis's hierarchies to
' SetExpandLevelByAggregationField. SetCalculatedCellValue writes a single cell twice:
' SetFormattedValue gets the display text and SetValue gets the number stored behind it, and the
' two can differ. GetPivotMembers works the other way, reading the PivotMember objects held as
' user data in the header cells that lie above FirstDataRow or left of FirstDataCol. The only
' state these methods share is PivotData and the grid cells.
Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ' Methods
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub OnShowSubtotalsTop()
        ' Runs only when axis 0 shows subtotals; with subtotals off it leaves the expand levels as
        ' they are.
        Dim addedTops, rowCount, colCount As Integer
        Dim isSubtotalExpand As Boolean
        ' The count comes from ShowTopsInfo before any branch runs, so the Top case below sends on
        ' whatever number is set there.
        addedTops = Me.PivotData.ShowTopsInfo.Number
        rowCount = Me.PivotData.GetRowCount(True)
        colCount = Me.PivotData.GetColCount(True)
        isSubtotalExpand = Me.PivotData.PivotAxes(0).ShowSubtotals
        Dim level As Integer
        level = 0
        If isSubtotalExpand Then
            ' Hierarchies are visited in axis order, so level ends as the LevelDepth of the last
            ' visible hierarchy, or stays 0 if none is visible.
            For Each pvTop As Cydalio.Olap.Data.PivotHierarchy In Me.PivotData.PivotAxes(0).PivotHierarchies
                If pvTop.Hierarchy.IsVisble Then
                    level = pvTop.LevelDepth
                End If
            Next
            ' Only the Top setting passes the ShowTopsInfo count to
            ' SetExpandLevelByAggregationField. Bottom, Rows and Cols use the overload without a
            ' count.
            Select Case Me.PivotData.TopPercent
                ' Any TopPercent value not listed in this Select Case changes no expand levels,
                ' even with subtotals shown.
                Case Cydalio.Olap.Data.PivotTopPercent.Bottom
                    Me.SetExpandLevelByAggregationField(Me.PivotData.PivotAxes(0).PivotHierarchies)
                Case Cydalio.Olap.Data.PivotTopPercent.Top
                    Me.SetExpandLevelByAggregationField(Me.PivotData.PivotAxes(0).PivotHierarchies, addedTops)
                Case Cydalio.Olap.Data.PivotTopPercent.Rows, Cydalio.Olap.Data.PivotTopPercent.Cols
                    addedTops = 1
                    Me.SetExpandLevelByAggregationField(Me.PivotData.PivotAxes(0).PivotHierarchies)
            End Select
        End If
    End Sub 'OnShowSubtotalsTop

    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Private Sub SetCalculatedCellValue(ByVal MyPivotMeasure As Cydalio.Olap.Data.PivotMeasure, ByVal MyRow As Integer, ByVal MyCol As Integer, ByVal MyCellValue As Double, ByVal MyCount As Integer, ByVal MyIsPercent As Boolean, ByVal MyMode As Cydalio.Olap.Data.PivotShowMode)
        ' A measure with a non-empty number format takes the Format-based branch. A Nothing
        ' measure or an empty format goes to the fixed two-decimal branch below.
        If MyPivotMeasure IsNot Nothing AndAlso Not String.IsNullOrEmpty(GetMeasureNumFormat(MyPivotMeasure)) Then
            ' The percent-measure test comes before the MyIsPercent flag, so a percent measure
            ' always uses its own format. In every divided case, a zero value or a count of zero
            ' or less leaves the cell untouched, so no Infinity or NaN from the Double division
            ' reaches the grid.
            If IsPercentMeasure(MyPivotMeasure) Then
                ' Percent measures show and store value / count. For example, 150 over 3 stores
                ' 50.
                If MyCellValue <> 0 AndAlso MyCount > 0 Then
                    Me.SetFormattedValue(MyRow, MyCol, Format(MyCellValue / MyCount, GetMeasureNumFormat(MyPivotMeasure)))
                    Me.SetValue(MyRow, MyCol, CDbl(MyCellValue / MyCount))
                End If
            ElseIf MyIsPercent Then
                ' When MyIsPercent is set on a measure that is not a percent measure, the
                ' measure's number format is ignored and the fixed "%" suffix text is used
                ' instead.
                If MyCellValue <> 0 AndAlso MyCount > 0 Then
                    ' The ratio is not scaled: FormatNumber gives 2 decimals with the "%" sign
                    ' appended, so 50 shows as "50.00%".
                    Me.SetFormattedValue(MyRow, MyCol, (FormatNumber(MyCellValue / MyCount, 2, TriState.True, TriState.False, TriState.True) & "%"))
                    Me.SetValue(MyRow, MyCol, CDbl(MyCellValue / MyCount))
                End If
            Else
                Select Case MyMode
                    Case Cydalio.Olap.Data.PivotShowMode.Sum, Cydalio.Olap.Data.PivotShowMode.Count, Cydalio.Olap.Data.PivotShowMode.Min, Cydalio.Olap.Data.PivotShowMode.Max
                        ' These modes format the value exactly as passed in, with no division by
                        ' MyCount.
                        Me.SetFormattedValue(MyRow, MyCol, Format(MyCellValue, GetMeasureNumFormat(MyPivotMeasure)))
                    ' Average modes show value / count but still store the undivided total at the
                    ' end of this branch. For example, 120 over 4 shows 30 and stores 120.
                    Case Cydalio.Olap.Data.PivotShowMode.Average, Cydalio.Olap.Data.PivotShowMode.AverageOfRow, Cydalio.Olap.Data.PivotShowMode.AverageOfCol, Cydalio.Olap.Data.PivotShowMode.AverageOfTotal
                        ' The guard here covers only the display text. SetValue below still runs,
                        ' so 0 over 4 sets no new text but stores 0.
                        If MyCellValue <> 0 AndAlso MyCount > 0 Then
                            Me.SetFormattedValue(MyRow, MyCol, Format(MyCellValue / MyCount, GetMeasureNumFormat(MyPivotMeasure)))
                        End If
                    Case Else
                        ' Show modes not named above are formatted undivided, the same way as Sum.
                        Me.SetFormattedValue(MyRow, MyCol, Format(MyCellValue, GetMeasureNumFormat(MyPivotMeasure)))
                End Select
                Me.SetValue(MyRow, MyCol, MyCellValue)
            End If
        Else
            ' IsPercentMeasure is also reached here when the measure is Nothing, because Nothing
            ' is one of the ways into this branch.
            If IsPercentMeasure(MyPivotMeasure) Then
                If MyCellValue <> 0 AndAlso MyCount > 0 Then
                    ' FormatPercent multiplies by 100, unlike the "%" suffix used elsewhere. A
                    ' ratio of 0.5 shows as "50.00%".
                    Me.SetFormattedValue(MyRow, MyCol, FormatPercent(MyCellValue / MyCount, 2, TriState.UseDefault, TriState.False, TriState.True))
                    Me.SetValue(MyRow, MyCol, CDbl(MyCellValue / MyCount))
                End If
            ElseIf MyIsPercent Then
                ' This matches the MyIsPercent case in the formatted branch, so the presence of a
                ' number format makes no difference to this flag.
                If MyCellValue <> 0 AndAlso MyCount > 0 Then
                    Me.SetFormattedValue(MyRow, MyCol, (FormatNumber(MyCellValue / MyCount, 2, TriState.True, TriState.False, TriState.True) & "%"))
                    Me.SetValue(MyRow, MyCol, CDbl(MyCellValue / MyCount))
                End If
            Else
                ' Without a measure number format, every mode falls back to 2 decimals with digit
                ' grouping. For example, 1234.5 shows as "1,234.50" with the current culture's
                ' separators.
                Select Case MyMode
                    Case Cydalio.Olap.Data.PivotShowMode.Sum, Cydalio.Olap.Data.PivotShowMode.Count, Cydalio.Olap.Data.PivotShowMode.Min, Cydalio.Olap.Data.PivotShowMode.Max
                        Me.SetFormattedValue(MyRow, MyCol, FormatNumber(MyCellValue, 2, TriState.True, TriState.False, TriState.True))
                    Case Cydalio.Olap.Data.PivotShowMode.Average, Cydalio.Olap.Data.PivotShowMode.AverageOfRow, Cydalio.Olap.Data.PivotShowMode.AverageOfCol, Cydalio.Olap.Data.PivotShowMode.AverageOfTotal
                        If MyCellValue <> 0 AndAlso MyCount > 0 Then
                            Me.SetFormattedValue(MyRow, MyCol, FormatNumber(MyCellValue / MyCount, 2, TriState.True, TriState.False, TriState.True))
                        End If
                    Case Else
                        Me.SetFormattedValue(MyRow, MyCol, FormatNumber(MyCellValue, 2, TriState.True, TriState.False, TriState.True))
                End Select
                ' As in the formatted branch, the undivided total is stored for every mode,
                ' including the Average modes.
                Me.SetValue(MyRow, MyCol, MyCellValue)
            End If
        End If
    End Sub 'SetCalculatedCellValue



    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> _
    Public Function GetPivotMembers(ByVal MyPivotAxisIndex As Cydalio.Olap.Data.PivotAxisIndex) As Cydalio.Olap.Data.PivotMembers
        ' Any other axis index, or a grid with no header area, returns an empty collection.
        Dim members As New Cydalio.Olap.Data.PivotMembers()
        Dim firstRow, firstCol As Integer
        ' The header area is taken from the data origin. Rows 0 to FirstDataRow-1 hold column-axis
        ' members, and columns 0 to FirstDataCol-1 hold row-axis members.
        firstRow = Me.FirstDataRow
        firstCol = Me.FirstDataCol
        Select Case MyPivotAxisIndex
            Case Cydalio.Olap.Data.PivotAxisIndex.Col
                If firstRow > 0 Then
                    ' The scan goes row by row, left to right, over the data columns only. Members
                    ' come back in that order, and a member found in more than one cell is added
                    ' once for each cell.
                    For r As Integer = 0 To firstRow - 1
                        For c As Integer = firstCol To Me.Cols.Count - 1
                            ' Empty cells are skipped before the type test, because calling
                            ' GetType on Nothing would throw.
                            If Me.GetUserData(r, c) Is Nothing Then Continue For
                            ' This is an exact type match, so user data of a type derived from
                            ' PivotMember is not collected.
                            If Me.GetUserData(r, c).GetType Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                Dim pvMember As Cydalio.Olap.Data.PivotMember = DirectCast(Me.GetUserData(r, c), Cydalio.Olap.Data.PivotMember)
                                ' Total members are left out, so only real axis members are
                                ' returned.
                                If Not pvMember.Member.IsTotal Then
                                    members.Add(pvMember)
                                End If
                            End If
                        Next
                    Next
                End If
            Case Cydalio.Olap.Data.PivotAxisIndex.Row
                If firstCol > 0 Then
                    For c As Integer = 0 To firstCol - 1
                        ' The row axis is scanned column by column, top to bottom, starting at
                        ' FirstDataRow, so outer header columns come before inner ones.
                        For r As Integer = firstRow To Me.Rows.Count - 1
                            If Me.GetUserData(r, c) Is Nothing Then Continue For
                            If Me.GetUserData(r, c).GetType Is GetType(Cydalio.Olap.Data.PivotMember) Then
                                Dim pvMember As Cydalio.Olap.Data.PivotMember = DirectCast(Me.GetUserData(r, c), Cydalio.Olap.Data.PivotMember)
                                If Not pvMember.Member.IsTotal Then
                                    members.Add(pvMember)
                                End If
                            End If
                        Next
                    Next
                End If
        End Select
        ' The caller gets a new collection on every call. Adding to it or removing from it does
        ' not change the grid.
        Return members
    End Function


End Class 'AdomdPivotTable
