' Copies text typed into the 2D graph's header or footer ribbon boxes onto the current PivotGraph,
' but only while that header or footer is visible.
Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow

    Inherits C1RibbonForm
    Implements IStatusBar
    Implements IPivotTableEvents
    Implements ISQLTableEvents
    Implements ISegmentationControlEvents
    Implements IRankTrendTableEvents
    Implements IDistributionAnalysisEvents
    Implements IDAXTableEvents
    Implements IPivotGraph3DEvents
    Implements IPivotGraphEvents
    Implements ISmartPanel
    Implements IExplorers
    Implements ILicense, IExecuteDocuments, ICurrentObjects
    Implements IImageList
    Implements ISuperToolTip
    Implements ILocalization
    Implements IColorSchema

    ''' <summary>
    ''' These ribbon controls are held WithEvents so the form can handle their events.
    ''' </summary>
    Private WithEvents RNBGraph2DDepth As RibbonNumericBox
    Private WithEvents RNBGraph2DElevation As RibbonNumericBox
    Private WithEvents RNBGraph2DRotation As RibbonNumericBox
    Private WithEvents RNBGraph2DAlpha As RibbonNumericBox
    Private WithEvents RCBVisualEffectsEnable As RibbonCheckBox


#Region "Header & Footer"

    ''' <summary>
    ''' One handler serves both text boxes, and the sender decides which one is meant.
    ''' </summary>
    Private Overloads Sub OnRTBHeaderFooterTextChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyGraph As PivotGraph

        ' While mvarFiregraph is True, text changes are ignored and never reach the graph.
        If mvarFiregraph = True Then Exit Sub
        If MySender Is Nothing Then Exit Sub

        MyGraph = Me.PivotGraph
        If MyGraph Is Nothing Then Exit Sub

        ' The sender is matched by reference, so other senders are ignored.
        If MySender Is RTBGraph2DHeader Then
            ' If the header is hidden, the edit is dropped and is not applied later when it is
            ' shown.
            If MyGraph.Header.Visible = False Then Exit Sub

            MyGraph.Header.Text = RTBGraph2DHeader.Text

        ElseIf MySender Is RTBGraph2DFooter Then
            If MyGraph.Footer.Visible = False Then Exit Sub

            MyGraph.Footer.Text = RTBGraph2DFooter.Text
        End If

    End Sub



#End Region

End Class
