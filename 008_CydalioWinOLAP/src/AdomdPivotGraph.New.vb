Partial Public Class AdomdPivotGraph
    Inherits Cydalio.Win.OLAP.PivotGraph

    ''' <summary>A graph of its owner pivot table's measures, of the given type (GetPivotGraph makes it).</summary>
    Friend Sub New(ByVal MyOwner As Object, ByVal MyType As Cydalio.Solutions.CurrentMemberGraphType)
        MyBase.New(MyOwner, MyType)
    End Sub

End Class
