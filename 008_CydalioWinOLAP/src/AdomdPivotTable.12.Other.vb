' Builds icon sets for a pivot measure and pushes the resulting icons into the grid.
' DoIconSetsOperation maps an operation code to removing the sets, applying them to values or
' applying them to cells, and raises IconSetApplying before and IconSetApplied after.
' DisplayIconSet does the building. For each grid column (or row, in RowWise mode) whose measure
' shares the source measure's UniqueSourceName, it creates an IconSet from that measure's
' Formatting and fills its value array and cell list from the stored, formatted and original cell
' strings. It then lets the set compute icons and writes each cell's icon back. All of it compiles
' only when SILVERLIGHT is not defined.
#If Not SILVERLIGHT Then

Imports Cydalio.Olap.Data
Imports Cydalio.Olap
Imports Cydalio.OlapServer

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    ''' <summary>
    ''' Rebuilds icon sets for every cell measure whose UniqueSourceName matches MySourceMeasure and
    ''' whose CanApplyIconSets is true. A Nothing measure returns at once. Only the TextualView,
    ''' CompactView, ColumnWise and RowWise render modes build anything. In any other mode the
    ''' passed measure's sets are left cleared and nothing is rebuilt.
    ''' </summary>
    Private Sub DisplayIconSet(ByRef MySourceMeasure As PivotMeasure)
        If MySourceMeasure Is Nothing Then
            Return
        End If
        Dim RowstartIndex As Integer = MeasureStartAxisIndex
        Dim ColumnStartIndex As Integer = OtherAxisStartAxisIndex
        ' The passed measure's sets are cleared before anything is rebuilt, while new sets are
        ' added to each matching cell measure M found in the grid.
        MySourceMeasure.IconSets.Clear()
        ' Any exception during the scan ends it silently. Sets already added to measures and icons
        ' already written stay in place.
        Try
            Select Case Me.RenderMode
                ' In these modes a measure occupies a grid column. Columns from
                ' MeasureStartAxisIndex are scanned, row 0 identifies the column's measure, and
                ' the data rows from OtherAxisStartAxisIndex become the cells of one icon set per
                ' matching column.
                Case HtmlRenderMode.TextualView, HtmlRenderMode.CompactView, HtmlRenderMode.ColumnWise

                    'now apply Icon sets for this measure for each Element
                    For j As Integer = RowstartIndex To PivotGrid.Cols.Count - 1
                        ' Columns carrying UserData are skipped entirely and get no icon set.
                        If Me.PivotGrid.Cols(j).UserData Is Nothing Then
                            Dim M As PivotMeasure = CType(Me.GetCellMeasure(0, j), PivotMeasure)
                            If M Is Nothing Then
                                Continue For
                            End If
                            If Not M.UniqueSourceName = MySourceMeasure.UniqueSourceName OrElse Not M.CanApplyIconSets Then
                                Continue For
                            End If
                            'create a new icon set
                            Dim IconSet As IconSet = New IconSet(M.Formatting)
                            ' Index remembers the grid column the set belongs to. The value array
                            ' is sized ValueRowCount by 1, giving one slot per data row along the
                            ' first dimension.
                            IconSet.Index = j
                            IconSet.InitializeValues(Me.ValueRowCount, 1)
                            Dim Values As Array = IconSet._GetValuesArray()
                            M.IconSets.Add(IconSet)
                            Dim MaxVal As Double = 0
                            Dim MinValue As Double = Double.MinValue
                            Dim CellCount As Integer = 0
                            Dim CurrentIndex As Integer = 0
                            For i As Integer = ColumnStartIndex To PivotGrid.Rows.Count - 1
                                ' Rows with UserData are skipped before CurrentIndex advances, so
                                ' they take no slot. For example, with data rows 5, 6 (UserData)
                                ' and 7, the cells land at positions 1 and 2.
                                If PivotGrid.Rows(i).UserData IsNot Nothing Then
                                    Continue For
                                End If
                                ' CurrentIndex is raised before use, so the first counted row
                                ' writes position 1 of the first dimension, with the second index
                                ' fixed at 1.
                                CurrentIndex += 1
                                Dim MyCell As IconSetCell = New IconSetCell(IconSet)
                                'add the value
                                Dim ACellValue As Object = Me.GetCellValue(i, j)
                                If ACellValue IsNot Nothing Then
                                    Dim StoredCellValue As Object = Me.GetStoredCellValue(i, j)
                                    ' The slot is zeroed first, so a cell with a display value but
                                    ' no stored value contributes 0. Stored values below -1.0E+308
                                    ' also become 0, values above 1.0E+308 are capped at 1.0E+308,
                                    ' and all others are written as Double.
                                    Values.SetValue(0, CurrentIndex, 1)
                                    If StoredCellValue IsNot Nothing Then
                                        If CDbl(StoredCellValue) < -1.0E+308 Then
                                            Values.SetValue(0, CurrentIndex, 1)
                                        ElseIf CDbl(StoredCellValue) > 1.0E+308 Then
                                            Values.SetValue(1.0E+308, CurrentIndex, 1)
                                        Else
                                            Values.SetValue(CDbl(StoredCellValue), CurrentIndex, 1)
                                        End If

                                    End If
                                    MyCell.SetValues(Me.GetFormattedCellValue(i, j))
                                    Dim StoredString As String = Me.GetOriginalCellString(i, j)
                                    ' A single original string ending in "%" that has a stored
                                    ' value marks the whole set as a percentage; nothing here sets
                                    ' the flag back.
                                    If StoredCellValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(StoredString) Then
                                        If StoredString.EndsWith("%") Then
                                            IconSet.IsPercentage = True
                                        End If
                                    End If
                                    ' The cell's numeric Value is read back from the array, so it
                                    ' equals the zeroed or capped figure rather than the raw
                                    ' stored value.
                                    MyCell.Value = CDbl(Values.GetValue(CurrentIndex, 1))
                                End If
                                ' Cells whose display value is Nothing are still added with their
                                ' grid row recorded but no values set, so the cell list keeps one
                                ' entry per counted row.
                                MyCell.ColumnIndex = i
                                IconSet.IconBarCells.Add(MyCell)
                            Next
                            'Apply IconSets for this measure
                            If IconSet.IconBarCells.Count > 0 Then
                                ' Icons are computed over the whole filled set first; only then is
                                ' each cell written back to the grid along the X axis.
                                IconSet.CalculateIcons()
                                For Each IconBarCell As IconSetCell In IconSet.IconBarCells
                                    Me.SetDataBarIcon(IconBarCell, PivotAxisIndex.X)
                                Next
                            End If
                        End If
                    Next 'for each cell
                ' RowWise mirrors the branch above with the axes swapped. Each data row from
                ' OtherAxisStartAxisIndex whose column-0 measure matches gets a 1 by
                ' ValueColumnCount set, filled from the columns from MeasureStartAxisIndex, and
                ' icons are written back along the Y axis.
                Case HtmlRenderMode.RowWise
                    'now apply Icon sets for this measure for each Element
                    For i As Integer = ColumnStartIndex To Me.PivotGrid.Rows.Count - 1
                        If Me.PivotGrid.Rows(i).UserData Is Nothing Then
                            Dim M As PivotMeasure = CType(Me.GetCellMeasure(i, 0), PivotMeasure)
                            If M Is Nothing Then
                                Continue For
                            End If
                            If Not M.UniqueSourceName = MySourceMeasure.UniqueSourceName OrElse Not M.CanApplyIconSets Then
                                Continue For
                            End If
                            'create a new icon set
                            Dim IconSet As IconSet = New IconSet(M.Formatting)
                            IconSet.Index = i
                            IconSet.InitializeValues(1, Me.ValueColumnCount)
                            Dim Values As Array = IconSet._GetValuesArray()
                            M.IconSets.Add(IconSet)
                            Dim MaxVal As Double = 0
                            Dim MinValue As Double = Double.MinValue
                            Dim CellCount As Integer = 0
                            Dim CurrentIndex As Integer = 0
                            For j As Integer = RowstartIndex To PivotGrid.Cols.Count - 1
                                If Me.PivotGrid.Cols(j).UserData Is Nothing Then
                                    CurrentIndex += 1
                                    Dim MyCell As IconSetCell = New IconSetCell(IconSet)
                                    'add the value
                                    Dim ACellValue As Object = Me.GetCellValue(i, j)
                                    If ACellValue IsNot Nothing Then
                                        Dim StoredCellValue As Object = Me.GetStoredCellValue(i, j)
                                        ' Same rule as the column branch, but the slot index runs
                                        ' on the second dimension: zero first, values below
                                        ' -1.0E+308 stay 0, values above 1.0E+308 are capped.
                                        Values.SetValue(0, 1, CurrentIndex)
                                        If StoredCellValue IsNot Nothing Then
                                            If CDbl(StoredCellValue) < -1.0E+308 Then
                                                Values.SetValue(0, 1, CurrentIndex)
                                            ElseIf CDbl(StoredCellValue) > 1.0E+308 Then
                                                Values.SetValue(1.0E+308, 1, CurrentIndex)
                                            Else
                                                Values.SetValue(CDbl(StoredCellValue), 1, CurrentIndex)
                                            End If

                                        End If
                                        MyCell.SetValues(Me.GetFormattedCellValue(i, j))
                                        Dim StoredString As String = Me.GetOriginalCellString(i, j)
                                        If StoredCellValue IsNot Nothing AndAlso Not String.IsNullOrEmpty(StoredString) Then
                                            If StoredString.EndsWith("%") Then
                                                IconSet.IsPercentage = True
                                            End If
                                        End If
                                        MyCell.Value = CDbl(Values.GetValue(1, CurrentIndex))
                                    End If
                                    ' Here the grid column j is recorded, matching the axis the
                                    ' set runs along.
                                    MyCell.ColumnIndex = j
                                    IconSet.IconBarCells.Add(MyCell)
                                Else
                                    Continue For
                                End If
                            Next
                            'Apply IconSets for this measure
                            If IconSet.IconBarCells.Count > 0 Then
                                IconSet.CalculateIcons()
                                For Each IconBarCell As IconSetCell In IconSet.IconBarCells
                                    Me.SetDataBarIcon(IconBarCell, PivotAxisIndex.Y)
                                Next
                            End If
                        End If
                    Next 'for each cell
            End Select
        Catch ex As Exception
        End Try

    End Sub
    ''' <summary>
    ''' Returns without raising any event when MyObject is Nothing or is not a PivotMeasure.
    ''' Otherwise it raises IconSetApplying, performs the operation and raises IconSetApplied. Both
    ''' events are raised even when the measure cannot take icon sets or the code matches no case.
    ''' </summary>
    Private Sub DoIconSetsOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        Dim m_Measure As PivotMeasure = Nothing
        Dim m_CondNull As Boolean = MyObject Is Nothing
        If m_CondNull Then
            Return
        End If
        m_Measure = TryCast(MyObject, PivotMeasure)
        m_CondNull = m_Measure Is Nothing
        If m_CondNull Then
            Return
        End If
        Me.OnPropertyChanged(Me, PivotTableEvents.IconSetApplying, CObj(m_Measure))
        Dim m_CanApply As Boolean
        ' The operation code is offset by 64, so codes 64 to 67 select the cases below. For
        ' example, an operation valued 66 gives 2 and applies icons to cells. Any other code does
        ' nothing between the two events.
        Dim m_Value As Integer = MyOperation - 64
        Select Case m_Value
            Case 0
                Me.RemoveIconSet(m_Measure)
            ' Codes 1 and 3 both apply icon sets to values.
            Case 1, 3
                m_CanApply = m_Measure.CanApplyIconSets
                If m_CanApply Then
                    ' AppliesTo is set before DisplayIconSet runs, because each new IconSet is
                    ' built from a matching measure's Formatting.
                    m_Measure.Formatting.AppliesTo = IconSetAppliesEnum.ToValues
                    Me.DisplayIconSet(m_Measure)
                End If
            Case 2
                m_CanApply = m_Measure.CanApplyIconSets
                If m_CanApply Then
                    m_Measure.Formatting.AppliesTo = IconSetAppliesEnum.ToCells
                    Me.DisplayIconSet(m_Measure)
                End If
        End Select
        Me.OnPropertyChanged(Me, PivotTableEvents.IconSetApplied, CObj(m_Measure))
    End Sub

End Class
