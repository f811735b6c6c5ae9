' Left out (README): written for another segmentation explorer (SummaryPanel, ChartPanel, PivotPanel, SelectorPanel, Segmentation.Measure, PivotTable.PerformOperation: names no part holds); the plain version is in PowerWindow.Gaps.vb. Moved line for line from PowerWindow.85.vb.

Imports Cydalio.Win.OLAP
Imports C1.Win.C1Input
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Command
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart3D
Imports Cydalio.Olap.Data
Imports C1.Win.C1InputPanel
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Olap.Client
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports PowerPanels.Repositories
Imports Cydalio.Common

Partial Public Class PowerWindow

    ''' <summary>
    ''' Rebuilds the SegmentationExplorer panels from the given segmentation. It then forwards the
    ''' reset to the pivot table, or failing that to the segmentation control, but only when the
    ''' measure's own segmentation has the same ID.
    ''' </summary>
    Public Sub OnResetSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation) Implements ISegmentationControlEvents.OnResetSegmentation
        If MySegmentation Is Nothing Then Return

        ' Each panel is cleared before loading, so no data from an earlier segmentation stays
        ' behind.
        With Me.SegmentationExplorer
            .SummaryPanel.Clear()
            .ChartPanel.Clear()
            .PivotPanel.Clear()
            .SelectorPanel.Reset()

            .SummaryPanel.LoadSegmentation(MySegmentation)
            .ChartPanel.LoadSegmentation(MySegmentation)
            .PivotPanel.LoadSegmentation(MySegmentation)
        End With

        If Not MySegmentation.Measure Is Nothing Then
            ' IsDifferent starts as True, so a measure with no segmentation, or one with another
            ' ID, skips the forwarding step.
            Dim IsDifferent As Boolean = True

            If MySegmentation.Measure.HasSegmentation Then
                If MySegmentation.Measure.Segmentation.ID = MySegmentation.ID Then
                    IsDifferent = False
                End If
            End If

            ' If a PivotTable exists but the IDs differ, nothing runs: the first true Case ends
            ' the Select, so SegmentationControl is not tried.
            Select Case True
                Case Not Me.PivotTable Is Nothing
                    If Not IsDifferent Then
                        Me.PivotTable.PerformOperation(PivotTableOperations.ResetSegmentation, MySegmentation)
                    End If
                Case Not Me.SegmentationControl Is Nothing
                    If Not IsDifferent Then
                        Me.SegmentationControl.ResetSegmentation(MySegmentation)
                    End If
            End Select
        End If
    End Sub

    ''' <summary>
    ''' Runs the segmentation on the pivot table if one exists, otherwise on SegmentationControl,
    ''' and only then reloads the three panels so they show the results. If both are Nothing,
    ''' nothing happens and the panels keep their old contents.
    ''' </summary>
    Public Sub OnRunSegmentation(ByRef MySegmentation As Cydalio.Olap.Data.Segmentation) Implements ISegmentationControlEvents.OnRunSegmentation
        Select Case True
            Case Not Me.PivotTable Is Nothing
                Me.PivotTable.PerformOperation(PivotTableOperations.Segmentation_Run, MySegmentation)
                Me.SegmentationExplorer.SummaryPanel.LoadSegmentation(MySegmentation)
                Me.SegmentationExplorer.ChartPanel.LoadSegmentation(MySegmentation)
                Me.SegmentationExplorer.PivotPanel.LoadSegmentation(MySegmentation)
            Case Not Me.SegmentationControl Is Nothing
                Me.SegmentationControl.RunSegmentation(MySegmentation)
                Me.SegmentationExplorer.SummaryPanel.LoadSegmentation(MySegmentation)
                Me.SegmentationExplorer.ChartPanel.LoadSegmentation(MySegmentation)
                Me.SegmentationExplorer.PivotPanel.LoadSegmentation(MySegmentation)
        End Select
    End Sub

End Class
