Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.Controls.Grid
Imports Cydalio.Common
Imports Lormetro.Core.net2
Imports Cydalio.Win.Connection
Imports Cydalio.Olap.Data
Imports Cydalio.BIAnalysis.Segmentation
Imports PowerPanels.Repositories
Imports C1.Win.C1Ribbon
Imports C1.Win.C1SuperTooltip

Partial Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents _
    , Cydalio.Win.OLAP.ISQLTableEvents _
    , Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents _
    , IStatusBar _
    , Cydalio.Win.OLAP.IRankTrendTableEvents _
    , Cydalio.Win.OLAP.IDistributionAnalysisEvents _
    , Cydalio.Win.OLAP.IDAXTableEvents _
    , Cydalio.Win.OLAP.IPivotGraph3DEvents _
    , Cydalio.Win.OLAP.IPivotGraphEvents _
    , ISmartPanel _
    , IExplorers _
    , Cydalio.Common.ILicense _
    , IExecuteDocuments _
    , ICurrentObjects _
    , Cydalio.Common.IImageList _
    , Cydalio.Common.ISuperToolTip _
    , Cydalio.Common.ILocalization _
    , Cydalio.Common.IColorSchema

#Region " Windows Form Designer generated code "
    Private RSBSegSelectedMeasure As C1.Win.C1Ribbon.RibbonSplitButton

    Public ReadOnly Property SegmentationMeasure() As PivotMeasure Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents.SegmentationMeasure
        Get
                If RSBSegSelectedMeasure Is Nothing Then
                    Return Nothing
                End If
                If RSBSegSelectedMeasure.Tag Is Nothing Then
                    Return Nothing
                End If
                If RSBSegSelectedMeasure.Tag.GetType() IsNot GetType(PivotMeasure) Then
                    Return Nothing
                End If
                Return CType(RSBSegSelectedMeasure.Tag, PivotMeasure)
        End Get
    End Property
#End Region
End Class
