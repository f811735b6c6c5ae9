Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

#Region "New *Generation* Data Bar Method"
    Private Sub DisplayDataBars()
        Dim MeasurePresent As Boolean

        ' Data bars are drawn only when there is a definition with at least one dimension and at
        ' least one measure; otherwise nothing is removed or redrawn.
        If Me.PivotDefinition IsNot Nothing AndAlso Me.PivotDefinition.PivotDimensions IsNot Nothing AndAlso Me.PivotDefinition.PivotDimensions.Count > 0 AndAlso Me.PivotDefinition.PivotMeasures.Count > 0 Then
            MeasurePresent = False
            For Each PivotMes As PivotMeasure In Me.PivotDefinition.PivotMeasures
                If PivotMes.PivotDataBar.IconSetApplies <> IconSetAppliesEnum.None Then
                    'at least one measure is displayed with data bars
                    MeasurePresent = True
                    Exit For
                End If
            Next
        Else
            Exit Sub
        End If

        ' The old bars are removed only when at least one measure still asks for bars or icons. If
        ' every measure is set to None, the existing bars stay on the grid.
        If MeasurePresent Then
            Me.OnPropertyChanged(Me, PivotTableEvents.RemovePivotDataBars, Nothing)
            ' Every measure is prepared between BeginUpdate and EndUpdate. PivotDataBarsAdded is
            ' raised only after EndUpdate, once all measures are filled.
            Me.BeginUpdate()

            For Each PivotMes As PivotMeasure In Me.PivotDefinition.PivotMeasures
                If PivotMes.PivotDataBar.IconSetApplies <> IconSetAppliesEnum.None Then
                    ' DataBar measures take the series path and Both measures take the set path.
                    ' Any other non-None value is skipped.
                    Select Case PivotMes.PivotDataBar.IconSetApplies
                        Case IconSetAppliesEnum.DataBar
                            'measures displayed as data bar series
                            PrepareDatabarsSeries(PivotMes)
                        Case IconSetAppliesEnum.Both
                            PrepareDatabarsSet(PivotMes)
                    End Select
                End If
            Next

            Me.EndUpdate()
            Me.OnPropertyChanged(Me, PivotTableEvents.PivotDataBarsAdded, Nothing)
        End If

    End Sub

    Private Sub DisplayIconSets()

        If Me.PivotDefinition IsNot Nothing AndAlso Me.PivotDefinition.PivotDimensions IsNot Nothing AndAlso Me.PivotDefinition.PivotDimensions.Count > 0 AndAlso Me.PivotDefinition.PivotMeasures.Count > 0 Then
            ' Icon sets are removed and redrawn only when ShowIconSets is on. Each measure then
            ' takes part only if its own ShowIconSet is set.
            If Me.ShowIconSets Then
                Me.OnPropertyChanged(Me, PivotTableEvents.RemovePivotIconSets, Nothing)

                For Each PivotMes As PivotMeasure In Me.PivotDefinition.PivotMeasures
                    If PivotMes.ShowIconSet Then
                        DisplayIconSet(PivotMes)
                    End If
                Next

                Me.OnPropertyChanged(Me, PivotTableEvents.PivotIconSetsAdded, Nothing)
            End If
        Else
            Exit Sub
        End If
    End Sub
#End Region

