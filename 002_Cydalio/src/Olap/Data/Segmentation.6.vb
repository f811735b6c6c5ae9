' Assigns each segmentation cell to one of three to ten income segments, and records for each
' segment how many cells it holds and how much income. PrepareFoundSegmentTypes is the only method
' here. It copies the settings object into mvarFoundSimulation, then makes one pass over
' Me.SegmentationCells, adding each cell's Value to a running total and comparing that total with
' cumulative thresholds built from the source settings' percents and TotalEarnings. The copy holds
' both the results and the state of the pass: a zero sum field marks a segment not yet closed, and
' a nonzero count sum shows that segment 1 has closed. Each cell's FoundType is overwritten on
' every call, and the last segment's figures are filled in only after the pass ends.
Imports Cydalio.Common.Analysis
Imports System.Data.SqlClient
Imports Cydalio.Common.Olap
Imports Cydalio.Common
Imports Cydalio.Common.Utils
Namespace Olap.Data
    Partial Public Class Segmentation
        Implements ISegmentation

#Region "Found combinations preparations"
        ''' <summary>
        ''' Splits Me.SegmentationCells, in collection order, into the number of segments named by
        ''' Simulation. It tags each cell's FoundType and stores each segment's cell count
        ''' and income sum in mvarFoundSimulation. Segment k closes on the first cell where the
        ''' running income total reaches (SegmentContribution_A + ... + SegmentkPercent) percent of
        ''' TotalEarnings, so the boundaries are cumulative, not per segment. The last segment never
        ''' closes in the loop; its count and sum are the remainder after the others. Every case
        ''' follows the same steps; only the number of closable segments differs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Sub PrepareFoundSegmentTypes() Implements ISegmentation.PrepareFoundSegmentTypes
            ' Locals come in trios, one trio per segment count from three to ten, and a call only
            ' touches the trio of the case that Select Case picks. Each trio holds an Integer
            ' counter, a Double running total and a cell variable, and these drive that case's For
            ' Each loop. None of them is read once the loop ends.
            Dim cellCount3 As Integer
            ' A Double, so the running total can be compared directly with fractional thresholds:
            ' 12.5 percent of 1000 becomes 125 through the 0.01 factor.
            Dim incomeSum3 As Double
            ' Used as the For Each control variable. On each pass its Value is read once and its
            ' FoundType may be written several times, and the last write is the tag the cell
            ' keeps.
            Dim segmentCell3 As ISegmentationCell
            ' Four-segment trio. Its loop can close segments 1 to 3, and the counter restarts at
            ' each of those closes.
            Dim cellCount4 As Integer
            Dim incomeSum4 As Double
            Dim segmentCell4 As ISegmentationCell
            ' Five-segment trio. Its loop closes only segments 1 to 4 and leaves segment 5 to the
            ' remainder step.
            Dim cellCount5 As Integer
            Dim incomeSum5 As Double
            Dim segmentCell5 As ISegmentationCell
            ' Six-segment trio. Its loop closes only segments 1 to 5.
            Dim cellCount6 As Integer
            Dim incomeSum6 As Double
            Dim segmentCell6 As ISegmentationCell
            ' Seven-segment trio. Its loop closes only segments 1 to 6.
            Dim cellCount7 As Integer
            Dim incomeSum7 As Double
            Dim segmentCell7 As ISegmentationCell
            ' Eight-segment trio. Its loop closes only segments 1 to 7.
            Dim cellCount8 As Integer
            Dim incomeSum8 As Double
            Dim segmentCell8 As ISegmentationCell
            ' Nine-segment trio. Its loop closes only segments 1 to 8.
            Dim cellCount9 As Integer
            Dim incomeSum9 As Double
            Dim segmentCell9 As ISegmentationCell
            ' Ten-segment trio. Its loop closes only segments 1 to 9, and its highest threshold
            ' adds nine percents together.
            Dim cellCount10 As Integer
            Dim incomeSum10 As Double
            Dim segmentCell10 As ISegmentationCell

            ' With no cells the method returns before mvarFoundSimulation is assigned, so any
            ' earlier result stays in place and no cell tag changes.
            If Me.SegmentationCells.Count <= 0 Then
                Return
            End If

            ' All results go into mvarFoundSimulation, while every threshold below is read from
            ' Me.SegementationSimulation. The CType throws if Clone returns an object of another
            ' type.
            mvarFoundSimulation = CType(Me.SegementationSimulation.Clone(), SegementationSimulation)
            mvarFoundSimulation.Reset()
            ' These three are assigned after Reset, so they hold the source values whatever Reset
            ' clears. TotalEarnings matters most: the remainder step at the end of each case reads
            ' it from this copy.
            mvarFoundSimulation.Name = Me.SegementationSimulation.Name
            mvarFoundSimulation.TotalEarnings = Me.SegementationSimulation.TotalEarnings
            ' The copy keeps the Simulation value that the Select Case below branches on, so its
            ' filled fields can be matched to the case that wrote them. In the three-segment case,
            ' only the A to C count and sum fields change.
            mvarFoundSimulation.Simulation = Me.SegementationSimulation.Simulation

            ' A Simulation value other than ThreeSegments to TenSegments matches no case. The copy
            ' then keeps its reset figures and no cell tag is changed.
            Select Case Me.SegementationSimulation.Simulation
                ' In the three-segment case the segment 3 test checks only that segment 1 has
                ' closed and that the cell is Unknown; it has no running-sum guard. Tags can
                ' therefore interleave. With percents 50 and 30, TotalEarnings 1000 and incomes
                ' 500, 0, 100, the first cell closes segment 1. The zero-income second cell is
                ' tagged Segment3. The third cell, at a total of 600, is tagged Segment2.
                Case SimulationeEnum.ThreeSegments
                    ' The running sum covers every cell walked so far, while the counter covers
                    ' only the cells since the last close.
                    incomeSum3 = 0
                    ' cellCount3 holds the cells walked since the last recorded close. Its final
                    ' value is dropped, because the remainder step takes the last segment's count
                    ' from Me.SegmentationCells.Count.
                    cellCount3 = 0
                    ' Cells are visited in enumeration order, and that order alone decides where
                    ' each boundary falls.
                    For Each segmentCell3 In Me.SegmentationCells
                        ' Value is added before any test, so a negative Value lowers the total
                        ' that the strict less-than tests compare against. With segment 1 closed
                        ' at 500, a next cell of -20 brings the total to 480. That is not above
                        ' 500, so the cell skips segment 2 and is tagged Segment3.
                        incomeSum3 += segmentCell3.Value
                        ' The counter rises for every cell, whatever tag the cell ends with, so a
                        ' close also counts cells tagged elsewhere. In the interleaved example, a
                        ' fourth cell of 200 closes segment 2 at 800 with SegmentNumber_B = 3.
                        ' That count includes the zero-income cell tagged Segment3.
                        cellCount3 += 1
                        ' Each cell starts as Unknown so the later tests can tell whether an
                        ' earlier segment claimed it on this pass; this also drops any tag from an
                        ' earlier run. The blocks must stay in segment order, because each one
                        ' reads counts and sums that an earlier block may have just written for
                        ' this same cell.
                        segmentCell3.FoundType = SegementationCellEnum.Unknown
                        ' A segment sum of zero means that segment is still open. Every test in
                        ' these loops needs each count and sum in mvarFoundSimulation to be zero
                        ' after Reset. A segment that closes with a recorded sum of exactly zero,
                        ' such as a zero percent with a zero-income first cell, is seen as open
                        ' again on the next cell. It is then closed a second time, overwriting its
                        ' count and sum.
                        If mvarFoundSimulation.SegmentValue_A = 0 Then
                            ' The tag is set before the threshold test, so the cell that reaches
                            ' the threshold keeps Segment1 as well. After segment 1 closes this
                            ' block stops running, because SegmentValue_A is no longer zero.
                            segmentCell3.FoundType = SegementationCellEnum.Segment1
                            ' Percent values are on a 0-100 scale: SegmentContribution_A 50 with
                            ' TotalEarnings 1000 gives a threshold of 500. The cell that reaches
                            ' the threshold belongs to segment 1, so segment 1 can hold more than
                            ' its share (550 in the example).
                            If incomeSum3 >= Me.SegementationSimulation.SegmentContribution_A * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' With SegmentContribution_A 25 and TotalEarnings 800 the
                                ' threshold is 200. Incomes 120 then 90 close segment 1 on the
                                ' second cell, storing a count of 2 here and a sum of 210 on the
                                ' next line.
                                mvarFoundSimulation.SegmentNumber_A = cellCount3
                                mvarFoundSimulation.SegmentValue_A = incomeSum3
                                ' Restarting the counter makes each stored count the number of
                                ' cells since the previous close. The running income total is
                                ' never restarted, which is why every later segment sum is stored
                                ' as a difference.
                                cellCount3 = 0
                            End If
                        End If
                        ' The strict less-than keeps the cell that just closed segment 1 out of
                        ' segment 2. On that cell incomeSum equals the SegmentValue_A just stored, so
                        ' the test fails and the cell keeps its Segment1 tag. A later cell with
                        ' zero income also fails, because the running total has not moved past
                        ' SegmentValue_A. Such a cell stays Unknown and drops to the last-segment
                        ' test below. SegmentNumber_A > 0 holds only once segment 1 has closed,
                        ' since closing records a count of at least one.
                        If mvarFoundSimulation.SegmentValue_B = 0 AndAlso mvarFoundSimulation.SegmentNumber_A > 0 AndAlso mvarFoundSimulation.SegmentValue_A < incomeSum3 Then
                            ' The Segment2 tag is provisional: the jump test below can turn it
                            ' back into Unknown. If segment 2 neither jumps nor closes, the cell
                            ' keeps Segment2 and segment 2 stays open for the next cell.
                            segmentCell3.FoundType = SegementationCellEnum.Segment2
                            ' This branch catches a jump. If the cells that closed segment 1
                            ' already carried the running total past the segment 1 + 2 threshold,
                            ' segment 2 cannot close and the cell is handed back as Unknown.
                            ' Example: TotalEarnings 1000, SegmentContribution_A 20, SegmentContribution_B 30,
                            ' incomes 600, 200, 200. The first cell closes segment 1 with sum 600.
                            ' On each later cell 600 > 500, so both go Unknown and then to segment
                            ' 3. SegmentNumber_B and SegmentValue_B stay 0, and because SegmentValue_B
                            ' stays 0 this block runs again on every later cell.
                            If mvarFoundSimulation.SegmentValue_A > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The jump test runs before the close test. So once segment 2 is
                                ' skipped it never records a count or sum, however far the running
                                ' total later goes.
                                segmentCell3.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum3 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The counter was reset when segment 1 closed, so this is the
                                ' number of cells since then, the crossing cell included. With
                                ' percents 50 and 30, TotalEarnings 1000 and incomes 300, 250,
                                ' 200, 150, the threshold is 800. The counter reaches 2 on the
                                ' fourth cell, whose running total of 900 meets it.
                                mvarFoundSimulation.SegmentNumber_B = cellCount3
                                ' SegmentValue_B is the income added since segment 1 closed; in the
                                ' example, 900 - 550 = 350.
                                mvarFoundSimulation.SegmentValue_B = incomeSum3 - mvarFoundSimulation.SegmentValue_A
                                ' This reset is never read back in the three-segment case: no
                                ' segment after 2 has a threshold, and the remainder step does not
                                ' use the counter.
                                cellCount3 = 0
                            End If
                        End If
                        ' The last segment has no threshold. Once segment 1 has closed, any cell
                        ' still Unknown is tagged Segment3, including cells handed down by a
                        ' skipped segment 2 and zero-income cells. Cells walked before segment 1
                        ' closes keep their Segment1 tag and never reach this test.
                        If mvarFoundSimulation.SegmentValue_C = 0 AndAlso mvarFoundSimulation.SegmentNumber_A > 0 AndAlso segmentCell3.FoundType = SegementationCellEnum.Unknown Then
                            ' After segment 2 closes its block no longer runs, so each later cell
                            ' arrives here still Unknown and is tagged Segment3.
                            segmentCell3.FoundType = SegementationCellEnum.Segment3
                        End If
                    Next
                    ' The last segment's figures come from totals, not from the loop: every cell
                    ' not counted in segments 1 and 2. Example: TotalEarnings 1000, percents 50
                    ' and 30, incomes 300, 250, 200, 150, 100. Segment 1 closes at 550 with 2
                    ' cells and segment 2 at 900 with 2 cells (sum 350), so segment 3 gets 5 - 4 =
                    ' 1 cell. If segment 1 never reaches its threshold, all cells are counted here
                    ' even though they carry the Segment1 tag.
                    mvarFoundSimulation.SegmentNumber_C = Me.SegmentationCells.Count - (mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B)
                    ' This uses TotalEarnings, not the summed cell incomes, so any gap between the
                    ' two lands in the last segment. With the example below it is 1000 - (550 +
                    ' 350) = 100. If the closed segments together exceed TotalEarnings, the result
                    ' is negative. If segment 1 never closed, it is all of TotalEarnings.
                    mvarFoundSimulation.SegmentValue_C = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B)

                ' Four segments: segments 1 to 3 close at cumulative thresholds and segment 4
                ' takes the remainder. Unlike the three-segment case, the segment 3 test gains an
                ' Unknown guard and a running-sum guard. Every larger case repeats that pattern
                ' for each middle segment.
                Case SimulationeEnum.FourSegments
                    ' Worked example for this case: TotalEarnings 1000 and percents 40, 30 and 20
                    ' give thresholds of 400, 700 and 900. The incomes walked are 250, 200, 150,
                    ' 150, 150 and 100. The comments below follow this example cell by cell.
                    incomeSum4 = 0
                    ' In the example the counter is reset after the second, fourth and fifth
                    ' cells, where segments 1, 2 and 3 close.
                    cellCount4 = 0
                    For Each segmentCell4 In Me.SegmentationCells
                        ' In the example the running total reads 250, 450, 600, 750, 900 and 1000
                        ' after each cell.
                        incomeSum4 += segmentCell4.Value
                        cellCount4 += 1
                        segmentCell4.FoundType = SegementationCellEnum.Unknown
                        ' In the example the first cell, at 250, is tagged Segment1 and leaves
                        ' segment 1 open; the second cell brings the total to 450.
                        If mvarFoundSimulation.SegmentValue_A = 0 Then
                            segmentCell4.FoundType = SegementationCellEnum.Segment1
                            ' The threshold is 40 * 0.01 * 1000 = 400, and the running total of
                            ' 450 on the second cell meets it.
                            If incomeSum4 >= Me.SegementationSimulation.SegmentContribution_A * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' SegmentNumber_A becomes 2 in the example, covering both cells
                                ' walked so far.
                                mvarFoundSimulation.SegmentNumber_A = cellCount4
                                ' SegmentValue_A becomes 450, which is 50 more than segment 1's
                                ' 400 share, because the crossing cell is kept whole.
                                mvarFoundSimulation.SegmentValue_A = incomeSum4
                                cellCount4 = 0
                            End If
                        End If
                        ' No Unknown guard is needed for segment 2. A cell tagged Segment1 on this
                        ' pass either belongs to a still-open segment 1, where SegmentNumber_A is 0,
                        ' or has just closed it, where the running total equals SegmentValue_A. Both
                        ' cases fail this test.
                        If mvarFoundSimulation.SegmentValue_B = 0 AndAlso mvarFoundSimulation.SegmentNumber_A > 0 AndAlso mvarFoundSimulation.SegmentValue_A < incomeSum4 Then
                            ' In the example the third cell, at 600, passes the guards since 450 <
                            ' 600 and is tagged Segment2. The fourth cell does the same at 750.
                            segmentCell4.FoundType = SegementationCellEnum.Segment2
                            ' In the example 450 is not above the 700 threshold for segments 1 and
                            ' 2, so segment 2 is not skipped.
                            If mvarFoundSimulation.SegmentValue_A > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell4.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum4 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The fourth cell reaches 750 >= 700, so SegmentNumber_B is 2,
                                ' covering the third and fourth cells.
                                mvarFoundSimulation.SegmentNumber_B = cellCount4
                                ' SegmentValue_B is 750 - 450 = 300 in the example.
                                mvarFoundSimulation.SegmentValue_B = incomeSum4 - mvarFoundSimulation.SegmentValue_A
                                ' After this reset the counter is 0, so the fifth cell is the
                                ' first one counted toward segment 3.
                                cellCount4 = 0
                            End If
                        End If
                        ' From segment 3 on, each test has three guards. The count sum being above
                        ' zero only shows that segment 1 has closed, not that segment 2 has. The
                        ' Unknown test covers segment 2: an open segment 2 has already tagged this
                        ' cell Segment2, while a skipped or closed segment 2 leaves it Unknown.
                        ' The sum test uses the same strict less-than as segment 2, so zero-income
                        ' cells right after a close do not start segment 3. If segment 2 was
                        ' skipped, SegmentValue_B is 0 and segment 3 is measured from SegmentValue_A.
                        If mvarFoundSimulation.SegmentValue_C = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B < incomeSum4 AndAlso segmentCell4.FoundType = SegementationCellEnum.Unknown Then
                            ' In the example the fourth cell is already tagged Segment2 and fails
                            ' the Unknown guard. The fifth cell, at 900, passes all guards, since
                            ' 450 + 300 = 750 < 900.
                            segmentCell4.FoundType = SegementationCellEnum.Segment3
                            ' Overshoot for segment 3: the segments already closed or skipped have
                            ' passed the segment 1 to 3 threshold, so the cell goes down
                            ' unclaimed. Example: TotalEarnings 1000, percents 20, 30 and 10 give
                            ' thresholds of 200, 500 and 600. If segment 1 closes at 650, segment
                            ' 2 is skipped (650 > 500) and segment 3 is skipped too (650 > 600).
                            ' Every later cell then goes to segment 4.
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The jump is judged only on the sums already recorded, not on the
                                ' running total. A cell is handed down only when those recorded
                                ' sums had already passed segment 3's cumulative threshold before
                                ' this cell.
                                segmentCell4.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum4 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The fifth cell meets 900 >= 900 exactly, so SegmentNumber_C is 1
                                ' in the example. A running total just under 900 would have left
                                ' segment 3 open and tagged the cell Segment3.
                                mvarFoundSimulation.SegmentNumber_C = cellCount4
                                ' SegmentValue_C is the income since the last closed segment. If
                                ' segment 2 was skipped, SegmentValue_B is 0 and this is incomeSum -
                                ' SegmentValue_A, so the count and the sum both span the cells since
                                ' segment 1 closed.
                                mvarFoundSimulation.SegmentValue_C = incomeSum4 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B)
                                ' In the four-segment case this is the last reset the loop can
                                ' make, since segment 4 has no threshold.
                                cellCount4 = 0
                            End If
                        End If
                        ' The last segment takes any cell still Unknown once segment 1 has closed;
                        ' like the others, the count sum only proves that segment 1 closed.
                        If mvarFoundSimulation.SegmentValue_D = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C > 0 AndAlso segmentCell4.FoundType = SegementationCellEnum.Unknown Then
                            ' Only the sixth cell reaches this tag in the example. It arrives
                            ' Unknown because the segment 2 and 3 blocks stop running once their
                            ' sums are nonzero.
                            segmentCell4.FoundType = SegementationCellEnum.Segment4
                        End If
                    Next
                    ' A skipped segment adds 0 to both subtractions, so its cells are counted in
                    ' the nearest later segment that closed, or here.
                    mvarFoundSimulation.SegmentNumber_D = Me.SegmentationCells.Count - (mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C)
                    ' In the example SegmentNumber_D above is 6 - (2 + 2 + 1) = 1, and this sum is
                    ' 1000 - (450 + 300 + 150) = 100. That matches the sixth cell because the
                    ' incomes add up exactly to TotalEarnings.
                    mvarFoundSimulation.SegmentValue_D = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C)

                ' Five segments: segment 4 closes when the running total reaches (SegmentContribution_A
                ' + ... + SegmentContribution_D) percent of TotalEarnings, and segment 5 takes the
                ' remainder.
                Case SimulationeEnum.FiveSegments
                    ' Worked example with a skipped segment: TotalEarnings 1000 and percents 10,
                    ' 20, 30 and 20 give thresholds of 100, 300, 600 and 800. The incomes walked
                    ' are 350, 100, 200, 150, 100 and 100.
                    incomeSum5 = 0
                    ' In the example the counter is reset after the first, third and fourth cells,
                    ' where segments 1, 3 and 4 close; segment 2 never closes.
                    cellCount5 = 0
                    For Each segmentCell5 In Me.SegmentationCells
                        ' The running total in the example reads 350, 450, 650, 800, 900 and 1000.
                        incomeSum5 += segmentCell5.Value
                        cellCount5 += 1
                        segmentCell5.FoundType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.SegmentValue_A = 0 Then
                            segmentCell5.FoundType = SegementationCellEnum.Segment1
                            ' The first cell alone reaches 350 >= 100, so segment 1 closes with 1
                            ' cell and 350 income. That total is already past the 300 threshold
                            ' for segments 1 and 2.
                            If incomeSum5 >= Me.SegementationSimulation.SegmentContribution_A * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_A = cellCount5
                                mvarFoundSimulation.SegmentValue_A = incomeSum5
                                cellCount5 = 0
                            End If
                        End If
                        ' The first cell fails here because 350 < 350 is false. From the second
                        ' cell on the guards pass on every cell, because SegmentValue_B stays 0
                        ' for the rest of the walk.
                        If mvarFoundSimulation.SegmentValue_B = 0 AndAlso mvarFoundSimulation.SegmentNumber_A > 0 AndAlso mvarFoundSimulation.SegmentValue_A < incomeSum5 Then
                            segmentCell5.FoundType = SegementationCellEnum.Segment2
                            ' Since 350 > 300, every cell from the second on is handed back here
                            ' as Unknown in the example. Segment 2 ends with 0 cells and 0 income.
                            If mvarFoundSimulation.SegmentValue_A > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell5.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum5 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_B = cellCount5
                                mvarFoundSimulation.SegmentValue_B = incomeSum5 - mvarFoundSimulation.SegmentValue_A
                                cellCount5 = 0
                            End If
                        End If
                        ' With segment 2 skipped, this test compares 350 + 0 with the running
                        ' total. The second cell, at 450, passes and is tagged Segment3.
                        If mvarFoundSimulation.SegmentValue_C = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B < incomeSum5 AndAlso segmentCell5.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell5.FoundType = SegementationCellEnum.Segment3
                            ' 350 is not above the 600 threshold for segments 1 to 3, so segment 3
                            ' stays open on the second cell and closes on the third.
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell5.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum5 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The third cell reaches 650 >= 600. The counter has not been
                                ' reset since segment 1 closed, so it is 2, and SegmentNumber_C
                                ' takes both the second and third cells.
                                mvarFoundSimulation.SegmentNumber_C = cellCount5
                                ' 650 - (350 + 0) = 300, which is the income of those same two
                                ' cells.
                                mvarFoundSimulation.SegmentValue_C = incomeSum5 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B)
                                cellCount5 = 0
                            End If
                        End If
                        ' The fourth cell, at 800, passes since 350 + 0 + 300 = 650 < 800. The
                        ' third cell failed the Unknown guard because it was already tagged
                        ' Segment3.
                        If mvarFoundSimulation.SegmentValue_D = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C < incomeSum5 AndAlso segmentCell5.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell5.FoundType = SegementationCellEnum.Segment4
                            ' Overshoot for segment 4: the sums of segments 1 to 3, counting
                            ' skipped ones as 0, already exceed the segment 1 to 4 threshold, so
                            ' the cell drops to segment 5.
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell5.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum5 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' 800 >= 800 closes segment 4 on the fourth cell with a count of 1
                                ' and a sum of 800 - 650 = 150.
                                mvarFoundSimulation.SegmentNumber_D = cellCount5
                                ' As with every middle segment, the stored sum is the income since
                                ' the last recorded close.
                                mvarFoundSimulation.SegmentValue_D = incomeSum5 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C)
                                cellCount5 = 0
                            End If
                        End If
                        ' Any cell left Unknown by segments 2 to 4 ends here once segment 1 has
                        ' closed.
                        If mvarFoundSimulation.SegmentValue_E = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D > 0 AndAlso segmentCell5.FoundType = SegementationCellEnum.Unknown Then
                            ' The fifth and sixth cells land here. Segment 2's block hands each
                            ' one back as Unknown, and the segment 3 and 4 blocks no longer run.
                            segmentCell5.FoundType = SegementationCellEnum.Segment5
                        End If
                    Next
                    ' SegmentNumber_E is every cell not recorded in segments 1 to 4; SegmentValue_E
                    ' below is TotalEarnings minus their sums.
                    mvarFoundSimulation.SegmentNumber_E = Me.SegmentationCells.Count - (mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D)
                    ' In the example SegmentNumber_E above is 6 - (1 + 0 + 2 + 1) = 2, and this
                    ' sum is 1000 - (350 + 0 + 300 + 150) = 200.
                    mvarFoundSimulation.SegmentValue_E = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D)

                ' Six segments: segments 1 to 5 close at cumulative thresholds, and segment 6
                ' takes the remainder. Example: percents 10 each for segments 1 to 5 and
                ' TotalEarnings 2000 give closes at 200, 400, 600, 800 and 1000.
                Case SimulationeEnum.SixSegments
                    ' Worked example where the percents add up to more than 100: percents 20, 20,
                    ' 20, 20 and 30 with TotalEarnings 1000 give thresholds of 200, 400, 600, 800
                    ' and 1100. Ten cells of 100 each are walked.
                    incomeSum6 = 0
                    ' In the example the counter is reset after the second, fourth, sixth and
                    ' eighth cells. Segment 5 never reaches 1100, so no fifth reset happens.
                    cellCount6 = 0
                    For Each segmentCell6 In Me.SegmentationCells
                        ' The running total ends at 1000, which is below the 1100 needed to close
                        ' segment 5.
                        incomeSum6 += segmentCell6.Value
                        cellCount6 += 1
                        segmentCell6.FoundType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.SegmentValue_A = 0 Then
                            segmentCell6.FoundType = SegementationCellEnum.Segment1
                            ' 200 is reached on the second cell, so segment 1 closes with 2 cells
                            ' and 200.
                            If incomeSum6 >= Me.SegementationSimulation.SegmentContribution_A * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_A = cellCount6
                                mvarFoundSimulation.SegmentValue_A = incomeSum6
                                cellCount6 = 0
                            End If
                        End If
                        ' From the third cell on, SegmentValue_A is 200 and the running total is
                        ' above it. Segment 2 claims cells until it closes on the fourth cell at
                        ' 400, with 2 cells and 200.
                        If mvarFoundSimulation.SegmentValue_B = 0 AndAlso mvarFoundSimulation.SegmentNumber_A > 0 AndAlso mvarFoundSimulation.SegmentValue_A < incomeSum6 Then
                            segmentCell6.FoundType = SegementationCellEnum.Segment2
                            If mvarFoundSimulation.SegmentValue_A > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell6.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum6 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_B = cellCount6
                                mvarFoundSimulation.SegmentValue_B = incomeSum6 - mvarFoundSimulation.SegmentValue_A
                                cellCount6 = 0
                            End If
                        End If
                        ' In the example segment 3 takes the fifth and sixth cells, closing at 600
                        ' with 2 cells and 200.
                        If mvarFoundSimulation.SegmentValue_C = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B < incomeSum6 AndAlso segmentCell6.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell6.FoundType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell6.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum6 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_C = cellCount6
                                mvarFoundSimulation.SegmentValue_C = incomeSum6 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B)
                                cellCount6 = 0
                            End If
                        End If
                        ' Segment 4 takes the seventh and eighth cells, closing at 800 with 2
                        ' cells and 200.
                        If mvarFoundSimulation.SegmentValue_D = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C < incomeSum6 AndAlso segmentCell6.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell6.FoundType = SegementationCellEnum.Segment4
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell6.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum6 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_D = cellCount6
                                mvarFoundSimulation.SegmentValue_D = incomeSum6 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C)
                                cellCount6 = 0
                            End If
                        End If
                        ' The ninth cell, at 900, passes since 800 < 900 and is tagged Segment5;
                        ' the tenth cell does the same at 1000.
                        If mvarFoundSimulation.SegmentValue_E = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D < incomeSum6 AndAlso segmentCell6.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell6.FoundType = SegementationCellEnum.Segment5
                            ' Overshoot for segment 5: the recorded sums of segments 1 to 4
                            ' already exceed the segment 1 to 5 threshold, so the cell goes down
                            ' unclaimed.
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' 800 is not above 1100, so segment 5 is never skipped in the
                                ' example; it simply never closes.
                                segmentCell6.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum6 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' Not reached in the example: neither 900 nor 1000 meets 1100, so
                                ' SegmentNumber_E and SegmentValue_E stay 0.
                                mvarFoundSimulation.SegmentNumber_E = cellCount6
                                mvarFoundSimulation.SegmentValue_E = incomeSum6 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D)
                                cellCount6 = 0
                            End If
                        End If
                        ' The last segment has no threshold; it gathers every Unknown cell once
                        ' segment 1 has closed.
                        If mvarFoundSimulation.SegmentValue_F = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E > 0 AndAlso segmentCell6.FoundType = SegementationCellEnum.Unknown Then
                            ' In the example no cell gets this tag, because the still-open segment
                            ' 5 has already tagged the ninth and tenth cells Segment5.
                            segmentCell6.FoundType = SegementationCellEnum.Segment6
                        End If
                    Next
                    ' Remainder count: with the example above and 12 cells, if segments 1 to 5
                    ' record 2 cells each, segment 6 gets 12 - 10 = 2.
                    mvarFoundSimulation.SegmentNumber_F = Me.SegmentationCells.Count - (mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E)
                    ' In the example SegmentNumber_F above is 10 - 8 = 2 and this sum is 1000 -
                    ' 800 = 200. Yet no cell carries the Segment6 tag: the two cells counted here
                    ' are tagged Segment5.
                    mvarFoundSimulation.SegmentValue_F = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E)

                ' Seven segments: segment 6 closes at (SegmentContribution_A + ... + SegmentContribution_F)
                ' percent of TotalEarnings, and segment 7 takes the remainder.
                Case SimulationeEnum.SevenSegments
                    ' Worked example with a zero percent: percents 20, 0, 20, 20, 20 and 10 with
                    ' TotalEarnings 1000 give thresholds of 200, 200, 400, 600, 800 and 900. Ten
                    ' cells of 100 each are walked.
                    incomeSum7 = 0
                    ' In the example the counter is reset after cells 2, 3, 4, 6, 8 and 9, where
                    ' segments 1 to 6 close in turn.
                    cellCount7 = 0
                    For Each segmentCell7 In Me.SegmentationCells
                        incomeSum7 += segmentCell7.Value
                        cellCount7 += 1
                        segmentCell7.FoundType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.SegmentValue_A = 0 Then
                            segmentCell7.FoundType = SegementationCellEnum.Segment1
                            ' The second cell meets 200 and closes segment 1 with 2 cells and 200.
                            If incomeSum7 >= Me.SegementationSimulation.SegmentContribution_A * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_A = cellCount7
                                mvarFoundSimulation.SegmentValue_A = incomeSum7
                                cellCount7 = 0
                            End If
                        End If
                        ' The second cell fails 200 < 200. The third cell, at 300, passes and is
                        ' tagged Segment2.
                        If mvarFoundSimulation.SegmentValue_B = 0 AndAlso mvarFoundSimulation.SegmentNumber_A > 0 AndAlso mvarFoundSimulation.SegmentValue_A < incomeSum7 Then
                            segmentCell7.FoundType = SegementationCellEnum.Segment2
                            ' The jump test is strict. With SegmentContribution_B at 0, the sum
                            ' 200 is not above the threshold of 200, so segment 2 is not skipped.
                            If mvarFoundSimulation.SegmentValue_A > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell7.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum7 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The third cell meets 300 >= 200, so the zero-percent segment 2
                                ' still closes with 1 cell and 100 income.
                                mvarFoundSimulation.SegmentNumber_B = cellCount7
                                mvarFoundSimulation.SegmentValue_B = incomeSum7 - mvarFoundSimulation.SegmentValue_A
                                cellCount7 = 0
                            End If
                        End If
                        ' The fourth cell, at 400, passes since 200 + 100 = 300 < 400.
                        If mvarFoundSimulation.SegmentValue_C = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B < incomeSum7 AndAlso segmentCell7.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell7.FoundType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell7.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum7 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' 400 >= 400 closes segment 3 on the fourth cell, with 1 cell and
                                ' 100 income against a 200 share, because the third cell went to
                                ' segment 2.
                                mvarFoundSimulation.SegmentNumber_C = cellCount7
                                mvarFoundSimulation.SegmentValue_C = incomeSum7 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B)
                                cellCount7 = 0
                            End If
                        End If
                        ' Segment 4 claims the fifth and sixth cells and closes at 600 with 2
                        ' cells and 200.
                        If mvarFoundSimulation.SegmentValue_D = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C < incomeSum7 AndAlso segmentCell7.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell7.FoundType = SegementationCellEnum.Segment4
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell7.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum7 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_D = cellCount7
                                mvarFoundSimulation.SegmentValue_D = incomeSum7 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C)
                                cellCount7 = 0
                            End If
                        End If
                        ' Segment 5 claims the seventh and eighth cells and closes at 800 with 2
                        ' cells and 200.
                        If mvarFoundSimulation.SegmentValue_E = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D < incomeSum7 AndAlso segmentCell7.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell7.FoundType = SegementationCellEnum.Segment5
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell7.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum7 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_E = cellCount7
                                mvarFoundSimulation.SegmentValue_E = incomeSum7 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D)
                                cellCount7 = 0
                            End If
                        End If
                        ' The ninth cell, at 900, passes since 800 < 900 and is tagged Segment6.
                        If mvarFoundSimulation.SegmentValue_F = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E < incomeSum7 AndAlso segmentCell7.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell7.FoundType = SegementationCellEnum.Segment6
                            ' Overshoot for segment 6: the sums of segments 1 to 5 already exceed
                            ' the segment 1 to 6 threshold, so segment 6 stays at 0 cells and 0
                            ' income.
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell7.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum7 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' 900 >= 900 closes segment 6 on that one cell, with a sum of 100.
                                mvarFoundSimulation.SegmentNumber_F = cellCount7
                                mvarFoundSimulation.SegmentValue_F = incomeSum7 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E)
                                cellCount7 = 0
                            End If
                        End If
                        ' Any cell still Unknown after the segment 2 to 6 tests is tagged Segment7
                        ' once segment 1 has closed.
                        If mvarFoundSimulation.SegmentValue_G = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F > 0 AndAlso segmentCell7.FoundType = SegementationCellEnum.Unknown Then
                            ' Only the tenth cell reaches this tag in the example.
                            segmentCell7.FoundType = SegementationCellEnum.Segment7
                        End If
                    Next
                    ' SegmentNumber_G and SegmentValue_G come from the remainder, as in the smaller
                    ' cases.
                    mvarFoundSimulation.SegmentNumber_G = Me.SegmentationCells.Count - (mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F)
                    ' In the example SegmentNumber_G above is 10 - (2 + 1 + 1 + 2 + 2 + 1) = 1,
                    ' and this sum is 1000 - 900 = 100.
                    mvarFoundSimulation.SegmentValue_G = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F)

                ' Eight segments: segments 1 to 7 close at cumulative thresholds, and segment 8
                ' takes the remainder.
                Case SimulationeEnum.EightSegments
                    ' Worked example where TotalEarnings is more than the cell incomes: percents
                    ' of 10 each for segments 1 to 7 with TotalEarnings 1000 give thresholds of
                    ' 100 to 700. Nine cells of 100 each add up to 900.
                    incomeSum8 = 0
                    ' In the example each of the first seven cells closes one segment, so the
                    ' counter is reset after every one of them.
                    cellCount8 = 0
                    For Each segmentCell8 In Me.SegmentationCells
                        incomeSum8 += segmentCell8.Value
                        cellCount8 += 1
                        segmentCell8.FoundType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.SegmentValue_A = 0 Then
                            segmentCell8.FoundType = SegementationCellEnum.Segment1
                            ' The first cell meets 100 and closes segment 1 by itself.
                            If incomeSum8 >= Me.SegementationSimulation.SegmentContribution_A * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_A = cellCount8
                                mvarFoundSimulation.SegmentValue_A = incomeSum8
                                cellCount8 = 0
                            End If
                        End If
                        ' Each cell can close only one segment. The cell that closed segment 1
                        ' fails here, and a cell that closes segment 2 keeps its Segment2 tag,
                        ' which fails the Unknown guard of segment 3. So in the example the second
                        ' cell closes segment 2 and the third cell closes segment 3.
                        If mvarFoundSimulation.SegmentValue_B = 0 AndAlso mvarFoundSimulation.SegmentNumber_A > 0 AndAlso mvarFoundSimulation.SegmentValue_A < incomeSum8 Then
                            segmentCell8.FoundType = SegementationCellEnum.Segment2
                            If mvarFoundSimulation.SegmentValue_A > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' In the example each close records a count of 1, since the cell
                                ' before reset the counter.
                                mvarFoundSimulation.SegmentNumber_B = cellCount8
                                mvarFoundSimulation.SegmentValue_B = incomeSum8 - mvarFoundSimulation.SegmentValue_A
                                cellCount8 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_C = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B < incomeSum8 AndAlso segmentCell8.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell8.FoundType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_C = cellCount8
                                mvarFoundSimulation.SegmentValue_C = incomeSum8 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B)
                                cellCount8 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_D = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C < incomeSum8 AndAlso segmentCell8.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell8.FoundType = SegementationCellEnum.Segment4
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_D = cellCount8
                                mvarFoundSimulation.SegmentValue_D = incomeSum8 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C)
                                cellCount8 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_E = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D < incomeSum8 AndAlso segmentCell8.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell8.FoundType = SegementationCellEnum.Segment5
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_E = cellCount8
                                mvarFoundSimulation.SegmentValue_E = incomeSum8 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D)
                                cellCount8 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_F = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E < incomeSum8 AndAlso segmentCell8.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell8.FoundType = SegementationCellEnum.Segment6
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_F = cellCount8
                                mvarFoundSimulation.SegmentValue_F = incomeSum8 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E)
                                cellCount8 = 0
                            End If
                        End If
                        ' The seventh cell, at 700, passes since the six recorded sums add up to
                        ' 600.
                        If mvarFoundSimulation.SegmentValue_G = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F < incomeSum8 AndAlso segmentCell8.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell8.FoundType = SegementationCellEnum.Segment7
                            ' Overshoot for segment 7: the sums of segments 1 to 6 already exceed
                            ' the segment 1 to 7 threshold, so the cell drops to segment 8.
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' 700 >= 700 closes segment 7 with 1 cell and 100.
                                mvarFoundSimulation.SegmentNumber_G = cellCount8
                                mvarFoundSimulation.SegmentValue_G = incomeSum8 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F)
                                cellCount8 = 0
                            End If
                        End If
                        ' The last segment gathers every cell still Unknown once segment 1 has
                        ' closed.
                        If mvarFoundSimulation.SegmentValue_H = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F + mvarFoundSimulation.SegmentNumber_G > 0 AndAlso segmentCell8.FoundType = SegementationCellEnum.Unknown Then
                            ' In the example the eighth and ninth cells, at 800 and 900, take this
                            ' tag.
                            segmentCell8.FoundType = SegementationCellEnum.Segment8
                        End If
                    Next
                    ' Cells not recorded in segments 1 to 7 are counted here, including any that
                    ' sat in skipped segments.
                    mvarFoundSimulation.SegmentNumber_H = Me.SegmentationCells.Count - (mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F + mvarFoundSimulation.SegmentNumber_G)
                    ' In the example SegmentNumber_H above is 9 - 7 = 2, but this sum is 1000 -
                    ' 700 = 300, while the two cells tagged Segment8 hold only 200. The 100 gap
                    ' between TotalEarnings and the cell incomes lands here.
                    mvarFoundSimulation.SegmentValue_H = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G)

                ' Nine segments: segment 8 closes at (SegmentContribution_A + ... + SegmentContribution_H)
                ' percent of TotalEarnings, and segment 9 takes the remainder.
                Case SimulationeEnum.NineSegments
                    ' Worked example of one cell jumping several thresholds: percents of 10 each
                    ' for segments 1 to 8 with TotalEarnings 1000 give thresholds of 100 to 800.
                    ' The incomes walked are 50, 700, 100 and 150.
                    incomeSum9 = 0
                    ' In the example the counter is reset only twice: after the second cell closes
                    ' segment 1 and after the third cell closes segment 8.
                    cellCount9 = 0
                    For Each segmentCell9 In Me.SegmentationCells
                        incomeSum9 += segmentCell9.Value
                        cellCount9 += 1
                        segmentCell9.FoundType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.SegmentValue_A = 0 Then
                            segmentCell9.FoundType = SegementationCellEnum.Segment1
                            ' The first cell, at 50, leaves segment 1 open. The second cell brings
                            ' the total to 750 and closes segment 1 with 2 cells and 750.
                            If incomeSum9 >= Me.SegementationSimulation.SegmentContribution_A * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_A = cellCount9
                                mvarFoundSimulation.SegmentValue_A = incomeSum9
                                cellCount9 = 0
                            End If
                        End If
                        ' The third cell, at 850, passes since 750 < 850.
                        If mvarFoundSimulation.SegmentValue_B = 0 AndAlso mvarFoundSimulation.SegmentNumber_A > 0 AndAlso mvarFoundSimulation.SegmentValue_A < incomeSum9 Then
                            segmentCell9.FoundType = SegementationCellEnum.Segment2
                            ' 750 > 200, so the third cell is handed back as Unknown. The same
                            ' happens for segments 3 to 7 below, whose thresholds of 300 to 700
                            ' are all under 750.
                            If mvarFoundSimulation.SegmentValue_A > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_B = cellCount9
                                mvarFoundSimulation.SegmentValue_B = incomeSum9 - mvarFoundSimulation.SegmentValue_A
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_C = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B < incomeSum9 AndAlso segmentCell9.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell9.FoundType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_C = cellCount9
                                mvarFoundSimulation.SegmentValue_C = incomeSum9 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B)
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_D = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C < incomeSum9 AndAlso segmentCell9.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell9.FoundType = SegementationCellEnum.Segment4
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_D = cellCount9
                                mvarFoundSimulation.SegmentValue_D = incomeSum9 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C)
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_E = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D < incomeSum9 AndAlso segmentCell9.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell9.FoundType = SegementationCellEnum.Segment5
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_E = cellCount9
                                mvarFoundSimulation.SegmentValue_E = incomeSum9 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D)
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_F = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E < incomeSum9 AndAlso segmentCell9.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell9.FoundType = SegementationCellEnum.Segment6
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_F = cellCount9
                                mvarFoundSimulation.SegmentValue_F = incomeSum9 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E)
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_G = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F < incomeSum9 AndAlso segmentCell9.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell9.FoundType = SegementationCellEnum.Segment7
                            ' In the example 700 is the last threshold below 750. Segment 8's
                            ' threshold of 800 is the first one the recorded sums have not yet
                            ' passed.
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_G = cellCount9
                                mvarFoundSimulation.SegmentValue_G = incomeSum9 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F)
                                cellCount9 = 0
                            End If
                        End If
                        ' The third cell reaches this test still Unknown and passes, since the
                        ' recorded sums of segments 1 to 7 come to 750, which is below 850.
                        If mvarFoundSimulation.SegmentValue_H = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F + mvarFoundSimulation.SegmentNumber_G > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G < incomeSum9 AndAlso segmentCell9.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell9.FoundType = SegementationCellEnum.Segment8
                            ' Overshoot for segment 8: the sums of segments 1 to 7 already exceed
                            ' the segment 1 to 8 threshold, so the cell goes down unclaimed.
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G + Me.SegementationSimulation.SegmentContribution_H) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G + Me.SegementationSimulation.SegmentContribution_H) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' 850 >= 800 closes segment 8 with a count of 1, the third cell
                                ' alone, since the counter restarted after segment 1 closed.
                                mvarFoundSimulation.SegmentNumber_H = cellCount9
                                ' 850 - 750 = 100 in the example; the skipped segments 2 to 7 add
                                ' 0 to the subtraction.
                                mvarFoundSimulation.SegmentValue_H = incomeSum9 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G)
                                cellCount9 = 0
                            End If
                        End If
                        ' Any Unknown cell is tagged Segment9 once segment 1 has closed.
                        If mvarFoundSimulation.SegmentValue_I = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F + mvarFoundSimulation.SegmentNumber_G + mvarFoundSimulation.SegmentNumber_H > 0 AndAlso segmentCell9.FoundType = SegementationCellEnum.Unknown Then
                            ' The fourth cell ends here: segments 2 to 7 each hand it back as
                            ' Unknown, and the segment 8 block no longer runs.
                            segmentCell9.FoundType = SegementationCellEnum.Segment9
                        End If
                    Next
                    ' SegmentNumber_I is every cell not recorded in segments 1 to 8; SegmentValue_I
                    ' below is TotalEarnings minus their sums.
                    mvarFoundSimulation.SegmentNumber_I = Me.SegmentationCells.Count - (mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F + mvarFoundSimulation.SegmentNumber_G + mvarFoundSimulation.SegmentNumber_H)
                    ' In the example SegmentNumber_I above is 4 - (2 + 1) = 1, and this sum is
                    ' 1000 - (750 + 100) = 150.
                    mvarFoundSimulation.SegmentValue_I = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G + mvarFoundSimulation.SegmentValue_H)

                ' Ten segments: segments 1 to 9 close at cumulative thresholds, and segment 10
                ' takes the remainder. Example: ten 10 percent shares of TotalEarnings 2000 close
                ' segment k once the running total reaches 200 times k, so segment 9 closes at
                ' 1800.
                Case SimulationeEnum.TenSegments
                    ' Worked example with a zero-income cell: percents of 10 each for segments 1
                    ' to 9 with TotalEarnings 2000 give thresholds of 200 to 1800. The incomes are
                    ' 200, 0, 200, followed by further cells of 200 each.
                    incomeSum10 = 0
                    cellCount10 = 0
                    For Each segmentCell10 In Me.SegmentationCells
                        incomeSum10 += segmentCell10.Value
                        cellCount10 += 1
                        segmentCell10.FoundType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.SegmentValue_A = 0 Then
                            segmentCell10.FoundType = SegementationCellEnum.Segment1
                            ' The first cell meets 200 and closes segment 1 with 1 cell.
                            If incomeSum10 >= Me.SegementationSimulation.SegmentContribution_A * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.SegmentNumber_A = cellCount10
                                mvarFoundSimulation.SegmentValue_A = incomeSum10
                                cellCount10 = 0
                            End If
                        End If
                        ' The second cell, still at 200, fails 200 < 200, so segment 2 does not
                        ' claim it.
                        If mvarFoundSimulation.SegmentValue_B = 0 AndAlso mvarFoundSimulation.SegmentNumber_A > 0 AndAlso mvarFoundSimulation.SegmentValue_A < incomeSum10 Then
                            segmentCell10.FoundType = SegementationCellEnum.Segment2
                            If mvarFoundSimulation.SegmentValue_A > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The third cell, at 400, closes segment 2 with a count of 2,
                                ' because the zero-income second cell was counted after the reset,
                                ' even though it carries the Segment10 tag.
                                mvarFoundSimulation.SegmentNumber_B = cellCount10
                                ' 400 - 200 = 200, so the zero-income cell changes segment 2's
                                ' count but not its sum.
                                mvarFoundSimulation.SegmentValue_B = incomeSum10 - mvarFoundSimulation.SegmentValue_A
                                cellCount10 = 0
                            End If
                        End If
                        ' The second cell fails here too, since 200 + 0 is not below 200. Every
                        ' later middle test fails the same way, so the cell reaches the last test
                        ' still Unknown.
                        If mvarFoundSimulation.SegmentValue_C = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B < incomeSum10 AndAlso segmentCell10.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell10.FoundType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' In the example the fourth cell brings the total to 600 and
                                ' closes segment 3 with 1 cell and 200.
                                mvarFoundSimulation.SegmentNumber_C = cellCount10
                                mvarFoundSimulation.SegmentValue_C = incomeSum10 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_D = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C < incomeSum10 AndAlso segmentCell10.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell10.FoundType = SegementationCellEnum.Segment4
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The fifth cell closes segment 4 at 800 in the example, again
                                ' with 1 cell.
                                mvarFoundSimulation.SegmentNumber_D = cellCount10
                                mvarFoundSimulation.SegmentValue_D = incomeSum10 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_E = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D < incomeSum10 AndAlso segmentCell10.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell10.FoundType = SegementationCellEnum.Segment5
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The sixth cell closes segment 5 at 1000.
                                mvarFoundSimulation.SegmentNumber_E = cellCount10
                                mvarFoundSimulation.SegmentValue_E = incomeSum10 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_F = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E < incomeSum10 AndAlso segmentCell10.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell10.FoundType = SegementationCellEnum.Segment6
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The seventh cell closes segment 6 at 1200.
                                mvarFoundSimulation.SegmentNumber_F = cellCount10
                                mvarFoundSimulation.SegmentValue_F = incomeSum10 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_G = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F < incomeSum10 AndAlso segmentCell10.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell10.FoundType = SegementationCellEnum.Segment7
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The eighth cell closes segment 7 at 1400.
                                mvarFoundSimulation.SegmentNumber_G = cellCount10
                                mvarFoundSimulation.SegmentValue_G = incomeSum10 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_H = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F + mvarFoundSimulation.SegmentNumber_G > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G < incomeSum10 AndAlso segmentCell10.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell10.FoundType = SegementationCellEnum.Segment8
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G + Me.SegementationSimulation.SegmentContribution_H) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G + Me.SegementationSimulation.SegmentContribution_H) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' The ninth cell closes segment 8 at 1600.
                                mvarFoundSimulation.SegmentNumber_H = cellCount10
                                mvarFoundSimulation.SegmentValue_H = incomeSum10 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.SegmentValue_I = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F + mvarFoundSimulation.SegmentNumber_G + mvarFoundSimulation.SegmentNumber_H > 0 AndAlso mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G + mvarFoundSimulation.SegmentValue_H < incomeSum10 AndAlso segmentCell10.FoundType = SegementationCellEnum.Unknown Then
                            segmentCell10.FoundType = SegementationCellEnum.Segment9
                            ' Overshoot for segment 9: the sums of segments 1 to 8 already exceed
                            ' the segment 1 to 9 threshold, so the cell drops to segment 10.
                            If mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G + mvarFoundSimulation.SegmentValue_H > (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G + Me.SegementationSimulation.SegmentContribution_H + Me.SegementationSimulation.SegmentContribution_I) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.FoundType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.SegmentContribution_A + Me.SegementationSimulation.SegmentContribution_B + Me.SegementationSimulation.SegmentContribution_C + Me.SegementationSimulation.SegmentContribution_D + Me.SegementationSimulation.SegmentContribution_E + Me.SegementationSimulation.SegmentContribution_F + Me.SegementationSimulation.SegmentContribution_G + Me.SegementationSimulation.SegmentContribution_H + Me.SegementationSimulation.SegmentContribution_I) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                ' With cells of 200 after the third, each later cell closes one
                                ' segment, so segment 9 closes at 1800 on the tenth cell with 1
                                ' cell and 200.
                                mvarFoundSimulation.SegmentNumber_I = cellCount10
                                mvarFoundSimulation.SegmentValue_I = incomeSum10 - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G + mvarFoundSimulation.SegmentValue_H)
                                cellCount10 = 0
                            End If
                        End If
                        ' Segment 10 gathers every Unknown cell once segment 1 has closed; it has
                        ' no threshold of its own.
                        If mvarFoundSimulation.SegmentValue_J = 0 AndAlso mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F + mvarFoundSimulation.SegmentNumber_G + mvarFoundSimulation.SegmentNumber_H + mvarFoundSimulation.SegmentNumber_I > 0 AndAlso segmentCell10.FoundType = SegementationCellEnum.Unknown Then
                            ' In the example the zero-income second cell is tagged Segment10 here,
                            ' well before segments 2 to 9 close. With an eleventh cell of 200, two
                            ' cells carry Segment10 but SegmentNumber_J is 11 - 10 = 1, because
                            ' the second cell is counted in segment 2.
                            segmentCell10.FoundType = SegementationCellEnum.Segment10
                        End If
                    Next
                    ' The remainder count includes cells left in skipped segments and any cells
                    ' tagged after the last recorded close.
                    mvarFoundSimulation.SegmentNumber_J = Me.SegmentationCells.Count - (mvarFoundSimulation.SegmentNumber_A + mvarFoundSimulation.SegmentNumber_B + mvarFoundSimulation.SegmentNumber_C + mvarFoundSimulation.SegmentNumber_D + mvarFoundSimulation.SegmentNumber_E + mvarFoundSimulation.SegmentNumber_F + mvarFoundSimulation.SegmentNumber_G + mvarFoundSimulation.SegmentNumber_H + mvarFoundSimulation.SegmentNumber_I)
                    ' With the ten-share example, if segment 9 closes at exactly 1800,
                    ' SegmentValue_J is 2000 - 1800 = 200, taken from TotalEarnings, not from the
                    ' cell incomes.
                    mvarFoundSimulation.SegmentValue_J = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.SegmentValue_A + mvarFoundSimulation.SegmentValue_B + mvarFoundSimulation.SegmentValue_C + mvarFoundSimulation.SegmentValue_D + mvarFoundSimulation.SegmentValue_E + mvarFoundSimulation.SegmentValue_F + mvarFoundSimulation.SegmentValue_G + mvarFoundSimulation.SegmentValue_H + mvarFoundSimulation.SegmentValue_I)
            End Select
        End Sub
#End Region

    End Class
End Namespace
