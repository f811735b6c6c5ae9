' Reads the pivot grid through GetPivotDataItem to answer three questions about one row or cell:
' which row-header members identify a row, which measure governs a cell, and what tooltip a chart
' legend entry should show. GetToolTipForGraphLegend calls GetDrillDownElements_Row to check that
' a legend label really names its row. It then pairs each value cell in that row with the caption
' from GetDrillDownElements_Column. GetPivotMeasure searches the cell's column headers before its
' row headers. All three depend on RowHeaderColumnCount and ColumnHeaderRowCount matching the
' current grid layout.
Imports Cydalio.Olap

Partial Public Class AdomdPivotTable
	Inherits PivotTable

#Region "PivotData related"

	''' <summary>
	''' Walks columns 0 to RowHeaderColumnCount - 1 of the given row and keeps only items whose
	''' runtime type is exactly AdomdClient.Member. Empty items and other types, such as
	''' PivotWithMember or StaticMember, are skipped. A grid without row-header columns yields an
	''' empty collection rather than Nothing.
	''' </summary>
	Private Function GetDrillDownElements_Row(ByVal MyRow As Integer, Optional MyIncludeMeasure As Boolean = False) As AdomdMembers

		Dim _DrillMembers As New AdomdMembers
		Dim _LastLevel As Integer
		Dim _Member As Microsoft.AnalysisServices.AdomdClient.Member
		Dim _ColumnCount, _Column As Integer

		_LastLevel = RowHeaderColumnCount

		If MyIncludeMeasure Then
			If _LastLevel > 0 Then
				For _ColumnCount = 0 To _LastLevel - 1
					If GetPivotDataItem(MyRow, _ColumnCount) Is Nothing Then Continue For
					If GetPivotDataItem(MyRow, _ColumnCount).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
						_Member = CType(GetPivotDataItem(MyRow, _ColumnCount), Microsoft.AnalysisServices.AdomdClient.Member)
						_DrillMembers.Add(_Member)
					End If
				Next
			End If
		Else
			If _LastLevel > 0 Then
				For _Column = 0 To _LastLevel - 1
					If GetPivotDataItem(MyRow, _Column) Is Nothing Then Continue For
					If GetPivotDataItem(MyRow, _Column).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
						_Member = CType(GetPivotDataItem(MyRow, _Column), Microsoft.AnalysisServices.AdomdClient.Member)
						' With MyIncludeMeasure False the measure member is dropped, so the result
						' and any caption built from it hold only dimension members.
						If _Member.LevelName = "[Measures].[MeasuresLevel]" Then Continue For
						_DrillMembers.Add(_Member)
					End If
				Next
			End If
		End If

		Return _DrillMembers
	End Function

	''' <summary>
	''' Returns Nothing when no measures are defined, and returns the only measure when there is
	''' exactly one, without reading the grid. Otherwise it takes the first header that resolves to
	''' a known measure. Column-header rows of MyColumn are searched before row-header columns of
	''' MyRow, so a measure placed on columns wins over one on rows.
	''' </summary>
	Friend Function GetPivotMeasure(ByVal MyRow As Integer, ByVal MyColumn As Integer) As Cydalio.Olap.Data.PivotMeasure
		Dim _LastLevel, _LastRow As Integer
		Dim _Measure As Cydalio.Olap.Data.PivotMeasure
		Dim _Row As Integer
		Dim _Member As Microsoft.AnalysisServices.AdomdClient.Member
		Dim _PivotMember As Cydalio.Olap.Data.PivotWithMember
		Dim _MeasureMember As Microsoft.AnalysisServices.AdomdClient.Member
		Dim _StaticMember As Cydalio.Olap.Data.StaticMember
		Dim _Level As Integer
		Dim _DimMember As Microsoft.AnalysisServices.AdomdClient.Member
		Dim _DimPivotMember As Cydalio.Olap.Data.PivotWithMember
		Dim _DimMeasureMember As Microsoft.AnalysisServices.AdomdClient.Member
		Dim _DimStaticMember As Cydalio.Olap.Data.StaticMember

		_Measure = Nothing

		If PivotMeasures Is Nothing Then Return _Measure
		If PivotMeasures.Count <= 0 Then Return _Measure
		If PivotMeasures.Count = 1 Then Return PivotMeasures(0)

		_LastRow = ColumnHeaderRowCount
		_LastLevel = RowHeaderColumnCount

		' Three header shapes are recognised: a plain ADOMD member, a PivotWithMember wrapping
		' one, and a StaticMember whose UN starts with "[Measures]". Member-based lookups use
		' PivotDefinition.Measures, while StaticMember lookups use PivotMeasures.
		If _LastRow > 0 Then
			For _Row = FirstColumnHeaderRow To _LastRow - 1
				If GetPivotDataItem(_Row, MyColumn) IsNot Nothing AndAlso GetPivotDataItem(_Row, MyColumn).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
					_Member = CType(GetPivotDataItem(_Row, MyColumn), Microsoft.AnalysisServices.AdomdClient.Member)
					If _Member.LevelName = "[Measures].[MeasuresLevel]" Then
						_Measure = CType(PivotDefinition.Measures.Find(_Member.UniqueName), Cydalio.Olap.Data.PivotMeasure)
						' A measures member whose unique name is not found does not end the
						' search; the loop moves on to the next header row.
						If _Measure IsNot Nothing Then Return _Measure
					End If
				ElseIf GetPivotDataItem(_Row, MyColumn) IsNot Nothing AndAlso GetPivotDataItem(_Row, MyColumn).GetType Is GetType(Cydalio.Olap.Data.PivotWithMember) Then
					_PivotMember = CType(GetPivotDataItem(_Row, MyColumn), Cydalio.Olap.Data.PivotWithMember)
					If _PivotMember.Member IsNot Nothing AndAlso _PivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
						_MeasureMember = CType(_PivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
						If _MeasureMember.LevelName = "[Measures].[MeasuresLevel]" Then
							_Measure = CType(PivotDefinition.Measures.Find(_MeasureMember.UniqueName), Cydalio.Olap.Data.PivotMeasure)
							If _Measure IsNot Nothing Then Return _Measure
						End If
					End If
				ElseIf GetPivotDataItem(_Row, MyColumn) IsNot Nothing AndAlso GetPivotDataItem(_Row, MyColumn).GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then
					_StaticMember = CType(GetPivotDataItem(_Row, MyColumn), Cydalio.Olap.Data.StaticMember)
					If Not String.IsNullOrEmpty(_StaticMember.UN) AndAlso _StaticMember.UN.StartsWith("[Measures]") Then
						_Measure = CType(PivotMeasures.Find(_StaticMember.UN), Cydalio.Olap.Data.PivotMeasure)
						If _Measure IsNot Nothing Then Return _Measure
					End If
				End If
			Next
		End If

		' Reached only when no column header gave a measure; without row headers the result is
		' Nothing.
		If _LastLevel <= 0 Then Return _Measure

		For _Level = FirstRowHeaderColumn To _LastLevel - 1
			If GetPivotDataItem(MyRow, _Level) IsNot Nothing AndAlso GetPivotDataItem(MyRow, _Level).GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
				_DimMember = CType(GetPivotDataItem(MyRow, _Level), Microsoft.AnalysisServices.AdomdClient.Member)
				If _DimMember.LevelName = "[Measures].[MeasuresLevel]" Then
					_Measure = CType(PivotDefinition.Measures.Find(_DimMember.UniqueName), Cydalio.Olap.Data.PivotMeasure)
					If _Measure IsNot Nothing Then Return _Measure
				End If
			ElseIf GetPivotDataItem(MyRow, _Level) IsNot Nothing AndAlso GetPivotDataItem(MyRow, _Level).GetType Is GetType(Cydalio.Olap.Data.PivotWithMember) Then
				_DimPivotMember = CType(GetPivotDataItem(MyRow, _Level), Cydalio.Olap.Data.PivotWithMember)
				If _DimPivotMember.Member IsNot Nothing AndAlso _DimPivotMember.Member.GetType Is GetType(Microsoft.AnalysisServices.AdomdClient.Member) Then
					_DimMeasureMember = CType(_DimPivotMember.Member, Microsoft.AnalysisServices.AdomdClient.Member)
					If _DimMeasureMember.LevelName = "[Measures].[MeasuresLevel]" Then
						_Measure = CType(PivotDefinition.Measures.Find(_DimMeasureMember.UniqueName), Cydalio.Olap.Data.PivotMeasure)
						If _Measure IsNot Nothing Then Return _Measure
					End If
				End If
			ElseIf GetPivotDataItem(MyRow, _Level) IsNot Nothing AndAlso GetPivotDataItem(MyRow, _Level).GetType Is GetType(Cydalio.Olap.Data.StaticMember) Then
				_DimStaticMember = CType(GetPivotDataItem(MyRow, _Level), Cydalio.Olap.Data.StaticMember)
				If Not String.IsNullOrEmpty(_DimStaticMember.UN) AndAlso _DimStaticMember.UN.StartsWith("[Measures]") Then
					_Measure = CType(PivotMeasures.Find(_DimStaticMember.UN), Cydalio.Olap.Data.PivotMeasure)
					If _Measure IsNot Nothing Then Return _Measure
				End If
			End If
		Next

		Return _Measure
	End Function

	''' <summary>
	''' Returns an empty string unless the label has a valid row whose dimension-member caption
	''' equals the label text exactly. Otherwise it builds tooltip markup: a title table, a rule,
	''' then one name/value table row for each value cell in the label's row.
	''' </summary>
	Friend Function GetToolTipForGraphLegend(ByVal MyGraphLabel As Cydalio.Olap.Data.PivotGraphLabel) As String
		Dim _Caption As String
		Dim _Members As AdomdMembers
		Dim _ToolTip As String
		Dim _ColumnIndex, _FirstColumn, _Column As Integer
		Dim _Cell As Microsoft.AnalysisServices.AdomdClient.Cell
		Dim _Property As String

		_ToolTip = ""

		If MyGraphLabel Is Nothing Then Return _ToolTip
		If MyGraphLabel.Row < 0 Then Return _ToolTip

		_Members = GetDrillDownElements_Row(MyGraphLabel.Row)
		If _Members Is Nothing Then Return _ToolTip
		If _Members.Count <= 0 Then Return _ToolTip

		_Caption = _Members.GetCaption(False)
		If String.IsNullOrEmpty(_Caption) Then Return _ToolTip
		If _Caption <> MyGraphLabel.Text Then Return _ToolTip

		_ToolTip = _ToolTip & "<table><tr><td><parm><img src='res://Member'></parm></td>"
		_ToolTip = _ToolTip & "<td><parm></parm></td>"
		_ToolTip = _ToolTip & "<td><b><parm>@Title</parm></b></td></tr></table>"
		_ToolTip = Replace(_ToolTip, "@Title", MyGraphLabel.Text)

		' Value cells start immediately after the row-header columns.
		_FirstColumn = RowHeaderColumnCount

		_ToolTip = _ToolTip & "<parm><hr noshade size=1 style='margin:1' color=#808080></parm>"
		_ToolTip = _ToolTip & "<table>"

		_ColumnIndex = 0

		' Only AdomdClient.Cell items whose column has members add a line, and only those increase
		' the counter. Because the exit check runs before the increment, it stops once the counter
		' reaches 21, so at most 21 value lines are produced.
		For _Column = _FirstColumn To PivotColumns.Count - 1
			If _ColumnIndex > 20 Then Exit For

			If GetPivotDataItem(MyGraphLabel.Row, _Column) Is Nothing Then Continue For
			If GetPivotDataItem(MyGraphLabel.Row, _Column).GetType IsNot GetType(Microsoft.AnalysisServices.AdomdClient.Cell) Then Continue For

			_Cell = CType(GetPivotDataItem(MyGraphLabel.Row, _Column), Microsoft.AnalysisServices.AdomdClient.Cell)
			If _Cell Is Nothing Then Continue For

			' The column's members, measures excluded, supply the line's caption.
			_Members = GetDrillDownElements_Column(_Column, False)
			If _Members Is Nothing Then Continue For
			If _Members.Count <= 0 Then Continue For

			_Caption = _Members.GetCaption(False)
			_ColumnIndex = _ColumnIndex + 1

			_Property = "<tr><td><parm>@PropertyName</parm></td><td><b><parm>@PropertyValue</parm></b></td></tr>"
			_Property = Replace(_Property, "@PropertyName", _Caption)

			' An empty formatted value is written as a blank so the placeholder text does not
			' show.
			If String.IsNullOrEmpty(_Cell.FormattedValue) Then
				_Property = Replace(_Property, "@PropertyValue", String.Empty)
			Else
				_Property = Replace(_Property, "@PropertyValue", _Cell.FormattedValue)
			End If

			_ToolTip = _ToolTip & _Property
		Next

		_ToolTip = _ToolTip & "</table>"

		Return _ToolTip
	End Function

#End Region
End Class
