' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.38.vb.

Imports C1.Win.C1Chart
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Win.OLAP

Partial Public Class PowerWindow

    ''' <summary>
    ''' Applies header and footer settings and styles to the form's PivotGraph from ribbon and bar
    ''' buttons. The header/footer handler either toggles visibility or sets a Compass position for
    ''' the clicked button, then runs InitialiseRibbon again so the ribbon reflects the graph. The
    ''' two style handlers show the shared style explorer and pass it the graph along with a
    ''' selector for the header or the footer.
    ''' </summary>
    Private Overloads Sub OnPivotGraph2DHeaderFooter(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim MyGraph As PivotGraph

        If MySender Is Nothing Then Exit Sub

        MyGraph = Me.PivotGraph
        If MyGraph Is Nothing Then Exit Sub

        ' Visibility buttons flip the current value, while position buttons set a fixed
        ' CompassEnum value, so clicking a position button twice has the same effect as clicking
        ' it once.
        If MySender Is BBarHeaderFooterVisibleToggle Then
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

        ' Runs for every sender that gets past the null checks, so the ribbon is rebuilt from the
        ' graph after any header or footer change.
        Me.InitialiseRibbon()

    End Sub

    ''' <summary>
    ''' Makes the style explorer visible if needed and applies the dock theme in both branches, then
    ''' loads the header styles. CType throws if CurrentStyleExplorer is not a GraphStylesExplorer.
    ''' </summary>
    Private Sub OnRBHeaderStyle(ByVal sender As Object, ByVal e As System.EventArgs)
        Dim MyGraph As PivotGraph

        MyGraph = Me.PivotGraph
        If MyGraph Is Nothing Then Exit Sub

        If Not Me.CurrentStyleExplorer.Visible Then
            Me.CurrentStyleExplorer.Visible = True
            Me.ExplorerDock.ApplyTheme(Me.CurrentStyleExplorer)
        Else
            Me.ExplorerDock.ApplyTheme(Me.CurrentStyleExplorer)
        End If

        CType(Me.CurrentStyleExplorer, GraphStylesExplorer).InitialiseStyles(MyGraph, PivotGraphSelectedStyleEnum.Header)
    End Sub

    ''' <summary>
    ''' Follows the same sequence as the header style handler and differs only in passing the Footer
    ''' selector.
    ''' </summary>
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

End Class
