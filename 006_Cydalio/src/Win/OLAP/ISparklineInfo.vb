' Gives sparkline settings as a whole, by position through the default indexer, or by position and
' key, plus a refresh call.
Namespace Win.OLAP
Public Interface ISparklineInfo
    ReadOnly Property SparklineInfos As SparklineInfos
    Default ReadOnly Property SparklineInfo(MyPosition As SparklinePosition) As SparklineInfo
    ReadOnly Property SparklineGraph(ByVal MyPosition As SparklinePosition, ByVal MyKey As String) As SparklineInfo
    Sub UpdateControl()

End Interface
End Namespace
