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

    Private WithEvents RNBGraph2DDepth As RibbonNumericBox
    Private WithEvents RNBGraph2DElevation As RibbonNumericBox
    Private WithEvents RNBGraph2DRotation As RibbonNumericBox
    Private WithEvents RNBGraph2DAlpha As RibbonNumericBox
    Private WithEvents RCBVisualEffectsEnable As RibbonCheckBox


#Region "Header & Footer"
    ''' <summary>
    ''' One handler serves every header and footer button; the sender is matched by reference with
    ''' Is.
    ''' </summary>
    Private Overloads Sub OnPivotGraph2DHeaderFooter(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyGraph As PivotGraph

        If MySender Is Nothing Then Exit Sub

        MyGraph = Me.PivotGraph
        ' With no graph, the method exits before UpdateRibbon, so the ribbon is left as it was.
        If MyGraph Is Nothing Then Exit Sub

        If MySender Is BBarHeaderFooterVisibleToggle Then
            ' Visibility is flipped from its current state, so each click alternates hidden and
            ' shown.
            MyGraph.Header.Visible = Not MyGraph.Header.Visible

        ElseIf MySender Is BBarHeaderFooterTop Then
            MyGraph.Header.Compass = CompassEnum.North

        ElseIf MySender Is BBarHeaderFooterRight Then
            MyGraph.Header.Compass = CompassEnum.East

        ElseIf MySender Is BBarHeaderFooterBottom Then
            MyGraph.Header.Compass = CompassEnum.South

        ElseIf MySender Is BBarHeaderFooterLeft Then
            MyGraph.Header.Compass = CompassEnum.West

        ElseIf MySender Is BBarHeaderFooterTopLeft Then

        ElseIf MySender Is BBarFooterVisibleToggle Then
            MyGraph.Footer.Visible = Not MyGraph.Footer.Visible

        ElseIf MySender Is BBarFooterTop Then
            MyGraph.Footer.Compass = CompassEnum.North

        ElseIf MySender Is BBarFooterRight Then
            MyGraph.Footer.Compass = CompassEnum.East

        ElseIf MySender Is BBarFooterBottom Then
            MyGraph.Footer.Compass = CompassEnum.South

        ElseIf MySender Is BBarFooterLeft Then
            MyGraph.Footer.Compass = CompassEnum.West

        ElseIf MySender Is BBarFooterTopLeft Then

        End If

        ' Runs for every non-null sender, refreshing the ribbon after any header or footer change.
        Me.InitialiseRibbon()

    End Sub

    Private Overloads Sub OnRTBHeaderFooterTextChanged(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        Dim MyGraph As PivotGraph

        ' While mvarFiregraph is True, box text changes are not copied to the chart, so filling
        ' the boxes from code does not write back.
        If mvarFiregraph = True Then Exit Sub
        If MySender Is Nothing Then Exit Sub

        MyGraph = Me.PivotGraph
        If MyGraph Is Nothing Then Exit Sub

        If MySender Is RTBGraph2DHeader Then
            ' A hidden header keeps its text unchanged; typing while it is hidden is ignored.
            If MyGraph.Header.Visible = False Then Exit Sub

            MyGraph.Header.Text = RTBGraph2DHeader.Text

        ElseIf MySender Is RTBGraph2DFooter Then
            ' Same rule for the footer: text is copied only while it is visible.
            If MyGraph.Footer.Visible = False Then Exit Sub

            MyGraph.Footer.Text = RTBGraph2DFooter.Text
        End If

    End Sub

    Private Sub OnRBHeaderStyle(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyGraph As PivotGraph

        MyGraph = Me.PivotGraph
        If MyGraph Is Nothing Then Exit Sub

        ' The explorer is made visible before the theme is applied; when already visible, only the
        ' theme is reapplied.
        If Not Me.CurrentStyleExplorer.Visible Then
            Me.CurrentStyleExplorer.Visible = True
            Me.ExplorerDock.ApplyTheme(Me.CurrentStyleExplorer)
        Else
            Me.ExplorerDock.ApplyTheme(Me.CurrentStyleExplorer)
        End If

        ' CType throws InvalidCastException if the current style explorer is not a
        ' GraphStylesExplorer.
        CType(Me.CurrentStyleExplorer, GraphStylesExplorer).InitialiseStyles(MyGraph, PivotGraphSelectedStyleEnum.Header)
    End Sub

    Private Sub OnRBFooterStyle(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyGraph As PivotGraph

        MyGraph = Me.PivotGraph
        If MyGraph Is Nothing Then Exit Sub

        If Not Me.CurrentStyleExplorer.Visible Then
            Me.CurrentStyleExplorer.Visible = True
            Me.ExplorerDock.ApplyTheme(Me.CurrentStyleExplorer)
        Else
            Me.ExplorerDock.ApplyTheme(Me.CurrentStyleExplorer)
        End If

        CType(Me.CurrentStyleExplorer, GraphStylesExplorer).InitialiseStyles(MyGraph, PivotGraphSelectedStyleEnum.Footer)
    End Sub

#End Region

End Class
