' Loads the ribbon's graph header and footer controls from the current sheet's graph. Every
' visibility box and compass box is cleared and both text boxes are disabled first. When a graph
' exists, each visible title then re-enables its text box, copies its text, and checks the one
' compass box matching its position.
Option Strict Off
Option Explicit On

Imports C1.Win
Imports C1.C1Excel
Imports Cydalio.Common
Imports Cydalio.DBServer
Imports Cydalio.Solutions
Imports Cydalio.OlapServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors


Imports System.Drawing.Color


Imports Microsoft.VisualBasic.ControlChars
Imports Cydalio.Win.SQL

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm

    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    Private Sub InitialiseHeaderFooterMenus()
        ' The flag is raised for the whole reload and lowered at the end of the path that finds a
        ' graph.
        mvarFiregraph = True

        ' Clearing every box first means that at most one compass box per title ends up checked.
        RTBHeaderVisible.Checked = False
        RTBHeaderCompassNorth.Checked = False
        RTBHeaderCompassSouth.Checked = False
        RTBHeaderCompassEast.Checked = False
        RTBHeaderCompassWest.Checked = False

        RTBFooterVisible.Checked = False
        RTBFooterCompassNorth.Checked = False
        RTBFooterCompassSouth.Checked = False
        RTBFooterCompassEast.Checked = False
        RTBFooterCompassWest.Checked = False

        RTBGraph2DHeader.Enabled = False
        RTBGraph2DFooter.Enabled = False

        ' The current sheet's graph, Nothing when it holds none.
        Dim pgck As Cydalio.Win.OLAP.PivotGraph = Me.PivotGraph

        ' With no graph, the cleared and disabled state set above is what the ribbon keeps.
        If pgck Is Nothing Then
            Exit Sub
        End If

        RTBHeaderVisible.Checked = pgck.Header.Visible
        ' A hidden header keeps its text box disabled and all four compass boxes unchecked. For
        ' example, a visible header with Compass West leaves RTBHeaderCompassWest as the only
        ' checked header box.
        If RTBHeaderVisible.Checked Then
            RTBGraph2DHeader.Enabled = True
            RTBGraph2DHeader.Text = pgck.Header.Text
            ' A compass value other than these four leaves every header compass box unchecked.
            Select Case pgck.Header.Compass
                Case C1.Win.C1Chart.CompassEnum.North
                    RTBHeaderCompassNorth.Checked = True
                Case C1.Win.C1Chart.CompassEnum.South
                    RTBHeaderCompassSouth.Checked = True
                Case C1.Win.C1Chart.CompassEnum.East
                    RTBHeaderCompassEast.Checked = True
                Case C1.Win.C1Chart.CompassEnum.West
                    RTBHeaderCompassWest.Checked = True
            End Select
        End If

        RTBFooterVisible.Checked = pgck.Footer.Visible
        ' The footer follows the same rule as the header, independently of it.
        If RTBFooterVisible.Checked Then
            RTBGraph2DFooter.Enabled = True
            RTBGraph2DFooter.Text = pgck.Footer.Text
            Select Case pgck.Footer.Compass
                Case C1.Win.C1Chart.CompassEnum.North
                    RTBFooterCompassNorth.Checked = True
                Case C1.Win.C1Chart.CompassEnum.South
                    RTBFooterCompassSouth.Checked = True
                Case C1.Win.C1Chart.CompassEnum.East
                    RTBFooterCompassEast.Checked = True
                Case C1.Win.C1Chart.CompassEnum.West
                    RTBFooterCompassWest.Checked = True
            End Select
        End If

        ' This line is reached only when a graph exists, because the early return above skips it.
        mvarFiregraph = False

    End Sub

End Class
