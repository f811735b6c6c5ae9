' Stores the four query timing statistics that the pivot grid exposes through IQueryStatistics,
' each property reading and writing its own backing field, and lets ResetStatistics zero them
' together; GetIconSetMembers gives derived classes a hook for icon set members.
Imports System.Runtime.CompilerServices

Namespace Win.OLAP
	Partial Public MustInherit Class PivotTable
		Inherits C1.Win.C1FlexGrid.C1FlexGrid

		''' <summary>
		''' The base version returns Nothing, so callers must handle Nothing unless a derived class
		''' overrides it.
		''' </summary>
		Public Overridable Function GetIconSetMembers() As Cydalio.Connectors.Olap.Members
			Return Nothing
		End Function

		''' <summary>
		''' The setter keeps any Double as given, including negative values or NaN, since nothing
		''' here checks the range.
		''' </summary>
		Public Property DisplayTime() As Double Implements Cydalio.Solutions.IQueryStatistics.DisplayTime
			Get
				Return Me.mvarDisplayTime
			End Get
			Set(value As Double)
				Me.mvarDisplayTime = value
			End Set
		End Property

		Public Property ExecutionTime() As Double Implements Cydalio.Solutions.IQueryStatistics.ExecutionTime
			Get
				Return Me.mvarExecutionTime
			End Get
			Set(value As Double)
				Me.mvarExecutionTime = value
			End Set
		End Property

		Public Property ParseTime() As Double Implements Cydalio.Solutions.IQueryStatistics.ParseTime
			Get
				Return Me.mvarParseTime
			End Get
			Set(value As Double)
				Me.mvarParseTime = value
			End Set
		End Property

		Public Property PrepareTime() As Double Implements Cydalio.Solutions.IQueryStatistics.PrepareTime
			Get
				Return Me.mvarPrepareTime
			End Get
			Set(value As Double)
				Me.mvarPrepareTime = value
			End Set
		End Property

		''' <summary>
		''' Reset all statistics
		''' </summary>
		Public Sub ResetStatistics() Implements Cydalio.Solutions.IQueryStatistics.ResetStatistics
			' Zeroing the backing fields directly means all four getters return 0 after this call
			' until a caller sets them again.
			Me.mvarDisplayTime = 0
			Me.mvarExecutionTime = 0
			Me.mvarParseTime = 0
			Me.mvarPrepareTime = 0
		End Sub
	End Class
End Namespace
