' Works out an expected class for each segmentation cell from its position, and totals the cell
' values per class in a copy of the configured simulation. PrepareExpectedSegmentTypes clones
' SegementationSimulation into mvarExpectedSimulation and resets the copy. For every class but the
' last, it turns the configured percentage into an item count, then raises it to at least 1 and
' caps it, and it gives the last class whatever is left. A single pass over SegmentationCells in
' enumeration order then sets each cell's ExpectedType and adds its Value to the matching
' SegmentValue field. The method writes to two shared places, the cells and
' mvarExpectedSimulation, so anything that reads either one sees the result of the latest call
' that got past the empty check.
Imports Cydalio.Common.Analysis

Namespace Olap.Data

    Partial Public Class Segmentation
        Implements ISegmentation

        ''' <summary>
        ''' Builds mvarExpectedSimulation from SegementationSimulation: each class except the last
        ''' gets a share of the items from its configured percentage, and the last class takes
        ''' whatever count remains. Each cell is then stamped with its class through
        ''' ExpectedType, and its Value is added to that class's Sum field.
        ''' </summary>
        Public Sub PrepareExpectedSegmentTypes() Implements ISegmentation.PrepareExpectedSegmentTypes
            ' With no cells the method returns before it touches anything. mvarExpectedSimulation
            ' keeps whatever an earlier call or other code put in it, and no ExpectedType is
            ' written. A caller that empties the cells and calls again therefore still sees the
            ' previous counts and sums.
            If Me.SegmentationCells.Count <= 0 Then
                Exit Sub
            End If

            ' All counts and sums below are written through mvarExpectedSimulation, while the
            ' percentages are always read from Me.SegementationSimulation. Keeping those two roles
            ' apart depends on Clone returning a separate object, because the computed item counts
            ' go into the same SegmentNumber field names that hold the configured percentages.
            mvarExpectedSimulation = CType(Me.SegementationSimulation.Clone(), SegementationSimulation)
            ' Reset runs before any count or sum is written. The += in the loops below therefore
            ' add onto whatever Reset leaves in each SegmentValue field, and a class that receives
            ' no cells keeps that value.
            mvarExpectedSimulation.Reset()
            ' Name, Description and Simulation are copied again after Reset, so they match the
            ' source whatever Reset does to them. The Select Case below reads Simulation from the
            ' source, not from the copy.
            mvarExpectedSimulation.Name = Me.SegementationSimulation.Name
            mvarExpectedSimulation.Description = Me.SegementationSimulation.Description
            mvarExpectedSimulation.Simulation = Me.SegementationSimulation.Simulation

            ' Any Simulation value outside the ten listed cases leaves the reset copy without
            ' counts and leaves every cell's ExpectedType unchanged.
            Select Case Me.SegementationSimulation.Simulation
                ' Ten items with SegmentNumber_A = 20 and SegmentNumber_B = 30 give counts 2, 3 and 5. Items 0
                ' to 1 go to A, 2 to 4 go to B, and 5 to 9 go to C. The configured SegmentNumber_C is
                ' never read here, because the last class always gets the remainder.
                Case SimulationeEnum.ThreeSegments
                    ' Each count is the percentage times 0.01 times the item count, and CInt
                    ' rounds it to the nearest integer, with an exact half going to the even
                    ' neighbour. For example, 30 percent of 7 items is 2.1, which becomes 2.
                    mvarExpectedSimulation.SegmentNumber_A = CInt(Me.SegementationSimulation.SegmentNumber_A * 0.01 * Me.SegmentationCells.Count)
                    ' B is worked out from the full item count, not from what A left. A and B can
                    ' therefore add up to more than the items before the caps below run. For
                    ' example, 60 and 60 percent of 5 items give 3 and 3, which is 6 for 5 cells.
                    mvarExpectedSimulation.SegmentNumber_B = CInt(Me.SegementationSimulation.SegmentNumber_B * 0.01 * Me.SegmentationCells.Count)

                    ' A small percentage over few items can round to 0, for example 5 percent of 8
                    ' items is 0.4. Raising the count to 1 keeps this class from being empty while
                    ' items remain for it. This applies to every class but the last.
                    If mvarExpectedSimulation.SegmentNumber_A = 0 Then
                        mvarExpectedSimulation.SegmentNumber_A = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_B = 0 Then
                        mvarExpectedSimulation.SegmentNumber_B = 1
                    End If

                    ' Each earlier count is capped at the items not yet given out, so no count
                    ' exceeds the cells that reach its branch.
                    mvarExpectedSimulation.SegmentNumber_A = Math.Min(mvarExpectedSimulation.SegmentNumber_A, Me.SegmentationCells.Count)
                    ' Continuing the 5-item example, A = Min(3, 5) = 3 and then B = Min(3, 5 - 3)
                    ' = 2, so the class configured later is the one that gets squeezed. Because
                    ' B's cap reads the A already capped on the line above, these two lines must
                    ' stay in this order.
                    mvarExpectedSimulation.SegmentNumber_B = Math.Min(mvarExpectedSimulation.SegmentNumber_B, Me.SegmentationCells.Count - mvarExpectedSimulation.SegmentNumber_A)

                    ' C is never raised to 1 or capped. It is 0 when A and B already take every
                    ' item, as in the 5-item case, and then no position reaches the Else branch
                    ' below. When the percentages add up to less than 100, C absorbs the
                    ' shortfall: 10 and 10 percent of 10 items give A = 1, B = 1 and C = 8.
                    mvarExpectedSimulation.SegmentNumber_C = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B)

                    Dim x As Integer
                    ' x counts the cells already placed. A cell's class depends only on its
                    ' position, not on its Value, and nothing is sorted here. The order in which
                    ' SegmentationCells yields its items therefore decides which cells land in A.
                    x = 0
                    ' The loop runs over the live collection. The counts were fixed from Count
                    ' above, so the thresholds assume the collection does not change between those
                    ' lines and this pass.
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        ' The thresholds are running totals of the counts. A covers positions 0 to
                        ' A - 1, and B covers positions A to A + B - 1. A class whose count is 0
                        ' has an empty range, and its branch is never taken.
                        If x < mvarExpectedSimulation.SegmentNumber_A Then
                            ' Every cell gets an ExpectedType on every pass, because the If,
                            ' ElseIf and Else chain covers all positions. A class set by an
                            ' earlier call is always replaced, as long as Simulation matches one
                            ' of the cases.
                            v.ExpectedType = SegementationCellEnum.A
                            ' The caps keep A at or below Count, so exactly SegmentNumber_A cells
                            ' arrive here. After the loop, SegmentValue_A holds the total of their
                            ' Value fields on top of what Reset left.
                            mvarExpectedSimulation.SegmentValue_A += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B Then
                            v.ExpectedType = SegementationCellEnum.B
                            ' The cells at positions A to A + B - 1 add their Value here. That is
                            ' exactly SegmentNumber_B cells after the cap.
                            mvarExpectedSimulation.SegmentValue_B += v.Value
                        Else
                            ' Else takes every position at or beyond A + B. There are Count - (A +
                            ' B) such positions, which is exactly the SegmentNumber_C set above,
                            ' so the stored count and the cells stamped C always agree.
                            v.ExpectedType = SegementationCellEnum.C
                            mvarExpectedSimulation.SegmentValue_C += v.Value
                        End If
                        ' x goes up once per cell whichever branch ran, so it stays equal to the
                        ' number of cells already placed.
                        x += 1
                    Next

                Case SimulationeEnum.FourSegments
                    ' With four classes, A to C come from the configuration and D is the
                    ' remainder. With 12 items and 25 percent for each of A to C, every count is
                    ' 0.25 * 12 = 3, and D also ends up with 3.
                    mvarExpectedSimulation.SegmentNumber_A = CInt(Me.SegementationSimulation.SegmentNumber_A * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = CInt(Me.SegementationSimulation.SegmentNumber_B * 0.01 * Me.SegmentationCells.Count)
                    ' C is rounded on its own, like A and B. Rounding gaps therefore pile up in D
                    ' rather than being spread over the classes.
                    mvarExpectedSimulation.SegmentNumber_C = CInt(Me.SegementationSimulation.SegmentNumber_C * 0.01 * Me.SegmentationCells.Count)

                    ' The raise to 1 happens before the caps. With 2 items and three small
                    ' percentages, A, B and C all become 1 first. The caps then give A = 1, B = 1
                    ' and C = 0, and D gets 2 - 2 = 0.
                    If mvarExpectedSimulation.SegmentNumber_A = 0 Then
                        mvarExpectedSimulation.SegmentNumber_A = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_B = 0 Then
                        mvarExpectedSimulation.SegmentNumber_B = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_C = 0 Then
                        mvarExpectedSimulation.SegmentNumber_C = 1
                    End If

                    ' Each earlier count is capped at the items not yet given out.
                    mvarExpectedSimulation.SegmentNumber_A = Math.Min(mvarExpectedSimulation.SegmentNumber_A, Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = Math.Min(mvarExpectedSimulation.SegmentNumber_B, Me.SegmentationCells.Count - mvarExpectedSimulation.SegmentNumber_A)
                    ' C's cap uses the items left after the capped A and B. C can therefore drop
                    ' back to 0 even though it was just raised to 1. Each of these three lines
                    ' reads the counts already capped above it, so their order matters.
                    mvarExpectedSimulation.SegmentNumber_C = Math.Min(mvarExpectedSimulation.SegmentNumber_C, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B))

                    ' Only SegmentNumber_A to SegmentNumber_C are taken from the configuration. D is always the
                    ' item count minus their sum.
                    mvarExpectedSimulation.SegmentNumber_D = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C)

                    Dim x As Integer
                    x = 0
                    ' This pass is the same positional pass as in the three-class case, with one
                    ' more running total.
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentNumber_A Then
                            v.ExpectedType = SegementationCellEnum.A
                            mvarExpectedSimulation.SegmentValue_A += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B Then
                            v.ExpectedType = SegementationCellEnum.B
                            mvarExpectedSimulation.SegmentValue_B += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C Then
                            v.ExpectedType = SegementationCellEnum.C
                            mvarExpectedSimulation.SegmentValue_C += v.Value
                        Else
                            v.ExpectedType = SegementationCellEnum.D
                            ' The cells past A + B + C number exactly SegmentNumber_D, so this sum
                            ' covers the same cells that the stored D count describes.
                            mvarExpectedSimulation.SegmentValue_D += v.Value
                        End If
                        x += 1
                    Next

                Case SimulationeEnum.FiveSegments
                    ' With five classes, A to D are read from the configuration and E is left for
                    ' the remainder. With 9 items and 20 percent for each, 0.2 * 9 = 1.8 rounds to
                    ' 2 for A to D, so E gets 9 - 8 = 1. E falls short of its 20 percent because
                    ' the rounding went up four times.
                    mvarExpectedSimulation.SegmentNumber_A = CInt(Me.SegementationSimulation.SegmentNumber_A * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = CInt(Me.SegementationSimulation.SegmentNumber_B * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_C = CInt(Me.SegementationSimulation.SegmentNumber_C * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_D = CInt(Me.SegementationSimulation.SegmentNumber_D * 0.01 * Me.SegmentationCells.Count)

                    ' These checks catch only an exact 0 after rounding. A rounded count of 1 or
                    ' more is left as it is, and so is a value below 0.
                    If mvarExpectedSimulation.SegmentNumber_A = 0 Then
                        mvarExpectedSimulation.SegmentNumber_A = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_B = 0 Then
                        mvarExpectedSimulation.SegmentNumber_B = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_C = 0 Then
                        mvarExpectedSimulation.SegmentNumber_C = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_D = 0 Then
                        mvarExpectedSimulation.SegmentNumber_D = 1
                    End If

                    ' Each earlier count is capped at the items not yet given out.
                    mvarExpectedSimulation.SegmentNumber_A = Math.Min(mvarExpectedSimulation.SegmentNumber_A, Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = Math.Min(mvarExpectedSimulation.SegmentNumber_B, Me.SegmentationCells.Count - mvarExpectedSimulation.SegmentNumber_A)
                    mvarExpectedSimulation.SegmentNumber_C = Math.Min(mvarExpectedSimulation.SegmentNumber_C, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B))
                    ' D is capped at what A to C left. With 5 items and all four raised to 1, D =
                    ' Min(1, 5 - 3) = 1, and E gets 5 - 4 = 1.
                    mvarExpectedSimulation.SegmentNumber_D = Math.Min(mvarExpectedSimulation.SegmentNumber_D, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C))

                    ' E needs no cap. Each cap above limits its class to Count minus the classes
                    ' before it, so A to D together never exceed Count and this difference is
                    ' never negative.
                    mvarExpectedSimulation.SegmentNumber_E = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D)

                    Dim x As Integer
                    x = 0
                    ' One positional pass, as before. With five classes, each cell can now be
                    ' checked against up to four running totals.
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentNumber_A Then
                            v.ExpectedType = SegementationCellEnum.A
                            mvarExpectedSimulation.SegmentValue_A += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B Then
                            v.ExpectedType = SegementationCellEnum.B
                            mvarExpectedSimulation.SegmentValue_B += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C Then
                            v.ExpectedType = SegementationCellEnum.C
                            mvarExpectedSimulation.SegmentValue_C += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D Then
                            v.ExpectedType = SegementationCellEnum.D
                            mvarExpectedSimulation.SegmentValue_D += v.Value
                        Else
                            v.ExpectedType = SegementationCellEnum.E
                            ' E gets the Value of the trailing cells only. When E is 0, this line
                            ' never runs and SegmentValue_E keeps what Reset left.
                            mvarExpectedSimulation.SegmentValue_E += v.Value
                        End If
                        x += 1
                    Next

                Case SimulationeEnum.SixSegments
                    ' With six classes, A to E take their percentages and F takes the rest.
                    ' Because each count is rounded on its own, the differences add up in F. With
                    ' 10 items and 14 percent for each of A to E, 1.4 rounds to 1 five times, so F
                    ' gets 5 items instead of about 3.
                    mvarExpectedSimulation.SegmentNumber_A = CInt(Me.SegementationSimulation.SegmentNumber_A * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = CInt(Me.SegementationSimulation.SegmentNumber_B * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_C = CInt(Me.SegementationSimulation.SegmentNumber_C * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_D = CInt(Me.SegementationSimulation.SegmentNumber_D * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_E = CInt(Me.SegementationSimulation.SegmentNumber_E * 0.01 * Me.SegmentationCells.Count)

                    ' The raise to 1 covers A to E only. F is left out because it is set from the
                    ' remainder after the caps.
                    If mvarExpectedSimulation.SegmentNumber_A = 0 Then
                        mvarExpectedSimulation.SegmentNumber_A = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_B = 0 Then
                        mvarExpectedSimulation.SegmentNumber_B = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_C = 0 Then
                        mvarExpectedSimulation.SegmentNumber_C = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_D = 0 Then
                        mvarExpectedSimulation.SegmentNumber_D = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_E = 0 Then
                        mvarExpectedSimulation.SegmentNumber_E = 1
                    End If

                    ' Each earlier count is capped at the items not yet given out.
                    mvarExpectedSimulation.SegmentNumber_A = Math.Min(mvarExpectedSimulation.SegmentNumber_A, Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = Math.Min(mvarExpectedSimulation.SegmentNumber_B, Me.SegmentationCells.Count - mvarExpectedSimulation.SegmentNumber_A)
                    mvarExpectedSimulation.SegmentNumber_C = Math.Min(mvarExpectedSimulation.SegmentNumber_C, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B))
                    mvarExpectedSimulation.SegmentNumber_D = Math.Min(mvarExpectedSimulation.SegmentNumber_D, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C))
                    ' E is the last count capped here, limited to the items after A to D. F can
                    ' only be what E leaves, so once the caps run out of items, every later class,
                    ' F included, is 0.
                    mvarExpectedSimulation.SegmentNumber_E = Math.Min(mvarExpectedSimulation.SegmentNumber_E, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D))

                    ' Only SegmentNumber_A to SegmentNumber_E are read from the configuration for six classes.
                    mvarExpectedSimulation.SegmentNumber_F = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E)

                    Dim x As Integer
                    x = 0
                    ' The counts do not change inside the loop. Each ElseIf recomputes its running
                    ' sum from the stored counts, so the thresholds stay the same for the whole
                    ' pass.
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentNumber_A Then
                            v.ExpectedType = SegementationCellEnum.A
                            mvarExpectedSimulation.SegmentValue_A += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B Then
                            v.ExpectedType = SegementationCellEnum.B
                            mvarExpectedSimulation.SegmentValue_B += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C Then
                            v.ExpectedType = SegementationCellEnum.C
                            mvarExpectedSimulation.SegmentValue_C += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D Then
                            v.ExpectedType = SegementationCellEnum.D
                            mvarExpectedSimulation.SegmentValue_D += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E Then
                            v.ExpectedType = SegementationCellEnum.E
                            mvarExpectedSimulation.SegmentValue_E += v.Value
                        Else
                            v.ExpectedType = SegementationCellEnum.F
                            ' SegmentValue_F adds the Value of each cell at or beyond the fifth
                            ' threshold. That is SegmentNumber_F cells.
                            mvarExpectedSimulation.SegmentValue_F += v.Value
                        End If
                        x += 1
                    Next

                Case SimulationeEnum.SevenSegments
                    ' With seven classes, A to F come from the configuration. With 100 items, a
                    ' whole-number percentage gives the same number of items, so 10 percent gives
                    ' 10 cells.
                    mvarExpectedSimulation.SegmentNumber_A = CInt(Me.SegementationSimulation.SegmentNumber_A * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = CInt(Me.SegementationSimulation.SegmentNumber_B * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_C = CInt(Me.SegementationSimulation.SegmentNumber_C * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_D = CInt(Me.SegementationSimulation.SegmentNumber_D * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_E = CInt(Me.SegementationSimulation.SegmentNumber_E * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_F = CInt(Me.SegementationSimulation.SegmentNumber_F * 0.01 * Me.SegmentationCells.Count)

                    ' A configured percentage of 0 rounds to 0 and is then raised to 1. That class
                    ' still gets one item here, as long as the earlier classes have not used up
                    ' every cell.
                    If mvarExpectedSimulation.SegmentNumber_A = 0 Then
                        mvarExpectedSimulation.SegmentNumber_A = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_B = 0 Then
                        mvarExpectedSimulation.SegmentNumber_B = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_C = 0 Then
                        mvarExpectedSimulation.SegmentNumber_C = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_D = 0 Then
                        mvarExpectedSimulation.SegmentNumber_D = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_E = 0 Then
                        mvarExpectedSimulation.SegmentNumber_E = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_F = 0 Then
                        mvarExpectedSimulation.SegmentNumber_F = 1
                    End If

                    ' Each earlier count is capped at the items not yet given out.
                    mvarExpectedSimulation.SegmentNumber_A = Math.Min(mvarExpectedSimulation.SegmentNumber_A, Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = Math.Min(mvarExpectedSimulation.SegmentNumber_B, Me.SegmentationCells.Count - mvarExpectedSimulation.SegmentNumber_A)
                    mvarExpectedSimulation.SegmentNumber_C = Math.Min(mvarExpectedSimulation.SegmentNumber_C, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B))
                    mvarExpectedSimulation.SegmentNumber_D = Math.Min(mvarExpectedSimulation.SegmentNumber_D, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C))
                    mvarExpectedSimulation.SegmentNumber_E = Math.Min(mvarExpectedSimulation.SegmentNumber_E, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D))
                    ' F is the sixth capped count. Each cap sums one more count than the line
                    ' before, and these sums must stay in step with the ElseIf thresholds in the
                    ' loop below, or the stored counts and the stamped cells would disagree.
                    mvarExpectedSimulation.SegmentNumber_F = Math.Min(mvarExpectedSimulation.SegmentNumber_F, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E))

                    ' For seven classes the remainder goes to G, and SegmentNumber_G from the
                    ' configuration is not read.
                    mvarExpectedSimulation.SegmentNumber_G = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F)

                    Dim x As Integer
                    x = 0
                    ' Each case declares its own x, so the counter always starts at 0 for the pass
                    ' of the class count actually chosen.
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentNumber_A Then
                            v.ExpectedType = SegementationCellEnum.A
                            mvarExpectedSimulation.SegmentValue_A += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B Then
                            v.ExpectedType = SegementationCellEnum.B
                            mvarExpectedSimulation.SegmentValue_B += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C Then
                            v.ExpectedType = SegementationCellEnum.C
                            mvarExpectedSimulation.SegmentValue_C += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D Then
                            v.ExpectedType = SegementationCellEnum.D
                            mvarExpectedSimulation.SegmentValue_D += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E Then
                            v.ExpectedType = SegementationCellEnum.E
                            mvarExpectedSimulation.SegmentValue_E += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F Then
                            v.ExpectedType = SegementationCellEnum.F
                            mvarExpectedSimulation.SegmentValue_F += v.Value
                        Else
                            v.ExpectedType = SegementationCellEnum.G
                            ' G's total comes only from the trailing cells. When there are fewer
                            ' items than configured classes, it is often left at the value Reset
                            ' gave it.
                            mvarExpectedSimulation.SegmentValue_G += v.Value
                        End If
                        x += 1
                    Next

                Case SimulationeEnum.EightSegments
                    ' With eight classes, A to G are read and H takes the rest. With few items the
                    ' raise to 1 becomes common: with 8 items, any percentage below 6.25 gives
                    ' less than 0.5 and rounds to 0.
                    mvarExpectedSimulation.SegmentNumber_A = CInt(Me.SegementationSimulation.SegmentNumber_A * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = CInt(Me.SegementationSimulation.SegmentNumber_B * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_C = CInt(Me.SegementationSimulation.SegmentNumber_C * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_D = CInt(Me.SegementationSimulation.SegmentNumber_D * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_E = CInt(Me.SegementationSimulation.SegmentNumber_E * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_F = CInt(Me.SegementationSimulation.SegmentNumber_F * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_G = CInt(Me.SegementationSimulation.SegmentNumber_G * 0.01 * Me.SegmentationCells.Count)

                    ' Seven raises follow, one for each configured class. With 8 items and all
                    ' seven at 5 percent, 0.4 rounds to 0, each count becomes 1, the caps leave
                    ' them at 1, and H gets 8 - 7 = 1.
                    If mvarExpectedSimulation.SegmentNumber_A = 0 Then
                        mvarExpectedSimulation.SegmentNumber_A = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_B = 0 Then
                        mvarExpectedSimulation.SegmentNumber_B = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_C = 0 Then
                        mvarExpectedSimulation.SegmentNumber_C = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_D = 0 Then
                        mvarExpectedSimulation.SegmentNumber_D = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_E = 0 Then
                        mvarExpectedSimulation.SegmentNumber_E = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_F = 0 Then
                        mvarExpectedSimulation.SegmentNumber_F = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_G = 0 Then
                        mvarExpectedSimulation.SegmentNumber_G = 1
                    End If

                    ' Each earlier count is capped at the items not yet given out.
                    mvarExpectedSimulation.SegmentNumber_A = Math.Min(mvarExpectedSimulation.SegmentNumber_A, Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = Math.Min(mvarExpectedSimulation.SegmentNumber_B, Me.SegmentationCells.Count - mvarExpectedSimulation.SegmentNumber_A)
                    mvarExpectedSimulation.SegmentNumber_C = Math.Min(mvarExpectedSimulation.SegmentNumber_C, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B))
                    mvarExpectedSimulation.SegmentNumber_D = Math.Min(mvarExpectedSimulation.SegmentNumber_D, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C))
                    mvarExpectedSimulation.SegmentNumber_E = Math.Min(mvarExpectedSimulation.SegmentNumber_E, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D))
                    mvarExpectedSimulation.SegmentNumber_F = Math.Min(mvarExpectedSimulation.SegmentNumber_F, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E))
                    ' G is the last configured count to be capped. With 3 items and all seven
                    ' raised to 1, the caps give 1, 1 and 1 for A to C, then 0 for D through G, so
                    ' only the first three classes get a cell.
                    mvarExpectedSimulation.SegmentNumber_G = Math.Min(mvarExpectedSimulation.SegmentNumber_G, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F))

                    ' H can be 0 here, as can an earlier count that the cap above lowered when
                    ' there are fewer items than classes.
                    mvarExpectedSimulation.SegmentNumber_H = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G)

                    Dim x As Integer
                    x = 0
                    ' As in the other cases, the class comes from the position. This pass has
                    ' seven running totals, and anything past the last one goes to H.
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentNumber_A Then
                            v.ExpectedType = SegementationCellEnum.A
                            mvarExpectedSimulation.SegmentValue_A += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B Then
                            v.ExpectedType = SegementationCellEnum.B
                            mvarExpectedSimulation.SegmentValue_B += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C Then
                            v.ExpectedType = SegementationCellEnum.C
                            mvarExpectedSimulation.SegmentValue_C += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D Then
                            v.ExpectedType = SegementationCellEnum.D
                            mvarExpectedSimulation.SegmentValue_D += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E Then
                            v.ExpectedType = SegementationCellEnum.E
                            mvarExpectedSimulation.SegmentValue_E += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F Then
                            v.ExpectedType = SegementationCellEnum.F
                            mvarExpectedSimulation.SegmentValue_F += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G Then
                            v.ExpectedType = SegementationCellEnum.G
                            mvarExpectedSimulation.SegmentValue_G += v.Value
                        Else
                            v.ExpectedType = SegementationCellEnum.H
                            ' H's sum covers the cells left after the seven configured classes. In
                            ' the 3-item example no cell reaches here.
                            mvarExpectedSimulation.SegmentValue_H += v.Value
                        End If
                        x += 1
                    Next

                Case SimulationeEnum.NineSegments
                    mvarExpectedSimulation.SegmentNumber_A = CInt(Me.SegementationSimulation.SegmentNumber_A * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = CInt(Me.SegementationSimulation.SegmentNumber_B * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_C = CInt(Me.SegementationSimulation.SegmentNumber_C * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_D = CInt(Me.SegementationSimulation.SegmentNumber_D * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_E = CInt(Me.SegementationSimulation.SegmentNumber_E * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_F = CInt(Me.SegementationSimulation.SegmentNumber_F * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_G = CInt(Me.SegementationSimulation.SegmentNumber_G * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_H = CInt(Me.SegementationSimulation.SegmentNumber_H * 0.01 * Me.SegmentationCells.Count)

                    If mvarExpectedSimulation.SegmentNumber_A = 0 Then
                        mvarExpectedSimulation.SegmentNumber_A = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_B = 0 Then
                        mvarExpectedSimulation.SegmentNumber_B = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_C = 0 Then
                        mvarExpectedSimulation.SegmentNumber_C = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_D = 0 Then
                        mvarExpectedSimulation.SegmentNumber_D = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_E = 0 Then
                        mvarExpectedSimulation.SegmentNumber_E = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_F = 0 Then
                        mvarExpectedSimulation.SegmentNumber_F = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_G = 0 Then
                        mvarExpectedSimulation.SegmentNumber_G = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_H = 0 Then
                        mvarExpectedSimulation.SegmentNumber_H = 1
                    End If

                    ' Each earlier count is capped at the items not yet given out.
                    mvarExpectedSimulation.SegmentNumber_A = Math.Min(mvarExpectedSimulation.SegmentNumber_A, Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = Math.Min(mvarExpectedSimulation.SegmentNumber_B, Me.SegmentationCells.Count - mvarExpectedSimulation.SegmentNumber_A)
                    mvarExpectedSimulation.SegmentNumber_C = Math.Min(mvarExpectedSimulation.SegmentNumber_C, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B))
                    mvarExpectedSimulation.SegmentNumber_D = Math.Min(mvarExpectedSimulation.SegmentNumber_D, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C))
                    mvarExpectedSimulation.SegmentNumber_E = Math.Min(mvarExpectedSimulation.SegmentNumber_E, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D))
                    mvarExpectedSimulation.SegmentNumber_F = Math.Min(mvarExpectedSimulation.SegmentNumber_F, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E))
                    mvarExpectedSimulation.SegmentNumber_G = Math.Min(mvarExpectedSimulation.SegmentNumber_G, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F))
                    ' H is the last capped count. Its limit is the item count minus A to G, which
                    ' keeps the sum of A to H at or below the item count.
                    mvarExpectedSimulation.SegmentNumber_H = Math.Min(mvarExpectedSimulation.SegmentNumber_H, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G))

                    ' SegmentNumber_I is the remainder here, but in the ten-class case below it is read
                    ' from the configuration and rounded like the others.
                    mvarExpectedSimulation.SegmentNumber_I = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G + mvarExpectedSimulation.SegmentNumber_H)

                    Dim x As Integer
                    x = 0
                    ' One pass with eight running totals. A cell goes to the first class whose
                    ' running total is above its position.
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentNumber_A Then
                            v.ExpectedType = SegementationCellEnum.A
                            mvarExpectedSimulation.SegmentValue_A += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B Then
                            v.ExpectedType = SegementationCellEnum.B
                            mvarExpectedSimulation.SegmentValue_B += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C Then
                            v.ExpectedType = SegementationCellEnum.C
                            mvarExpectedSimulation.SegmentValue_C += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D Then
                            v.ExpectedType = SegementationCellEnum.D
                            mvarExpectedSimulation.SegmentValue_D += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E Then
                            v.ExpectedType = SegementationCellEnum.E
                            mvarExpectedSimulation.SegmentValue_E += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F Then
                            v.ExpectedType = SegementationCellEnum.F
                            mvarExpectedSimulation.SegmentValue_F += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G Then
                            v.ExpectedType = SegementationCellEnum.G
                            mvarExpectedSimulation.SegmentValue_G += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G + mvarExpectedSimulation.SegmentNumber_H Then
                            v.ExpectedType = SegementationCellEnum.H
                            mvarExpectedSimulation.SegmentValue_H += v.Value
                        Else
                            v.ExpectedType = SegementationCellEnum.I
                            ' I's sum covers the cells from position A + ... + H to the end. With
                            ' 50 items that is the last 10 cells.
                            mvarExpectedSimulation.SegmentValue_I += v.Value
                        End If
                        x += 1
                    Next

                Case SimulationeEnum.TenSegments
                    ' With ten classes, nine percentages, A to I, are read and J is left for the
                    ' remainder. With 20 items and 10 percent for each, every count is 2, and J
                    ' gets 20 - 18 = 2.
                    mvarExpectedSimulation.SegmentNumber_A = CInt(Me.SegementationSimulation.SegmentNumber_A * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = CInt(Me.SegementationSimulation.SegmentNumber_B * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_C = CInt(Me.SegementationSimulation.SegmentNumber_C * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_D = CInt(Me.SegementationSimulation.SegmentNumber_D * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_E = CInt(Me.SegementationSimulation.SegmentNumber_E * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_F = CInt(Me.SegementationSimulation.SegmentNumber_F * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_G = CInt(Me.SegementationSimulation.SegmentNumber_G * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_H = CInt(Me.SegementationSimulation.SegmentNumber_H * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_I = CInt(Me.SegementationSimulation.SegmentNumber_I * 0.01 * Me.SegmentationCells.Count)

                    ' All nine configured counts are raised to at least 1, then capped at the items
                    ' left, before J is computed.
                    If mvarExpectedSimulation.SegmentNumber_A = 0 Then
                        mvarExpectedSimulation.SegmentNumber_A = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_B = 0 Then
                        mvarExpectedSimulation.SegmentNumber_B = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_C = 0 Then
                        mvarExpectedSimulation.SegmentNumber_C = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_D = 0 Then
                        mvarExpectedSimulation.SegmentNumber_D = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_E = 0 Then
                        mvarExpectedSimulation.SegmentNumber_E = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_F = 0 Then
                        mvarExpectedSimulation.SegmentNumber_F = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_G = 0 Then
                        mvarExpectedSimulation.SegmentNumber_G = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_H = 0 Then
                        mvarExpectedSimulation.SegmentNumber_H = 1
                    End If
                    If mvarExpectedSimulation.SegmentNumber_I = 0 Then
                        mvarExpectedSimulation.SegmentNumber_I = 1
                    End If

                    ' Each earlier count is capped at the items not yet given out.
                    mvarExpectedSimulation.SegmentNumber_A = Math.Min(mvarExpectedSimulation.SegmentNumber_A, Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentNumber_B = Math.Min(mvarExpectedSimulation.SegmentNumber_B, Me.SegmentationCells.Count - mvarExpectedSimulation.SegmentNumber_A)
                    mvarExpectedSimulation.SegmentNumber_C = Math.Min(mvarExpectedSimulation.SegmentNumber_C, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B))
                    mvarExpectedSimulation.SegmentNumber_D = Math.Min(mvarExpectedSimulation.SegmentNumber_D, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C))
                    mvarExpectedSimulation.SegmentNumber_E = Math.Min(mvarExpectedSimulation.SegmentNumber_E, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D))
                    mvarExpectedSimulation.SegmentNumber_F = Math.Min(mvarExpectedSimulation.SegmentNumber_F, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E))
                    mvarExpectedSimulation.SegmentNumber_G = Math.Min(mvarExpectedSimulation.SegmentNumber_G, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F))
                    mvarExpectedSimulation.SegmentNumber_H = Math.Min(mvarExpectedSimulation.SegmentNumber_H, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G))
                    mvarExpectedSimulation.SegmentNumber_I = Math.Min(mvarExpectedSimulation.SegmentNumber_I, Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G + mvarExpectedSimulation.SegmentNumber_H))

                    ' J is the item count minus A to I, which the caps keep at 0 or above. It is 0
                    ' in the 5-item example and 2 in the 20-item example.
                    mvarExpectedSimulation.SegmentNumber_J = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G + mvarExpectedSimulation.SegmentNumber_H + mvarExpectedSimulation.SegmentNumber_I)

                    Dim x As Integer
                    x = 0
                    ' This is the longest chain of the method. A cell near the end of the
                    ' collection is checked against all nine running totals before it reaches J.
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentNumber_A Then
                            v.ExpectedType = SegementationCellEnum.A
                            mvarExpectedSimulation.SegmentValue_A += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B Then
                            v.ExpectedType = SegementationCellEnum.B
                            mvarExpectedSimulation.SegmentValue_B += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C Then
                            v.ExpectedType = SegementationCellEnum.C
                            mvarExpectedSimulation.SegmentValue_C += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D Then
                            v.ExpectedType = SegementationCellEnum.D
                            mvarExpectedSimulation.SegmentValue_D += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E Then
                            v.ExpectedType = SegementationCellEnum.E
                            mvarExpectedSimulation.SegmentValue_E += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F Then
                            v.ExpectedType = SegementationCellEnum.F
                            mvarExpectedSimulation.SegmentValue_F += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G Then
                            v.ExpectedType = SegementationCellEnum.G
                            mvarExpectedSimulation.SegmentValue_G += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G + mvarExpectedSimulation.SegmentNumber_H Then
                            v.ExpectedType = SegementationCellEnum.H
                            mvarExpectedSimulation.SegmentValue_H += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentNumber_A + mvarExpectedSimulation.SegmentNumber_B + mvarExpectedSimulation.SegmentNumber_C + mvarExpectedSimulation.SegmentNumber_D + mvarExpectedSimulation.SegmentNumber_E + mvarExpectedSimulation.SegmentNumber_F + mvarExpectedSimulation.SegmentNumber_G + mvarExpectedSimulation.SegmentNumber_H + mvarExpectedSimulation.SegmentNumber_I Then
                            v.ExpectedType = SegementationCellEnum.I
                            mvarExpectedSimulation.SegmentValue_I += v.Value
                        Else
                            v.ExpectedType = SegementationCellEnum.J
                            ' SegmentValue_J ends as the total Value of the trailing
                            ' SegmentNumber_J cells. When J is 0, it keeps the value Reset left.
                            mvarExpectedSimulation.SegmentValue_J += v.Value
                        End If
                        ' x counts every cell, including those that fall to J, so the last value
                        ' of x equals Count.
                        x += 1
                    Next

            End Select

        End Sub

    End Class

End Namespace
