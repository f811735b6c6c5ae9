Imports C1.Win.C1FlexGrid
Imports Cydalio.Olap.Data
Imports System.Windows.Forms

Partial Public Class AdomdPivotTable
    Inherits Cydalio.Win.OLAP.PivotTable

    Public Function IsCellHighlighted(ByVal MyRow As Integer, ByVal MyCol As Integer) As Boolean

        Dim bcheck As Boolean = False
        Dim bcheck2 As Boolean = False

        ' While the chart is shown, no cell is drawn as highlighted.
        bcheck2 = IsChartVisible
        If bcheck2 Then
            Return False
        End If

        bcheck = IsCellSelected(MyRow, MyCol)
        bcheck2 = bcheck
        If bcheck2 Then
            Return True
        End If

        ' The cursor cell is not highlighted while a focus rectangle is drawn on the focused
        ' grid or an editor is open.
        bcheck2 = IsCellCursor(MyRow, MyCol)
        If bcheck2 Then
            If FocusRect <> FocusRectEnum.None AndAlso Focused Then
                Return False
            End If

            If Editor IsNot Nothing Then
                Return False
            End If
        End If

        For Each ret As CellRange In SelectedRanges
            bcheck = ret.Contains(MyRow, MyCol)

            If bcheck Then
                Return True
            End If

        Next

        Return False

    End Function

End Class
