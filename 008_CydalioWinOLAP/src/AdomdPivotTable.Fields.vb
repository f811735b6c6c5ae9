Partial Public Class AdomdPivotTable

    ''' <summary>
    ''' The cell set of the last query: ExecuteQuery stores it and the display and cell routines read
    ''' it.
    ''' </summary>
    Private mvarCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet

    ''' <summary>The rank stability data the RSData property keeps.</summary>
    Private mvarRSData As Cydalio.BIAnalysis.RankStability.RSData

    ''' <summary>The note shown over a cell, created when first asked for.</summary>
    Private mvarCellNote As CellNote

End Class
