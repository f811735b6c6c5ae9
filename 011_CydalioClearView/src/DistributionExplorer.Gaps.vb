Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Partial Public Class DistributionExplorer

    ''' <summary>
    ''' Fills the range grid with the ranges of the window's chosen distribution: a header row (No,
    ''' Low, Color, High, Cells), then one row per range holding its bounds, its colour (the cell's
    ''' back colour, checked as the range is selected) and its cell count; each row keeps its range
    ''' (UserData) for CheckValues; the Range data and Graph pages then show them (RefreshDistributionView).
    ''' </summary>
    Friend Sub LoadRanges()
        Dim MyDistributionAnalysis As IDistributionAnalysis = Me.DistributionAnalysis
        mvarIsPreparingRangeGrid = True
        Me.GridRange.Rows.Count = 1
        Me.GridRange.Cols.Count = 5
        Me.GridRange.Rows.Fixed = 1
        Me.GridRange.Cols.Fixed = 1
        Me.GridRange.Cols(FIELD_COLOR).DataType = GetType(Boolean)
        For Each MyField As Integer In New Integer() {FIELD_NUMBER, FIELD_RANGE_LOW, FIELD_COLOR, FIELD_RANGE_HIGH, FIELD_CELLS}
            Me.GridRange.SetData(0, MyField, New String() {"No", "Low", "Color", "High", "Cells"}(MyField))
        Next
        If MyDistributionAnalysis IsNot Nothing Then
            For Each MyRange As IDistributionRange In MyDistributionAnalysis.Ranges
                Dim MyRow As Integer = Me.GridRange.Rows.Count
                Me.GridRange.Rows.Count += 1
                Me.GridRange.SetData(MyRow, FIELD_NUMBER, MyRow)
                Me.GridRange.SetData(MyRow, FIELD_RANGE_LOW, MyRange.Low)
                Me.GridRange.SetData(MyRow, FIELD_COLOR, MyRange.IsSelected)
                Me.GridRange.SetData(MyRow, FIELD_RANGE_HIGH, MyRange.High)
                Me.GridRange.SetData(MyRow, FIELD_CELLS, MyRange.Cells.Count)
                Dim MyStyle As CellStyle = If(Me.GridRange.Styles(CP_RANGE_STYLE & MyRow), Me.GridRange.Styles.Add(CP_RANGE_STYLE & MyRow))
                MyStyle.BackColor = MyRange.BackColor
                Me.GridRange.SetCellStyle(MyRow, FIELD_COLOR, MyStyle)
                Me.GridRange.Rows(MyRow).UserData = MyRange
            Next
        End If
        Me.GridRange.Visible = True
        mvarIsPreparingRangeGrid = False
        Me.RefreshDistributionView()
    End Sub

    ''' <summary>
    ''' What a click on the range grid (OnGridRangeMouseUp) runs and no piece held, written plainly: the range data grid
    ''' and the range graph are emptied; a range checked or cleared passes its check to the range (CheckValues); the
    ''' range data grid then lists the ranges' cells (PrepareRangeAnalysisGrid) and the graph charts each range's count.
    ''' </summary>
    Private Sub ClearDistributionGridView()
        Me.GridRangeAnalysis.Rows.Count = Me.GridRangeAnalysis.Rows.Fixed
        Me.ClearRangeGraph()
    End Sub

    Private Sub OnDistributionRangeSelectChanged(ByVal MySender As Object, ByVal e As EventArgs)
        Me.CheckValues()
    End Sub

    ''' <summary>
    ''' The styles PrepareRangeAnalysisGrid looks up by name, which no piece made (its PrepareData), written plainly: the
    ''' range data grid takes the pivot table's column header and data styles, its subtotals the row header style and its
    ''' numbers the data style.
    ''' </summary>
    Private Sub PrepareData(ByVal MyPivotTable As Cydalio.Win.OLAP.PivotTable)
        For Each MyNames As String() In {({"FixedColumnHeaderStyle", "FixedColumnHeaderStyle"}), ({"DataStyle", "DataStyle"}), ({"SSubtotal0", "FixedRowHeaderStyle"}), ({"NumStyle", "DataStyle"})}
            Dim MyStyle As CellStyle = Me.GridRangeAnalysis.Styles.Add(MyNames(0))
            If MyPivotTable.Styles(MyNames(1)) IsNot Nothing Then MyStyle.MergeWith(MyPivotTable.Styles(MyNames(1)))
        Next
    End Sub

    Private Sub RefreshDistributionView()
        Me.PrepareRangeAnalysisGrid()
        Me.ClearRangeGraph()
        If Me.DistributionAnalysis IsNot Nothing Then Me.PrepareRangeGraph(Me.DistributionAnalysis)
    End Sub

End Class
