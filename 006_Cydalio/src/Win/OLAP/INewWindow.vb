Imports Cydalio.Solutions

Namespace Win.OLAP
Public Interface INewWindow
    ''' <summary>
    ''' The Vertical default, the one every implementing window declares, is compiled into each call site that omits myDirection.
    ''' </summary>
    Function GetReportSheetTypes(MySolution As Solution, Optional myDirection As PanelDirection = PanelDirection.Vertical) As ReportSheetTypes
End Interface
End Namespace
