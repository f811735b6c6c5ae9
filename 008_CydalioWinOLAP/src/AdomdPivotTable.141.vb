' On a left mouse-up in the grid at run time, the current selection is reported to listeners
' through OnPropertyChanged. A single cell raises SingleCellSelected with its cell range. A larger
' selection lying wholly outside the fixed header rows and columns is copied into a 1-based
' two-dimensional Double array, with values clamped to ±1E+308. It then raises MultiCellSelected
' with a PivotRange whose Tag holds either DescriptiveStatistics or that array.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Math.Statistics

Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region "Toolstrip Event Handlers"
    Protected Overrides Sub OnGridLeftMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim gridRange As C1.Win.C1FlexGrid.CellRange
        Dim vals As Array
        Dim lowerBounds() As Integer
        Dim colPos As Integer
        Dim colCount As Integer
        Dim stats As DescriptiveStatistics
        Dim lengths() As Integer
        Dim rowPos As Integer
        Dim rowCount As Integer
        Dim gridRow As Integer
        Dim gridCol As Integer
        Dim selectedValObject As Object
        Dim pivotRangeSel As PivotRange
        Dim Coordinate() As Integer
        Dim t As Boolean
        Dim ValueOnly As Boolean

        ' Clicks in the designer raise no events.
        t = DesignMode
        If t Then
            Return
        End If

        gridRange = MyBase.Selection
        t = Not gridRange.IsValid
        If t Then
            Return
        End If

        t = gridRange.IsSingleCell
        If t Then
            Me.OnPropertyChanged(Me, PivotTableEvents.SingleCellSelected, CObj(gridRange))
            Return
        End If

        ' Selections that start inside the fixed header rows or columns fall through and raise
        ' nothing.
        t = gridRange.TopRow >= Me.Rows.Fixed AndAlso gridRange.LeftCol >= Me.Cols.Fixed
        If t Then
            ' The array size comes from the inclusive selection bounds; for example, rows 3 to 5
            ' and columns 2 to 3 give a 3 by 2 array.
            rowCount = gridRange.r2 - gridRange.r1 + 1
            colCount = gridRange.c2 - gridRange.c1 + 1

            Coordinate = New Integer(1) {}
            Coordinate(0) = rowCount
            Coordinate(1) = colCount
            lengths = Coordinate

            Coordinate = New Integer(1) {}
            Coordinate(0) = 1
            Coordinate(1) = 1
            lowerBounds = Coordinate

            rowPos = 0
            colPos = 0
            ' Lower bounds of 1 make the array index from (1,1), which is why rowPos and colPos
            ' are incremented before each SetValue.
            vals = Array.CreateInstance(GetType(Double), lengths, lowerBounds)
            stats = New DescriptiveStatistics()

            For gridRow = gridRange.r1 To gridRange.r2
                rowPos += 1
                colPos = 0
                For gridCol = gridRange.c1 To gridRange.c2
                    ' The column index advances for every cell, so each value keeps its own
                    ' column and an empty cell's slot stays 0.
                    colPos += 1
                    selectedValObject = Me.GetCellValue(gridRow, gridCol)
                    t = Not (selectedValObject Is Nothing)
                    If t Then
                        ' Any cell that is not Nothing is first set to 0, so non-numeric text ends
                        ' up as 0 in the data.
                        vals.SetValue(0, rowPos, colPos)
                        t = IsNumeric(selectedValObject)
                        If t Then
                            ' Values below -1E+308 are stored as -1E+308, and values above 1E+308
                            ' are stored as 1E+308.
                            ValueOnly = CDbl(selectedValObject) < -1.0E+308
                            If ValueOnly Then
                                vals.SetValue(-1.0E+308, rowPos, colPos)
                            Else
                                ValueOnly = CDbl(selectedValObject) > 1.0E+308
                                If ValueOnly Then
                                    vals.SetValue(1.0E+308, rowPos, colPos)
                                Else
                                    vals.SetValue(CDbl(selectedValObject), rowPos, colPos)
                                End If
                            End If
                        End If
                    End If
                Next
            Next

            ValueOnly = vals IsNot Nothing AndAlso vals.Length > 0
            If ValueOnly Then
                ' Statistics are built only for more than three cells; a 2 by 2 selection (Length
                ' 4) goes to SetData, while a 1 by 3 selection (Length 3) does not.
                t = vals.Length > 3
                If t Then
                    stats.SetData(vals, False)
                End If

                ' The range keeps the grid's own row and column indices, fixed header offsets
                ' included, not the array's 1-based positions.
                pivotRangeSel = New PivotRange(gridRange.TopRow, gridRange.BottomRow, gridRange.LeftCol, gridRange.RightCol)

                ValueOnly = vals.Length > 3
                If ValueOnly Then
                    pivotRangeSel.Tag = stats
                Else
                    ' Listeners must handle both Tag types: DescriptiveStatistics for more
                    ' than three cells, or the raw 1-based Double array otherwise.
                    pivotRangeSel.Tag = vals
                End If

                Me.OnPropertyChanged(Me, PivotTableEvents.MultiCellSelected, CObj(pivotRangeSel))
            End If
        End If
    End Sub


#Region "Draw"


#End Region

#End Region

End Class
