' Exposes the pivot grid's layout and selection state as properties over the FlexGrid base:
' selection lists, fixed row and column pivot ranges, counts of header rows and columns, and the
' current cube. Setters for header row height, row height and column width write straight into the
' grid's row and column display sizes and then keep the value in a backing field. Graph
' collections are read through PivotPainter's pivot data. Derived classes must supply
' AddPivotGraphQueries.
Imports C1.Win.C1FlexGrid
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Connectors.Olap
Imports Cydalio.Common.Strings
Imports Cydalio.Common.StandardColors
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Enums
#If LICENSED Then
#If OWC Then
Imports Cydalio.OwcServer.Olap
Imports Cydalio.OwcServer.Olap.Enums
Imports Cydalio.Win.OLAP.OwcServer
Imports Cydalio.Win.OLAP.OwcServer.Enums
#ElseIf ADOMD Then
Imports Cydalio.AdoMdServer.Olap
Imports Cydalio.AdoMdServer.Olap.Enums
Imports Cydalio.Win.OLAP.AdoMdServer
Imports Cydalio.Win.OLAP.AdoMdServer.Enums
#End If
#End If
Imports Cydalio.Solutions
Imports Cydalio.OlapParser.Parser
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Chart3D.Helper
Imports Cydalio.Win.Controls.Forms
Imports C1.Win.C1SuperTooltip
Imports C1.Win.C1SuperTooltip.Util
Imports Cydalio.Win.Controls.Images
Imports C1.Win.C1Command
Imports Cydalio.Olap.Properties
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid.Util

Namespace Win.OLAP
Partial Public MustInherit Class PivotTable
	Inherits C1.Win.C1FlexGrid.C1FlexGrid
	Implements Cydalio.Olap.Data.IPivotStyle
	Implements Cydalio.Olap.Data.IPivotProperty
	Implements Cydalio.Olap.Data.IOlapInfo
	Implements Cydalio.Common.ILocalization
	Implements Cydalio.Solutions.IQueryHistory
	Implements Cydalio.Solutions.IQuery
	Implements Cydalio.Common.IColorSchema
	Implements Cydalio.Solutions.IQueryPivot
	Implements IPivotTableStyle
	Implements ISparklineInfo
	Implements Cydalio.Common.ILicense
	Implements INewWindow
	Implements Cydalio.Common.ISuperToolTip
	Implements IPivotTable
	Implements Cydalio.Common.IImageList
	Implements Cydalio.Solutions.IQueryStatistics

#Region "Properties and Attributes"

	Public ReadOnly Property Selections() As ArrayList
		Get
			Return _Selections
		End Get
	End Property

	Public ReadOnly Property ControlKeySelections() As ArrayList
		Get
			Return _ControlKeySelections
		End Get
	End Property

	Public ReadOnly Property FixedRowPivotRanges() As PivotRanges
		Get
			Return _FixedRowPivotRanges
		End Get
	End Property

	Public ReadOnly Property FixedColPivotRanges() As PivotRanges
		Get
			Return _FixedColPivotRanges
		End Get
	End Property

	''' <summary>
	''' When headers are shown this is the full row count. Otherwise, with fixed rows shown, it
	''' counts leading visible rows starting from -1, so it gives the index of the last leading
	''' visible row: rows 0 and 1 visible with row 2 hidden gives 1. With neither flag set, the
	''' getter reaches no Return and yields Integer's default of 0.
	''' </summary>
	Public ReadOnly Property FixedRowCount() As Integer
		Get
			If Me.ShowHeaders Then
				Return Rows.Count
			ElseIf Me.ShowFixedRows Then
				Dim I As Integer = -1
				For N As Integer = 0 To Rows.Count - 1
					If Rows(N).IsVisible Then
						I += 1
					Else
						Exit For
					End If
				Next
				Return I
			End If
		End Get
	End Property

	Public ReadOnly Property FixedColCount() As Integer
		Get
			Return Cols.Count
		End Get
	End Property

	''' <summary>
	''' Write-only, so callers cannot read the mode back here; every assignment goes through
	''' SetShowMode.
	''' </summary>
	Public WriteOnly Property ShowMode() As PivotShowMode
		Set(ByVal value As PivotShowMode)
			SetShowMode(value)
		End Set
	End Property

	Public Property IsBusy As Boolean

	Private _Cube As Cube
	Public ReadOnly Property Cube() As Cube
		Get
			Return _Cube
		End Get
	End Property

	Private _FixedRowHeight As Integer
	Protected Property FixedRowHeight() As Integer
		Get
			Return _FixedRowHeight
		End Get
		Set(ByVal value As Integer)
			' Math.Min clamps the upper bound because FixedRowCount can equal Rows.Count when
			' headers are shown: with 5 rows the loop covers rows 0 to 4 instead of reaching index
			' 5.
			For idxR As Integer = 0 To Math.Min(FixedRowCount, Rows.Count - 1)
				Rows(idxR).HeightDisplay = value
			Next
			_FixedRowHeight = value
		End Set
	End Property

	Private _RowHeight As Integer
	Protected Property RowHeight() As Integer
		Get
			Return _RowHeight
		End Get
		Set(ByVal value As Integer)
			' - Set the selected range only:
			Dim sr As C1.Win.C1FlexGrid.CellRange
			' - Capture the range for this line:
			sr = Selection
			' - Scan through the rows:
			For ir As Integer = sr.r1 To sr.r2
				' - Set the row height:
				Rows(ir).HeightDisplay = value
			Next
			' The stored value is only the last height applied to a selection; rows outside that
			' selection keep their own heights.
			_RowHeight = value
		End Set
	End Property

	Private _ColumnWidth As Integer
	Protected Property ColumnWidth() As Integer
		Get
			Return _ColumnWidth
		End Get
		Set(ByVal value As Integer)
			' - Set the selected range only:
			Dim sr As C1.Win.C1FlexGrid.CellRange
			' - Capture the range for this line:
			sr = Selection
			' - Scan through the columns:
			For ic As Integer = sr.c1 To sr.c2
				' - Set the column width:
				Cols(ic).WidthDisplay = value
			Next
			' As with RowHeight, only columns c1 to c2 of the current selection change, while this
			' field records the last width requested.
			_ColumnWidth = value
		End Set
	End Property

	Public ReadOnly Property PivotGraphs() As PivotGraphs
		Get
			' Resolved through PivotPainter each time it is read, so it reflects whatever
			' PivotData currently holds.
			Return Me.PivotPainter.PivotData.PivotGraphs
		End Get
	End Property

	Public ReadOnly Property PivotGraphs3D() As PivotGraphs3D
		Get
			Return Me.PivotPainter.PivotData.PivotGraphs3D
		End Get
	End Property

#End Region

#Region "IPivotGraphQueries"

	Protected MustOverride Sub AddPivotGraphQueries()

#End Region

End Class
End Namespace
