' Turns a finished left-click selection on the grid into a notification. A single cell is reported
' as is through SingleCellSelected. A multi-cell block lying wholly outside the fixed header rows
' and columns is copied into a 1-based two-dimensional Double array. That block is reported
' through MultiCellSelected as a PivotRange whose Data holds either descriptive statistics or the
' raw array, depending on cell count.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Olap
Imports Cydalio.Olap.Data

Partial Public Class AdomdPivotTable
    Inherits PivotTable



    Protected Overrides Sub OnGridLeftMouseUpSnapShot(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim lRange As CellRange
        Dim l2array As Array
        Dim lowerBounds As Integer()
        Dim colIndex, colCount As Integer
        Dim descStatistics As DescriptiveStatistics
        Dim lengths As Integer()
        Dim rowIndex, rowCount, row, col As Integer
        Dim vObject As Object
        Dim selRange As PivotRange

        ' While IsBusy is set, the click raises no event at all.
        If IsBusy Then Exit Sub
        lRange = Selection
        If Not lRange.IsValid Then Exit Sub
        If lRange.IsSingleCell Then
            OnPropertyChanged(Me, PivotTableEvents.SingleCellSelected, CObj(lRange))
            Exit Sub
        End If

        ' A selection that touches a header row or column raises no event.
        If lRange.TopRow >= Rows.Fixed AndAlso lRange.LeftCol >= Cols.Fixed Then
            rowCount = lRange.r2 - lRange.r1 + 1
            colCount = lRange.c2 - lRange.c1 + 1
            lengths = New Integer() {rowCount, colCount}
            ' Both dimensions start at 1, so rowIndex and colIndex are incremented before each
            ' use, running 1..rowCount and 1..colCount.
            lowerBounds = New Integer() {1, 1}
            rowIndex = 0
            colIndex = 0
            l2array = Array.CreateInstance(GetType(Double), lengths, lowerBounds)
            descStatistics = New DescriptiveStatistics

            For row = lRange.r1 To lRange.r2
                rowIndex += 1
                colIndex = 0
                For col = lRange.c1 To lRange.c2
                    vObject = GetCellValue(row, col)
                    ' Every cell takes its own slot, so each value keeps its column and an empty
                    ' cell's slot stays 0.
                    colIndex += 1
                    If vObject IsNot Nothing Then
                        ' The slot is zeroed first, so a non-numeric value also ends up as 0.
                        l2array.SetValue(0, rowIndex, colIndex)
                        If IsNumeric(vObject) Then
                            ' Values below -1.0E+308 are stored as 0, while values above 1.0E+308
                            ' are capped at 1.0E+308.
                            If CDbl(vObject) < -1.0E+308 Then
                                l2array.SetValue(0, rowIndex, colIndex)
                            ElseIf CDbl(vObject) > 1.0E+308 Then
                                l2array.SetValue(1.0E+308, rowIndex, colIndex)
                            Else
                                l2array.SetValue(CDbl(vObject), rowIndex, colIndex)
                            End If
                        End If
                    End If
                Next col
            Next row

            If l2array IsNot Nothing AndAlso l2array.Length > 0 Then
                ' Length counts every cell. A 2x2 selection has 4 and gets statistics, while a 1x3
                ' selection has 3 and gets the raw array instead.
                If l2array.Length > 3 Then
                    descStatistics.SetData(l2array, False)
                End If
                selRange = New PivotRange(lRange.TopRow, lRange.BottomRow, lRange.LeftCol, lRange.RightCol)
                If l2array.Length > 3 Then
                    selRange.Data = descStatistics
                Else
                    selRange.Data = l2array
                End If
                OnPropertyChanged(Me, PivotTableEvents.MultiCellSelected, CObj(selRange))
            End If
        End If
    End Sub
End Class
