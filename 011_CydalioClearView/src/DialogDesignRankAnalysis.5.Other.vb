' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from DialogDesignRankAnalysis.5.vb.

Imports Cydalio.Common
Imports Cydalio.Common.Data
Imports Cydalio.Common.Windows.Forms
Imports Cydalio.OlapParser
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports C1
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input
Imports C1.Win.C1Ribbon
Imports Cydalio.Connectors.Olap
Imports Cydalio.Olap.Data
Imports Cydalio.Olap
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Rank
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class DialogDesignRankAnalysis

       Private Sub OnDimPropertyChanged(ByRef MySender As Cydalio.Win.OLAP.CubeObjectsSource, ByVal MyProperty As CubeObjectsSourceEnum, ByRef MyData As Object)
           Select Case MyProperty
               Case CubeObjectsSourceEnum.SelectItemsChanged
                   ' Any selection change closes the dropdown of every selector, not only the
                   ' sender's.
                   Me.CubeObjectsSourceRankCalcField.DroppedDown = False
                   Me.CubeObjectsSourceGroup.DroppedDown = False
                   Me.CubeObjectsSourceID.DroppedDown = False
                   Me.CubeObjectsSourceDateStart.DroppedDown = False
                   Me.CubeObjectsSourceDateEnd.DroppedDown = False

                   ' Only selectors in the filter area get a context menu and item-selected
                   ' handling. Selectors in other areas stop here, after their dropdowns are
                   ' closed.
                   If Not MySender.DimensionArea = DimensionAreaEnum.Filter Then
                       Exit Sub
                   End If

                   MySender.PrepareContextMenu(Me.ParserBuilder, MyData)
                   Me.OnDimensionItemSelected(MySender, MyData)
           End Select
       End Sub

End Class
