Namespace Win.OLAP
    ' Member of RSCurrentMemberGrid that the rank analysis form (011 RankAnalysis.3.vb) calls
    ' before it adds the grid to its host control.
    Partial Public Class RSCurrentMemberGrid

        ''' <summary>
        ''' Makes the grid fill the control that hosts it.
        ''' </summary>
        Public Sub AssignContainer(ByVal MyContainer As System.Windows.Forms.Control)
            Me.Dock = System.Windows.Forms.DockStyle.Fill
        End Sub

    End Class
End Namespace
