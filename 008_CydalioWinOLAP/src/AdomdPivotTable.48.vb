' Raises an AddGraph3D property-change notification for each queued 3D graph query, then empties
' the queue.
Imports Cydalio.Common.Strings
Imports Cydalio.Olap
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Graph

Partial Public Class AdomdPivotTable
    Inherits PivotTable






    Protected Overrides Sub AddPivotGraph3DQueries()
        Dim ThereIsDrill As Boolean = Me.PivotGraph3DQueries.Count > 0
        If ThereIsDrill Then
            For Each A As PivotGraph3DQuery In Me.PivotGraph3DQueries
                Me.OnPropertyChanged(Me, PivotTableEvents.AddGraph3D, A)
            Next
            ' Clearing after the loop means each queued query is announced only once, and the next
            ' call starts with an empty queue.
            Me.PivotGraph3DQueries.Clear()
        End If
    End Sub

End Class
