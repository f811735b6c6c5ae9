' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.79.vb.

Imports Cydalio.Solutions.BI
Imports Cydalio.Common
Imports Cydalio.Win.Controls.BIDesign
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Solutions
Imports Cydalio.ReportingServices.Win
Imports Cydalio.Common.Drawing
Imports Cydalio.Common.Security
Imports Cydalio.BIAnalysis
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.Win.Controls.CSharp
Imports Cydalio.Win.Connection
Imports Cydalio.Shared
Imports Cydalio.BIAnalysis.RankStability

Partial Public Class PowerWindow

    ''' <summary>
    ''' Returns Nothing when no report sheet is selected. If a sheet is selected, its pivot graph
    ''' must be a RankQuadrantGraph, or CType throws InvalidCastException.
    ''' </summary>
    Public ReadOnly Property RankQuadrantGraph() As RankQuadrantGraph
        Get
            Dim MyReportSheet As CVReportSheet
            Dim MySender As RankQuadrantGraph

            MyReportSheet = CType(SelectedReportSheet, CVReportSheet)
            If MyReportSheet Is Nothing Then
                MySender = Nothing
            Else
                MySender = CType(MyReportSheet.PivotGraph, RankQuadrantGraph)
            End If

            Return MySender
        End Get
    End Property

End Class
