Namespace Win.OLAP
    ' Member of RSCurrentMemberGraph that the rank analysis form (011 RankAnalysis.3.vb) calls
    ' before it adds the graph to its host control.
    Partial Public Class RSCurrentMemberGraph

        ''' <summary>
        ''' Makes the graph fill the control that hosts it.
        ''' </summary>
        Public Sub AssignContainer(ByVal MyContainer As System.Windows.Forms.Control)
            Me.Dock = System.Windows.Forms.DockStyle.Fill
        End Sub

    End Class
End Namespace
