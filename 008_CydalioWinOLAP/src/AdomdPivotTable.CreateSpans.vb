' Inserts extra rows after row-axis member spans in a flat pivot grid and fills them with one row
' per measure, rebuilding each level's span list as it goes. CreateSpanRows2 walks every non-sort
' row hierarchy, each of its levels and each grid row below the frozen rows, reading the cell
' object from AxesRowsTable. A PivotMember or ADOMD Member cell that spans more rows than there
' are measures gets a PivotRange recorded on its level and RepeatMeasures rows inserted after it.
' Child and parent ranges in RowHierarchies are then moved or stretched to match. The inserted
' rows are filled through SpanCol, SpanRow and SetCell with copies of the outer members and the
' member's own name.
Imports Cydalio.Olap.Data
Imports Microsoft.AnalysisServices.AdomdClient

Partial Public Class AdomdPivotTable
	Inherits Cydalio.Win.OLAP.PivotTable

	''' <summary>
	''' myMeasureCount sets how many rows are inserted after each qualifying span; with 0 the fill
	''' loops over inserted rows run no passes.
	''' </summary>
	Private Sub CreateSpanRows2(ByVal MyPivotHierarchies As PivotHierarchies, ByVal myMeasureCount As Integer)
		' The row walk starts here, so rows above FrozenRow are never scanned or split.
		Dim FrozenRow As Integer = Me.FlatGridInfo.GetFrozenRows(True)
		' MeasuresRowSpan - 1 is the highest level index written into each inserted row, and the
		' bound against which IndexTo and the level index are tested.
		Dim MeasuresRowSpan As Integer = Me.FlatGridInfo.GetRowsMemberCount(True)
		Dim RangeWidthMeasures As Integer = 0

		'Measures Row
		Dim RepeatMeasures As Integer = myMeasureCount
		' previousRange is only a working handle for adjusting Start and End on ranges fetched
		' from RowHierarchies; nothing reads it afterwards.
		Dim previousRange As PivotRange = Nothing

		For Each myHierarchy As PivotHierarchy In MyPivotHierarchies
			' Hierarchies for which IsSortUniqueName is true are skipped entirely.
			If IsSortUniqueName(myHierarchy.UniqueName) Then
			Else
				' IndexFrom and IndexTo are the first and last level indices of this hierarchy;
				' inserted rows get lower indices copied with parent-range stretching, and indices
				' from IndexFrom up to the current level copied without it.
				Dim IndexFrom As Integer = myHierarchy.PivotLevels(0).Index
				Dim IndexTo As Integer = myHierarchy.PivotLevels(myHierarchy.PivotLevels.Count - 1).Index
				For Each pvtLevel As PivotLevel In myHierarchy.PivotLevels
					' Clearing here means each call rebuilds the level's spans, so the
					' IsSortUniqueName checks against PivotRanges only see ranges added in this
					' pass.
					pvtLevel.PivotRanges.Clear()
					Dim hierarchyPosition As Integer = myHierarchy.Position

					' The exit test reads Rows.Count on every pass, so rows added by InsertRange
					' lengthen the walk; the last row is never examined because index + 1 must
					' stay below the count.
					For index As Integer = FrozenRow To Integer.MaxValue - 1
						If index + 1 >= Me.Rows.Count Then
							Exit For
						End If

						Dim AdomdMember As Object = Nothing
						AdomdMember = Me.AxesRowsTable(index, pvtLevel.Index)
						If AdomdMember Is Nothing Then
							Continue For
						End If
						' Reset per row so a width from an earlier row cannot qualify this one.
						RangeWidthMeasures = 0

						' GetType Is compares exact types, so a subclass of PivotMember or Member
						' matches neither branch and the row is passed over.
						If AdomdMember.GetType() Is GetType(PivotMember) Then
							'find width for member range
							If Not IsSortUniqueName(Me.RowHierarchies, index, pvtLevel.Index) Then
								' Both outcomes of the RowHierarchies test lead to the same check,
								' so the width is measured only when this level's own ranges have
								' no match at this cell.
								If Not IsSortUniqueName(pvtLevel.PivotRanges, index, pvtLevel.Index) Then
									RangeWidthMeasures = Me.GetMemberWidthColumnOrRow(index, pvtLevel.Index)
								End If
							ElseIf Not IsSortUniqueName(pvtLevel.PivotRanges, index, pvtLevel.Index) Then
								RangeWidthMeasures = Me.GetMemberWidthColumnOrRow(index, pvtLevel.Index)
							End If

							' Example: with 2 measures, a member at row 5 with width 3 yields
							' range 5..7 and rows 8 and 9 are inserted; a width of 2 with 2
							' measures does not qualify.
							If RangeWidthMeasures > 1 AndAlso RangeWidthMeasures > RepeatMeasures Then
								Dim memberRange As New PivotRange(index, index + RangeWidthMeasures - 1, pvtLevel.Index, pvtLevel.Index)
								memberRange.UniqueName = Me.GetRowUniqueName(index, pvtLevel.Index)
								memberRange.AdomdMember = AdomdMember
								pvtLevel.PivotRanges.AddPivotRange(memberRange)

								' Rows go in directly after the span's last row, and the row walk
								' will later reach them like any other row.
								Me.Rows.InsertRange(memberRange.End + 1, RepeatMeasures)

								If Me.RowHierarchies.Count > 0 Then
									Dim myChildrenRanges As PivotRanges
									myChildrenRanges = CType(Me.RowHierarchies.GetChildrenRanges(memberRange), PivotRanges)
									If myChildrenRanges.Count > 0 Then
										For Each pvtRange As PivotRange In myChildrenRanges
											'shift the children below the inserted measure rows
											previousRange = pvtRange
											' Child ranges of the new span are moved down by
											' RepeatMeasures rows.
											previousRange.Start += RepeatMeasures
											previousRange.End += RepeatMeasures
										Next
									End If
								End If

								Dim myColIndex As Integer = -1
								' col is a row index, not a column: it runs over the inserted
								' rows, 8 and 9 in the example, and is passed as the first
								' argument to SpanCol, SpanRow and SetCell.
								For col As Integer = memberRange.End + 1 To memberRange.End + RepeatMeasures
									' One measure header is paired with each inserted row
									' (myColIndex 0, 1, ...) only when there is more than one
									' measure and the header count equals myMeasureCount;
									' otherwise the row is spanned with no measure.
									If (RepeatMeasures > 1 AndAlso Me.FlatGridInfo.MeasureHeaders.Count = myMeasureCount) Then
										myColIndex = myColIndex + 1
										Dim pvtMeasure As PivotMeasure = Me.FlatGridInfo.MeasureHeaders(myColIndex)
										If pvtMeasure IsNot Nothing Then
											' Only this branch spans the last level index,
											' MeasuresRowSpan - 1, using the measure's Width.
											Me.SpanCol(col, MeasuresRowSpan - 1, pvtMeasure.Width)
											Me.SpanRow(memberRange, col, pvtMeasure)
										End If
									Else
										Me.SpanRow(memberRange, col)
									End If
									' Outer levels are copied from the span's last row, and any
									' parent range found there has its End raised by one for each
									' inserted row.
									If IndexFrom > 0 Then
										For isr As Integer = 0 To IndexFrom - 1
											Me.SpanCol(col, isr, Me.GetRowMember(memberRange.End, isr))
											Me.SpanRow(col, isr, Me.AxesRowsTable2(memberRange.End, isr))
											Me.SetCell(col, isr, Me.AxesRowsTable(memberRange.End, isr))
											Dim parentRange As PivotRange = CType(Me.RowHierarchies.GetRange(memberRange.End, isr), PivotRange)
											If parentRange IsNot Nothing Then
												previousRange = parentRange
												previousRange.End += 1
											End If
										Next
									End If

									'Add lower details
									If pvtLevel.Index > IndexFrom Then
										' Levels of this hierarchy above the current one are
										' copied too, but their ranges are left as they are.
										For IsRowRpt As Integer = IndexFrom To pvtLevel.Index - 1
											Me.SpanCol(col, IsRowRpt, Me.GetRowMember(memberRange.End, IsRowRpt))
											Me.SpanRow(col, IsRowRpt, Me.AxesRowsTable2(memberRange.End, IsRowRpt))
											Me.SetCell(col, IsRowRpt, Me.AxesRowsTable(memberRange.End, IsRowRpt))
										Next
									End If

									' The member's own level receives the stored member object,
									' while SpanRow takes its value from AxesRowsTable2 at the
									' original row.
									Me.SpanCol(col, pvtLevel.Index, memberRange.AdomdMember)
									Me.SpanRow(col, pvtLevel.Index, Me.AxesRowsTable2(index, pvtLevel.Index))
									' Runs only when the hierarchy has a deeper level than the
									' current one and its last level lies below MeasuresRowSpan -
									' 1.
									If IndexTo > pvtLevel.Index AndAlso IndexTo <= MeasuresRowSpan - 1 Then
										'if hier has measure and members
										If myMeasureCount > 1 Then
											' With several measures the fill stops at
											' MeasuresRowSpan - 2, leaving the last index to the
											' measure span set above; with one measure it runs
											' through MeasuresRowSpan - 1.
											For IsRow As Integer = pvtLevel.Index + 1 To MeasuresRowSpan - 2
												Me.SpanCol(col, IsRow, CType(AdomdMember, PivotMember).UniqueName)
												Me.SpanRow(col, IsRow, Me.AxesRowsTable2(index, pvtLevel.Index))
											Next
											' The range covers the inserted rows across the deeper
											' levels and is registered only when its Height
											' exceeds 1.
											Dim rangeSomeMeasures As New PivotRange(memberRange.End + 1, _
											memberRange.End + RepeatMeasures, pvtLevel.Index + 1, MeasuresRowSpan - 2)
											rangeSomeMeasures.UniqueName = CType(AdomdMember, PivotMember).UniqueName
											If rangeSomeMeasures.Height > 1 Then
												Me.RowHierarchies.AddPivotRange(rangeSomeMeasures)
											End If
										Else
											For IsRow As Integer = pvtLevel.Index + 1 To MeasuresRowSpan - 1
												Me.SpanCol(col, IsRow, CType(AdomdMember, PivotMember).UniqueName)
												Me.SpanRow(col, IsRow, Me.AxesRowsTable2(index, pvtLevel.Index))
											Next
											Dim rangeSomeMeasures As New PivotRange(memberRange.End + 1, _
											memberRange.End + RepeatMeasures, pvtLevel.Index + 1, MeasuresRowSpan - 1)
											rangeSomeMeasures.UniqueName = CType(AdomdMember, PivotMember).UniqueName
											If rangeSomeMeasures.Height > 1 Then
												Me.RowHierarchies.AddPivotRange(rangeSomeMeasures)
											End If
										End If
									End If
								Next
							End If

						ElseIf AdomdMember.GetType() Is GetType(Member) Then
							'ADOMD RANGE MEMBER
							Dim rowRange As PivotRange = CType(Me.RowHierarchies.GetRowRange(index, pvtLevel.Index), PivotRange)
							' For an ADOMD Member the span comes from an existing RowHierarchies
							' range at this cell rather than from a measured width.
							If rowRange IsNot Nothing Then
								If rowRange.Width > 1 AndAlso rowRange.Width > RepeatMeasures Then
									If Not IsSortUniqueName(pvtLevel.PivotRanges, index, pvtLevel.Index) Then
										' The new level range copies rowRange's rows and level
										' bounds exactly.
										Dim RangeForMeasures As New PivotRange(rowRange.Start, rowRange.End, _
										rowRange.iLevel, rowRange.eLevel)
										RangeForMeasures.UniqueName = Me.GetRowUniqueName(index, pvtLevel.Index)
										RangeForMeasures.AdomdMember = AdomdMember
										pvtLevel.PivotRanges.AddPivotRange(RangeForMeasures)

										Me.Rows.InsertRange(RangeForMeasures.End + 1, RepeatMeasures)

										Dim myChildrenRanges As PivotRanges = CType(Me.RowHierarchies.GetChildrenRanges(RangeForMeasures), PivotRanges)
										If myChildrenRanges.Count > 0 Then
											For Each pvtRange As PivotRange In myChildrenRanges
												'shift the children below the inserted measure rows
												previousRange = pvtRange
												previousRange.Start += RepeatMeasures
												previousRange.End += RepeatMeasures
											Next
										End If

										' The existing range is lengthened by RepeatMeasures so it
										' also covers the inserted rows.
										previousRange = rowRange
										previousRange.End += RepeatMeasures

										Dim myColIndex As Integer = -1
										For col As Integer = RangeForMeasures.End + 1 To RangeForMeasures.End + RepeatMeasures
											If (RepeatMeasures > 1 AndAlso Me.FlatGridInfo.MeasureHeaders.Count = myMeasureCount) Then
												myColIndex = myColIndex + 1
												Dim pvtMeasure As PivotMeasure = Me.FlatGridInfo.MeasureHeaders(myColIndex)
												If pvtMeasure IsNot Nothing Then
													Me.SpanRow(RangeForMeasures, col, pvtMeasure)
												End If
											Else
												Me.SpanRow(RangeForMeasures, col)
											End If
											If IndexFrom > 0 Then
												For isr As Integer = 0 To IndexFrom - 1
													Me.SpanCol(col, isr, Me.GetRowMember(RangeForMeasures.End, isr))
													Me.SpanRow(col, isr, Me.AxesRowsTable2(RangeForMeasures.End, isr))
													Me.SetCell(col, isr, Me.AxesRowsTable(RangeForMeasures.End, isr))
													Dim parentRange As PivotRange = CType(Me.RowHierarchies.GetRange(RangeForMeasures.End, isr), PivotRange)
													If parentRange IsNot Nothing Then
														previousRange = parentRange
														previousRange.End += 1
													End If
												Next
											End If

											'Add lower details
											If rowRange.iLevel > IndexFrom Then
												' The guard tests rowRange.iLevel, but the copied
												' levels still run from IndexFrom to the current
												' level index.
												For IsRowRpt As Integer = IndexFrom To pvtLevel.Index - 1
													Me.SpanCol(col, IsRowRpt, Me.GetRowMember(RangeForMeasures.End, IsRowRpt))
													Me.SpanRow(col, IsRowRpt, Me.AxesRowsTable2(RangeForMeasures.End, IsRowRpt))
													Me.SetCell(col, IsRowRpt, Me.AxesRowsTable(RangeForMeasures.End, IsRowRpt))
												Next
											End If

											' Levels after rowRange.eLevel up to MeasuresRowSpan -
											' 1 are filled with the member's unique name.
											If IndexTo >= rowRange.eLevel AndAlso rowRange.eLevel < MeasuresRowSpan - 1 Then
												For IsRow As Integer = rowRange.eLevel + 1 To MeasuresRowSpan - 1
													Me.SpanCol(col, IsRow, CType(AdomdMember, Member).UniqueName)
													Me.SpanRow(col, IsRow, Me.AxesRowsTable2(index, pvtLevel.Index))
												Next
												Dim rangeSomeMeasures As New PivotRange(RangeForMeasures.End + 1, _
												RangeForMeasures.End + RepeatMeasures, rowRange.eLevel + 1, MeasuresRowSpan - 1)
												rangeSomeMeasures.UniqueName = CType(AdomdMember, Member).UniqueName
												If rangeSomeMeasures.Height > 1 Then
													Me.RowHierarchies.AddPivotRange(rangeSomeMeasures)
												End If
											End If
										Next
									End If
								End If
							ElseIf Not IsSortUniqueName(pvtLevel.PivotRanges, index, pvtLevel.Index) Then
								'not found (examples: first range in row or row header)
								RangeWidthMeasures = Me.GetMemberWidthColumnOrRow(index, pvtLevel.Index)
								' Beyond the width test, a cell at the deepest index,
								' MeasuresRowSpan - 1, never gets rows inserted here.
								If RangeWidthMeasures > 1 AndAlso RangeWidthMeasures > RepeatMeasures AndAlso pvtLevel.Index < MeasuresRowSpan - 1 Then
									Dim RangeForMeasures As New PivotRange(index, index + RangeWidthMeasures - 1, pvtLevel.Index, pvtLevel.Index)
									RangeForMeasures.UniqueName = Me.GetRowUniqueName(index, pvtLevel.Index)
									RangeForMeasures.AdomdMember = AdomdMember
									pvtLevel.PivotRanges.AddPivotRange(RangeForMeasures)

									Me.Rows.InsertRange(RangeForMeasures.End + 1, RepeatMeasures)
									If Me.RowHierarchies.Count > 0 Then
										Dim myChildrenRanges As PivotRanges = CType(Me.RowHierarchies.GetChildrenRanges(RangeForMeasures), PivotRanges)
										If myChildrenRanges.Count > 0 Then
											For Each pvtRange As PivotRange In myChildrenRanges
												'shift the children below the inserted measure rows
												previousRange = pvtRange
												previousRange.Start += RepeatMeasures
												previousRange.End += RepeatMeasures
											Next
										End If
									End If

									Dim myColIndex As Integer = -1
									For col As Integer = RangeForMeasures.End + 1 To RangeForMeasures.End + RepeatMeasures
										If (RepeatMeasures > 1 AndAlso Me.FlatGridInfo.MeasureHeaders.Count = myMeasureCount) Then
											myColIndex = myColIndex + 1
											Dim pvtMeasure As PivotMeasure = Me.FlatGridInfo.MeasureHeaders(myColIndex)
											If pvtMeasure IsNot Nothing Then
												Me.SpanRow(RangeForMeasures, col, pvtMeasure)
											End If
										Else
											Me.SpanRow(RangeForMeasures, col)
										End If
										If IndexFrom > 0 Then
											For isr As Integer = 0 To IndexFrom - 1
												Me.SpanCol(col, isr, Me.GetRowMember(RangeForMeasures.End, isr))
												Me.SpanRow(col, isr, Me.AxesRowsTable2(RangeForMeasures.End, isr))
												Me.SetCell(col, isr, Me.AxesRowsTable(RangeForMeasures.End, isr))
												Dim parentRange As PivotRange = CType(Me.RowHierarchies.GetRange(RangeForMeasures.End, isr), PivotRange)
												If parentRange IsNot Nothing Then
													previousRange = parentRange
													previousRange.End += 1
												End If
											Next
										End If

										'Add lower details
										If pvtLevel.Index > IndexFrom Then
											For IsRowRpt As Integer = IndexFrom To pvtLevel.Index - 1
												Me.SpanCol(col, IsRowRpt, Me.GetRowMember(RangeForMeasures.End, IsRowRpt))
												Me.SpanRow(col, IsRowRpt, Me.AxesRowsTable2(RangeForMeasures.End, IsRowRpt))
												Me.SetCell(col, IsRowRpt, Me.AxesRowsTable(RangeForMeasures.End, IsRowRpt))
											Next
										End If

										Me.SpanCol(col, pvtLevel.Index, RangeForMeasures.AdomdMember)
										Me.SpanRow(col, pvtLevel.Index, Me.AxesRowsTable2(index, pvtLevel.Index))
										' Unlike the PivotMember branch, IndexTo may equal the
										' current level, and the fill always runs through
										' MeasuresRowSpan - 1.
										If IndexTo >= pvtLevel.Index AndAlso IndexTo < MeasuresRowSpan - 1 Then
											For IsRow As Integer = pvtLevel.Index + 1 To MeasuresRowSpan - 1
												Me.SpanCol(col, IsRow, CType(AdomdMember, Member).UniqueName)
												Me.SpanRow(col, IsRow, Me.AxesRowsTable2(index, pvtLevel.Index))
											Next
											Dim rangeSomeMeasures As New PivotRange(RangeForMeasures.End + 1, _
											RangeForMeasures.End + RepeatMeasures, pvtLevel.Index + 1, MeasuresRowSpan - 1)
											rangeSomeMeasures.UniqueName = CType(AdomdMember, Member).UniqueName
											If rangeSomeMeasures.Height > 1 Then
												Me.RowHierarchies.AddPivotRange(rangeSomeMeasures)
											End If
										End If
									Next
								End If
							End If
						End If

					Next	'next row
				Next  'next level
			End If
		Next 'next hierarchy
	End Sub

End Class
