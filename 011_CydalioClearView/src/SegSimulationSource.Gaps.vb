Imports Cydalio.Common.Analysis
Imports Cydalio.Olap.Data

' SegSimulationSource: a plain InitialiseControlState (the first commit's, .5, reads simulation panels, break goals and a
' CurrentSegmentation of another simulation model; left out).
Partial Public Class SegSimulationSource

    ''' <summary>
    ''' Shows a run segmentation on the page: its inputs are enabled, the type it is segmented by is checked, the split
    ''' of as many segments as it holds is chosen, and its total value and number of members are shown; the contribution
    ''' and member settings of the segments keep their values.
    ''' </summary>
    Public Sub InitialiseControlState(ByVal MySegmentation As Segmentation)
        mvarSegmentation = MySegmentation
        If MySegmentation Is Nothing Then Exit Sub
        For Each MyItem As C1.Win.C1InputPanel.InputComponent In Me.C1InputPanel1.Items
            MyItem.Enabled = True
        Next
        Me.RBSegMembers.Checked = MySegmentation.Type = SegmentationEnum.Expected
        Me.RBSegContribution.Checked = MySegmentation.Type = SegmentationEnum.Found
        Me.RBSegDefault.Checked = Not (Me.RBSegMembers.Checked OrElse Me.RBSegContribution.Checked)
        Dim MyCells As List(Of ISegmentationCell) = MySegmentation.SegmentationCells.Cast(Of ISegmentationCell)().ToList()
        Dim MySegments As Integer = MyCells.Select(Function(c) SegmentationTableSource.SegmentOf(c, MySegmentation.Type)).Distinct().Count()
        Me.cboSimulation.SelectedIndex = Math.Max(0, Math.Min(Me.cboSimulation.Items.Count - 1, MySegments - 3))
        Me.txtTotalSum.Value = MyCells.Sum(Function(c) c.Value)
        Me.txtTotalMembers.Value = MyCells.Count
    End Sub

End Class
