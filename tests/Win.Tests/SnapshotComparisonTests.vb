Imports Xunit
Imports Cydalio.Olap.Data

''' <summary>
''' Snapshot comparison: a snapshot cell holds the updated value and, as StaticCell2, the current
''' one; the snapshot grid's difference column shows the updated value less the current one.
''' </summary>
Public Class SnapshotComparisonTests

    <Fact>
    Public Sub TheDifferenceIsTheUpdatedValueLessTheCurrentOne()
        Dim Current As New StaticCell() With {.DT = Data.DbType.Double, .CV = 100.0}
        Dim Updated As New StaticCell() With {.DT = Data.DbType.Double, .CV = 120.5}
        Updated.StaticCell2 = Current

        Assert.Equal(20.5, CDbl(Updated.Difference()))
    End Sub

    <Fact>
    Public Sub TheRatiosCompareTheCurrentValueWithTheUpdatedOne()
        Dim Updated As New StaticCell() With {.DT = Data.DbType.Double, .CV = 15.0, .StaticCell2 = New StaticCell() With {.DT = Data.DbType.Double, .CV = 20.0}}

        Assert.Equal(133.333, CDbl(Updated.Ratio()), 3)
        Assert.Equal(25.0, CDbl(Updated.DifferencePercent()), 3)
        Assert.Equal(33.333, CDbl(Updated.Markup()), 3)
    End Sub

End Class
