Imports Cydalio.Solutions

Namespace Win.OLAP
Public Interface INewWindow
    ''' <summary>
    ''' The Horizontal default is compiled into each call site that omits myDirection.
    ''' </summary>
    Function GetReportSheetTypes(MySolution As Solution, Optional myDirection As PanelDirection = PanelDirection.Horizontal) As ReportSheetTypes
End Interface
End Namespace
