' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanelsSegmentation.vb.

Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common.Analysis

Partial Public Class PowerPanels

    ''' <summary>
    ''' Opens the segmentation explorer, then picks its tab by which ribbon button sent the event:
    ''' simulation source 0, default 1, contribution 2, members 3. Any other sender leaves the tab
    ''' as the explorer opened it.
    ''' </summary>
    Private Sub OnShowSegmentationSource(ByVal MySender As Object, ByVal e As System.EventArgs)
        If Not Me.IsSegmentationAvailable Then Exit Sub
        If MySender Is Nothing Then Exit Sub

        ' The explorer is shown before its tab index is set, so the tab chosen below is the one
        ' left in view.
        Me.OnShowSegmentationExplorer(Nothing, System.EventArgs.Empty)

        Select Case True
            Case MySender Is RBSegViewSimulationSource
                Me.SegmentationExplorer.ViewTabs.SelectedIndex = 0
            Case MySender Is RBSegViewDefault
                Me.SegmentationExplorer.ViewTabs.SelectedIndex = 1
            Case MySender Is RBSegViewContribution
                Me.SegmentationExplorer.ViewTabs.SelectedIndex = 2
            Case MySender Is RBSegViewMembers
                Me.SegmentationExplorer.ViewTabs.SelectedIndex = 3
        End Select
    End Sub

    ''' <summary>
    ''' The ten toggles A to J act as one radio group over segment cells 1 to 10. The pressed toggle
    ''' picks the cell whose segment source is shown on explorer tab 4.
    ''' </summary>
    Private Sub OnShowSelectedSegment(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mySegment As Cydalio.Olap.Data.Segmentation
        Dim myCell As SegementationCellEnum

        ' All ten toggles are released first, so an early exit below (no sender, no segmentation,
        ' no segment) leaves none of them pressed.
        RTBSegViewSelectedA.Pressed = False
        RTBSegViewSelectedB.Pressed = False
        RTBSegViewSelectedC.Pressed = False
        RTBSegViewSelectedD.Pressed = False
        RTBSegViewSelectedE.Pressed = False
        RTBSegViewSelectedF.Pressed = False
        RTBSegViewSelectedG.Pressed = False
        RTBSegViewSelectedH.Pressed = False
        RTBSegViewSelectedI.Pressed = False
        RTBSegViewSelectedJ.Pressed = False

        If MySender Is Nothing Then Exit Sub
        If Not Me.IsSegmentationAvailable Then Exit Sub

        ' The segment comes from the Tag of the explorer's selected item. A Tag of Nothing ends
        ' the method with every toggle released.
        mySegment = CType(Me.SegmentationExplorer.SelectedItem.Tag, Cydalio.Olap.Data.Segmentation)
        If mySegment Is Nothing Then Exit Sub

        ' Cell1 is the default, so a sender that is none of A to J still yields cell 1 and presses
        ' toggle A.
        myCell = SegementationCellEnum.Cell1
        Select Case True
            Case MySender Is RTBSegViewSelectedA
                myCell = SegementationCellEnum.Cell1
            Case MySender Is RTBSegViewSelectedB
                myCell = SegementationCellEnum.Cell2
            Case MySender Is RTBSegViewSelectedC
                myCell = SegementationCellEnum.Cell3
            Case MySender Is RTBSegViewSelectedD
                myCell = SegementationCellEnum.Cell4
            Case MySender Is RTBSegViewSelectedE
                myCell = SegementationCellEnum.Cell5
            Case MySender Is RTBSegViewSelectedF
                myCell = SegementationCellEnum.Cell6
            Case MySender Is RTBSegViewSelectedG
                myCell = SegementationCellEnum.Cell7
            Case MySender Is RTBSegViewSelectedH
                myCell = SegementationCellEnum.Cell8
            Case MySender Is RTBSegViewSelectedI
                myCell = SegementationCellEnum.Cell9
            Case MySender Is RTBSegViewSelectedJ
                myCell = SegementationCellEnum.Cell10
        End Select

        ' Exactly one toggle is pressed again, the one matching myCell. For example, sender
        ' RTBSegViewSelectedD gives Cell4, so only D ends up pressed.
        RTBSegViewSelectedA.Pressed = (myCell = SegementationCellEnum.Cell1)
        RTBSegViewSelectedB.Pressed = (myCell = SegementationCellEnum.Cell2)
        RTBSegViewSelectedC.Pressed = (myCell = SegementationCellEnum.Cell3)
        RTBSegViewSelectedD.Pressed = (myCell = SegementationCellEnum.Cell4)
        RTBSegViewSelectedE.Pressed = (myCell = SegementationCellEnum.Cell5)
        RTBSegViewSelectedF.Pressed = (myCell = SegementationCellEnum.Cell6)
        RTBSegViewSelectedG.Pressed = (myCell = SegementationCellEnum.Cell7)
        RTBSegViewSelectedH.Pressed = (myCell = SegementationCellEnum.Cell8)
        RTBSegViewSelectedI.Pressed = (myCell = SegementationCellEnum.Cell9)
        RTBSegViewSelectedJ.Pressed = (myCell = SegementationCellEnum.Cell10)

        Me.OnShowSegmentationExplorer(Nothing, System.EventArgs.Empty)
        ' Tab 4 comes after the four tabs that OnShowSegmentationSource selects. The segment
        ' source is then initialised with the chosen segment and cell.
        Me.SegmentationExplorer.ViewTabs.SelectedIndex = 4
        CType(Me.SegmentationExplorer.SegmentSource, SegmentationSegmentSource).Initialise(mySegment, myCell)
    End Sub

    ''' <summary>
    ''' Applies the ribbon's maximum nodes or maximum members spinner to the segmentation grid of
    ''' the current document. Changes that arrive while mvarFirstPass is True are ignored.
    ''' </summary>
    Private Sub OnSegmentationMaxValueChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim mySegmentBrowser As SegmentationControl

        If mvarFirstPass = True Then
            Exit Sub
        End If
        If MySender Is Nothing Then Exit Sub

        mySegmentBrowser = CType(Me.CurrentDocument, SegmentationControl)
        ' The method needs a current document that is a SegmentationControl and already holds a
        ' grid. Without them it does nothing.
        If mySegmentBrowser Is Nothing Then Exit Sub
        If mySegmentBrowser.SegmentationGrid Is Nothing Then Exit Sub

        If MySender Is RBSegAnalysisMaxNodes Then
            ' The grid is written only when the spinner value differs from it. CInt rounds half to
            ' even, so 12.5 becomes 12 and matches a grid maximum of 12. A new node maximum
            ' redraws the grid through ShowSegmentationGrid.
            If CInt(Me.RBSegAnalysisMaxNodes.Value) <> mySegmentBrowser.SegmentationGrid.MaximumNodes Then
                mySegmentBrowser.SegmentationGrid.MaximumNodes = CInt(Me.RBSegAnalysisMaxNodes.Value)
                mySegmentBrowser.ShowSegmentationGrid()
            End If
        ElseIf MySender Is RBSegAnalysisMaxMembers Then
            ' A new member maximum is stored on the grid but does not redraw it here.
            If CInt(Me.RBSegAnalysisMaxMembers.Value) <> mySegmentBrowser.SegmentationGrid.MaximumMembers Then
                mySegmentBrowser.SegmentationGrid.MaximumMembers = CInt(Me.RBSegAnalysisMaxMembers.Value)
            End If
        End If
    End Sub

    ''' <summary>
    ''' Sends the segment under the grid's selected node to the dashboard. The sender decides
    ''' whether the segment itself, its members or its contribution is added.
    ''' </summary>
    Private Sub RTBSegmentConnectTo(ByVal MySender As Object, _
                                    ByVal e As System.EventArgs)
        Dim mySegment As Cydalio.Olap.Data.Segmentation
        Dim mySegmentationGrid As SegmentationControl

        If MySender Is Nothing Then Exit Sub

        mySegmentationGrid = CType(Me.CurrentDocument, SegmentationControl)
        If mySegmentationGrid Is Nothing Then Exit Sub
        If mySegmentationGrid.SelectedNode Is Nothing Then Exit Sub
        ' Only a node marked IsSegment carries a Segmentation in its Data, so any other node ends
        ' the method.
        If Not mySegmentationGrid.SelectedNode.IsSegment Then Exit Sub

        mySegment = CType(mySegmentationGrid.SelectedNode.Data, Cydalio.Olap.Data.Segmentation)
        If mySegment Is Nothing Then Exit Sub

        Select Case True
            Case MySender Is RBSegAnalysisInDashboardDefault
                Me.AddSegmentToDashboard(mySegment)
            Case MySender Is RBSegAnalysisInDashboardMembers
                Me.AddSegmentMembersToDashboard(mySegment)
            Case MySender Is RBSegAnalysisInDashboardContribution
                Me.AddSegmentContributionToDashboard(mySegment)
        End Select
    End Sub

End Class
