' Left out (README): the older single-table window (PowerWindow and PowerPanels replaced it): nothing that builds creates it.
#Region "Imports Directives"
Imports Cydalio.Win.Controls
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Command
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Olap.Data
Imports Cydalio.Common.Math.Statistics
Imports Cydalio.Common.Utils
Imports Cydalio.Win.OLAP.Analysis
Imports Cydalio.ClearView.ScriptParser
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Language
Imports Cydalio.BIAnalysis.Segmentation
#End Region

Partial Public Class PivotTableWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar, ISegmentationControlEvents, IDistributionAnalysisEvents, IPivotTableEvents, IColorSchema, ILocalization, ISuperToolTip, IImageList

#Region " Distribution "

#Region "IDistributionAnalysisEvents Interface Wrapper"


#End Region

#Region "IPivotTableEvents Interface Wrapper"




    ''' <summary>
    ''' Syncs the ribbon's pivot options with the given table: both fixed-area check boxes take the
    ''' table's current flags, then the clear-slicing item's visibility is derived from them.
    ''' </summary>
    Private Sub InitialisePivotOptionsSubMenus(ByVal PivotTable As PivotTable)

        With PivotTable

            ribShowFixedRows.Checked = .ShowFixedRows

            ribShowFixedColumns.Checked = .ShowFixedColumns

        End With

        ' This must run after the With block because it reads the check boxes just set. Example:
        ' fixed rows on and fixed columns off gives True, so the item shows. It is hidden only
        ' when both are off.
        ribClearSlicingArea.Visible = ribShowFixedColumns.Checked Or ribShowFixedRows.Checked

    End Sub

 
#End Region


#End Region

End Class
