' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.115.vb.

Imports Cydalio.Win.OLAP
Imports System.ComponentModel
Imports Cydalio.Win.Connection
Imports C1.Win.C1Ribbon
Imports Lormetro.Client
Imports Cydalio.Olap
Imports Cydalio.Common
Imports Cydalio.Win.Controls
Imports PowerMiddleware
Imports Cydalio.Repositories
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports System.Reflection.Assembly

Partial Public Class PowerWindow

    ''' <summary>
    ''' The same create-once pattern is used for each explorer below.
    ''' </summary>
    Public ReadOnly Property Graph2DStylesExplorer() As GraphStylesExplorer
        Get
            If LeftPanel.SelectedPanel Is Nothing Then
                LeftPanel.Add(New GraphStylesExplorer(CType(Me, IPowerPanel)))
                LeftPanel.SelectedPanel.Text = "Graph Styles"
            End If
            Return LeftPanel.SelectedPanel
        End Get
    End Property

End Class
