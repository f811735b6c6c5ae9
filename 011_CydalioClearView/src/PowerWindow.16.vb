' Adds to the ribbon-based PowerWindow form the handler through which a PivotGraph reports its
' events to this window.
Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Schema
Imports Cydalio.Olap.Data
Imports Cydalio.Olap.Server
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Connection



Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Distribution Analysis ..."



#End Region


#Region "Pivot Graph ..."

    ''' <summary>
    ''' Takes no action for any event kind, so a pivot graph's notifications leave the window
    ''' unchanged, and the ByRef sender and data are not reassigned.
    ''' </summary>
    Public Sub OnPivotGraphEvents(ByRef MySender As PivotGraph, ByVal MyProperty As PivotGraphEvents, ByRef MyData As Object) Implements IPivotGraphEvents.OnPivotGraphEvents

    End Sub


#End Region

End Class
