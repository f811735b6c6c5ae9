' Declares the delegate signatures for an abstract, C1FlexGrid-based grid that implements query,
' pivot, style, sparkline and localization interfaces.
Imports Cydalio.Common
Imports Cydalio.Olap.Data
Imports Cydalio.Solutions

Namespace Win.OLAP
    Partial Public MustInherit Class RankTrendTable
        Inherits C1.Win.C1FlexGrid.C1FlexGrid
        Implements IQueryHistory
        Implements IPivotProperty
        Implements ISparklineInfo
        Implements IQuery
        Implements IPivotStyle
        Implements IColorSchema
        Implements IOlapInfo
        Implements INewWindow
        Implements ILicense
        Implements ISuperToolTip
        Implements IPivotTableStyle
        Implements ILocalization

#Region "Declatrations"

        ''' <summary>
        ''' Takes no arguments and returns nothing, so any results it displays must come from state
        ''' its target already holds.
        ''' </summary>
        Public Delegate Sub ExecuteDisplayResults()
        ''' <summary>
        ''' Sender and data are passed ByRef, so a handler can replace the caller's objects, not
        ''' just change their members; the event kind comes by value.
        ''' </summary>
        Public Delegate Sub RankTrendTableEventHandler(ByRef MySender As RankTrendTable, MyProperty As RankTrendTableEvents, ByRef MyData As Object)
        ''' <summary>
        ''' Same signature as RankTrendTableEventHandler but a separate delegate type, so an
        ''' instance of one cannot be assigned where the other is expected.
        ''' </summary>
        Public Delegate Sub RankTrendTableMouse(ByRef MySender As RankTrendTable, MyProperty As RankTrendTableEvents, ByRef MyData As Object)

#End Region

#Region "Methods"
#End Region

#Region "Sparklines"
#End Region

#Region "Pivot Tables Styles"
#End Region

#Region "Query Management"
#End Region

#Region "Serialization"
#End Region

#Region "Sparklines Property"
#End Region

    End Class
End Namespace
