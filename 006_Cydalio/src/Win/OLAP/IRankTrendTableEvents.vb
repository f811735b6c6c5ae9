Namespace Win.OLAP
''' <summary>
'''     Manages the event delegates for RankTrendTable
''' </summary>
Public Interface IRankTrendTableEvents

#Region " Version Functions/Properties "

    ''' <summary>
    ''' MySender is ByRef, so a handler can replace the caller's RankTrendTable reference.
    ''' </summary>
    Sub OnRankTrendTableEvents(ByRef MySender As RankTrendTable, ByVal MyProperty As RankTrendTableEvents, ByRef MyData As Object)
    ReadOnly Property RankTrendTable() As RankTrendTable

#End Region

End Interface
End Namespace
