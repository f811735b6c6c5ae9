Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data

Partial Public Class DistributionExplorer

    ''' <summary>
    ''' Fills the range grid with the ranges of the window's chosen distribution: a header row (No,
    ''' Low, Color, High, Cells), then one row per range holding its bounds, its colour (the cell's
    ''' back colour, checked as the range is selected) and its cell count; each row keeps its range
    ''' (UserData) for CheckValues.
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
    End Sub

End Class
