' Adds eight handlers to AdomdPivotTable, one sender/EventArgs handler and one by-reference
' PivotMeasure variant for each difference mode; every body is empty, so none changes state.
Imports Cydalio.Olap
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Partial Public Class AdomdPivotTable
    Inherits PivotTable

#Region " Process "


    ''' <summary>
    ''' Matches the EventHandler delegate shape, so it can be wired to a standard event; sender and
    ''' e are never read.
    ''' </summary>
    Private Sub OnDifferenceOnly(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OnDifferencePercent(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OnDifferenceIndex(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    Private Sub OnDifference(ByVal sender As Object, ByVal e As System.EventArgs)
    End Sub

    ''' <summary>
    ''' MyMeasure is ByRef, but the body never assigns it, so the caller's variable stays unchanged.
    ''' </summary>
    Private Sub OnDifferenceOnlyExternal(ByRef MyMeasure As Cydalio.Olap.Data.PivotMeasure)
    End Sub

    Private Sub OnDifferencePercentExternal(ByRef MyMeasure As Cydalio.Olap.Data.PivotMeasure)
    End Sub

    Private Sub OnDifferenceIndexExternal(ByRef MyMeasure As Cydalio.Olap.Data.PivotMeasure)
    End Sub

    Private Sub OnDifferenceExternal(ByRef MyMeasure As Cydalio.Olap.Data.PivotMeasure)
    End Sub

#End Region

End Class
