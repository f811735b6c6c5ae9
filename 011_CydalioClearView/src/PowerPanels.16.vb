' Exposes the distribution analysis of the measure picked on the ribbon, enables or disables the
' distribution controls, and passes a run request to the pivot table. The Tag of
' RSBDistributionSelected is the shared state: a PivotMeasure there yields an analysis, and any
' non-Nothing Tag enables the controls.
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1RibbonForm

#Region "Primary"
    ''' <summary>
    ''' Each guard returns Nothing, so callers get an analysis only when a pivot table with a cube,
    ''' at least one measure and a PivotMeasure Tag all exist.
    ''' </summary>
    Public ReadOnly Property DistributionAnalysis() As Olap.Data.IDistributionAnalysis Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents.DistributionAnalysis
        Get
            Dim MyDistributionAnalysis As PivotTable

            MyDistributionAnalysis = Me.PivotTable

            If MyDistributionAnalysis Is Nothing Then
                Return Nothing
            End If

            If MyDistributionAnalysis.Cube Is Nothing Then
                Return Nothing
            End If

            If MyDistributionAnalysis.MeasureCount <= 0 Then
                Return Nothing
            End If

            If RSBDistributionSelected.Tag Is Nothing Then
                Return Nothing
            End If

            ' The exact type comparison also rejects a Tag whose type derives from PivotMeasure.
            If Not (RSBDistributionSelected.Tag.GetType() Is GetType(Olap.Data.PivotMeasure)) Then
                Return Nothing
            End If

            Return CType(RSBDistributionSelected.Tag, Olap.Data.PivotMeasure).DistributionAnalysis
        End Get
    End Property
#End Region

#Region "Distribution Analysis"
#End Region

    ''' <summary>
    ''' The distribution buttons follow the selected distribution measure: enabled while one is
    ''' selected, disabled after the reset.
    ''' </summary>
    Private Sub SetDistributionButtons()
        ' Enabling depends only on Tag being set, not on its type.
        Dim MyEnabled As Boolean = RSBDistributionSelected.Tag IsNot Nothing
        ' The explorer is touched only once it exists.
        If mvarDistributionExplorer IsNot Nothing Then mvarDistributionExplorer.Enabled = MyEnabled
        RBDistributionCheckAll.Enabled = MyEnabled
        RBDistributionUnCheckAll.Enabled = MyEnabled
        RBDistributionRun.Enabled = MyEnabled
        RBDistributionExplorer.Enabled = MyEnabled
        RTLowAreaSegments.Enabled = MyEnabled
        RTLowAreaColor.Enabled = MyEnabled
        RTHighAreaSegments.Enabled = MyEnabled
        RTHighAreaColor.Enabled = MyEnabled
        RTBParameter.Enabled = MyEnabled
        RTBReferenceColor.Enabled = MyEnabled
    End Sub

    ''' <summary>
    ''' Runs a measure's distribution analysis on the current pivot table when MyRun is set, as
    ''' OnDistributionRun does.
    ''' </summary>
    Private Sub RunDistribution(ByVal MyDistributionAnalysis As Object, ByVal MyRun As Boolean)
        ' Exits silently when running is not requested, there is no analysis, or no pivot table is
        ' loaded.
        If Not MyRun OrElse MyDistributionAnalysis Is Nothing OrElse Me.PivotTable Is Nothing Then Exit Sub
        Me.PivotTable.DoThisOperation(PivotTableOperations.Distribution_Run, MyDistributionAnalysis)
    End Sub
End Class
