Imports Cydalio.BIAnalysis.RankStability
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP

' The panel header's paste menu through the names the main window holds. The first commit's PreparePastePanelMenus
' (PowerPanels.55.vb) reads a panel clipboard and rank, segmentation and pivot graph names of another design and stays
' out of the build (README).
Partial Public Class PowerPanels

    ''' <summary>
    ''' When the panel copied with Copy Panel (RBCopyPanel's PPCopyPanel) holds a rank trend table with ranked members and
    ''' a measure, enables the header menu's rank quadrant graph item, its Tag a RankQuadrantGraphQuery of the measure and
    ''' the copied panel, which OnPanelHeaderMenuClick pastes into the current panel.
    ''' </summary>
    Private Sub PreparePastePanelMenus()
        If Me.CurrentPanel Is Nothing OrElse Me.CurrentSheet Is Nothing OrElse Me.CurrentSheet.OwnerDocument Is Nothing Then Return
        If Not Me.MenuPastePanel.Enabled Then Return
        Dim MyCopy As PPCopyPanel = TryCast(Me.RBCopyPanel.Tag, PPCopyPanel)
        If MyCopy Is Nothing OrElse String.IsNullOrEmpty(MyCopy.PanelID) Then Return
        Dim MyPanel As SmartPanel = Me.CurrentSheet.OwnerDocument.GetPanelByID(MyCopy.PanelID)
        If MyPanel Is Nothing OrElse MyPanel.Controls.Count <= 0 OrElse MyPanel.Controls(0).GetType().BaseType IsNot GetType(RankTrendTable) Then Return
        Dim MyData As RSData = CType(MyPanel.Controls(0), RankTrendTable).RSData
        If MyData Is Nothing OrElse MyData.RSMembers.Count <= 0 OrElse MyData.Measure Is Nothing Then Return
        MenuRankQuadrantGraph.Enabled = True
        MenuRankQuadrantGraph.Tag = New RankQuadrantGraphQuery With {.Caption = MyData.Measure.Caption, .UniqueName = MyData.Measure.UniqueName, .PanelID = MyPanel.ID}
    End Sub

End Class
