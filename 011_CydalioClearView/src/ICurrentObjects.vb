' Read-only access to one document, one report sheet, and the panel grouper, viewer and panel that
' a caller treats as current.
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source

Public Interface ICurrentObjects

    ReadOnly Property CurrentDocument As IBaseDocument

    ReadOnly Property CurrentSheet() As CVReportSheet

    ReadOnly Property CurrentPanelGrouper() As SmartPanelGrouper

    ReadOnly Property CurrentPanelViewer() As SmartPanelViewer

    ReadOnly Property CurrentPanel() As SmartPanel

End Interface
