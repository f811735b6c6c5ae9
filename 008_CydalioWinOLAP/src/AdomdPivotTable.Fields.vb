Partial Public Class AdomdPivotTable

    ''' <summary>
    ''' The cell set of the last query: ExecuteQuery stores it and the display and cell routines read
    ''' it.
    ''' </summary>
    Private mvarCellSet As Microsoft.AnalysisServices.AdomdClient.CellSet

End Class
