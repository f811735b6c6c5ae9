' Gives callers the pivot graph of the current report sheet and lets a reset handler restore that
' graph's styles. The handler reads the PivotGraph property, so both depend on CurrentSheet.
Imports Cydalio.Common
Imports Cydalio.Win.OLAP
Imports C1.C1Excel
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.Controls.Editors
Imports System.Drawing
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.SQL
Imports C1.Win.C1Ribbon
Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements ISmartPanel
    Implements IPivotTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IStatusBar
    Implements IExplorers
    Implements ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects
    Implements ILocalization
    Implements ISuperToolTip
    Implements IImageList
    Implements IColorSchema
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents


#Region "IPivotGraph2DEvents"

#Region "setup the ribbon page"

    Public ReadOnly Property PivotGraph() As Cydalio.Win.OLAP.PivotGraph Implements Cydalio.Win.OLAP.IPivotGraphEvents.PivotGraph
        Get


            Dim rs As CVReportSheet = Me.CurrentSheet
            ' With no current sheet there is no graph to return, so callers must expect Nothing.
            If rs Is Nothing Then
                Return Nothing
            End If
            Return rs.PivotGraph
        End Get
    End Property

    ''' <summary>
    ''' Acts only when both a sender and a graph on the current sheet exist, then calls
    ''' SetStylesForGraph on that graph.
    ''' </summary>
    Private Sub OnRBGraphReset(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then
            Exit Sub
        End If
        Dim PivotGraph As Cydalio.Win.OLAP.PivotGraph = Me.PivotGraph
        ' A current sheet whose graph is Nothing also ends the handler here.
        If PivotGraph Is Nothing Then
            Exit Sub

        End If


        PivotGraph.SetStylesForGraph()

    End Sub





#End Region


#End Region

End Class
