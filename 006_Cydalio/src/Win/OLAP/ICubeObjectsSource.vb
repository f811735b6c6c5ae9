Namespace Win.OLAP
''' <remarks>
'''     Objects that belong to the CubeViews all implement this interace, to permanently
'''     remove them from their current owners
''' </remarks>
Public Interface ICubeObjectsSource
    ''' <summary>
    ''' MySender and MyData are ByRef, so an implementation can replace either for the caller.
    ''' </summary>
    Sub OnCubeObjectsSourceEvents(ByRef MySender As CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)
End Interface
End Namespace
