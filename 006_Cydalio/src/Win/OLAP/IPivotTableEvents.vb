Namespace Win.OLAP
''' <summary>
'''     Manages the event delegates for PivotTable
''' </summary>
Public Interface IPivotTableEvents

#Region " Version Functions/Properties "

    ''' <summary>
    ''' The signature matches PivotTableEventHandler and PivotTableMouse, so this method can be the
    ''' target of either delegate.
    ''' </summary>
    Sub OnPivotTableEvents(ByRef MySender As PivotTable, ByVal MyProperty As PivotTableEvents, ByRef MyData As Object)
    ReadOnly Property PivotTable() As PivotTable

#End Region


End Interface
End Namespace
