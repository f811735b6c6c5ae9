Partial Public Class CurrentMemberGraph
    Inherits PivotGraph

    ''' <summary>
    ''' The graph of its owner's current member (a rank trend table or a segmentation control), of
    ''' the given type; CreateInstance and the owners make it.
    ''' </summary>
    Friend Sub New(ByVal MyOwner As Object, ByVal MyType As Cydalio.Solutions.CurrentMemberGraphType)
        MyBase.New(MyOwner, MyType)
    End Sub

End Class
