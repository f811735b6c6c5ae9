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
        Dim MySegments As Integer = MyCells.Select(Function(c) Cydalio.BIAnalysis.Segmentation.SegmentationControl.SegmentOf(c, MySegmentation.Type)).Distinct().Count()
        Me.cboSimulation.SelectedIndex = Math.Max(0, Math.Min(Me.cboSimulation.Items.Count - 1, MySegments - 3))
        Me.txtTotalSum.Value = MyCells.Sum(Function(c) c.Value)
        Me.txtTotalMembers.Value = MyCells.Count
        Me.OnSimulationSettingChanged(Me, EventArgs.Empty)
    End Sub

    ''' <summary>
    ''' The page's split settings become the shown segmentation's simulation, which its members and contribution
    ''' segmentations follow: as many segments as the chosen split names (three to ten), each segment's share of the
    ''' members (NUDMembersA...) and of the total (NUDSumA...). (The first commit's handlers, .4 and .8, set panels of
    ''' another simulation model.)
    ''' </summary>
    Private Sub OnSimulationSettingChanged(ByVal MySender As Object, ByVal e As EventArgs) Handles cboSimulation.SelectedIndexChanged,
            NUDSumA.ValueChanged, NUDSumB.ValueChanged, NUDSumC.ValueChanged, NUDSumD.ValueChanged, NUDSumE.ValueChanged, NUDSumF.ValueChanged, NUDSumG.ValueChanged, NUDSumH.ValueChanged, NUDSumI.ValueChanged, NUDSumJ.ValueChanged,
            NUDMembersA.ValueChanged, NUDMembersB.ValueChanged, NUDMembersC.ValueChanged, NUDMembersD.ValueChanged, NUDMembersE.ValueChanged, NUDMembersF.ValueChanged, NUDMembersG.ValueChanged, NUDMembersH.ValueChanged, NUDMembersI.ValueChanged, NUDMembersJ.ValueChanged
        If mvarSegmentation Is Nothing OrElse Me.cboSimulation.SelectedIndex < 0 Then Exit Sub
        Dim MySimulations As SimulationeEnum() = {SimulationeEnum.ThreeSegments, SimulationeEnum.FourSegments, SimulationeEnum.FiveSegments, SimulationeEnum.SixSegments, SimulationeEnum.SevenSegments, SimulationeEnum.EightSegments, SimulationeEnum.NineSegments, SimulationeEnum.TenSegments}
        With mvarSegmentation.SegementationSimulation
            .Simulation = MySimulations(Math.Min(Me.cboSimulation.SelectedIndex, MySimulations.Length - 1))
            .TotalEarnings = mvarSegmentation.SegmentationCells.Cast(Of ISegmentationCell)().Sum(Function(c) c.Value)
            .SegmentNumber_A = CInt(NUDMembersA.Value) : .SegmentContribution_A = CInt(NUDSumA.Value)
            .SegmentNumber_B = CInt(NUDMembersB.Value) : .SegmentContribution_B = CInt(NUDSumB.Value)
            .SegmentNumber_C = CInt(NUDMembersC.Value) : .SegmentContribution_C = CInt(NUDSumC.Value)
            .SegmentNumber_D = CInt(NUDMembersD.Value) : .SegmentContribution_D = CInt(NUDSumD.Value)
            .SegmentNumber_E = CInt(NUDMembersE.Value) : .SegmentContribution_E = CInt(NUDSumE.Value)
            .SegmentNumber_F = CInt(NUDMembersF.Value) : .SegmentContribution_F = CInt(NUDSumF.Value)
            .SegmentNumber_G = CInt(NUDMembersG.Value) : .SegmentContribution_G = CInt(NUDSumG.Value)
            .SegmentNumber_H = CInt(NUDMembersH.Value) : .SegmentContribution_H = CInt(NUDSumH.Value)
            .SegmentNumber_I = CInt(NUDMembersI.Value) : .SegmentContribution_I = CInt(NUDSumI.Value)
            .SegmentNumber_J = CInt(NUDMembersJ.Value) : .SegmentContribution_J = CInt(NUDSumJ.Value)
        End With
    End Sub

End Class
