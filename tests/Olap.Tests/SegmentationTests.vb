' Each test builds a Segmentation over a bare PivotMeasure from plain values with NewSegmentation,
' sets the simulation's shares, calls one or two Prepare methods, and then reads the counts, sums
' and per-cell types the segmentation wrote back. The expected split reads SegmentNumber_A and _B
' as percentages of the cell count. The found split reads SegmentContribution_A and _B as
' percentages of TotalEarnings. The summary needs no settings, and PrepareDefaultSegmentTypes then
' labels each cell from it.
Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data
Imports Xunit

''' <summary>
''' The segmentation of a measure's cells: the expected split by member share, the found split by
''' value share, and the fail/warning/normal summary.
''' </summary>
Public Class SegmentationTests

    ''' <summary>
    ''' A minimal ISegmentationCell: only Value is set, through the constructor, and the
    ''' segmentation writes the three type properties; the read-only members return their type's
    ''' default.
    ''' </summary>
    Private Class Cell
        Implements ISegmentationCell

        Public Sub New(ByVal MyValue As Double)
            Value = MyValue
        End Sub

        Public Property Value As Double Implements ISegmentationCell.Value
        ''' <summary>
        ''' The segmentation sets DefaultType, ExpectedType and FoundType, and the tests read them
        ''' back, so these stay writable.
        ''' </summary>
        Public Property DefaultType As SegementationCellEnum Implements ISegmentationCell.DefaultType
        Public Property ExpectedType As SegementationCellEnum Implements ISegmentationCell.ExpectedType
        Public Property FoundType As SegementationCellEnum Implements ISegmentationCell.FoundType
        Public Property Caption As String Implements ISegmentationCell.Caption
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
        ''' Orders cells by Value alone, which is the only field the splits below depend on.
        ''' </summary>
        Public Function CompareTo(ByVal other As Double) As Integer Implements IComparable(Of Double).CompareTo
            Return Value.CompareTo(other)
        End Function
    End Class

    ''' <summary>
    ''' The cells are added in argument order, and the asserted sums show that each split takes them
    ''' in that order.
    ''' </summary>
    Private Shared Function NewSegmentation(ParamArray MyValues() As Double) As Segmentation
        Dim Result As New Segmentation(New PivotMeasure())
        For Each Value As Double In MyValues
            Result.SegmentationCells.Add(New Cell(Value))
        Next
        ' The tests set their shares after this call, and the expected and found results land in
        ' ExpectedSimulation and FoundSimulation rather than here.
        Result.SegementationSimulation.Simulation = SimulationeEnum.ThreeSegments
        Return Result
    End Function

    <Fact>
    Public Sub ExpectedSplit_SizesSegmentsByMemberShareAndLeavesTheRestToTheLast()
        ' Ten cells: 20% gives A 2 cells (1+2=3), 30% gives B 3 cells (3+4+5=12), and C keeps the
        ' remaining 5 (6 through 10, sum 40).
        Dim Seg As Segmentation = NewSegmentation(1, 2, 3, 4, 5, 6, 7, 8, 9, 10)
        Seg.SegementationSimulation.SegmentNumber_A = 20
        Seg.SegementationSimulation.SegmentNumber_B = 30

        Seg.PrepareExpectedSegmentTypes()

        Assert.Equal({2, 3, 5}, {Seg.ExpectedSimulation.SegmentNumber_A, Seg.ExpectedSimulation.SegmentNumber_B, Seg.ExpectedSimulation.SegmentNumber_C})
        Assert.Equal({3.0, 12.0, 40.0}, {Seg.ExpectedSimulation.SegmentValue_A, Seg.ExpectedSimulation.SegmentValue_B, Seg.ExpectedSimulation.SegmentValue_C})
        ' Index 2 holds value 3, the first cell past A's two, and index 9 holds the last value,
        ' which falls to C.
        Assert.Equal(SegementationCellEnum.B, Seg.SegmentationCells(2).ExpectedType)
        Assert.Equal(SegementationCellEnum.C, Seg.SegmentationCells(9).ExpectedType)
        ' The configured shares stay as they were for the next run.
        Assert.Equal(20, Seg.SegementationSimulation.SegmentNumber_A)
    End Sub

    <Fact>
    Public Sub FoundSplit_ClosesEachSegmentAtItsCumulativeValueShare()
        ' Total 100. A's cut at 50 is crossed by the second cell (40+20=60), so A takes 2 cells.
        ' B's cut at 80 is reached by the third (60+20=80), so B takes 1. The two tens go to C,
        ' for a sum of 20.
        Dim Seg As Segmentation = NewSegmentation(40, 20, 20, 10, 10)
        Seg.SegementationSimulation.TotalEarnings = 100
        Seg.SegementationSimulation.SegmentContribution_A = 50
        Seg.SegementationSimulation.SegmentContribution_B = 30

        Seg.PrepareFoundSegmentTypes()

        Assert.Equal({2, 1, 2}, {Seg.FoundSimulation.SegmentNumber_A, Seg.FoundSimulation.SegmentNumber_B, Seg.FoundSimulation.SegmentNumber_C})
        Assert.Equal({60.0, 20.0, 20.0}, {Seg.FoundSimulation.SegmentValue_A, Seg.FoundSimulation.SegmentValue_B, Seg.FoundSimulation.SegmentValue_C})
        Assert.Equal({SegementationCellEnum.Segment1, SegementationCellEnum.Segment1, SegementationCellEnum.Segment2, SegementationCellEnum.Segment3, SegementationCellEnum.Segment3},
                     Seg.SegmentationCells.Select(Function(c) c.FoundType).ToArray())
    End Sub

    <Fact>
    Public Sub Summary_CutsFailAtThirtyAndWarningAtEightyPercentOfTheTotal()
        ' Running shares are 50, 80, 90 and 100. The first cell passes the 30% cut and fails. The
        ' second reaches 80% and is a warning. The last two are normal (10+10=20).
        Dim Seg As Segmentation = NewSegmentation(50, 30, 10, 10)

        Seg.PrepareSegmentSummary()
        ' Assigns each cell's DefaultType from the groups the summary has just counted, in cell
        ' order.
        Seg.PrepareDefaultSegmentTypes()

        Dim Summary As SegementationSummary = Seg.SegementationSummary
        Assert.Equal({1, 1, 2}, {Summary.FoundFail, Summary.FoundWarning, Summary.FoundNormal})
        Assert.Equal({50.0, 30.0, 20.0}, {Summary.FailSensitivity, Summary.WarningSensitivity, Summary.NormalSensitivity})
        Assert.Equal({SegementationCellEnum.Failure, SegementationCellEnum.Warning, SegementationCellEnum.Normal, SegementationCellEnum.Normal},
                     Seg.SegmentationCells.Select(Function(c) c.DefaultType).ToArray())
        ' A second run starts from a cleared summary.
        Seg.PrepareSegmentSummary()
        ' Summary still refers to the object read before the second call, and 50+30+20 gives 100,
        ' not a doubled total.
        Assert.Equal(100.0, Summary.FoundSensitivity)
    End Sub

    <Fact>
    Public Sub ExpectedSplit_NeverGivesMoreItemsThanThereAre()
        ' Twenty percent of one cell is a fraction; A is expected to hold the single cell, and B
        ' and C none, so the counts add up to the one cell there is.
        Dim Seg As Segmentation = NewSegmentation(7)
        Seg.SegementationSimulation.SegmentNumber_A = 20
        Seg.SegementationSimulation.SegmentNumber_B = 30

        Seg.PrepareExpectedSegmentTypes()

        Assert.Equal({1, 0, 0}, {Seg.ExpectedSimulation.SegmentNumber_A, Seg.ExpectedSimulation.SegmentNumber_B, Seg.ExpectedSimulation.SegmentNumber_C})
    End Sub

    <Fact>
    Public Sub Summary_LeavesTheWarningGroupEmptyWhenOneCellPassesBothCuts()
        ' The first cell alone reaches 90%, past both the 30 and 80 cuts, so it counts only as a
        ' failure, and the warning group stays at 0.
        Dim Seg As Segmentation = NewSegmentation(90, 5, 5)

        Seg.PrepareSegmentSummary()

        Dim Summary As SegementationSummary = Seg.SegementationSummary
        Assert.Equal({1, 0, 2}, {Summary.FoundFail, Summary.FoundWarning, Summary.FoundNormal})
    End Sub

End Class
