' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.19.vb.

Imports System.Data.SqlClient
Imports System.Windows.Forms
Imports Cydalio.Win.Controls
Imports Cydalio.Common
Imports Cydalio.BIAnalysis
Imports Cydalio.Data
Imports Cydalio.Data.DBServer
Imports Cydalio.Win.OLAP
Imports Cydalio.BIAnalysis.OLAP
Imports Cydalio.Win.OLAP.ReportObjects
Imports Cydalio.ClearView.Objects
Imports Cydalio.Studio.Objects
Imports Cydalio.ClearView.Repositories
Imports Cydalio.Win.Controls.Editors
Imports C1.Win.C1Chart
Imports C1.C1Excel
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Report
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon

Partial Public Class PowerWindow

    ''' <summary>
    ''' Sets the X-axis major and minor gridlines to match whichever of the four gridline toggles
    ''' raised the event, then re-derives all four check marks from the chart's gridline state.
    ''' </summary>
    Private Sub OnRTBGridLinesAxisX(ByVal MySender As Object, ByVal e As System.EventArgs)
        Dim PivotGraph As PivotGraph

        ' An ActiveObject of Nothing gives Nothing here, but an object of another reference type
        ' makes CType throw rather than return Nothing.
        PivotGraph = CType(ActiveObject, PivotGraph)
        If PivotGraph Is Nothing OrElse PivotGraph.chartType = PivotGraphType.Custom Then
            Exit Sub
        End If
        ' The More button leaves before the toggles are cleared, so the current check marks stay
        ' as they were.
        If MySender Is Nothing OrElse MySender Is RTBGridLinesAxisXMore Then
            Exit Sub
        End If
        ' All four checks are cleared first, so a sender that matches no Case still ends with
        ' checks rebuilt from the chart's gridline state below.
        RTBGridLinesAxisXNone.Checked = False
        RTBGridLinesAxisXMajor.Checked = False
        RTBGridLinesAxisXMinor.Checked = False
        RTBGridLinesAxisXBoth.Checked = False
        Select Case True
            Case MySender Is RTBGridLinesAxisXNone
                ' The gridline flags are written on ActivePowerObject's chart, while the guards
                ' above tested the PivotGraph taken from ActiveObject.
                ActivePowerObject.Chart.ChartArea.AxisX.GridMajor.Visible = False
                ActivePowerObject.Chart.ChartArea.AxisX.GridMinor.Visible = False
            Case MySender Is RTBGridLinesAxisXMajor
                ActivePowerObject.Chart.ChartArea.AxisX.GridMajor.Visible = True
                ActivePowerObject.Chart.ChartArea.AxisX.GridMinor.Visible = False
            Case MySender Is RTBGridLinesAxisXMinor
                ActivePowerObject.Chart.ChartArea.AxisX.GridMajor.Visible = False
                ActivePowerObject.Chart.ChartArea.AxisX.GridMinor.Visible = True
            Case MySender Is RTBGridLinesAxisXBoth
                ActivePowerObject.Chart.ChartArea.AxisX.GridMajor.Visible = True
                ActivePowerObject.Chart.ChartArea.AxisX.GridMinor.Visible = True
        End Select
        ' Worked case: with Major shown and Minor hidden, this gives Not (True AndAlso False) =
        ' True, so None is checked together with Major.
        RTBGridLinesAxisXNone.Checked = Not (ActivePowerObject.Chart.ChartArea.AxisX.GridMajor.Visible AndAlso ActivePowerObject.Chart.ChartArea.AxisX.GridMinor.Visible)
        RTBGridLinesAxisXMajor.Checked = ActivePowerObject.Chart.ChartArea.AxisX.GridMajor.Visible
        RTBGridLinesAxisXMinor.Checked = ActivePowerObject.Chart.ChartArea.AxisX.GridMinor.Visible
        RTBGridLinesAxisXBoth.Checked = ActivePowerObject.Chart.ChartArea.AxisX.GridMajor.Visible AndAlso ActivePowerObject.Chart.ChartArea.AxisX.GridMinor.Visible
    End Sub

End Class