#Region "New *Correct* Data Bars"
    ''' <summary>
    ''' Prepare measures stored in PivotMeasures for Databars/Conditional formatting.
    ''' </summary>
    ''' <param name="MySourceMeasure"></param>
    ''' <remarks></remarks>
    Private Sub PrepareDatabarsSet(ByRef MySourceMeasure As PivotMeasure)
        Dim FirstCols As Integer, FirstRow As Integer
        Dim DataCount As Integer = Me.MeasureCount

        ' Nothing is prepared when the grid has no measures.
        If DataCount > 0 Then
            FirstRow = Me.FirstDataRow
            FirstCols = Me.FirstDataCol

            MySourceMeasure.PivotDataBar.DataBars.Clear()
            ' Statistics are built only on the first call and are reused afterwards.
            If MySourceMeasure.DescriptiveStatistics Is Nothing Then
                PrepareDescriptiveStatistics(MySourceMeasure)
                MySourceMeasure.UpdateStatistics()
            End If

            'select a column or a row of measures depending on the current measure location: Column header/Row header/Table header
            Select Case Me.PivotDefinition.TableStyleId
                ' With these styles the measure sits in the column headers, so its PivotMeasure is
                ' read from row 0. With Rows it sits in the row headers and is read from column 0.
                Case PivotStyle.None, PivotStyle.Columns, PivotStyle.Table
                    'Process columns headers
                    For J As Integer = FirstCols To Me.Cols.Count - 1
                        ' Only columns whose UserData is Nothing are treated as measure data
                        ' columns.
                        If Me.Cols(J).UserData Is Nothing Then
                            Dim ColumnMeasure As PivotMeasure = CType(Me.GetUserData(0, J), PivotMeasure)
                            ' Measures are matched by UniqueName, using an ordinal, case-sensitive
                            ' comparison.
                            If ColumnMeasure IsNot Nothing AndAlso String.Equals(ColumnMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                                Dim SetDataBar As PivotDataBar = CType(MySourceMeasure.PivotDataBar, PivotDataBar)
                                If SetDataBar IsNot Nothing Then
                                    Dim DbBar As DataBar = CType(SetDataBar.DataBars(0), DataBar)
                                    SetDataBar.IconSetApplies = IconSetAppliesEnum.Both
                                    If DbBar Is Nothing Then
                                        DbBar = New DataBar
                                        DbBar.Index = J
                                        CType(ColumnMeasure.PivotDataBar.DataBars, List(Of DataBar)).Add(DbBar)
                                    End If

                                    'This gets values for a measure data on columns for Columns and Table-PivotStyle
                                    Dim SumMeasureValue As Double = 0
                                    ' Max starts at Double.MinValue. If every cell is empty or
                                    ' zero, Max stays at Double.MinValue and Sum stays at 0.
                                    Dim MaximumValue As Double = Double.MinValue
                                    For I As Integer = FirstRow To Me.Rows.Count - 1
                                        'check for the UserData to get the measure values
                                        If Me.Rows(I).UserData Is Nothing Then
                                            Dim CellValue As Object = Me.GetData(I, J)
                                            ' Empty and zero cells add nothing to Sum or Max. A
                                            ' value that CDbl cannot convert throws
                                            ' InvalidCastException.
                                            If CellValue IsNot Nothing AndAlso CDbl(CellValue) <> 0 Then
                                                SumMeasureValue += CDbl(CellValue)
                                                If MaximumValue < CDbl(CellValue) Then
                                                    MaximumValue = CDbl(CellValue)
                                                End If
                                            End If
                                            ' Every data cell is counted, including empty and zero
                                            ' ones. For the values 3, 0, empty, 5 this gives Sum
                                            ' 8, Max 5 and CellCount raised by 4.
                                            DbBar.CellCount += 1
                                        End If
                                    Next

                                    'Fill this userdata with a DataBar
                                    DbBar.Sum = SumMeasureValue
                                    DbBar.Max = MaximumValue
                                    ' This stores the PivotDataBar in the header cell, in place of
                                    ' the PivotMeasure that the match above read from it.
                                    Me.SetUserData(0, J, SetDataBar)
                                End If
                            End If
                        End If
                    Next

                Case PivotStyle.Rows
                    'Process row header
                    For I As Integer = FirstRow To Me.Rows.Count - 1
                        If Me.Rows(I).UserData Is Nothing Then
                            ' Measure lookup for the Rows style, mirroring the column case with
                            ' rows and columns swapped.
                            Dim RowMeasure As PivotMeasure = CType(Me.GetUserData(I, 0), PivotMeasure)
                            If RowMeasure IsNot Nothing AndAlso String.Equals(RowMeasure.UniqueName, MySourceMeasure.UniqueName) Then
                                Dim SeriesDataBar As PivotDataBar = CType(MySourceMeasure.PivotDataBar, PivotDataBar)
                                If SeriesDataBar IsNot Nothing Then
                                    Dim DbBar As DataBar = CType(SeriesDataBar.DataBars(0), DataBar)
                                    SeriesDataBar.IconSetApplies = IconSetAppliesEnum.Both
                                    If DbBar Is Nothing Then
                                        DbBar = New DataBar
                                        DbBar.Index = I
                                        CType(RowMeasure.PivotDataBar.DataBars, List(Of DataBar)).Add(DbBar)
                                    End If

                                    'This gets values for a measure data on rows
                                    Dim SumMeasureValue As Double = 0
                                    Dim MaximumValue As Double = Double.MinValue
                                    For J As Integer = FirstCols To Me.Cols.Count - 1
                                        'check for the UserData to get the measure values
                                        If Me.Cols(J).UserData Is Nothing Then
                                            Dim CellValue As Object = Me.GetData(I, J)
                                            If CellValue IsNot Nothing AndAlso CDbl(CellValue) <> 0 Then
                                                SumMeasureValue += CDbl(CellValue)
                                                If MaximumValue < CDbl(CellValue) Then
                                                    MaximumValue = CDbl(CellValue)
                                                End If
                                            End If
                                            DbBar.CellCount += 1
                                        End If
                                    Next

                                    'Fill this userdata with a DataBar
                                    DbBar.Sum = SumMeasureValue
                                    DbBar.Max = MaximumValue
                                    ' This stores the PivotDataBar in the row header cell, in
                                    ' place of the PivotMeasure read at the start of this row.
                                    Me.SetUserData(I, 0, SeriesDataBar)
                                End If
                            End If
                        End If
                    Next
            End Select
        End If
    End Sub
#End Region

End Class
