' Left out of the build (pending): written against another design of the class (names that exist nowhere); see README.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data

Namespace Win.OLAP.Source
Partial Public Class DialogParallelPeriod

' Moved out of DialogParallelPeriod.6.vb: PrepareParallePeriods and the grid's AfterEdit handler, written for another designer (C1FlexMemberFilter,
' txtHierarchy, CheckDayParallel, ResetParallelPeriods) and model (PeriodOption, PointInTime, HierarchyName); nothing calls them
' (no handler wires AfterEdit). DialogParallelPeriod.Gaps.vb reads the periods from the grid (SaveParallelPeriod).

    Private Sub PrepareParallePeriods()
        Dim l As Integer
        Dim i As Integer
        Dim objParallelPeriod As CVParallelPeriod
        Dim j As Integer
        Dim objYearLevel As Level
        Dim strValue As String
        Dim blnCheck As Boolean
        Dim blnExists As Boolean
        Dim blnResult As Boolean

        ' Turns each grid row into a CVParallelPeriod appended to mvarCPParallelPeriods, then
        ' names the collection's hierarchy from txtHierarchy. Periods are added to whatever the
        ' collection already holds; it is created only when Nothing.
        strValue = ""
        ' j carries over between rows. A row with a non-numeric Lag reuses the previous row's lag.
        ' If that happens in the first row, j is still 0, so no period is created for it.
        j = 0

        blnCheck = mvarCPParallelPeriods Is Nothing
        If blnCheck Then
            mvarCPParallelPeriods = New CVParallelPeriods()
        End If

        ' Row 0 is the header, so data rows are read only when there are two or more rows.
        blnCheck = C1FlexMemberFilter.Rows.Count > 1
        If blnCheck Then
            For l = 1 To C1FlexMemberFilter.Rows.Count - 1
                objYearLevel = Nothing
                objParallelPeriod = Nothing
                ' Each cell is read as its trimmed display text, so the level is matched by the
                ' text the user sees.
                strValue = Trim(C1FlexMemberFilter.GetCellRange(l, 1).DataDisplay)

                'Find the level named in the row
                blnCheck = Not mvarLevel Is Nothing AndAlso Not mvarLevel.Hierarchy Is Nothing
                ' The level is matched by exact, case-sensitive name among mvarLevel's hierarchy
                ' levels, and the first match wins. With no match objYearLevel stays Nothing, and
                ' the row adds nothing.
                If blnCheck Then
                    blnExists = Not mvarLevel.Hierarchy.Levels Is Nothing AndAlso mvarLevel.Hierarchy.Levels.Count > 0
                    If blnExists Then
                        For i = 0 To mvarLevel.Hierarchy.Levels.Count - 1
                            blnResult = mvarLevel.Hierarchy.Levels(i).Name.Equals(strValue)
                            If blnResult Then
                                objYearLevel = mvarLevel.Hierarchy.Levels(i)
                                Exit For
                            End If
                        Next i
                    End If
                End If

                'Offset of the period
                blnResult = IsNumeric(Trim(C1FlexMemberFilter.GetCellRange(l, 2).DataDisplay))
                ' A numeric text such as "2.5" passes IsNumeric, and CInt rounds it to the nearest
                ' even integer, here 2.
                If blnResult Then
                    j = CInt(Trim(C1FlexMemberFilter.GetCellRange(l, 2).DataDisplay))
                End If

                ' A period is built only when a level was found and the lag is non-zero. Both
                ' cases start as PointInTime.
                blnResult = Not objYearLevel Is Nothing AndAlso j <> 0
                If blnResult Then
                    blnExists = Not mvarMember Is Nothing
                    If blnExists Then
                        objParallelPeriod = New CVParallelPeriod(mvarMember, objYearLevel, j, ParallelPeriodOption.PointInTime)
                    End If

                    blnResult = Not mvarRangeMember Is Nothing
                    If blnResult Then
                        ' When both members are set, the range-member period replaces the one
                        ' built from mvarMember, because it is assigned second.
                        objParallelPeriod = New CVParallelPeriod(mvarRangeMember, objYearLevel, j, ParallelPeriodOption.PointInTime)
                    End If

                    ' Aggregate in column 3 overrides PointInTime. Any non-blank text in column 4
                    ' then becomes the period's Caption.
                    blnResult = C1FlexMemberFilter.GetCellRange(l, 3).DataDisplay = "Aggregate"
                    If blnResult Then
                        objParallelPeriod.PeriodOption = ParallelPeriodOption.Aggregate
                    End If

                    blnResult = Trim(C1FlexMemberFilter.GetCellRange(l, 4).DataDisplay) <> ""
                    If blnResult Then
                        objParallelPeriod.Caption = Trim(C1FlexMemberFilter.GetCellRange(l, 4).DataDisplay)
                    End If
                End If

                ' Only rows that produced an object are added, so skipped rows leave no gap in the
                ' collection.
                blnResult = Not objParallelPeriod Is Nothing
                If blnResult Then
                    mvarCPParallelPeriods.Add(objParallelPeriod)
                End If
            Next l
        End If

        ' HierarchyName is set only when at least one period exists and txtHierarchy holds
        ' non-blank text.
        blnResult = mvarCPParallelPeriods.Count > 0 AndAlso Not txtHierarchy.ValueIsDbNull AndAlso Trim(txtHierarchy.Text) <> ""
        If Not blnResult Then Return

        blnExists = Not mvarMember Is Nothing
        If blnExists Then
            ' The name joins the dimension's unique name with the bracketed hierarchy text.
            ' Dimension "[Date]" and text "Calendar" give "[Date].[Calendar]".
            mvarCPParallelPeriods.HierarchyName = mvarMember.Dimension.UniqueName & ".[" & Trim(txtHierarchy.Text) & "]"
        End If

        blnResult = Not mvarRangeMember Is Nothing
        If blnResult Then
            ' When a range member is set, this assignment comes last and wins. It takes the
            ' dimension from the range's start member.
            mvarCPParallelPeriods.HierarchyName = mvarRangeMember.StartMember.Dimension.UniqueName & ".[" & Trim(txtHierarchy.Text) & "]"
        End If
    End Sub

    ''' <summary>
    ''' Editing the Option column copies the new option to every data row and rebuilds each row's
    ''' column 4. Editing column 1 of an Aggregate row rebuilds only that row's name. Exceptions are
    ''' caught and discarded.
    ''' </summary>
    Private Sub C1FlexMemberFilter_AfterEdit(ByVal sender As Object, ByVal e As RowColEventArgs)
        Dim i As Integer
        Dim strAggregate As String
        Dim blnResult As Boolean
        Dim blnMember, blnPTD, blnRange As Boolean

        Try
            strAggregate = "Single"

            blnResult = e.Col = 3

            If blnResult Then
                ' The edited cell's display text becomes the option applied to every row.
                strAggregate = C1FlexMemberFilter.GetCellRange(e.Row, e.Col).DataDisplay

                blnResult = C1FlexMemberFilter.Rows.Count > 1
                If blnResult Then
                    For i = 1 To C1FlexMemberFilter.Rows.Count - 1
                        ' The option is kept identical on all rows, so changing one row changes
                        ' them all.
                        C1FlexMemberFilter.SetData(i, 3, strAggregate)

                        blnResult = strAggregate = "Single"
                        If blnResult Then
                            ' Switching to Single blanks each name with VALUE_NOT_APPLICABLE. The
                            ' Aggregate path below builds names from level, lag and member.
                            C1FlexMemberFilter.SetData(i, 4, VALUE_NOT_APPLICABLE)
                        Else
                            blnResult = Not mvarMember Is Nothing
                            If blnResult Then
                                blnMember = CheckDayParallel()
                                If blnMember Then
                                    blnPTD = Not mvarPTDLevel Is Nothing
                                    If blnPTD Then
                                        ' With level "Year", lag "1", member "Q1" and PTD level
                                        ' "Month", the name is "PP_Year_1 Q1_MonthTD".
                                        C1FlexMemberFilter.SetData(i, 4, "PP_" & Trim(C1FlexMemberFilter.GetCellRange(i, 1).DataDisplay) & "_" & C1FlexMemberFilter.GetCellRange(i, 2).DataDisplay & " " & mvarMember.Name & "_" & mvarPTDLevel.Name & "TD")
                                    Else
                                        ' Without a PTD level, the same row gives "PP_Year_Q1_1",
                                        ' with the lag placed last.
                                        C1FlexMemberFilter.SetData(i, 4, "PP_" & Trim(C1FlexMemberFilter.GetCellRange(i, 1).DataDisplay) & "_" & mvarMember.Name & "_" & C1FlexMemberFilter.GetCellRange(i, 2).DataDisplay)
                                    End If
                                Else
                                    C1FlexMemberFilter.SetData(i, 4, "PP_" & Trim(C1FlexMemberFilter.GetCellRange(i, 1).DataDisplay) & "_" & mvarMember.Name & "_" & C1FlexMemberFilter.GetCellRange(i, 2).DataDisplay)
                                End If
                            End If

                            blnRange = Not mvarRangeMember Is Nothing
                            If blnRange Then
                                ' A range member, when set, overwrites the name as
                                ' PP_level_lag_start_end. For example, "PP_Year_1_Q1_Q3".
                                C1FlexMemberFilter.SetData(i, 4, "PP_" & Trim(C1FlexMemberFilter.GetCellRange(i, 1).DataDisplay) & "_" & C1FlexMemberFilter.GetCellRange(i, 2).DataDisplay & "_" & mvarRangeMember.StartMember.Name & "_" & mvarRangeMember.EndMember.Name)
                            End If
                        End If
                    Next i
                End If

                ' Called once, after every row has been updated.
                ResetParallelPeriods()
            Else
                ' This path reads the grid's current Row and Col rather than e. Only level edits
                ' on Aggregate rows rebuild the name, so a lag edit leaves column 4 unchanged.
                blnPTD = C1FlexMemberFilter.Col = 1 AndAlso C1FlexMemberFilter.GetCellRange(C1FlexMemberFilter.Row, 3).DataDisplay = "Aggregate"
                If blnPTD Then
                    blnMember = Not mvarMember Is Nothing
                    If blnMember Then
                        blnResult = CheckDayParallel()
                        If blnResult Then
                            blnRange = Not mvarPTDLevel Is Nothing
                            If blnRange Then
                                C1FlexMemberFilter.SetData(C1FlexMemberFilter.Row, 4, "PP_" & Trim(C1FlexMemberFilter.GetCellRange(C1FlexMemberFilter.Row, 1).DataDisplay) & "_" & C1FlexMemberFilter.GetCellRange(C1FlexMemberFilter.Row, 2).DataDisplay & " " & mvarMember.Name & "_" & mvarPTDLevel.Name & "TD")
                            Else
                                C1FlexMemberFilter.SetData(C1FlexMemberFilter.Row, 4, "PP_" & Trim(C1FlexMemberFilter.GetCellRange(C1FlexMemberFilter.Row, 1).DataDisplay) & "_" & mvarMember.Name & "_" & C1FlexMemberFilter.GetCellRange(C1FlexMemberFilter.Row, 2).DataDisplay)
                            End If
                        Else
                            C1FlexMemberFilter.SetData(C1FlexMemberFilter.Row, 4, "PP_" & Trim(C1FlexMemberFilter.GetCellRange(C1FlexMemberFilter.Row, 1).DataDisplay) & "_" & mvarMember.Name & "_" & C1FlexMemberFilter.GetCellRange(C1FlexMemberFilter.Row, 2).DataDisplay)
                        End If
                    End If

                    blnRange = Not mvarRangeMember Is Nothing
                    If blnRange Then
                        C1FlexMemberFilter.SetData(C1FlexMemberFilter.Row, 4, "PP_" & Trim(C1FlexMemberFilter.GetCellRange(C1FlexMemberFilter.Row, 1).DataDisplay) & "_" & C1FlexMemberFilter.GetCellRange(C1FlexMemberFilter.Row, 2).DataDisplay & "_" & mvarRangeMember.StartMember.Name & "_" & mvarRangeMember.EndMember.Name)
                    End If

                    ResetParallelPeriods()
                End If
            End If

        Catch ex As System.Exception

        End Try

    End Sub

End Class
End Namespace
