Namespace Win.OLAP
''' <summary>
''' The sparklines of a grid, found by position and UniqueName.
''' </summary>
Public Class SparklineInfos
    Inherits CollectionBase

    Public Function Add(ByVal MySparklineInfo As SparklineInfo) As Integer
        Return List.Add(MySparklineInfo)
    End Function

    ''' <summary>
    ''' Nothing when no sparkline has that position and name.
    ''' </summary>
    Default Public ReadOnly Property Item(ByVal MyPosition As SparklinePosition, ByVal MyKey As String) As SparklineInfo
        Get
            For Each MySparklineInfo As SparklineInfo In List
                If MySparklineInfo.Position = MyPosition AndAlso MySparklineInfo.UniqueName = MyKey Then Return MySparklineInfo
            Next
            Return Nothing
        End Get
    End Property

    ''' <summary>
    ''' Returns a new collection without the sparklines of that position.
    ''' </summary>
    Public Function Remove(ByVal MyPosition As SparklinePosition) As SparklineInfos
        Dim MyResult As New SparklineInfos
        For Each MySparklineInfo As SparklineInfo In List
            If MySparklineInfo.Position <> MyPosition Then MyResult.Add(MySparklineInfo)
        Next
        Return MyResult
    End Function

End Class
End Namespace
