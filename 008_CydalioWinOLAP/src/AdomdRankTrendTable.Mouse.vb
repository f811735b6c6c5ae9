' Handles left clicks and owner drawing for the rank grid. A click on a cell whose data is an
' RSMember raises FilterByColumnHeader with that member. Cells with a rank or data graph style are
' drawn as graphs in columns that show graphs.
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Partial Public Class AdomdRankTrendTable
    Inherits RankTrendTable

    Protected Overrides Sub OnGridLeftMouseUp(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim myCol As Integer
        Dim myRow As Integer

        ' Clicks are ignored while a query is running.
        If Me.IsExecuting Then Exit Sub
        ' A negative mouse row or column means the click fell outside every cell.
        If Me.MouseRow < 0 Then Exit Sub
        If Me.MouseCol < 0 Then Exit Sub
        myRow = Me.MouseRow
        myCol = Me.MouseCol
        If Me.GetCellData(myRow, myCol) Is Nothing Then Exit Sub

        Dim returnFlag = True
        ' Only cells holding an RSMember exactly raise the column-header filter event.
        If returnFlag = (Me.GetCellData(myRow, myCol).GetType Is GetType(RSMember)) Then
            Me.OnPropertyChanged(Me, RankTrendTableEvents.FilterByColumnHeader, Me.GetCellData(myRow, myCol))
        End If
    End Sub

    Protected Overrides Sub OnOwnerDrawCell(ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs)
        '*****************************************************
        Dim MyCellStyle As C1.Win.C1FlexGrid.CellStyle
        ' Base drawing runs first, and the two graph styles are then checked in turn.
        MyBase.OnOwnerDrawCell(e)
        MyCellStyle = Me.GetCellStyle(e.Row, e.Col)
        If MyCellStyle Is Nothing = False Then

            ' Both graph styles draw through DrawDataGraph; drawing stops once a call marks
            ' the cell handled.
            If MyCellStyle.Name.Equals("DataStyleRankGraph") AndAlso Me.Columns(e.Col).ShowGraph Then
                DrawDataGraph(e)
                If e.Handled Then Exit Sub
            End If

            If MyCellStyle.Name.Equals("DataStyleDataGraph") AndAlso Me.Columns(e.Col).ShowGraph Then
                DrawDataGraph(e)
                If e.Handled Then Exit Sub
            End If
        End If

        '***********************************************************************
    End Sub

End Class
