' Converts the already-filled grid of an ADOMD-backed pivot table into a PivotGraph3DData for a
' three-dimensional chart of one chosen measure. The single function reads the grid through two
' calls: GetData returns the cells and header members, and GetUserData returns the PivotMeasure
' behind a cell. It also reads the row Node flags, FirstDataRow and FirstDataColumn, and the axes
' of PivotQuery for the titles. It picks one of four paths from the number of source measures (one
' or several) and from MeasuresPosition (Automatic/Columns or Rows). Each path fills a value array
' by series and value index and collects series titles and X-axis labels alongside.
#Region "Directives"
Imports Microsoft.AnalysisServices.AdomdClient

Imports Cydalio.Olap.Data
Imports Cydalio.Common.Strings

#End Region

Partial Public Class AdomdPivotTable
	Inherits PivotTable

#Region "PivotTable Functions"

#Region "Chart Data"

	' This function computes 3D graph data for the pivot table
	Private Function GetGraphData3DForPivotTable(ByVal MySourceMeasure As PivotMeasure) As PivotGraph3DData
		Dim MyGraph3DData As PivotGraph3DData
		' Untyped view of GraphValues, filled with SetValue(value, series, valueIndex); it is only
		' assigned after Initialize in each branch, so every write depends on that call having
		' come first.
		Dim MyArray As Array
		Dim MyMeasureCount As Integer
		Dim MyFirstDataRow, MyFirstDataColumn As Integer
		Dim MyRowCount, MyColumnCount As Integer
		Dim MyXAxisTitle, MyYAxisTitle As String
		Dim MyRowHierarchy, MyColumnHierarchy As PivotHierarchy
		Dim MyRowIndex, MyColIndex, MyHeaderIndex As Integer
		Dim MySeriesIndex, MyValueIndex As Integer
		Dim MyCell As Cell
		Dim MyMember As Member
		Dim MyPivotMember As PivotMember
		Dim MyCVStrings As CVStrings
		Dim MyMembers As AdomdMembers
		Dim MyCaption As String
		Dim MyMeasuresCaption As String
		Dim MyCellMeasure As PivotMeasure
		Dim MyRowFound As Boolean

		' Create a new PivotGraph3DData structure
		MyGraph3DData = New PivotGraph3DData

		' The cell set must have exactly a column and a row axis
		If mvarCellSet.Axes.Count <> 2 Then
			' Returning Nothing here, rather than an empty structure, lets callers tell a cell set
			' without exactly two axes apart from the cases below. A missing or empty measure
			' list, or a query without exactly two axes, returns the new structure without
			' Initialize ever being called.
			Return Nothing
		End If

		If SourceDataMeasures Is Nothing Then
			Return MyGraph3DData
		End If
		If SourceDataMeasures.Count <= 0 Then
			Return MyGraph3DData
		End If

		' Copied once into locals. Header rows run from 0 to MyFirstDataRow - 1 and header columns
		' from 0 to MyFirstDataColumn - 1; everything from those indexes onward is data.
		MyMeasureCount = SourceDataMeasures.Count
		MyFirstDataRow = Me.FirstDataRow
		MyFirstDataColumn = Me.FirstDataColumn
		MyRowCount = 0
		MyColumnCount = 0
		MyXAxisTitle = ""
		MyYAxisTitle = ""

		If Me.PivotQuery Is Nothing Then
			Return MyGraph3DData
		End If
		If Me.PivotQuery.Axes Is Nothing Then
			Return MyGraph3DData
		End If
		If Me.PivotQuery.Axes.Count <> 2 Then
			Return MyGraph3DData
		End If

		' Build the X-Axis title from the row hierarchies (skip the measures)
		For Each MyRowHierarchy In Me.PivotQuery.Axes(1).Hierarchies
			' Axis 1 is the row axis and gives the X title; axis 0 below is the column axis and
			' gives the Y title. Measures hierarchies are left out and the rest are joined with
			' "|", so rows on Product, Region and Measures give "Product|Region". When no
			' hierarchy is left, the title stays empty.
			If Not MyRowHierarchy.Dimension.IsMeasures Then
				If Not String.IsNullOrEmpty(MyXAxisTitle) Then
					MyXAxisTitle = MyXAxisTitle & "|"
				End If
				MyXAxisTitle = MyXAxisTitle & MyRowHierarchy.Dimension.Caption
			End If
		Next

		' Build the Y-Axis title from the column hierarchies (skip the measures)
		For Each MyColumnHierarchy In Me.PivotQuery.Axes(0).Hierarchies
			If Not MyColumnHierarchy.Dimension.IsMeasures Then
				If Not String.IsNullOrEmpty(MyYAxisTitle) Then
					MyYAxisTitle = MyYAxisTitle & "|"
				End If
				MyYAxisTitle = MyYAxisTitle & MyColumnHierarchy.Dimension.Caption
			End If
		Next

		MyGraph3DData.XAxisTitle = MyXAxisTitle
		MyGraph3DData.YAxisTitle = MyYAxisTitle

		If MyMeasureCount = 0 Then
			Return MyGraph3DData

		ElseIf MyMeasureCount = 1 Then
			' Only one measure - every data cell belongs to the graph
			MySeriesIndex = 0
			MyValueIndex = 0
			' With a single measure, every data cell belongs to it, so the array is sized straight
			' from the grid's data row and column counts without looking at GetUserData.
			MyRowCount = Me.NumberOfDataRows
			MyColumnCount = Me.NumberOfDataColumns
			MyGraph3DData.Initialize(MyRowCount, MyColumnCount)
			' The Z title is taken from the first entry of SourceDataMeasures, not from
			' MySourceMeasure.
			MyGraph3DData.ZAxisTitle = SourceDataMeasures(0).Caption
			MyArray = CType(MyGraph3DData.GraphValues, Array)

			' Automatic is handled like Columns. Both cases compute the values and the series
			' titles in the same way and differ only in how the X-axis labels are built.
			Select Case Me.MeasuresPosition

				Case PivotMeasuresPosition.Automatic, PivotMeasuresPosition.Columns
					' Only rows whose Node is Nothing are charted; rows that have a Node are
					' passed over and do not take a series index.
					For MyRowIndex = MyFirstDataRow To Me.Rows.Count - 1
						' Skip the subtotal rows
						If Me.Rows(MyRowIndex).Node Is Nothing Then
							' Incremented before the row is read, so the first charted row is
							' series 1 and the array is written from index 1, not 0. MyValueIndex
							' works the same way within a row.
							MySeriesIndex += 1
							MyValueIndex = 0

							For MyColIndex = MyFirstDataColumn To Me.Cols.Count - 1
								' Get the cell value
								If GetData(MyRowIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyColIndex).GetType Is GetType(Cell) Then
									' The check above needs the exact type Cell. Any other object
									' in a data column, including a subclass of Cell, writes no
									' value and does not advance MyValueIndex.
									MyCell = CType(GetData(MyRowIndex, MyColIndex), Cell)
									If MyCell IsNot Nothing Then
										MyValueIndex += 1
										' The slot is zeroed first, so a cell whose Value is
										' Nothing plots as 0. The value is then clamped: below
										' -1.0E+308 (for example negative infinity) it is stored
										' as 0, above 1.0E+308 it is stored as 1.0E+308, and
										' anything else, such as 2.5, is stored as is. CDbl throws
										' if the value cannot be converted to Double.
										MyArray.SetValue(0, MySeriesIndex, MyValueIndex)
										If MyCell.Value IsNot Nothing Then
											If CDbl(MyCell.Value) < -1.0E+308 Then
												MyArray.SetValue(0, MySeriesIndex, MyValueIndex)
											ElseIf CDbl(MyCell.Value) > 1.0E+308 Then
												MyArray.SetValue(1.0E+308, MySeriesIndex, MyValueIndex)
											Else
												MyArray.SetValue(CDbl(MyCell.Value), MySeriesIndex, MyValueIndex)
											End If
										End If
									End If
								End If

								' Get the series caption from the column headers
								MyMembers = New AdomdMembers
								' The header rows above this column are scanned for its title.
								' Non-measure members are gathered into MyMembers, while a member
								' at the [Measures].[MeasuresLevel] level only sets
								' MyMeasuresCaption, the last such member winning. A PivotMember
								' is unwrapped when its Member is an ADOMD Member.
								MyMeasuresCaption = String.Empty
								For MyHeaderIndex = 0 To MyFirstDataRow - 1
									If GetData(MyHeaderIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyHeaderIndex, MyColIndex).GetType Is GetType(Member) Then
										MyMember = CType(GetData(MyHeaderIndex, MyColIndex), Member)
										If Not String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
											MyMembers.Add(MyMember)
										ElseIf String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
											MyMeasuresCaption = MyMember.Caption
										End If
									ElseIf GetData(MyHeaderIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyHeaderIndex, MyColIndex).GetType Is GetType(PivotMember) Then
										MyPivotMember = CType(GetData(MyHeaderIndex, MyColIndex), PivotMember)
										If MyPivotMember.Member IsNot Nothing AndAlso MyPivotMember.Member.GetType Is GetType(Member) Then
											MyMember = CType(MyPivotMember.Member, Member)
											If Not String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
												MyMembers.Add(MyMember)
											ElseIf String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
												MyMeasuresCaption = MyMember.Caption
											End If
										End If
									End If
								Next

								' Titles are added only while on the first charted row (series 1),
								' so each data column gives at most one title, positioned by its
								' grid column index. The member caption wins over the measures
								' caption; when both are empty, that column gets no title.
								MyCaption = MyMembers.GetCaption(False)
								If MySeriesIndex = 1 AndAlso Not String.IsNullOrEmpty(MyCaption) Then
									MyGraph3DData.SeriesTitles.Add(New PivotGraphLabel(MyCaption, MyCaption, MyColIndex, Nothing, 0))
								ElseIf MySeriesIndex = 1 AndAlso Not String.IsNullOrEmpty(MyMeasuresCaption) Then
									MyGraph3DData.SeriesTitles.Add(New PivotGraphLabel(MyMeasuresCaption, MyMeasuresCaption, MyColIndex, Nothing, 0))
								End If
							Next

							' Get the X-Axis caption from the row headers
							MyCVStrings = New CVStrings
							' The row header captions are collected into CVStrings for the label.
							' Here plain Members and PivotMembers both contribute their Caption,
							' with no filtering by level.
							For MyHeaderIndex = 0 To MyFirstDataColumn - 1
								If GetData(MyRowIndex, MyHeaderIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyHeaderIndex).GetType Is GetType(Member) Then
									MyCVStrings.Add(CType(GetData(MyRowIndex, MyHeaderIndex), Member).Caption)
								ElseIf GetData(MyRowIndex, MyHeaderIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyHeaderIndex).GetType Is GetType(PivotMember) Then
									MyPivotMember = CType(GetData(MyRowIndex, MyHeaderIndex), PivotMember)
									MyCVStrings.Add(MyPivotMember.Caption)
								End If
							Next

							MyCaption = MyCVStrings.ToString
							If String.IsNullOrEmpty(MyCaption) Then
								' With no row header caption, the row is labelled with the source
								' measure's caption. In this case a label is added for every
								' charted row, even when none of its cells held a value.
								MyCaption = CStr(MySourceMeasure.MeasureCaption)
							End If
							If Not String.IsNullOrEmpty(MyCaption) Then
								' The label is positioned by the grid row index, not by the series
								' index.
								MyGraph3DData.XAxisLabels.Add(New PivotGraphLabel(MyCaption, MyCaption, MyRowIndex, Nothing, 0))
							End If
						End If
					Next

				Case PivotMeasuresPosition.Rows
					' This case repeats the value and title logic of the Columns case; only the
					' building of the row labels differs.
					For MyRowIndex = MyFirstDataRow To Me.Rows.Count - 1
						' Skip the subtotal rows
						If Me.Rows(MyRowIndex).Node Is Nothing Then
							MySeriesIndex += 1
							MyValueIndex = 0

							For MyColIndex = MyFirstDataColumn To Me.Cols.Count - 1
								' Get the cell value
								If GetData(MyRowIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyColIndex).GetType Is GetType(Cell) Then
									MyCell = CType(GetData(MyRowIndex, MyColIndex), Cell)
									If MyCell IsNot Nothing Then
										MyValueIndex += 1
										MyArray.SetValue(0, MySeriesIndex, MyValueIndex)
										If MyCell.Value IsNot Nothing Then
											If CDbl(MyCell.Value) < -1.0E+308 Then
												MyArray.SetValue(0, MySeriesIndex, MyValueIndex)
											ElseIf CDbl(MyCell.Value) > 1.0E+308 Then
												MyArray.SetValue(1.0E+308, MySeriesIndex, MyValueIndex)
											Else
												MyArray.SetValue(CDbl(MyCell.Value), MySeriesIndex, MyValueIndex)
											End If
										End If
									End If
								End If

								' Get the series caption from the column headers
								MyMembers = New AdomdMembers
								MyMeasuresCaption = String.Empty
								For MyHeaderIndex = 0 To MyFirstDataRow - 1
									If GetData(MyHeaderIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyHeaderIndex, MyColIndex).GetType Is GetType(Member) Then
										MyMember = CType(GetData(MyHeaderIndex, MyColIndex), Member)
										If Not String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
											MyMembers.Add(MyMember)
										ElseIf String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
											MyMeasuresCaption = MyMember.Caption
										End If
									ElseIf GetData(MyHeaderIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyHeaderIndex, MyColIndex).GetType Is GetType(PivotMember) Then
										MyPivotMember = CType(GetData(MyHeaderIndex, MyColIndex), PivotMember)
										If MyPivotMember.Member IsNot Nothing AndAlso MyPivotMember.Member.GetType Is GetType(Member) Then
											MyMember = CType(MyPivotMember.Member, Member)
											If Not String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
												MyMembers.Add(MyMember)
											ElseIf String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
												MyMeasuresCaption = MyMember.Caption
											End If
										End If
									End If
								Next

								MyCaption = MyMembers.GetCaption(False)
								If MySeriesIndex = 1 AndAlso Not String.IsNullOrEmpty(MyCaption) Then
									MyGraph3DData.SeriesTitles.Add(New PivotGraphLabel(MyCaption, MyCaption, MyColIndex, Nothing, 0))
								ElseIf MySeriesIndex = 1 AndAlso Not String.IsNullOrEmpty(MyMeasuresCaption) Then
									MyGraph3DData.SeriesTitles.Add(New PivotGraphLabel(MyMeasuresCaption, MyMeasuresCaption, MyColIndex, Nothing, 0))
								End If
							Next

							' Only label the rows that hold values
							If MyValueIndex > 0 Then
								' Unlike the Columns case, a row gets an X label only if at least
								' one Cell was written for it. Its caption comes from AdomdMembers
								' rather than from CVStrings.
								MyMembers = New AdomdMembers
								For MyHeaderIndex = 0 To MyFirstDataColumn - 1
									If GetData(MyRowIndex, MyHeaderIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyHeaderIndex).GetType Is GetType(Member) Then
										MyMembers.Add(CType(GetData(MyRowIndex, MyHeaderIndex), Member))
									ElseIf GetData(MyRowIndex, MyHeaderIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyHeaderIndex).GetType Is GetType(PivotMember) Then
										MyPivotMember = CType(GetData(MyRowIndex, MyHeaderIndex), PivotMember)
										If MyPivotMember.Member IsNot Nothing AndAlso MyPivotMember.Member.GetType Is GetType(Member) Then
											MyMembers.Add(CType(MyPivotMember.Member, Member))
										End If
									End If
								Next

								' GetCaption(False) is tried first, and GetCaption(True) only when
								' that gives an empty string. If both are empty, the row is left
								' without a label.
								MyCaption = MyMembers.GetCaption(False)
								If String.IsNullOrEmpty(MyCaption) Then
									MyCaption = MyMembers.GetCaption(True)
								End If
								If Not String.IsNullOrEmpty(MyCaption) Then
									MyGraph3DData.XAxisLabels.Add(New PivotGraphLabel(MyCaption, MyCaption, MyRowIndex, Nothing, 0))
								End If
							End If
						End If
					Next

			End Select

		Else
			' More than one measure - only the cells of the source measure belong to the graph
			MySeriesIndex = 0
			MyValueIndex = 0

			Select Case Me.MeasuresPosition

				Case PivotMeasuresPosition.Automatic, PivotMeasuresPosition.Columns
					' The row count comes from the query's data row count, while the column count
					' is worked out from the grid below.
					MyRowCount = Me.PivotQuery.DataRowCount
					MyColumnCount = 0
					MyCellMeasure = Nothing

					' Count the columns of the source measure
					For MyColIndex = MyFirstDataColumn To Me.Cols.Count - 1
						' Only the first data row is inspected: a column counts if the
						' PivotMeasure stored as its user data has the same UniqueName as
						' MySourceMeasure. For example, six data columns alternating Sales and
						' Cost, charted for Sales, give 3. User data that is Nothing is skipped;
						' CType throws if the user data is set but is not a PivotMeasure.
						MyCellMeasure = CType(Me.GetUserData(MyFirstDataRow, MyColIndex), PivotMeasure)
						If MyCellMeasure IsNot Nothing AndAlso String.Equals(MyCellMeasure.UniqueName, MySourceMeasure.UniqueName) Then
							MyColumnCount += 1
						End If
					Next

					MyGraph3DData.Initialize(MyRowCount, MyColumnCount)
					MyArray = CType(MyGraph3DData.GraphValues, Array)

					' Every charted row takes a new series index, even if none of its cells belong
					' to the source measure.
					For MyRowIndex = MyFirstDataRow To Me.Rows.Count - 1
						' Skip the subtotal rows
						If Me.Rows(MyRowIndex).Node Is Nothing Then
							MySeriesIndex += 1
							MyValueIndex = 0

							For MyColIndex = MyFirstDataColumn To Me.Cols.Count - 1
								If GetData(MyRowIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyColIndex).GetType Is GetType(Cell) Then
									MyCell = CType(GetData(MyRowIndex, MyColIndex), Cell)
									If MyCell IsNot Nothing Then
										' Each cell is matched against the source measure again
										' through its own user data, so cells of other measures
										' neither take a value slot nor add a title.
										MyCellMeasure = CType(Me.GetUserData(MyRowIndex, MyColIndex), PivotMeasure)
										If MyCellMeasure IsNot Nothing AndAlso String.Equals(MyCellMeasure.UniqueName, MySourceMeasure.UniqueName) Then
											MyValueIndex += 1
											MyArray.SetValue(0, MySeriesIndex, MyValueIndex)
											If MyCell.Value IsNot Nothing Then
												If CDbl(MyCell.Value) < -1.0E+308 Then
													MyArray.SetValue(0, MySeriesIndex, MyValueIndex)
												ElseIf CDbl(MyCell.Value) > 1.0E+308 Then
													MyArray.SetValue(1.0E+308, MySeriesIndex, MyValueIndex)
												Else
													MyArray.SetValue(CDbl(MyCell.Value), MySeriesIndex, MyValueIndex)
												End If
											End If

											' Get the series caption from the column headers
											MyMembers = New AdomdMembers
											MyMeasuresCaption = String.Empty
											For MyHeaderIndex = 0 To MyFirstDataRow - 1
												If GetData(MyHeaderIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyHeaderIndex, MyColIndex).GetType Is GetType(Member) Then
													MyMember = CType(GetData(MyHeaderIndex, MyColIndex), Member)
													If Not String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
														MyMembers.Add(MyMember)
													ElseIf String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
														MyMeasuresCaption = MyMember.Caption
													End If
												ElseIf GetData(MyHeaderIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyHeaderIndex, MyColIndex).GetType Is GetType(PivotMember) Then
													MyPivotMember = CType(GetData(MyHeaderIndex, MyColIndex), PivotMember)
													If MyPivotMember.Member IsNot Nothing AndAlso MyPivotMember.Member.GetType Is GetType(Member) Then
														MyMember = CType(MyPivotMember.Member, Member)
														If Not String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
															MyMembers.Add(MyMember)
														ElseIf String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
															MyMeasuresCaption = MyMember.Caption
														End If
													End If
												End If
											Next

											' There is no series-index check here: a title is
											' added for each matching cell of each charted row,
											' positioned by the grid column index.
											MyCaption = MyMembers.GetCaption(False)
											If Not String.IsNullOrEmpty(MyCaption) Then
												MyGraph3DData.SeriesTitles.Add(New PivotGraphLabel(MyCaption, MyCaption, MyColIndex, Nothing, 0))
											ElseIf Not String.IsNullOrEmpty(MyMeasuresCaption) Then
												MyGraph3DData.SeriesTitles.Add(New PivotGraphLabel(MyMeasuresCaption, MyMeasuresCaption, MyColIndex, Nothing, 0))
											End If
										End If
									End If
								End If
							Next

							' Only label the rows that hold values
							If MyValueIndex > 0 Then
								' Same labelling rule as the single-measure Rows case: only rows
								' that received at least one value get a label.
								MyMembers = New AdomdMembers
								For MyHeaderIndex = 0 To MyFirstDataColumn - 1
									If GetData(MyRowIndex, MyHeaderIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyHeaderIndex).GetType Is GetType(Member) Then
										MyMembers.Add(CType(GetData(MyRowIndex, MyHeaderIndex), Member))
									ElseIf GetData(MyRowIndex, MyHeaderIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyHeaderIndex).GetType Is GetType(PivotMember) Then
										MyPivotMember = CType(GetData(MyRowIndex, MyHeaderIndex), PivotMember)
										If MyPivotMember.Member IsNot Nothing AndAlso MyPivotMember.Member.GetType Is GetType(Member) Then
											MyMembers.Add(CType(MyPivotMember.Member, Member))
										End If
									End If
								Next

								MyCaption = MyMembers.GetCaption(False)
								If String.IsNullOrEmpty(MyCaption) Then
									MyCaption = MyMembers.GetCaption(True)
								End If
								If Not String.IsNullOrEmpty(MyCaption) Then
									MyGraph3DData.XAxisLabels.Add(New PivotGraphLabel(MyCaption, MyCaption, MyRowIndex, Nothing, 0))
								End If
							End If
						End If
					Next

				Case PivotMeasuresPosition.Rows
					' The column count comes from the query's data column count. Rows are counted
					' below by looking only at each row's first data column, with no check on the
					' row's Node.
					MyColumnCount = Me.PivotQuery.DataColumnCount
					MyRowCount = 0
					MyCellMeasure = Nothing

					' Count the rows of the source measure
					For MyRowIndex = MyFirstDataRow To Me.Rows.Count - 1
						MyCellMeasure = CType(Me.GetUserData(MyRowIndex, MyFirstDataColumn), PivotMeasure)
						If MyCellMeasure IsNot Nothing AndAlso String.Equals(MyCellMeasure.UniqueName, MySourceMeasure.UniqueName) Then
							MyRowCount += 1
						End If
					Next

					MyGraph3DData.Initialize(MyRowCount, MyColumnCount)
					MyArray = CType(MyGraph3DData.GraphValues, Array)
					' MyRowFound makes a row take a series index only once it holds a cell of the
					' source measure, so rows of other measures leave no gaps. For example, rows
					' Sales, Cost and Sales, charted for Sales, become series 1 and 2.
					MyRowFound = False

					For MyRowIndex = MyFirstDataRow To Me.Rows.Count - 1
						' Skip the subtotal rows
						If Me.Rows(MyRowIndex).Node Is Nothing Then
							MyRowFound = False
							MyValueIndex = 0

							For MyColIndex = MyFirstDataColumn To Me.Cols.Count - 1
								If GetData(MyRowIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyColIndex).GetType Is GetType(Cell) Then
									MyCell = CType(GetData(MyRowIndex, MyColIndex), Cell)
									If MyCell IsNot Nothing Then
										MyCellMeasure = CType(Me.GetUserData(MyRowIndex, MyColIndex), PivotMeasure)
										If MyCellMeasure IsNot Nothing AndAlso String.Equals(MyCellMeasure.UniqueName, MySourceMeasure.UniqueName) Then
											' The first value of a row starts a new series
											If Not MyRowFound Then
												MyRowFound = True
												MySeriesIndex += 1
											End If
											' MyValueIndex restarts for each row and counts only
											' cells of the source measure, so the values in a row
											' are packed from index 1.
											MyValueIndex += 1
											MyArray.SetValue(0, MySeriesIndex, MyValueIndex)
											If MyCell.Value IsNot Nothing Then
												If CDbl(MyCell.Value) < -1.0E+308 Then
													MyArray.SetValue(0, MySeriesIndex, MyValueIndex)
												ElseIf CDbl(MyCell.Value) > 1.0E+308 Then
													MyArray.SetValue(1.0E+308, MySeriesIndex, MyValueIndex)
												Else
													MyArray.SetValue(CDbl(MyCell.Value), MySeriesIndex, MyValueIndex)
												End If
											End If

											' Get the series caption from the column headers
											MyMembers = New AdomdMembers
											MyMeasuresCaption = String.Empty
											For MyHeaderIndex = 0 To MyFirstDataRow - 1
												If GetData(MyHeaderIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyHeaderIndex, MyColIndex).GetType Is GetType(Member) Then
													MyMember = CType(GetData(MyHeaderIndex, MyColIndex), Member)
													If Not String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
														MyMembers.Add(MyMember)
													ElseIf String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
														MyMeasuresCaption = MyMember.Caption
													End If
												ElseIf GetData(MyHeaderIndex, MyColIndex) IsNot Nothing AndAlso GetData(MyHeaderIndex, MyColIndex).GetType Is GetType(PivotMember) Then
													MyPivotMember = CType(GetData(MyHeaderIndex, MyColIndex), PivotMember)
													If MyPivotMember.Member IsNot Nothing AndAlso MyPivotMember.Member.GetType Is GetType(Member) Then
														MyMember = CType(MyPivotMember.Member, Member)
														If Not String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
															MyMembers.Add(MyMember)
														ElseIf String.Equals(MyMember.LevelName, "[Measures].[MeasuresLevel]") Then
															MyMeasuresCaption = MyMember.Caption
														End If
													End If
												End If
											Next

											' As in the Columns case, a title is added for every
											' matching cell, with no check on the series index.
											MyCaption = MyMembers.GetCaption(False)
											If Not String.IsNullOrEmpty(MyCaption) Then
												MyGraph3DData.SeriesTitles.Add(New PivotGraphLabel(MyCaption, MyCaption, MyColIndex, Nothing, 0))
											ElseIf Not String.IsNullOrEmpty(MyMeasuresCaption) Then
												MyGraph3DData.SeriesTitles.Add(New PivotGraphLabel(MyMeasuresCaption, MyMeasuresCaption, MyColIndex, Nothing, 0))
											End If
										End If
									End If
								End If
							Next

							' Only label the rows that hold values
							If MyValueIndex > 0 Then
								MyMembers = New AdomdMembers
								For MyHeaderIndex = 0 To MyFirstDataColumn - 1
									If GetData(MyRowIndex, MyHeaderIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyHeaderIndex).GetType Is GetType(Member) Then
										MyMembers.Add(CType(GetData(MyRowIndex, MyHeaderIndex), Member))
									ElseIf GetData(MyRowIndex, MyHeaderIndex) IsNot Nothing AndAlso GetData(MyRowIndex, MyHeaderIndex).GetType Is GetType(PivotMember) Then
										MyPivotMember = CType(GetData(MyRowIndex, MyHeaderIndex), PivotMember)
										If MyPivotMember.Member IsNot Nothing AndAlso MyPivotMember.Member.GetType Is GetType(Member) Then
											MyMembers.Add(CType(MyPivotMember.Member, Member))
										End If
									End If
								Next

								MyCaption = MyMembers.GetCaption(False)
								If String.IsNullOrEmpty(MyCaption) Then
									MyCaption = MyMembers.GetCaption(True)
								End If
								If Not String.IsNullOrEmpty(MyCaption) Then
									MyGraph3DData.XAxisLabels.Add(New PivotGraphLabel(MyCaption, MyCaption, MyRowIndex, Nothing, 0))
								End If
							End If
						End If
					Next

			End Select
		End If

		' On every path that reaches this line, the X and Y axis titles have already been set,
		' even if no value was written.
		Return MyGraph3DData

	End Function

#End Region

#End Region

End Class
