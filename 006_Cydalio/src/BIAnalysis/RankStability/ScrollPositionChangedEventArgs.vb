Namespace BIAnalysis.RankStability
''' <summary>
''' Handler signature for scroll position changes, following the sender and e pattern of standard
''' .NET events.
''' </summary>
Public Delegate Sub ScrollPositionChangedEventHandler(ByVal sender As Object, ByVal e As ScrollPositionChangedEventArgs)
End Namespace
