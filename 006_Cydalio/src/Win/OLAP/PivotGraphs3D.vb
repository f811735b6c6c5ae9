Namespace Win.OLAP
''' <summary>
''' The 3D charts of a pivot table.
''' </summary>
Public Class PivotGraphs3D
    Inherits List(Of PivotGraph3D)
End Class
End Namespace
