' Supplies the distribution analysis for the measure held in RSBDistributionSelected's Tag, or
' Nothing whenever no pivot table, pivot data, pivot axis or measure Tag is present.
Imports C1.Win.C1Ribbon
Imports Cydalio.Olap.Data

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements IStatusBar
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
    Implements Cydalio.Win.OLAP.IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements Cydalio.Common.ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema

#Region "IDistributionAnalysisEvents Members"

    Public ReadOnly Property DistributionAnalysis() As Cydalio.Olap.Data.IDistributionAnalysis Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents.DistributionAnalysis
        Get
            ' Reading PivotTable once into a local means every check below and the final result
            ' use the same instance.
            Dim PT As Cydalio.Win.OLAP.PivotTable = Me.PivotTable
            If PT Is Nothing Then Return Nothing
            If PT.PivotData Is Nothing Then Return Nothing
            ' With zero axes the result is Nothing even if a measure sits in the Tag.
            If PT.PivotData.PivotAxes.Count <= 0 Then Return Nothing
            ' This test must come first, since calling GetType on a Nothing Tag would throw.
            If RSBDistributionSelected.Tag Is Nothing Then Return Nothing
            ' This is an exact type match, so a Tag of any other type, a subclass included,
            ' yields Nothing.
            If RSBDistributionSelected.Tag.GetType() IsNot GetType(Cydalio.Olap.Data.PivotMeasure) Then Return Nothing
            ' The measure's DistributionAnalysis is returned through the IDistributionAnalysis
            ' interface.
            Return CType(CType(RSBDistributionSelected.Tag, Cydalio.Olap.Data.PivotMeasure).DistributionAnalysis, Cydalio.Olap.Data.IDistributionAnalysis)
        End Get
    End Property

#End Region

End Class
