' Runs the current pivot MDX against the server cube into a new PivotData object and, when the
' result holds data, makes it the table's pivot data and adjusts the table dimensions from it. It
' returns early when the query text, server, cube or its dimensions are missing or empty.
Imports Cydalio.Olap.Data
Imports Cydalio.Common.ErrorInfo
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    Protected Overridable Sub ExecuteAsPivotAndSnapShot()
        Dim _HasData As Boolean
        Dim _PivotData As PivotData

        If Me.PivotMdxQuery Is Nothing OrElse String.IsNullOrEmpty(Me.PivotMdxQuery.Mdx) Then
            Return
        End If
        ' Any exception is caught and dropped, so if building the PivotData fails, the previous
        ' pivot data stays in place.
        Try
            If Me.OlapServer Is Nothing Then
                Return
            End If
            If Me.ServerCube Is Nothing Then
                Return
            End If
            If Me.ServerCube.Dimensions Is Nothing Then
                Return
            End If
            If Me.ServerCube.Dimensions.Count <= 0 Then
                Return
            End If
            _PivotData = New PivotData(Me.ServerCube, Me.PivotMdxQuery.Mdx, False)
            _HasData = False
            ' Data counts only when there are cells and both axis MDX strings are non-empty.
            ' Otherwise mvarPivotData keeps its previous value and the table is not adjusted.
            _HasData = _PivotData.Cells.Count > 0 AndAlso Not String.IsNullOrEmpty(_PivotData.ColumnAxisMdx)
            _HasData = _HasData AndAlso Not String.IsNullOrEmpty(_PivotData.RowAxisMdx)
            If _HasData Then
                Me.mvarPivotData = _PivotData
                Me.AdjustSmartTableDimensionsFromCellSet()
            End If

        Catch ex As Exception
        End Try
    End Sub

End Class
