' Holds three independent checks on the analysis helpers: segmentation graph data, parsing of
' saved snapshot type names, and rank stability period membership. The private Period and Cell
' classes implement the library interfaces. Only the members the tests set carry values, and the
' others keep their defaults.
Imports Xunit
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data

''' <summary>
''' Segmentation graph bands, saved snapshot types and rank stability period columns.
''' </summary>
Public Class AnalysisTests

    <Fact>
    Public Sub SegmentGraphPlotsTheRunningSumAndStacksTheBandsOfSegmentsThatHoldItems()
        ' The values are in descending order, so the running sum plotted is 700, 900 and then
        ' 1000.
        Dim Cells As New SegmentationCells()
        For Each Value As Double In {700.0, 200.0, 100.0}
            Cells.Add(New Cell With {.Value = Value})
        Next
        ' Segment A ends at 700 and segment B adds 200; with SegmentNumber_C at 0, the expected
        ' bands stop at B.
        Dim Summary As New SegementationSummary With {.SegmentValue_A = 700, .SegmentValue_B = 200, .SegmentNumber_B = 1, .SegmentNumber_C = 0, .RunningSum = 1000}
        Dim Chart As New C1.Win.C1Chart.C1Chart()

        Dim Graph As New SegmentationGraphSegments(Chart)
        Graph.PrepareGraphData(Cells, Summary)

        Dim Series = Chart.ChartGroups(0).ChartData.SeriesList(0)
        Assert.Equal({700.0, 900.0, 1000.0}, Enumerable.Range(0, 3).Select(Function(I) CDbl(Series.Y(I))).ToArray())
        Dim Zones = Chart.ChartArea.PlotArea.AlarmZones
        Assert.Equal({"Zone A", "Zone B"}, Zones.Select(Function(Z) Z.Name).ToArray())
        ' The upper extent of zone B is the running sum through segment B: 700 + 200 = 900.
        Assert.Equal(900.0, Zones(1).UpperExtent)
    End Sub

    <Fact>
    Public Sub SavedSnapshotTypesAreReadByNameOnlyAndIgnoringCase()
        ' Names are matched ignoring letter case; a numeric string such as "2" is not taken as an
        ' enum value and gives None, as does unknown text.
        Assert.Equal(SANodeTypeEnum.Summary, SACommon.GetSANodeTypeEnumString("summary"))
        Assert.Equal(SANodeTypeEnum.None, SACommon.GetSANodeTypeEnumString("2"))
        Assert.Equal(SALevelTypeEnum.None, SACommon.GetSALevelTypeEnumString("unknown"))
    End Sub

    <Fact>
    Public Sub RankPeriodIsAddedOncePerUniqueNameWhenChecked()
        Dim Periods As New RSPeriodMembers()
        Dim First As New Period With {.UniqueName = "[Time].[2024]"}
        Periods.Add(First, True)

        ' A second checked Add with an existing UniqueName returns the first instance and leaves
        ' the count at 1; an unchecked Add is stored even though it repeats the name.
        Assert.Same(First, Periods.Add(New Period With {.UniqueName = "[Time].[2024]"}, True))
        Assert.Equal(1, Periods.Count)
        Periods.Add(New Period With {.UniqueName = "[Time].[2024]"}, False)
        Assert.Equal(2, Periods.Count)
    End Sub

    Private Class Period
        Implements IRSPeriodMember
        Public Property UniqueName As String
        ''' <summary>
        ''' Maps the interface's read-only UniqueName onto the settable property, so a test can fill
        ''' it with an object initializer.
        ''' </summary>
        Public ReadOnly Property UniqueNameRead As String Implements IRSPeriodMember.UniqueName
            Get
                Return UniqueName
            End Get
        End Property
        ''' <summary>
        ''' Caption and ID are never set and stay Nothing.
        ''' </summary>
        Public ReadOnly Property Caption As String Implements IRSPeriodMember.Caption
        Public ReadOnly Property ID As String Implements IRSPeriodMember.ID
    End Class

    Private Class Cell
        Implements ISegmentationCell
        Public Property Value As Double Implements ISegmentationCell.Value
        Public Property DefaultType As SegementationCellEnum Implements ISegmentationCell.DefaultType
        Public Property ExpectedType As SegementationCellEnum Implements ISegmentationCell.ExpectedType
        Public Property FoundType As SegementationCellEnum Implements ISegmentationCell.FoundType
        Public Property Caption As String Implements ISegmentationCell.Caption
        ''' <summary>
        ''' The read-only members keep their defaults; only Value is given by the tests.
        ''' </summary>
        Public ReadOnly Property Percentage As Double Implements ISegmentationCell.Percentage
        Public ReadOnly Property FormattedPercentage As String Implements ISegmentationCell.FormattedPercentage
        Public ReadOnly Property FormattedValue As String Implements ISegmentationCell.FormattedValue
        Public ReadOnly Property Segmentation As ISegmentation Implements ISegmentationCell.Segmentation
        Public ReadOnly Property Style As String Implements ISegmentationCell.Style
        Public Property Row As Integer Implements ISegmentationCell.Row
        Public Property Column As Integer Implements ISegmentationCell.Column
        Public Property Tag As Object Implements ISegmentationCell.Tag
        Public ReadOnly Property Tooltip As String Implements ISegmentationCell.Tooltip
        ''' <summary>
        ''' Cells compare by Value alone.
        ''' </summary>
        Public Function CompareTo(ByVal other As Double) As Integer Implements IComparable(Of Double).CompareTo
            Return Value.CompareTo(other)
        End Function
    End Class

End Class
