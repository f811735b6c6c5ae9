' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from SegSimulationSource.6.vb.


Partial Public Class SegSimulationSource

    Private Sub cboSimulation_SelectedIndexChanged(ByVal sender As Object, ByVal e As System.EventArgs)

        If Me.mvarFirstPass Then Return

        If Me.cboSimulation.SelectedIndex >= 0 Then
            Me.DisableAll()
            ' The index is cast straight to the enum, so list order must match enum values; index
            ' 2 applies value 2.
            Me.Simulation = CType(Me.cboSimulation.SelectedIndex, Cydalio.Common.Analysis.SimulationeEnum)
        End If

    End Sub

    Private Sub OnMembersValueChanged(ByVal MySender As Object, ByVal e As System.EventArgs)
        If Me.mvarFirstPass = True Then Return
        Me.SourceChanged()
    End Sub

    Private Sub OnContributionValueChanged(ByVal sender As Object, ByVal e As System.EventArgs)
        If Me.mvarFirstPass = False Then
            Me.SourceChanged()
        End If
    End Sub

End Class
