Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "DataBars and Charts"
    Private Sub DoDataBarsOperation(ByVal MyOperation As PivotTableOperations, ByVal MyObject As Object)
        Dim myPivotMeasure As PivotMeasure

        If MyObject Is Nothing Then Exit Sub
        ' The type must match exactly, so an instance of a class derived from PivotMeasure is
        ' ignored.
        If Not MyObject.GetType() Is GetType(PivotMeasure) Then Exit Sub
        myPivotMeasure = CType(MyObject, PivotMeasure)

        ' BeginUpdate/EndUpdate nest inside the BeginEdit/EndEdit notifications; keep the two
        ' pairs mirrored.
        OnPropertyChanged(Me, PivotTableEvents.BeginEdit, myPivotMeasure)
        Me.BeginUpdate()

        ' Removal runs for every operation, so a value other than the two handled below leaves
        ' the measure with no bars.
        RemoveDataBars(myPivotMeasure)

        Select Case MyOperation
            Case PivotTableOperations.DataBarsSeries
                PrepareDatabarsSeries(myPivotMeasure)
            Case PivotTableOperations.DataBarsSet
                PrepareDatabarsSet(myPivotMeasure)
        End Select

        Me.EndUpdate()
        OnPropertyChanged(Me, PivotTableEvents.EndEdit, myPivotMeasure)
    End Sub

    Private Sub RemoveDataBars(ByRef myPivotMeasure As PivotMeasure)
        Dim ColStart As Integer
        Dim RowStart As Integer
        Dim ColIndex As Integer
        Dim myPivotDataBar As PivotDataBar
        Dim Member As Object
        Dim DataBar As PivotDataBar
        Dim RowIndex As Integer
        Dim MyObject As Object

        RowStart = Me.FirstDataRow
        ColStart = Me.FirstDataColumn

        myPivotMeasure.DataBar.Items.Clear()
        myPivotMeasure.DataBar.AppliesTo = IconSetAppliesEnum.None

        Select Case Me.MeasuresAxis
            Case PivotAxisIndex.None, PivotAxisIndex.Default, PivotAxisIndex.Columns
                For ColIndex = ColStart To Me.Cols.Count - 1
                    ' Only columns whose UserData is Nothing are scanned; any column with
                    ' UserData set is skipped.
                    If Not Me.Cols(ColIndex).UserData Is Nothing Then Continue For
                    Member = Me.GetUserData(0, ColIndex)
                    If Member Is Nothing Then Continue For
                    ' The first row-0 cell holding something other than a PivotDataBar ends
                    ' the whole scan, so later columns keep their bars.
                    If Not Member.GetType() Is GetType(PivotDataBar) Then Exit Sub
                    myPivotDataBar = CType(Member, PivotDataBar)
                    ' String.Equals on two strings is ordinal and case-sensitive, and two
                    ' Nothing names count as equal.
                    If String.Equals(myPivotDataBar.Measure.UniqueName, myPivotMeasure.UniqueName) Then
                        Me.SetUserData(0, ColIndex, Nothing)
                    End If
                Next ColIndex

            Case PivotAxisIndex.Rows
                For RowIndex = RowStart To Me.Rows.Count - 1
                    If Not Me.Rows(RowIndex).UserData Is Nothing Then Continue For
                    MyObject = Me.GetUserData(RowIndex, 0)
                    If MyObject Is Nothing Then Continue For
                    If Not MyObject.GetType() Is GetType(PivotDataBar) Then Exit Sub
                    DataBar = CType(MyObject, PivotDataBar)
                    If String.Equals(DataBar.Measure.UniqueName, myPivotMeasure.UniqueName) Then
                        Me.SetUserData(RowIndex, 0, Nothing)
                    End If
                Next RowIndex
        End Select
    End Sub

    Private Sub PrepareDatabarsSeries(ByRef MySourceMeasure As PivotMeasure)
        Dim ColStart As Integer
        Dim RowStart As Integer
        Dim Count As Integer
        Dim ColIndex As Integer
        Dim myDataBar As DataBar
        Dim myPivotMeasure As PivotMeasure
        Dim dblMax As Double
        Dim myPivotDataBar As PivotDataBar
        Dim DblSum As Double
        Dim RowIndex As Integer
        Dim Cell As Object
        Dim SeriesDataBar As DataBar
        Dim Measure As PivotMeasure
        Dim SeriesMax As Double
        Dim MySeriesDataBar As PivotDataBar
        Dim j As Integer
        Dim SeriesSum As Double
        Dim k As Integer
        Dim Member As Object

        Count = Me.DataCount
        ' RemoveDataBars has already run, so with no data the measure stays without bars.
        If Count <= 0 Then Exit Sub

        RowStart = Me.FirstDataRow
        ColStart = Me.FirstDataColumn

        MySourceMeasure.DataBar.Items.Clear()

        Select Case Me.MeasuresAxis
            Case PivotAxisIndex.None, PivotAxisIndex.Default, PivotAxisIndex.Columns
                For ColIndex = ColStart To Me.Cols.Count - 1
                    If Not Me.Cols(ColIndex).UserData Is Nothing Then Continue For
                    ' CType passes Nothing through but throws InvalidCastException if the
                    ' header cell holds another type.
                    myPivotMeasure = CType(Me.Item(0, ColIndex), PivotMeasure)
                    If myPivotMeasure Is Nothing Then Continue For
                    If Not String.Equals(myPivotMeasure.UniqueName, MySourceMeasure.UniqueName) Then Continue For

                    myPivotDataBar = CType(MySourceMeasure.DataBar, PivotDataBar)
                    If myPivotDataBar Is Nothing Then Continue For

                    myDataBar = CType(myPivotDataBar.Items(ColIndex), DataBar)
                    myPivotDataBar.AppliesTo = IconSetAppliesEnum.Series
                    If myDataBar Is Nothing Then
                        myDataBar = New DataBar()
                        myDataBar.Index = ColIndex
                        CType(myPivotMeasure.DataBar.Items, List(Of DataBar)).Add(myDataBar)
                    End If

                    DblSum = 0
                    ' Starting at Double.MinValue lets all-negative data work: cells -3 and -5
                    ' give Max -3. A column with only zero or empty cells keeps Sum 0 and Max
                    ' Double.MinValue.
                    dblMax = Double.MinValue
                    For RowIndex = RowStart To Me.Rows.Count - 1
                        If Not Me.Rows(RowIndex).UserData Is Nothing Then Continue For
                        Cell = Me.GetData(RowIndex, ColIndex)
                        ' Zero and empty cells stay out of Sum and Max. CDbl throws on a value
                        ' it cannot convert.
                        If Not Cell Is Nothing AndAlso CDbl(Cell) <> 0 Then
                            DblSum += CDbl(Cell)
                            If dblMax < CDbl(Cell) Then dblMax = CDbl(Cell)
                        End If
                        ' Every scanned row is counted, whether or not it is zero or empty,
                        ' and the count adds to what CellCount already holds. Cells 4, 0,
                        ' Nothing, 6 give Sum 10, Max 6, CellCount +4.
                        myDataBar.CellCount += 1
                    Next RowIndex

                    myDataBar.Sum = DblSum
                    myDataBar.Max = dblMax
                    ' Every matching column gets the same PivotDataBar instance, the measure's
                    ' own, not a copy.
                    Me.SetUserData(0, ColIndex, myPivotDataBar)
                Next ColIndex

            Case PivotAxisIndex.Rows
                ' This branch mirrors the column branch with the axes swapped, keying each
                ' DataBar by row index.
                For j = RowStart To Me.Rows.Count - 1
                    If Not Me.Rows(j).UserData Is Nothing Then Continue For
                    Measure = CType(Me.Item(j, 0), PivotMeasure)
                    If Measure Is Nothing Then Continue For
                    If Not String.Equals(Measure.UniqueName, MySourceMeasure.UniqueName) Then Continue For

                    MySeriesDataBar = CType(MySourceMeasure.DataBar, PivotDataBar)
                    If MySeriesDataBar Is Nothing Then Continue For

                    SeriesDataBar = CType(MySeriesDataBar.Items(j), DataBar)
                    MySeriesDataBar.AppliesTo = IconSetAppliesEnum.Series
                    If SeriesDataBar Is Nothing Then
                        SeriesDataBar = New DataBar()
                        SeriesDataBar.Index = j
                        CType(Measure.DataBar.Items, List(Of DataBar)).Add(SeriesDataBar)
                    End If

                    SeriesSum = 0
                    SeriesMax = Double.MinValue
                    For k = ColStart To Me.Cols.Count - 1
                        If Not Me.Cols(k).UserData Is Nothing Then Continue For
                        Member = Me.GetData(j, k)
                        If Not Member Is Nothing AndAlso CDbl(Member) <> 0 Then
                            SeriesSum += CDbl(Member)
                            If SeriesMax < CDbl(Member) Then SeriesMax = CDbl(Member)
                        End If
                        SeriesDataBar.CellCount += 1
                    Next k

                    SeriesDataBar.Sum = SeriesSum
                    SeriesDataBar.Max = SeriesMax
                    ' Row 0 of every matching row holds the measure's single shared
                    ' PivotDataBar.
                    Me.SetUserData(j, 0, MySeriesDataBar)
                Next j
        End Select
    End Sub
#End Region
End Class
