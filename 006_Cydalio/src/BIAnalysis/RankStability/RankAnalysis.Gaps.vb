Namespace BIAnalysis.RankStability
    ' Members of RankAnalysisContainer that the rank quadrant graph's designer and pieces set and
    ' read and that no file holds: the drawing surface's size and centre, the members drawn on it
    ' and the data source of the query they came from.
    Partial Public Class RankAnalysisContainer

        Public Property CanvasSize As Size
        Public Property CenterPoint As Point
        Public Property RSMembers As RSMembers
        Public Property QueryDataSource As Cydalio.Solutions.DataSource

    End Class
End Namespace
