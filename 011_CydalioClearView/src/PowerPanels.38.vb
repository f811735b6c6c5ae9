' Handles a click on one of the ribbon's data-label buttons for the current sheet's 2D graph. The
' pressed button decides whether labels are shown and at which compass position. PrepareDataLabels
' is called with that flag, and then the existing labels of chart group 0 are moved. Finally the
' ribbon is left with one checked button that matches the position actually applied.
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports Cydalio.Win.OLAP
Imports System.Data.SqlClient
Imports Cydalio.Win.OLAP.Source
Imports PowerPanels.Repositories

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IPivotTableEvents, IDistributionAnalysisEvents, IDAXTableEvents, IRankTrendTableEvents, _
            IPowerPanel, Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents, ISQLTableEvents

#Region "2D"

    ''' <summary>
    ''' One handler serves all the data-label buttons and tells them apart by reference with Is. A
    ''' sender that matches none of them is treated like None, which turns labels off and checks
    ''' None.
    ''' </summary>
    Private Sub OnRBGraph2dDataLabels(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim Position As LabelCompassEnum
        Dim f3d As Boolean
        Dim Pivot As PivotGraph
        Dim MyLabel As C1.Win.C1Chart.Label

        If MySender Is Nothing Then Exit Sub

        ' The current sheet's graph; with none the click does nothing.
        Pivot = Me.PivotGraph
        ' Each object on the path down to group 0's data is checked first, so a graph that has not
        ' been built yet leaves both the labels and the ribbon untouched.
        If Pivot Is Nothing Then Exit Sub
        If Pivot.ChartArea Is Nothing Then Exit Sub
        If Pivot.ChartGroups Is Nothing Then Exit Sub
        If Pivot.ChartGroups.Group0 Is Nothing Then Exit Sub
        If Pivot.ChartGroups.Group0.ChartData Is Nothing Then Exit Sub

        ' These defaults mean labels off with an Auto position; only the None branch and an
        ' unknown sender keep them.
        Position = LabelCompassEnum.Auto
        f3d = False

        If MySender Is RTBGraphDataLabelsNone Then
            f3d = False
        ElseIf MySender Is RTBGraphDataLabelsAuto Then
            f3d = True
            Position = LabelCompassEnum.Auto
        ElseIf MySender Is RTBGraphDataLabelsEast Then
            f3d = True
            Position = LabelCompassEnum.East
        ElseIf MySender Is RTBGraphDataLabelsWest Then
            f3d = True
            Position = LabelCompassEnum.West
        ElseIf MySender Is RTBGraphDataLabelsNorth Then
            f3d = True
            Position = LabelCompassEnum.North
        ElseIf MySender Is RTBGraphDataLabelsSouth Then
            f3d = True
            Position = LabelCompassEnum.South
        ElseIf MySender Is RTBGraphDataLabelsNorthWest Then
            f3d = True
            Position = LabelCompassEnum.NorthWest
        ElseIf MySender Is RTBGraphDataLabelsNorthEast Then
            f3d = True
            Position = LabelCompassEnum.NorthEast
        ElseIf MySender Is RTBGraphDataLabelsSouthWest Then
            f3d = True
            Position = LabelCompassEnum.SouthWest
        ElseIf MySender Is RTBGraphDataLabelsSouthEast Then
            f3d = True
            Position = LabelCompassEnum.SouthEast
        ElseIf MySender Is RTBGraphDataLabelsOrthogonal Then
            f3d = True
            Position = LabelCompassEnum.Orthogonal
        ElseIf MySender Is RTBGraphDataLabelsRadial Then
            f3d = True
            Position = LabelCompassEnum.Radial
        End If

        ' The flag is true for every button except None, so this call is told whether labels
        ' should exist before any compass is set below.
        Pivot.PrepareDataLabels(f3d)

        ' Any exception while walking the labels is swallowed, so the ribbon refresh after the
        ' loop still runs.
        Try
            If Pivot.ChartLabels.LabelsCollection.Count > 0 Then
                For Each MyLabel In Pivot.ChartLabels.LabelsCollection
                    ' Only labels attached to group 0 whose compass differs from the target are
                    ' touched.
                    If MyLabel.AttachMethodData.GroupIndex = 0 AndAlso MyLabel.Compass <> Position Then
                        ' When the target is Auto, the first mismatching label is not changed
                        ' itself; instead it turns Position into Orthogonal for a pie group 0 or
                        ' North otherwise. Later labels then receive that value. For example,
                        ' clicking Auto on a bar chart whose labels are not on Auto ends with
                        ' North applied and checked.
                        If Position = LabelCompassEnum.Auto Then
                            If Pivot.ChartGroups(0).ChartType = Chart2DTypeEnum.Pie Then
                                Position = LabelCompassEnum.Orthogonal
                            Else
                                Position = LabelCompassEnum.North
                            End If
                        Else
                            MyLabel.Compass = Position
                        End If
                    End If
                Next
            End If
        Catch ex As Exception
        End Try

        ' All twelve buttons are cleared and then one is set, so they behave as a radio group.
        RTBGraphDataLabelsNone.Checked = False
        RTBGraphDataLabelsAuto.Checked = False
        RTBGraphDataLabelsEast.Checked = False
        RTBGraphDataLabelsNorth.Checked = False
        RTBGraphDataLabelsNorthEast.Checked = False
        RTBGraphDataLabelsNorthWest.Checked = False
        RTBGraphDataLabelsOrthogonal.Checked = False
        RTBGraphDataLabelsRadial.Checked = False
        RTBGraphDataLabelsSouth.Checked = False
        RTBGraphDataLabelsSouthEast.Checked = False
        RTBGraphDataLabelsSouthWest.Checked = False
        RTBGraphDataLabelsWest.Checked = False

        ' Position can only hold one of the listed compass values, so exactly one button ends up
        ' checked.
        If Not f3d Then
            RTBGraphDataLabelsNone.Checked = True
        Else
            Select Case Position
                Case LabelCompassEnum.North
                    RTBGraphDataLabelsNorth.Checked = True
                Case LabelCompassEnum.NorthEast
                    RTBGraphDataLabelsNorthEast.Checked = True
                Case LabelCompassEnum.East
                    RTBGraphDataLabelsEast.Checked = True
                Case LabelCompassEnum.SouthEast
                    RTBGraphDataLabelsSouthEast.Checked = True
                Case LabelCompassEnum.South
                    RTBGraphDataLabelsSouth.Checked = True
                Case LabelCompassEnum.SouthWest
                    RTBGraphDataLabelsSouthWest.Checked = True
                Case LabelCompassEnum.West
                    RTBGraphDataLabelsWest.Checked = True
                Case LabelCompassEnum.NorthWest
                    RTBGraphDataLabelsNorthWest.Checked = True
                Case LabelCompassEnum.Radial
                    RTBGraphDataLabelsRadial.Checked = True
                Case LabelCompassEnum.Orthogonal
                    RTBGraphDataLabelsOrthogonal.Checked = True
                Case LabelCompassEnum.Auto
                    RTBGraphDataLabelsAuto.Checked = True
            End Select
        End If

    End Sub


#End Region

End Class
