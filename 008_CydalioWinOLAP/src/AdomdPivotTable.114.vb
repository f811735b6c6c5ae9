' Updates calculated rows and columns that lie past the pivoted part of the grid. Each method
' starts at the pivoted count and passes each CalculatedRowCol found in UserData, with its index,
' to OlapHelper.SetCalculatedRowCol.
Imports Cydalio.Solutions.Olap
Imports Cydalio.Common.Constants
Imports Cydalio.Common
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart
Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Connectors.Adomd
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Enums
Imports Cydalio.Olap.Connectors
Imports Cydalio.Connectors.Olap

Partial Public Class AdomdPivotTable
    Inherits PivotTable



    Private Sub RecalculateRowsRange()

        Dim i As Integer
        Dim nLastRecalculatedRow As Integer
        Dim bRecalculate As Boolean

        nLastRecalculatedRow = Me.PivotedRowsCount
        bRecalculate = Me.Rows.Count > nLastRecalculatedRow

        ' Nothing runs unless extra rows exist. For example, with PivotedRowsCount 10 and
        ' Rows.Count 13, indices 10 to 12 are checked.
        If Not bRecalculate Then Exit Sub

        'set every calculated row added since the last recalculation
        For i = nLastRecalculatedRow To Me.Rows.Count - 1

            ' The Nothing check guards the GetType call, and the exact type test skips subclasses
            ' of CalculatedRowCol.
            If Me.Rows(i).UserData IsNot Nothing AndAlso Me.Rows(i).UserData.GetType Is GetType(CalculatedRowCol) Then
                ' The full grid index is passed, not the offset past the pivoted rows.
                OlapHelper.SetCalculatedRowCol(CType(Me.Rows(i).UserData, CalculatedRowCol), i)
            End If

        Next

    End Sub


    Private Sub RecalculateColsRange()

        Dim i As Integer
        Dim nLastRecalculatedCol As Integer
        Dim bRecalculate As Boolean

        nLastRecalculatedCol = PivotedColsCount
        bRecalculate = Cols.Count > nLastRecalculatedCol

        If Not bRecalculate Then Exit Sub

        'set every calculated column added since the last recalculation
        For i = nLastRecalculatedCol To Cols.Count - 1

            ' The same rule as for rows applies here, bounded by PivotedColsCount and Cols.Count.
            If Cols(i).UserData IsNot Nothing AndAlso Cols(i).UserData.GetType Is GetType(CalculatedRowCol) Then
                OlapHelper.SetCalculatedRowCol(CType(Cols(i).UserData, CalculatedRowCol), i)
            End If

        Next

    End Sub

End Class
