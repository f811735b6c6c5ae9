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
        ''' Simulation. It tags each cell's SegementationType and stores each segment's cell count
        ''' and income sum in mvarFoundSimulation. Segment k closes on the first cell where the
        ''' running income total reaches (Segment1Percent + ... + SegmentkPercent) percent of
        ''' TotalEarnings, so the boundaries are cumulative, not per segment. The last segment never
        ''' closes in the loop; its count and sum are the remainder after the others. Every case
        ''' follows the same steps; only the number of closable segments differs.
        ''' </summary>
        <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining)> Public Sub PrepareFoundSegmentTypes() Implements ISegmentation.PrepareFoundSegmentTypes
            Dim cellCount3 As Integer
            Dim incomeSum3 As Double
            Dim segmentCell3 As ISegmentationCell
            Dim cellCount4 As Integer
            Dim incomeSum4 As Double
            Dim segmentCell4 As ISegmentationCell
            Dim cellCount5 As Integer
            Dim incomeSum5 As Double
            Dim segmentCell5 As ISegmentationCell
            Dim cellCount6 As Integer
            Dim incomeSum6 As Double
            Dim segmentCell6 As ISegmentationCell
            Dim cellCount7 As Integer
            Dim incomeSum7 As Double
            Dim segmentCell7 As ISegmentationCell
            Dim cellCount8 As Integer
            Dim incomeSum8 As Double
            Dim segmentCell8 As ISegmentationCell
            Dim cellCount9 As Integer
            Dim incomeSum9 As Double
            Dim segmentCell9 As ISegmentationCell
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
            mvarFoundSimulation.Simulation = Me.SegementationSimulation.Simulation

            ' A Simulation value other than ThreeSegments to TenSegments matches no case. The copy
            ' then keeps its reset figures and no cell tag is changed.
            Select Case Me.SegementationSimulation.Simulation
                Case SimulationeEnum.ThreeSegments
                    ' The running sum covers every cell walked so far, while the counter covers
                    ' only the cells since the last close.
                    incomeSum3 = 0
                    cellCount3 = 0
                    ' Cells are visited in enumeration order, and that order alone decides where
                    ' each boundary falls.
                    For Each segmentCell3 In Me.SegmentationCells
                        incomeSum3 += segmentCell3.Income
                        cellCount3 += 1
                        ' Each cell starts as Unknown so the later tests can tell whether an
                        ' earlier segment claimed it on this pass; this also drops any tag from an
                        ' earlier run. The blocks must stay in segment order, because each one
                        ' reads counts and sums that an earlier block may have just written for
                        ' this same cell.
                        segmentCell3.SegementationType = SegementationCellEnum.Unknown
                        ' A segment sum of zero means that segment is still open. Every test in
                        ' these loops needs each count and sum in mvarFoundSimulation to be zero
                        ' after Reset. A segment that closes with a recorded sum of exactly zero,
                        ' such as a zero percent with a zero-income first cell, is seen as open
                        ' again on the next cell. It is then closed a second time, overwriting its
                        ' count and sum.
                        If mvarFoundSimulation.Segment1Sum = 0 Then
                            segmentCell3.SegementationType = SegementationCellEnum.Segment1
                            ' Percent values are on a 0-100 scale: Segment1Percent 50 with
                            ' TotalEarnings 1000 gives a threshold of 500. The cell that reaches
                            ' the threshold belongs to segment 1, so segment 1 can hold more than
                            ' its share (550 in the example).
                            If incomeSum3 >= Me.SegementationSimulation.Segment1Percent * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment1Count = cellCount3
                                mvarFoundSimulation.Segment1Sum = incomeSum3
                                ' Restarting the counter makes each stored count the number of
                                ' cells since the previous close. The running income total is
                                ' never restarted, which is why every later segment sum is stored
                                ' as a difference.
                                cellCount3 = 0
                            End If
                        End If
                        ' The strict less-than keeps the cell that just closed segment 1 out of
                        ' segment 2. On that cell incomeSum equals the Segment1Sum just stored, so
                        ' the test fails and the cell keeps its Segment1 tag. A later cell with
                        ' zero income also fails, because the running total has not moved past
                        ' Segment1Sum. Such a cell stays Unknown and drops to the last-segment
                        ' test below. Segment1Count > 0 holds only once segment 1 has closed,
                        ' since closing records a count of at least one.
                        If mvarFoundSimulation.Segment2Sum = 0 AndAlso mvarFoundSimulation.Segment1Count > 0 AndAlso mvarFoundSimulation.Segment1Sum < incomeSum3 Then
                            segmentCell3.SegementationType = SegementationCellEnum.Segment2
                            ' This branch catches a jump. If the cells that closed segment 1
                            ' already carried the running total past the segment 1 + 2 threshold,
                            ' segment 2 cannot close and the cell is handed back as Unknown.
                            ' Example: TotalEarnings 1000, Segment1Percent 20, Segment2Percent 30,
                            ' incomes 600, 200, 200. The first cell closes segment 1 with sum 600.
                            ' On each later cell 600 > 500, so both go Unknown and then to segment
                            ' 3. Segment2Count and Segment2Sum stay 0, and because Segment2Sum
                            ' stays 0 this block runs again on every later cell.
                            If mvarFoundSimulation.Segment1Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell3.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum3 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment2Count = cellCount3
                                ' Segment2Sum is the income added since segment 1 closed; in the
                                ' example, 900 - 550 = 350.
                                mvarFoundSimulation.Segment2Sum = incomeSum3 - mvarFoundSimulation.Segment1Sum
                                cellCount3 = 0
                            End If
                        End If
                        ' The last segment has no threshold. Once segment 1 has closed, any cell
                        ' still Unknown is tagged Segment3, including cells handed down by a
                        ' skipped segment 2 and zero-income cells. Cells walked before segment 1
                        ' closes keep their Segment1 tag and never reach this test.
                        If mvarFoundSimulation.Segment3Sum = 0 AndAlso mvarFoundSimulation.Segment1Count > 0 AndAlso segmentCell3.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell3.SegementationType = SegementationCellEnum.Segment3
                        End If
                    Next
                    ' The last segment's figures come from totals, not from the loop: every cell
                    ' not counted in segments 1 and 2. Example: TotalEarnings 1000, percents 50
                    ' and 30, incomes 300, 250, 200, 150, 100. Segment 1 closes at 550 with 2
                    ' cells and segment 2 at 900 with 2 cells (sum 350), so segment 3 gets 5 - 4 =
                    ' 1 cell. If segment 1 never reaches its threshold, all cells are counted here
                    ' even though they carry the Segment1 tag.
                    mvarFoundSimulation.Segment3Count = Me.SegmentationCells.Count - (mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count)
                    ' This uses TotalEarnings, not the summed cell incomes, so any gap between the
                    ' two lands in the last segment. With the example below it is 1000 - (550 +
                    ' 350) = 100. If the closed segments together exceed TotalEarnings, the result
                    ' is negative. If segment 1 never closed, it is all of TotalEarnings.
                    mvarFoundSimulation.Segment3Sum = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum)

                ' Four segments: segments 1 to 3 close at cumulative thresholds and segment 4
                ' takes the remainder. Unlike the three-segment case, the segment 3 test gains an
                ' Unknown guard and a running-sum guard. Every larger case repeats that pattern
                ' for each middle segment.
                Case SimulationeEnum.FourSegments
                    incomeSum4 = 0
                    cellCount4 = 0
                    For Each segmentCell4 In Me.SegmentationCells
                        incomeSum4 += segmentCell4.Income
                        cellCount4 += 1
                        segmentCell4.SegementationType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.Segment1Sum = 0 Then
                            segmentCell4.SegementationType = SegementationCellEnum.Segment1
                            If incomeSum4 >= Me.SegementationSimulation.Segment1Percent * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment1Count = cellCount4
                                mvarFoundSimulation.Segment1Sum = incomeSum4
                                cellCount4 = 0
                            End If
                        End If
                        ' No Unknown guard is needed for segment 2. A cell tagged Segment1 on this
                        ' pass either belongs to a still-open segment 1, where Segment1Count is 0,
                        ' or has just closed it, where the running total equals Segment1Sum. Both
                        ' cases fail this test.
                        If mvarFoundSimulation.Segment2Sum = 0 AndAlso mvarFoundSimulation.Segment1Count > 0 AndAlso mvarFoundSimulation.Segment1Sum < incomeSum4 Then
                            segmentCell4.SegementationType = SegementationCellEnum.Segment2
                            If mvarFoundSimulation.Segment1Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell4.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum4 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment2Count = cellCount4
                                mvarFoundSimulation.Segment2Sum = incomeSum4 - mvarFoundSimulation.Segment1Sum
                                cellCount4 = 0
                            End If
                        End If
                        ' From segment 3 on, each test has three guards. The count sum being above
                        ' zero only shows that segment 1 has closed, not that segment 2 has. The
                        ' Unknown test covers segment 2: an open segment 2 has already tagged this
                        ' cell Segment2, while a skipped or closed segment 2 leaves it Unknown.
                        ' The sum test uses the same strict less-than as segment 2, so zero-income
                        ' cells right after a close do not start segment 3. If segment 2 was
                        ' skipped, Segment2Sum is 0 and segment 3 is measured from Segment1Sum.
                        If mvarFoundSimulation.Segment3Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum < incomeSum4 AndAlso segmentCell4.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell4.SegementationType = SegementationCellEnum.Segment3
                            ' Overshoot for segment 3: the segments already closed or skipped have
                            ' passed the segment 1 to 3 threshold, so the cell goes down
                            ' unclaimed. Example: TotalEarnings 1000, percents 20, 30 and 10 give
                            ' thresholds of 200, 500 and 600. If segment 1 closes at 650, segment
                            ' 2 is skipped (650 > 500) and segment 3 is skipped too (650 > 600).
                            ' Every later cell then goes to segment 4.
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell4.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum4 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment3Count = cellCount4
                                ' Segment3Sum is the income since the last closed segment. If
                                ' segment 2 was skipped, Segment2Sum is 0 and this is incomeSum -
                                ' Segment1Sum, so the count and the sum both span the cells since
                                ' segment 1 closed.
                                mvarFoundSimulation.Segment3Sum = incomeSum4 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum)
                                cellCount4 = 0
                            End If
                        End If
                        ' The last segment takes any cell still Unknown once segment 1 has closed;
                        ' like the others, the count sum only proves that segment 1 closed.
                        If mvarFoundSimulation.Segment4Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count > 0 AndAlso segmentCell4.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell4.SegementationType = SegementationCellEnum.Segment4
                        End If
                    Next
                    ' A skipped segment adds 0 to both subtractions, so its cells are counted in
                    ' the nearest later segment that closed, or here.
                    mvarFoundSimulation.Segment4Count = Me.SegmentationCells.Count - (mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count)
                    mvarFoundSimulation.Segment4Sum = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum)

                ' Five segments: segment 4 closes when the running total reaches (Segment1Percent
                ' + ... + Segment4Percent) percent of TotalEarnings, and segment 5 takes the
                ' remainder.
                Case SimulationeEnum.FiveSegments
                    incomeSum5 = 0
                    cellCount5 = 0
                    For Each segmentCell5 In Me.SegmentationCells
                        incomeSum5 += segmentCell5.Income
                        cellCount5 += 1
                        segmentCell5.SegementationType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.Segment1Sum = 0 Then
                            segmentCell5.SegementationType = SegementationCellEnum.Segment1
                            If incomeSum5 >= Me.SegementationSimulation.Segment1Percent * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment1Count = cellCount5
                                mvarFoundSimulation.Segment1Sum = incomeSum5
                                cellCount5 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment2Sum = 0 AndAlso mvarFoundSimulation.Segment1Count > 0 AndAlso mvarFoundSimulation.Segment1Sum < incomeSum5 Then
                            segmentCell5.SegementationType = SegementationCellEnum.Segment2
                            If mvarFoundSimulation.Segment1Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell5.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum5 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment2Count = cellCount5
                                mvarFoundSimulation.Segment2Sum = incomeSum5 - mvarFoundSimulation.Segment1Sum
                                cellCount5 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment3Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum < incomeSum5 AndAlso segmentCell5.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell5.SegementationType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell5.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum5 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment3Count = cellCount5
                                mvarFoundSimulation.Segment3Sum = incomeSum5 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum)
                                cellCount5 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment4Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum < incomeSum5 AndAlso segmentCell5.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell5.SegementationType = SegementationCellEnum.Segment4
                            ' Overshoot for segment 4: the sums of segments 1 to 3, counting
                            ' skipped ones as 0, already exceed the segment 1 to 4 threshold, so
                            ' the cell drops to segment 5.
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell5.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum5 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment4Count = cellCount5
                                ' As with every middle segment, the stored sum is the income since
                                ' the last recorded close.
                                mvarFoundSimulation.Segment4Sum = incomeSum5 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum)
                                cellCount5 = 0
                            End If
                        End If
                        ' Any cell left Unknown by segments 2 to 4 ends here once segment 1 has
                        ' closed.
                        If mvarFoundSimulation.Segment5Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count > 0 AndAlso segmentCell5.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell5.SegementationType = SegementationCellEnum.Segment5
                        End If
                    Next
                    ' Segment5Count is every cell not recorded in segments 1 to 4; Segment5Sum
                    ' below is TotalEarnings minus their sums.
                    mvarFoundSimulation.Segment5Count = Me.SegmentationCells.Count - (mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count)
                    mvarFoundSimulation.Segment5Sum = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum)

                ' Six segments: segments 1 to 5 close at cumulative thresholds, and segment 6
                ' takes the remainder. Example: percents 10 each for segments 1 to 5 and
                ' TotalEarnings 2000 give closes at 200, 400, 600, 800 and 1000.
                Case SimulationeEnum.SixSegments
                    incomeSum6 = 0
                    cellCount6 = 0
                    For Each segmentCell6 In Me.SegmentationCells
                        incomeSum6 += segmentCell6.Income
                        cellCount6 += 1
                        segmentCell6.SegementationType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.Segment1Sum = 0 Then
                            segmentCell6.SegementationType = SegementationCellEnum.Segment1
                            If incomeSum6 >= Me.SegementationSimulation.Segment1Percent * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment1Count = cellCount6
                                mvarFoundSimulation.Segment1Sum = incomeSum6
                                cellCount6 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment2Sum = 0 AndAlso mvarFoundSimulation.Segment1Count > 0 AndAlso mvarFoundSimulation.Segment1Sum < incomeSum6 Then
                            segmentCell6.SegementationType = SegementationCellEnum.Segment2
                            If mvarFoundSimulation.Segment1Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell6.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum6 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment2Count = cellCount6
                                mvarFoundSimulation.Segment2Sum = incomeSum6 - mvarFoundSimulation.Segment1Sum
                                cellCount6 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment3Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum < incomeSum6 AndAlso segmentCell6.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell6.SegementationType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell6.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum6 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment3Count = cellCount6
                                mvarFoundSimulation.Segment3Sum = incomeSum6 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum)
                                cellCount6 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment4Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum < incomeSum6 AndAlso segmentCell6.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell6.SegementationType = SegementationCellEnum.Segment4
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell6.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum6 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment4Count = cellCount6
                                mvarFoundSimulation.Segment4Sum = incomeSum6 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum)
                                cellCount6 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment5Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum < incomeSum6 AndAlso segmentCell6.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell6.SegementationType = SegementationCellEnum.Segment5
                            ' Overshoot for segment 5: the recorded sums of segments 1 to 4
                            ' already exceed the segment 1 to 5 threshold, so the cell goes down
                            ' unclaimed.
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell6.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum6 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment5Count = cellCount6
                                mvarFoundSimulation.Segment5Sum = incomeSum6 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum)
                                cellCount6 = 0
                            End If
                        End If
                        ' The last segment has no threshold; it gathers every Unknown cell once
                        ' segment 1 has closed.
                        If mvarFoundSimulation.Segment6Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count > 0 AndAlso segmentCell6.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell6.SegementationType = SegementationCellEnum.Segment6
                        End If
                    Next
                    ' Remainder count: with the example above and 12 cells, if segments 1 to 5
                    ' record 2 cells each, segment 6 gets 12 - 10 = 2.
                    mvarFoundSimulation.Segment6Count = Me.SegmentationCells.Count - (mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count)
                    mvarFoundSimulation.Segment6Sum = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum)

                ' Seven segments: segment 6 closes at (Segment1Percent + ... + Segment6Percent)
                ' percent of TotalEarnings, and segment 7 takes the remainder.
                Case SimulationeEnum.SevenSegments
                    incomeSum7 = 0
                    cellCount7 = 0
                    For Each segmentCell7 In Me.SegmentationCells
                        incomeSum7 += segmentCell7.Income
                        cellCount7 += 1
                        segmentCell7.SegementationType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.Segment1Sum = 0 Then
                            segmentCell7.SegementationType = SegementationCellEnum.Segment1
                            If incomeSum7 >= Me.SegementationSimulation.Segment1Percent * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment1Count = cellCount7
                                mvarFoundSimulation.Segment1Sum = incomeSum7
                                cellCount7 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment2Sum = 0 AndAlso mvarFoundSimulation.Segment1Count > 0 AndAlso mvarFoundSimulation.Segment1Sum < incomeSum7 Then
                            segmentCell7.SegementationType = SegementationCellEnum.Segment2
                            If mvarFoundSimulation.Segment1Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell7.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum7 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment2Count = cellCount7
                                mvarFoundSimulation.Segment2Sum = incomeSum7 - mvarFoundSimulation.Segment1Sum
                                cellCount7 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment3Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum < incomeSum7 AndAlso segmentCell7.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell7.SegementationType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell7.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum7 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment3Count = cellCount7
                                mvarFoundSimulation.Segment3Sum = incomeSum7 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum)
                                cellCount7 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment4Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum < incomeSum7 AndAlso segmentCell7.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell7.SegementationType = SegementationCellEnum.Segment4
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell7.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum7 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment4Count = cellCount7
                                mvarFoundSimulation.Segment4Sum = incomeSum7 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum)
                                cellCount7 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment5Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum < incomeSum7 AndAlso segmentCell7.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell7.SegementationType = SegementationCellEnum.Segment5
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell7.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum7 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment5Count = cellCount7
                                mvarFoundSimulation.Segment5Sum = incomeSum7 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum)
                                cellCount7 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment6Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum < incomeSum7 AndAlso segmentCell7.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell7.SegementationType = SegementationCellEnum.Segment6
                            ' Overshoot for segment 6: the sums of segments 1 to 5 already exceed
                            ' the segment 1 to 6 threshold, so segment 6 stays at 0 cells and 0
                            ' income.
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell7.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum7 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment6Count = cellCount7
                                mvarFoundSimulation.Segment6Sum = incomeSum7 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum)
                                cellCount7 = 0
                            End If
                        End If
                        ' Any cell still Unknown after the segment 2 to 6 tests is tagged Segment7
                        ' once segment 1 has closed.
                        If mvarFoundSimulation.Segment7Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count > 0 AndAlso segmentCell7.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell7.SegementationType = SegementationCellEnum.Segment7
                        End If
                    Next
                    ' Segment7Count and Segment7Sum come from the remainder, as in the smaller
                    ' cases.
                    mvarFoundSimulation.Segment7Count = Me.SegmentationCells.Count - (mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count)
                    mvarFoundSimulation.Segment7Sum = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum)

                ' Eight segments: segments 1 to 7 close at cumulative thresholds, and segment 8
                ' takes the remainder.
                Case SimulationeEnum.EightSegments
                    incomeSum8 = 0
                    cellCount8 = 0
                    For Each segmentCell8 In Me.SegmentationCells
                        incomeSum8 += segmentCell8.Income
                        cellCount8 += 1
                        segmentCell8.SegementationType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.Segment1Sum = 0 Then
                            segmentCell8.SegementationType = SegementationCellEnum.Segment1
                            If incomeSum8 >= Me.SegementationSimulation.Segment1Percent * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment1Count = cellCount8
                                mvarFoundSimulation.Segment1Sum = incomeSum8
                                cellCount8 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment2Sum = 0 AndAlso mvarFoundSimulation.Segment1Count > 0 AndAlso mvarFoundSimulation.Segment1Sum < incomeSum8 Then
                            segmentCell8.SegementationType = SegementationCellEnum.Segment2
                            If mvarFoundSimulation.Segment1Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment2Count = cellCount8
                                mvarFoundSimulation.Segment2Sum = incomeSum8 - mvarFoundSimulation.Segment1Sum
                                cellCount8 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment3Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum < incomeSum8 AndAlso segmentCell8.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell8.SegementationType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment3Count = cellCount8
                                mvarFoundSimulation.Segment3Sum = incomeSum8 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum)
                                cellCount8 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment4Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum < incomeSum8 AndAlso segmentCell8.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell8.SegementationType = SegementationCellEnum.Segment4
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment4Count = cellCount8
                                mvarFoundSimulation.Segment4Sum = incomeSum8 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum)
                                cellCount8 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment5Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum < incomeSum8 AndAlso segmentCell8.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell8.SegementationType = SegementationCellEnum.Segment5
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment5Count = cellCount8
                                mvarFoundSimulation.Segment5Sum = incomeSum8 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum)
                                cellCount8 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment6Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum < incomeSum8 AndAlso segmentCell8.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell8.SegementationType = SegementationCellEnum.Segment6
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment6Count = cellCount8
                                mvarFoundSimulation.Segment6Sum = incomeSum8 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum)
                                cellCount8 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment7Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum < incomeSum8 AndAlso segmentCell8.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell8.SegementationType = SegementationCellEnum.Segment7
                            ' Overshoot for segment 7: the sums of segments 1 to 6 already exceed
                            ' the segment 1 to 7 threshold, so the cell drops to segment 8.
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell8.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum8 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment7Count = cellCount8
                                mvarFoundSimulation.Segment7Sum = incomeSum8 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum)
                                cellCount8 = 0
                            End If
                        End If
                        ' The last segment gathers every cell still Unknown once segment 1 has
                        ' closed.
                        If mvarFoundSimulation.Segment8Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count + mvarFoundSimulation.Segment7Count > 0 AndAlso segmentCell8.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell8.SegementationType = SegementationCellEnum.Segment8
                        End If
                    Next
                    ' Cells not recorded in segments 1 to 7 are counted here, including any that
                    ' sat in skipped segments.
                    mvarFoundSimulation.Segment8Count = Me.SegmentationCells.Count - (mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count + mvarFoundSimulation.Segment7Count)
                    mvarFoundSimulation.Segment8Sum = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum)

                ' Nine segments: segment 8 closes at (Segment1Percent + ... + Segment8Percent)
                ' percent of TotalEarnings, and segment 9 takes the remainder.
                Case SimulationeEnum.NineSegments
                    incomeSum9 = 0
                    cellCount9 = 0
                    For Each segmentCell9 In Me.SegmentationCells
                        incomeSum9 += segmentCell9.Income
                        cellCount9 += 1
                        segmentCell9.SegementationType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.Segment1Sum = 0 Then
                            segmentCell9.SegementationType = SegementationCellEnum.Segment1
                            If incomeSum9 >= Me.SegementationSimulation.Segment1Percent * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment1Count = cellCount9
                                mvarFoundSimulation.Segment1Sum = incomeSum9
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment2Sum = 0 AndAlso mvarFoundSimulation.Segment1Count > 0 AndAlso mvarFoundSimulation.Segment1Sum < incomeSum9 Then
                            segmentCell9.SegementationType = SegementationCellEnum.Segment2
                            If mvarFoundSimulation.Segment1Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment2Count = cellCount9
                                mvarFoundSimulation.Segment2Sum = incomeSum9 - mvarFoundSimulation.Segment1Sum
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment3Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum < incomeSum9 AndAlso segmentCell9.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell9.SegementationType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment3Count = cellCount9
                                mvarFoundSimulation.Segment3Sum = incomeSum9 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum)
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment4Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum < incomeSum9 AndAlso segmentCell9.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell9.SegementationType = SegementationCellEnum.Segment4
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment4Count = cellCount9
                                mvarFoundSimulation.Segment4Sum = incomeSum9 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum)
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment5Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum < incomeSum9 AndAlso segmentCell9.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell9.SegementationType = SegementationCellEnum.Segment5
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment5Count = cellCount9
                                mvarFoundSimulation.Segment5Sum = incomeSum9 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum)
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment6Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum < incomeSum9 AndAlso segmentCell9.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell9.SegementationType = SegementationCellEnum.Segment6
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment6Count = cellCount9
                                mvarFoundSimulation.Segment6Sum = incomeSum9 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum)
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment7Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum < incomeSum9 AndAlso segmentCell9.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell9.SegementationType = SegementationCellEnum.Segment7
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment7Count = cellCount9
                                mvarFoundSimulation.Segment7Sum = incomeSum9 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum)
                                cellCount9 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment8Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count + mvarFoundSimulation.Segment7Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum < incomeSum9 AndAlso segmentCell9.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell9.SegementationType = SegementationCellEnum.Segment8
                            ' Overshoot for segment 8: the sums of segments 1 to 7 already exceed
                            ' the segment 1 to 8 threshold, so the cell goes down unclaimed.
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent + Me.SegementationSimulation.Segment8Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell9.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum9 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent + Me.SegementationSimulation.Segment8Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment8Count = cellCount9
                                mvarFoundSimulation.Segment8Sum = incomeSum9 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum)
                                cellCount9 = 0
                            End If
                        End If
                        ' Any Unknown cell is tagged Segment9 once segment 1 has closed.
                        If mvarFoundSimulation.Segment9Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count + mvarFoundSimulation.Segment7Count + mvarFoundSimulation.Segment8Count > 0 AndAlso segmentCell9.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell9.SegementationType = SegementationCellEnum.Segment9
                        End If
                    Next
                    ' Segment9Count is every cell not recorded in segments 1 to 8; Segment9Sum
                    ' below is TotalEarnings minus their sums.
                    mvarFoundSimulation.Segment9Count = Me.SegmentationCells.Count - (mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count + mvarFoundSimulation.Segment7Count + mvarFoundSimulation.Segment8Count)
                    mvarFoundSimulation.Segment9Sum = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum + mvarFoundSimulation.Segment8Sum)

                ' Ten segments: segments 1 to 9 close at cumulative thresholds, and segment 10
                ' takes the remainder. Example: ten 10 percent shares of TotalEarnings 2000 close
                ' segment k once the running total reaches 200 times k, so segment 9 closes at
                ' 1800.
                Case SimulationeEnum.TenSegments
                    incomeSum10 = 0
                    cellCount10 = 0
                    For Each segmentCell10 In Me.SegmentationCells
                        incomeSum10 += segmentCell10.Income
                        cellCount10 += 1
                        segmentCell10.SegementationType = SegementationCellEnum.Unknown
                        If mvarFoundSimulation.Segment1Sum = 0 Then
                            segmentCell10.SegementationType = SegementationCellEnum.Segment1
                            If incomeSum10 >= Me.SegementationSimulation.Segment1Percent * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment1Count = cellCount10
                                mvarFoundSimulation.Segment1Sum = incomeSum10
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment2Sum = 0 AndAlso mvarFoundSimulation.Segment1Count > 0 AndAlso mvarFoundSimulation.Segment1Sum < incomeSum10 Then
                            segmentCell10.SegementationType = SegementationCellEnum.Segment2
                            If mvarFoundSimulation.Segment1Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment2Count = cellCount10
                                mvarFoundSimulation.Segment2Sum = incomeSum10 - mvarFoundSimulation.Segment1Sum
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment3Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum < incomeSum10 AndAlso segmentCell10.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell10.SegementationType = SegementationCellEnum.Segment3
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment3Count = cellCount10
                                mvarFoundSimulation.Segment3Sum = incomeSum10 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment4Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum < incomeSum10 AndAlso segmentCell10.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell10.SegementationType = SegementationCellEnum.Segment4
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment4Count = cellCount10
                                mvarFoundSimulation.Segment4Sum = incomeSum10 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment5Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum < incomeSum10 AndAlso segmentCell10.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell10.SegementationType = SegementationCellEnum.Segment5
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment5Count = cellCount10
                                mvarFoundSimulation.Segment5Sum = incomeSum10 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment6Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum < incomeSum10 AndAlso segmentCell10.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell10.SegementationType = SegementationCellEnum.Segment6
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment6Count = cellCount10
                                mvarFoundSimulation.Segment6Sum = incomeSum10 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment7Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum < incomeSum10 AndAlso segmentCell10.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell10.SegementationType = SegementationCellEnum.Segment7
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment7Count = cellCount10
                                mvarFoundSimulation.Segment7Sum = incomeSum10 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment8Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count + mvarFoundSimulation.Segment7Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum < incomeSum10 AndAlso segmentCell10.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell10.SegementationType = SegementationCellEnum.Segment8
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent + Me.SegementationSimulation.Segment8Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent + Me.SegementationSimulation.Segment8Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment8Count = cellCount10
                                mvarFoundSimulation.Segment8Sum = incomeSum10 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum)
                                cellCount10 = 0
                            End If
                        End If
                        If mvarFoundSimulation.Segment9Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count + mvarFoundSimulation.Segment7Count + mvarFoundSimulation.Segment8Count > 0 AndAlso mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum + mvarFoundSimulation.Segment8Sum < incomeSum10 AndAlso segmentCell10.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell10.SegementationType = SegementationCellEnum.Segment9
                            ' Overshoot for segment 9: the sums of segments 1 to 8 already exceed
                            ' the segment 1 to 9 threshold, so the cell drops to segment 10.
                            If mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum + mvarFoundSimulation.Segment8Sum > (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent + Me.SegementationSimulation.Segment8Percent + Me.SegementationSimulation.Segment9Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                segmentCell10.SegementationType = SegementationCellEnum.Unknown
                            ElseIf incomeSum10 >= (Me.SegementationSimulation.Segment1Percent + Me.SegementationSimulation.Segment2Percent + Me.SegementationSimulation.Segment3Percent + Me.SegementationSimulation.Segment4Percent + Me.SegementationSimulation.Segment5Percent + Me.SegementationSimulation.Segment6Percent + Me.SegementationSimulation.Segment7Percent + Me.SegementationSimulation.Segment8Percent + Me.SegementationSimulation.Segment9Percent) * 0.01 * Me.SegementationSimulation.TotalEarnings Then
                                mvarFoundSimulation.Segment9Count = cellCount10
                                mvarFoundSimulation.Segment9Sum = incomeSum10 - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum + mvarFoundSimulation.Segment8Sum)
                                cellCount10 = 0
                            End If
                        End If
                        ' Segment 10 gathers every Unknown cell once segment 1 has closed; it has
                        ' no threshold of its own.
                        If mvarFoundSimulation.Segment10Sum = 0 AndAlso mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count + mvarFoundSimulation.Segment7Count + mvarFoundSimulation.Segment8Count + mvarFoundSimulation.Segment9Count > 0 AndAlso segmentCell10.SegementationType = SegementationCellEnum.Unknown Then
                            segmentCell10.SegementationType = SegementationCellEnum.Segment10
                        End If
                    Next
                    ' The remainder count includes cells left in skipped segments and any cells
                    ' tagged after the last recorded close.
                    mvarFoundSimulation.Segment10Count = Me.SegmentationCells.Count - (mvarFoundSimulation.Segment1Count + mvarFoundSimulation.Segment2Count + mvarFoundSimulation.Segment3Count + mvarFoundSimulation.Segment4Count + mvarFoundSimulation.Segment5Count + mvarFoundSimulation.Segment6Count + mvarFoundSimulation.Segment7Count + mvarFoundSimulation.Segment8Count + mvarFoundSimulation.Segment9Count)
                    ' With the ten-share example, if segment 9 closes at exactly 1800,
                    ' Segment10Sum is 2000 - 1800 = 200, taken from TotalEarnings, not from the
                    ' cell incomes.
                    mvarFoundSimulation.Segment10Sum = mvarFoundSimulation.TotalEarnings - (mvarFoundSimulation.Segment1Sum + mvarFoundSimulation.Segment2Sum + mvarFoundSimulation.Segment3Sum + mvarFoundSimulation.Segment4Sum + mvarFoundSimulation.Segment5Sum + mvarFoundSimulation.Segment6Sum + mvarFoundSimulation.Segment7Sum + mvarFoundSimulation.Segment8Sum + mvarFoundSimulation.Segment9Sum)
            End Select
        End Sub
#End Region

    End Class
End Namespace
