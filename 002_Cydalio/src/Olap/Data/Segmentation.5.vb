Imports Cydalio.Common.Analysis

Namespace Olap.Data

    Partial Public Class Segmentation
        Implements ISegmentation

        ''' <summary>
        ''' Builds mvarExpectedSimulation from SegementationSimulation: each class except the last
        ''' gets a share of the items from its configured percentage, and the last class takes
        ''' whatever count remains. Each cell is then stamped with its class through
        ''' OlapWorkingClassID, and its Value is added to that class's Sum field.
        ''' </summary>
        Public Sub PrepareExpectedSegmentTypes() Implements ISegmentation.PrepareExpectedSegmentTypes
            ' With no cells the method returns before cloning, so mvarExpectedSimulation keeps
            ' whatever an earlier call left in it, and no cell is touched.
            If Me.SegmentationCells.Count <= 0 Then
                Exit Sub
            End If

            ' Counts and sums are written to this copy, so the configured percentages in
            ' SegementationSimulation stay as they were and can be read again on the next call.
            mvarExpectedSimulation = CType(Me.SegementationSimulation.Clone(), SegementationSimulation)
            ' The Sum fields below are only ever added to, so their totals start from the state
            ' Reset leaves in the fresh copy.
            mvarExpectedSimulation.Reset()
            ' Name, Description and Simulation are set again after Reset, so the copy carries the
            ' source's values whatever Reset does to them.
            mvarExpectedSimulation.Name = Me.SegementationSimulation.Name
            mvarExpectedSimulation.Description = Me.SegementationSimulation.Description
            mvarExpectedSimulation.Simulation = Me.SegementationSimulation.Simulation

            ' Any Simulation value outside the ten listed cases leaves the reset copy without
            ' counts and leaves every cell's OlapWorkingClassID unchanged.
            Select Case Me.SegementationSimulation.Simulation
                ' Ten items with SegmentA = 20 and SegmentB = 30 give counts 2, 3 and 5. Items 0
                ' to 1 go to A, 2 to 4 go to B, and 5 to 9 go to C. The configured SegmentC is
                ' never read here, because the last class always gets the remainder.
                Case SimulationeEnum.ThreeSegments
                    ' The percentage times 0.01 times the item count is a Double, and CInt rounds
                    ' it to the nearest integer, with an exact half going to the even one. For
                    ' example, 20 percent of 12 items is 2.4, which becomes 2, while 2.5 becomes 2
                    ' and 3.5 becomes 4.
                    mvarExpectedSimulation.SegmentA = CInt(Me.SegementationSimulation.SegmentA * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentB = CInt(Me.SegementationSimulation.SegmentB * 0.01 * Me.SegmentationCells.Count)

                    ' A small percentage over few items can round to 0, for example 5 percent of 8
                    ' items is 0.4. Raising the count to 1 keeps this class from being empty. This
                    ' applies to every class but the last.
                    If mvarExpectedSimulation.SegmentA = 0 Then
                        mvarExpectedSimulation.SegmentA = 1
                    End If
                    If mvarExpectedSimulation.SegmentB = 0 Then
                        mvarExpectedSimulation.SegmentB = 1
                    End If

                    ' The last class is sized as the item count minus the counts already fixed, so
                    ' rounding gains or losses all land here. Because it is computed after the
                    ' minimum of 1 is applied, the counts always add up to the item count.
                    mvarExpectedSimulation.SegmentC = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB)

                    ' x is the zero-based position of the cell in enumeration order. Each Case
                    ' block is its own scope in VB, which is why every branch can declare its own
                    ' x.
                    Dim x As Integer
                    x = 0
                    ' Class membership depends only on a cell's position in SegmentationCells,
                    ' never on its Value. Whatever order the collection enumerates in decides
                    ' which cells land in A and which land in the last class.
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        ' The bounds are running totals of the counts, so each ElseIf covers the
                        ' next block of positions. With counts 2 and 3, positions below 2 go to A
                        ' and positions 2 to 4 go to B.
                        If x < mvarExpectedSimulation.SegmentA Then
                            ' The class is written onto the shared cell object itself, not onto
                            ' the cloned simulation, so it stays visible on the cells after this
                            ' method returns.
                            v.OlapWorkingClassID = SegementationCellEnum.A
                            mvarExpectedSimulation.SumA += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB Then
                            v.OlapWorkingClassID = SegementationCellEnum.B
                            mvarExpectedSimulation.SumB += v.Value
                        Else
                            v.OlapWorkingClassID = SegementationCellEnum.C
                            mvarExpectedSimulation.SumC += v.Value
                        End If
                        x += 1
                    Next

                ' Eight items at 25 percent for each of A, B and C give 2, 2 and 2, and D gets 8 -
                ' 6 = 2.
                Case SimulationeEnum.FourSegments
                    mvarExpectedSimulation.SegmentA = CInt(Me.SegementationSimulation.SegmentA * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentB = CInt(Me.SegementationSimulation.SegmentB * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentC = CInt(Me.SegementationSimulation.SegmentC * 0.01 * Me.SegmentationCells.Count)

                    ' The minimum of 1 is applied only after all three counts are computed, so a
                    ' raised count does not change how the others round.
                    If mvarExpectedSimulation.SegmentA = 0 Then
                        mvarExpectedSimulation.SegmentA = 1
                    End If
                    If mvarExpectedSimulation.SegmentB = 0 Then
                        mvarExpectedSimulation.SegmentB = 1
                    End If
                    If mvarExpectedSimulation.SegmentC = 0 Then
                        mvarExpectedSimulation.SegmentC = 1
                    End If

                    ' Only SegmentA to SegmentC are taken from the configuration. D is always the
                    ' item count minus their sum.
                    mvarExpectedSimulation.SegmentD = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC)

                    Dim x As Integer
                    x = 0
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentA Then
                            v.OlapWorkingClassID = SegementationCellEnum.A
                            mvarExpectedSimulation.SumA += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB Then
                            v.OlapWorkingClassID = SegementationCellEnum.B
                            mvarExpectedSimulation.SumB += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC Then
                            v.OlapWorkingClassID = SegementationCellEnum.C
                            mvarExpectedSimulation.SumC += v.Value
                        Else
                            v.OlapWorkingClassID = SegementationCellEnum.D
                            mvarExpectedSimulation.SumD += v.Value
                        End If
                        x += 1
                    Next

                ' Forty items with A = 10, B = 15, C = 20 and D = 25 give 4, 6, 8 and 10, and E
                ' gets 40 - 28 = 12. The Double result of 15 times 0.01 times 40 may land just off
                ' 6, but CInt still returns 6.
                Case SimulationeEnum.FiveSegments
                    mvarExpectedSimulation.SegmentA = CInt(Me.SegementationSimulation.SegmentA * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentB = CInt(Me.SegementationSimulation.SegmentB * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentC = CInt(Me.SegementationSimulation.SegmentC * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentD = CInt(Me.SegementationSimulation.SegmentD * 0.01 * Me.SegmentationCells.Count)

                    ' Each of A to D is raised to 1 on its own, so several rounded-down classes
                    ' can each take one item from the last class.
                    If mvarExpectedSimulation.SegmentA = 0 Then
                        mvarExpectedSimulation.SegmentA = 1
                    End If
                    If mvarExpectedSimulation.SegmentB = 0 Then
                        mvarExpectedSimulation.SegmentB = 1
                    End If
                    If mvarExpectedSimulation.SegmentC = 0 Then
                        mvarExpectedSimulation.SegmentC = 1
                    End If
                    If mvarExpectedSimulation.SegmentD = 0 Then
                        mvarExpectedSimulation.SegmentD = 1
                    End If

                    ' With counts 4, 6, 8 and 10, the E branch starts at position 28.
                    mvarExpectedSimulation.SegmentE = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD)

                    Dim x As Integer
                    x = 0
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentA Then
                            v.OlapWorkingClassID = SegementationCellEnum.A
                            mvarExpectedSimulation.SumA += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB Then
                            v.OlapWorkingClassID = SegementationCellEnum.B
                            mvarExpectedSimulation.SumB += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC Then
                            v.OlapWorkingClassID = SegementationCellEnum.C
                            mvarExpectedSimulation.SumC += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD Then
                            v.OlapWorkingClassID = SegementationCellEnum.D
                            mvarExpectedSimulation.SumD += v.Value
                        Else
                            v.OlapWorkingClassID = SegementationCellEnum.E
                            mvarExpectedSimulation.SumE += v.Value
                        End If
                        x += 1
                    Next

                ' Six items with A to E at 10 percent each compute 0.6 per class, which CInt
                ' rounds to 1. Each class gets one item, and F gets 6 - 5 = 1.
                Case SimulationeEnum.SixSegments
                    mvarExpectedSimulation.SegmentA = CInt(Me.SegementationSimulation.SegmentA * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentB = CInt(Me.SegementationSimulation.SegmentB * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentC = CInt(Me.SegementationSimulation.SegmentC * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentD = CInt(Me.SegementationSimulation.SegmentD * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentE = CInt(Me.SegementationSimulation.SegmentE * 0.01 * Me.SegmentationCells.Count)

                    ' These raises matter only when a product rounds below 0.5. A product of 0.5
                    ' or more already gives at least 1, except an exact 0.5, which rounds to the
                    ' even value 0.
                    If mvarExpectedSimulation.SegmentA = 0 Then
                        mvarExpectedSimulation.SegmentA = 1
                    End If
                    If mvarExpectedSimulation.SegmentB = 0 Then
                        mvarExpectedSimulation.SegmentB = 1
                    End If
                    If mvarExpectedSimulation.SegmentC = 0 Then
                        mvarExpectedSimulation.SegmentC = 1
                    End If
                    If mvarExpectedSimulation.SegmentD = 0 Then
                        mvarExpectedSimulation.SegmentD = 1
                    End If
                    If mvarExpectedSimulation.SegmentE = 0 Then
                        mvarExpectedSimulation.SegmentE = 1
                    End If

                    ' Only SegmentA to SegmentE are read from the configuration for six classes.
                    mvarExpectedSimulation.SegmentF = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE)

                    Dim x As Integer
                    x = 0
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentA Then
                            v.OlapWorkingClassID = SegementationCellEnum.A
                            mvarExpectedSimulation.SumA += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB Then
                            v.OlapWorkingClassID = SegementationCellEnum.B
                            mvarExpectedSimulation.SumB += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC Then
                            v.OlapWorkingClassID = SegementationCellEnum.C
                            mvarExpectedSimulation.SumC += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD Then
                            v.OlapWorkingClassID = SegementationCellEnum.D
                            mvarExpectedSimulation.SumD += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE Then
                            v.OlapWorkingClassID = SegementationCellEnum.E
                            mvarExpectedSimulation.SumE += v.Value
                        Else
                            v.OlapWorkingClassID = SegementationCellEnum.F
                            mvarExpectedSimulation.SumF += v.Value
                        End If
                        x += 1
                    Next

                ' A hundred items with A to F at 10 percent each give 10 per class, and G gets 100
                ' - 60 = 40.
                Case SimulationeEnum.SevenSegments
                    mvarExpectedSimulation.SegmentA = CInt(Me.SegementationSimulation.SegmentA * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentB = CInt(Me.SegementationSimulation.SegmentB * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentC = CInt(Me.SegementationSimulation.SegmentC * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentD = CInt(Me.SegementationSimulation.SegmentD * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentE = CInt(Me.SegementationSimulation.SegmentE * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentF = CInt(Me.SegementationSimulation.SegmentF * 0.01 * Me.SegmentationCells.Count)

                    If mvarExpectedSimulation.SegmentA = 0 Then
                        mvarExpectedSimulation.SegmentA = 1
                    End If
                    If mvarExpectedSimulation.SegmentB = 0 Then
                        mvarExpectedSimulation.SegmentB = 1
                    End If
                    If mvarExpectedSimulation.SegmentC = 0 Then
                        mvarExpectedSimulation.SegmentC = 1
                    End If
                    If mvarExpectedSimulation.SegmentD = 0 Then
                        mvarExpectedSimulation.SegmentD = 1
                    End If
                    If mvarExpectedSimulation.SegmentE = 0 Then
                        mvarExpectedSimulation.SegmentE = 1
                    End If
                    If mvarExpectedSimulation.SegmentF = 0 Then
                        mvarExpectedSimulation.SegmentF = 1
                    End If

                    ' For seven classes the remainder goes to G, and SegmentG from the
                    ' configuration is not read.
                    mvarExpectedSimulation.SegmentG = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF)

                    ' The seven ElseIf bounds are again running totals. With 10 per class they are
                    ' 10, 20, 30, 40, 50 and 60, and positions 60 to 99 reach the Else branch.
                    Dim x As Integer
                    x = 0
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentA Then
                            v.OlapWorkingClassID = SegementationCellEnum.A
                            mvarExpectedSimulation.SumA += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB Then
                            v.OlapWorkingClassID = SegementationCellEnum.B
                            mvarExpectedSimulation.SumB += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC Then
                            v.OlapWorkingClassID = SegementationCellEnum.C
                            mvarExpectedSimulation.SumC += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD Then
                            v.OlapWorkingClassID = SegementationCellEnum.D
                            mvarExpectedSimulation.SumD += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE Then
                            v.OlapWorkingClassID = SegementationCellEnum.E
                            mvarExpectedSimulation.SumE += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF Then
                            v.OlapWorkingClassID = SegementationCellEnum.F
                            mvarExpectedSimulation.SumF += v.Value
                        Else
                            v.OlapWorkingClassID = SegementationCellEnum.G
                            mvarExpectedSimulation.SumG += v.Value
                        End If
                        x += 1
                    Next

                ' Seven items with A to G at 5 percent each compute 0.35 per class, which rounds
                ' to 0 and is raised to 1. That uses all seven items, so H gets 0 and no cell
                ' reaches the Else branch.
                Case SimulationeEnum.EightSegments
                    mvarExpectedSimulation.SegmentA = CInt(Me.SegementationSimulation.SegmentA * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentB = CInt(Me.SegementationSimulation.SegmentB * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentC = CInt(Me.SegementationSimulation.SegmentC * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentD = CInt(Me.SegementationSimulation.SegmentD * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentE = CInt(Me.SegementationSimulation.SegmentE * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentF = CInt(Me.SegementationSimulation.SegmentF * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentG = CInt(Me.SegementationSimulation.SegmentG * 0.01 * Me.SegmentationCells.Count)

                    ' A zero count from rounding would make its ElseIf bound equal to the previous
                    ' one, so the class would get no cell. Raising it to 1 gives the class one
                    ' position.
                    If mvarExpectedSimulation.SegmentA = 0 Then
                        mvarExpectedSimulation.SegmentA = 1
                    End If
                    If mvarExpectedSimulation.SegmentB = 0 Then
                        mvarExpectedSimulation.SegmentB = 1
                    End If
                    If mvarExpectedSimulation.SegmentC = 0 Then
                        mvarExpectedSimulation.SegmentC = 1
                    End If
                    If mvarExpectedSimulation.SegmentD = 0 Then
                        mvarExpectedSimulation.SegmentD = 1
                    End If
                    If mvarExpectedSimulation.SegmentE = 0 Then
                        mvarExpectedSimulation.SegmentE = 1
                    End If
                    If mvarExpectedSimulation.SegmentF = 0 Then
                        mvarExpectedSimulation.SegmentF = 1
                    End If
                    If mvarExpectedSimulation.SegmentG = 0 Then
                        mvarExpectedSimulation.SegmentG = 1
                    End If

                    ' H is the only count that can be 0 here, because every earlier count has
                    ' already been raised to at least 1.
                    mvarExpectedSimulation.SegmentH = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF + mvarExpectedSimulation.SegmentG)

                    Dim x As Integer
                    x = 0
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentA Then
                            v.OlapWorkingClassID = SegementationCellEnum.A
                            mvarExpectedSimulation.SumA += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB Then
                            v.OlapWorkingClassID = SegementationCellEnum.B
                            mvarExpectedSimulation.SumB += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC Then
                            v.OlapWorkingClassID = SegementationCellEnum.C
                            mvarExpectedSimulation.SumC += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD Then
                            v.OlapWorkingClassID = SegementationCellEnum.D
                            mvarExpectedSimulation.SumD += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE Then
                            v.OlapWorkingClassID = SegementationCellEnum.E
                            mvarExpectedSimulation.SumE += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF Then
                            v.OlapWorkingClassID = SegementationCellEnum.F
                            mvarExpectedSimulation.SumF += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF + mvarExpectedSimulation.SegmentG Then
                            v.OlapWorkingClassID = SegementationCellEnum.G
                            mvarExpectedSimulation.SumG += v.Value
                        Else
                            v.OlapWorkingClassID = SegementationCellEnum.H
                            mvarExpectedSimulation.SumH += v.Value
                        End If
                        x += 1
                    Next

                Case SimulationeEnum.NineSegments
                    mvarExpectedSimulation.SegmentA = CInt(Me.SegementationSimulation.SegmentA * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentB = CInt(Me.SegementationSimulation.SegmentB * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentC = CInt(Me.SegementationSimulation.SegmentC * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentD = CInt(Me.SegementationSimulation.SegmentD * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentE = CInt(Me.SegementationSimulation.SegmentE * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentF = CInt(Me.SegementationSimulation.SegmentF * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentG = CInt(Me.SegementationSimulation.SegmentG * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentH = CInt(Me.SegementationSimulation.SegmentH * 0.01 * Me.SegmentationCells.Count)

                    If mvarExpectedSimulation.SegmentA = 0 Then
                        mvarExpectedSimulation.SegmentA = 1
                    End If
                    If mvarExpectedSimulation.SegmentB = 0 Then
                        mvarExpectedSimulation.SegmentB = 1
                    End If
                    If mvarExpectedSimulation.SegmentC = 0 Then
                        mvarExpectedSimulation.SegmentC = 1
                    End If
                    If mvarExpectedSimulation.SegmentD = 0 Then
                        mvarExpectedSimulation.SegmentD = 1
                    End If
                    If mvarExpectedSimulation.SegmentE = 0 Then
                        mvarExpectedSimulation.SegmentE = 1
                    End If
                    If mvarExpectedSimulation.SegmentF = 0 Then
                        mvarExpectedSimulation.SegmentF = 1
                    End If
                    If mvarExpectedSimulation.SegmentG = 0 Then
                        mvarExpectedSimulation.SegmentG = 1
                    End If
                    If mvarExpectedSimulation.SegmentH = 0 Then
                        mvarExpectedSimulation.SegmentH = 1
                    End If

                    ' SegmentI is the remainder here, but in the ten-class case below it is read
                    ' from the configuration and rounded like the others.
                    mvarExpectedSimulation.SegmentI = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF + mvarExpectedSimulation.SegmentG + mvarExpectedSimulation.SegmentH)

                    Dim x As Integer
                    x = 0
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentA Then
                            v.OlapWorkingClassID = SegementationCellEnum.A
                            mvarExpectedSimulation.SumA += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB Then
                            v.OlapWorkingClassID = SegementationCellEnum.B
                            mvarExpectedSimulation.SumB += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC Then
                            v.OlapWorkingClassID = SegementationCellEnum.C
                            mvarExpectedSimulation.SumC += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD Then
                            v.OlapWorkingClassID = SegementationCellEnum.D
                            mvarExpectedSimulation.SumD += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE Then
                            v.OlapWorkingClassID = SegementationCellEnum.E
                            mvarExpectedSimulation.SumE += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF Then
                            v.OlapWorkingClassID = SegementationCellEnum.F
                            mvarExpectedSimulation.SumF += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF + mvarExpectedSimulation.SegmentG Then
                            v.OlapWorkingClassID = SegementationCellEnum.G
                            mvarExpectedSimulation.SumG += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF + mvarExpectedSimulation.SegmentG + mvarExpectedSimulation.SegmentH Then
                            v.OlapWorkingClassID = SegementationCellEnum.H
                            mvarExpectedSimulation.SumH += v.Value
                        Else
                            v.OlapWorkingClassID = SegementationCellEnum.I
                            mvarExpectedSimulation.SumI += v.Value
                        End If
                        x += 1
                    Next

                Case SimulationeEnum.TenSegments
                    mvarExpectedSimulation.SegmentA = CInt(Me.SegementationSimulation.SegmentA * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentB = CInt(Me.SegementationSimulation.SegmentB * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentC = CInt(Me.SegementationSimulation.SegmentC * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentD = CInt(Me.SegementationSimulation.SegmentD * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentE = CInt(Me.SegementationSimulation.SegmentE * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentF = CInt(Me.SegementationSimulation.SegmentF * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentG = CInt(Me.SegementationSimulation.SegmentG * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentH = CInt(Me.SegementationSimulation.SegmentH * 0.01 * Me.SegmentationCells.Count)
                    mvarExpectedSimulation.SegmentI = CInt(Me.SegementationSimulation.SegmentI * 0.01 * Me.SegmentationCells.Count)

                    ' All nine configured counts are raised to at least 1 before J is computed, so
                    ' nine positions are always set aside for A to I.
                    If mvarExpectedSimulation.SegmentA = 0 Then
                        mvarExpectedSimulation.SegmentA = 1
                    End If
                    If mvarExpectedSimulation.SegmentB = 0 Then
                        mvarExpectedSimulation.SegmentB = 1
                    End If
                    If mvarExpectedSimulation.SegmentC = 0 Then
                        mvarExpectedSimulation.SegmentC = 1
                    End If
                    If mvarExpectedSimulation.SegmentD = 0 Then
                        mvarExpectedSimulation.SegmentD = 1
                    End If
                    If mvarExpectedSimulation.SegmentE = 0 Then
                        mvarExpectedSimulation.SegmentE = 1
                    End If
                    If mvarExpectedSimulation.SegmentF = 0 Then
                        mvarExpectedSimulation.SegmentF = 1
                    End If
                    If mvarExpectedSimulation.SegmentG = 0 Then
                        mvarExpectedSimulation.SegmentG = 1
                    End If
                    If mvarExpectedSimulation.SegmentH = 0 Then
                        mvarExpectedSimulation.SegmentH = 1
                    End If
                    If mvarExpectedSimulation.SegmentI = 0 Then
                        mvarExpectedSimulation.SegmentI = 1
                    End If

                    ' J is the item count minus the nine fixed counts, so every rounding
                    ' difference across nine classes collects in J.
                    mvarExpectedSimulation.SegmentJ = Me.SegmentationCells.Count - (mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF + mvarExpectedSimulation.SegmentG + mvarExpectedSimulation.SegmentH + mvarExpectedSimulation.SegmentI)

                    Dim x As Integer
                    x = 0
                    ' With 4 per class, the bounds are 4, 8, 12 and so on up to 36. Positions 36
                    ' to 49 go to J, and J's Sum field totals those 14 Values.
                    For Each v As ISegmentationCell In Me.SegmentationCells
                        If x < mvarExpectedSimulation.SegmentA Then
                            v.OlapWorkingClassID = SegementationCellEnum.A
                            mvarExpectedSimulation.SumA += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB Then
                            v.OlapWorkingClassID = SegementationCellEnum.B
                            mvarExpectedSimulation.SumB += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC Then
                            v.OlapWorkingClassID = SegementationCellEnum.C
                            mvarExpectedSimulation.SumC += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD Then
                            v.OlapWorkingClassID = SegementationCellEnum.D
                            mvarExpectedSimulation.SumD += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE Then
                            v.OlapWorkingClassID = SegementationCellEnum.E
                            mvarExpectedSimulation.SumE += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF Then
                            v.OlapWorkingClassID = SegementationCellEnum.F
                            mvarExpectedSimulation.SumF += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF + mvarExpectedSimulation.SegmentG Then
                            v.OlapWorkingClassID = SegementationCellEnum.G
                            mvarExpectedSimulation.SumG += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF + mvarExpectedSimulation.SegmentG + mvarExpectedSimulation.SegmentH Then
                            v.OlapWorkingClassID = SegementationCellEnum.H
                            mvarExpectedSimulation.SumH += v.Value
                        ElseIf x < mvarExpectedSimulation.SegmentA + mvarExpectedSimulation.SegmentB + mvarExpectedSimulation.SegmentC + mvarExpectedSimulation.SegmentD + mvarExpectedSimulation.SegmentE + mvarExpectedSimulation.SegmentF + mvarExpectedSimulation.SegmentG + mvarExpectedSimulation.SegmentH + mvarExpectedSimulation.SegmentI Then
                            v.OlapWorkingClassID = SegementationCellEnum.I
                            mvarExpectedSimulation.SumI += v.Value
                        Else
                            v.OlapWorkingClassID = SegementationCellEnum.J
                            mvarExpectedSimulation.SumJ += v.Value
                        End If
                        x += 1
                    Next

            End Select

        End Sub

    End Class

End Namespace
