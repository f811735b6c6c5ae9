Namespace BIAnalysis.Segmentation
    ' Member of SAData that the solution explorer (011 SolutionSource.18/.OLAP) sets and the report
    ' sheet (005 CVReportSheet.PanelSource) reads.
    Partial Public Class SAData

        ''' <summary>
        ''' The data source the analysis runs against; a sheet's panel connects through it.
        ''' </summary>
        Public Property DataSource As Cydalio.Solutions.DataSource

    End Class
End Namespace
