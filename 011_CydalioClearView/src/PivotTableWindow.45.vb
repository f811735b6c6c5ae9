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

    Private Sub InitialiseDistribution()

        ' Distribution analysis needs a selected measure.
        ButtonDistribution.Enabled = CurrentOLAPControl.IsMeasureSelected

        If CurrentOLAPControl.DistributionAnalysis IsNot Nothing Then

            With CurrentOLAPControl.DistributionAnalysis


                DistributionRangeDataAndColors = Nothing 'Make sure the data will be fetched again.

            End With

        End If

    End Sub

#End Region

#Region "IPivotTableEvents Interface Wrapper"


    Private Sub PreparePivotOptionsMenus()

        ' With no current OLAP control, the ribbon options keep their previous state.
        If Not CurrentOLAPControl Is Nothing Then

            InitialisePivotOptionsMenus(CurrentOLAPControl)

        End If

    End Sub

    Private Sub InitialisePivotOptionsMenus(ByVal PivotTable As PivotTable)

        With PivotTable

            ' Checked only in Pivot display mode; any other mode leaves it unchecked.
            ribDisplay.Checked = (.DisplayMode = Olap.Data.PivotDisplayMode.Pivot)
            ribShowHeaders.Checked = .ShowHeaders

        End With

    End Sub

    Private Sub InitialisePivotOptionsSubMenus(ByVal PivotTable As PivotTable)

        With PivotTable

            ribShowFixedRows.Checked = .ShowFixedRows

            ribShowFixedColumns.Checked = .ShowFixedColumns

        End With

        ' This reads the ribbon checks just set above, so it must stay after them. Clear Slicing
        ' Area is shown only while fixed rows or fixed columns are on.
        ribClearSlicingArea.Visible = ribShowFixedColumns.Checked Or ribShowFixedRows.Checked

    End Sub

 
#End Region


#End Region

End Class
