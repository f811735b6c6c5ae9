' Declares three ribbon toggle-button fields on the PowerWindow ribbon form, held WithEvents so
' methods of the class can handle their events through Handles clauses.
Imports System.Data.OleDb
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports PowerPanels.Repositories
Imports Cydalio.DBServer
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.OlapServer
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Connection
Imports Cydalio.ReportingServices
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region " Creation / Disposal "

    ''' <summary>
    ''' Assigning a new button to any of these fields moves the Handles-bound handlers from the old
    ''' instance to the new one.
    ''' </summary>
    Private WithEvents RTBVisualEffectsShapeRectangle As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBVisualEffectsShapeEllipse As C1.Win.C1Ribbon.RibbonToggleButton
    Private WithEvents RTBVisualEffectsShapeEdge As C1.Win.C1Ribbon.RibbonToggleButton

#End Region

End Class
