' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.47.vb.

Imports C1.Win.C1Chart
Imports C1.Win.C1Excel
Imports System.Data.OleDb
Imports Cydalio.Common
Imports C1.Win.C1Input
Imports C1.Win.C1Command
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.PA
Imports Cydalio.DBServer
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Connection
Imports Cydalio.Win.SQL
Imports Cydalio.Win.Explorer
Imports Cydalio.Win.Controls
Imports Cydalio.Solutions
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP.Source
Imports C1.Win.C1Report
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart3D
Imports MEASURE = Cydalio.Win.OLAP.Source.MEASURE
Imports Cydalio.Win.Controls.CSharp

Partial Public Class PowerWindow

    ''' <summary>
    ''' Ribbon handlers that change contour and elevation settings on the 3D chart of the
    ''' PivotGraph3D returned by GetPivotTable, then show the chart state again on the toggle
    ''' buttons. Each handler clears its toggles, applies the sender's change inside a Try, and
    ''' reads the toggles back from the chart. If anything in the Try throws, all of that handler's
    ''' toggles are left unchecked.
    ''' </summary>
    Private Sub OnGraph3dContour(ByVal MySender As Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Return
        Dim p3 As PivotGraph3D = Me.GetPivotTable()
        If p3 Is Nothing Then Return
        ' The buttons are cleared before the Try, so an exception anywhere below still leaves all
        ' four unchecked, and the Catch does the same again.
        RBGraph3DIsContoured.Checked = False
        RBGraph3DIsZoned.Checked = False
        RBGraph3DZoneMethodContours.Checked = False
        RBGraph3DZoneMethodCells.Checked = False
        Try
            ' IsContoured and IsZoned are independent toggles that flip. The two zone-method
            ' buttons act as one exclusive pair that sets a fixed value, written only when it
            ' differs.
            If MySender Is RBGraph3DIsContoured Then
                p3.Chart3D.ChartGroups.Contour.IsContoured = Not p3.Chart3D.ChartGroups.Contour.IsContoured
            ElseIf MySender Is RBGraph3DIsZoned Then
                p3.Chart3D.ChartGroups.Contour.IsZoned = Not p3.Chart3D.ChartGroups.Contour.IsZoned
            ElseIf MySender Is RBGraph3DZoneMethodContours Then
                If p3.Chart3D.ChartGroups.Contour.ZoneMethod <> ZoneMethodEnum.Contours Then
                    p3.Chart3D.ChartGroups.Contour.ZoneMethod = ZoneMethodEnum.Contours
                End If
            ElseIf MySender Is RBGraph3DZoneMethodCells Then
                If p3.Chart3D.ChartGroups.Contour.ZoneMethod <> ZoneMethodEnum.Cells Then
                    p3.Chart3D.ChartGroups.Contour.ZoneMethod = ZoneMethodEnum.Cells
                End If
            End If
            ' The buttons are read back from the chart so they show the actual result. For
            ' example, clicking Cells while the zone method is Contours leaves Cells checked and
            ' Contours unchecked, and the contour and zone toggles keep showing their unchanged
            ' values.
            RBGraph3DIsContoured.Checked = p3.Chart3D.ChartGroups.Contour.IsContoured
            RBGraph3DIsZoned.Checked = p3.Chart3D.ChartGroups.Contour.IsZoned
            RBGraph3DZoneMethodContours.Checked = p3.Chart3D.ChartGroups.Contour.ZoneMethod = ZoneMethodEnum.Contours
            RBGraph3DZoneMethodCells.Checked = p3.Chart3D.ChartGroups.Contour.ZoneMethod = ZoneMethodEnum.Cells
        Catch ex As Exception
            RBGraph3DIsContoured.Checked = False
            RBGraph3DIsZoned.Checked = False
            RBGraph3DZoneMethodContours.Checked = False
            RBGraph3DZoneMethodCells.Checked = False
        End Try
    End Sub

    ''' <summary>
    ''' Flips one of four elevation flags, or copies a color button's Color onto the matching mesh
    ''' or shaded color, then reads the four flags back into their buttons.
    ''' </summary>
    Private Sub OnGraph3dElevation(ByVal MySender As Object, ByVal e As System.EventArgs)

        Dim bNeedRedraw As Boolean
        Dim p3 As PivotGraph3D = Nothing
        Dim clr As System.Drawing.Color

        If MySender Is Nothing Then Return

        p3 = Me.GetPivotTable()
        If p3 Is Nothing Then Return

        ' Only the four flag buttons are cleared and set again; the four color buttons keep their
        ' own Color values and are never reset here, even after an exception.
        RBGraph3DDepthCue.Checked = False
        RBGraph3DDropLines.Checked = False
        RBGraph3DIsMeshed.Checked = False
        RBGraph3DIsShaded.Checked = False

        Try

            If MySender Is RBGraph3DDepthCue Then

                p3.Chart3D.ChartGroups.Elevation.DepthCue = Not p3.Chart3D.ChartGroups.Elevation.DepthCue

            ElseIf MySender Is RBGraph3DDropLines Then

                p3.Chart3D.ChartGroups.Elevation.DropLines = Not p3.Chart3D.ChartGroups.Elevation.DropLines

            ElseIf MySender Is RBGraph3DIsMeshed Then

                p3.Chart3D.ChartGroups.Elevation.IsMeshed = Not p3.Chart3D.ChartGroups.Elevation.IsMeshed

            ElseIf MySender Is RBGraph3DIsShaded Then

                p3.Chart3D.ChartGroups.Elevation.IsShaded = Not p3.Chart3D.ChartGroups.Elevation.IsShaded

            ElseIf MySender Is RBGraph3DMeshBottomColor Then

                ' The chart color is compared with the button color using Color.Equals, which also
                ' compares whether a color is named, so the same ARGB value from a different
                ' source still counts as different and is assigned. bNeedRedraw holds this
                ' comparison and is used only for this decision.
                clr = p3.Chart3D.ChartGroups.Elevation.MeshBottomColor
                bNeedRedraw = Not clr.Equals(RBGraph3DMeshBottomColor.Color)
                If bNeedRedraw Then
                    p3.Chart3D.ChartGroups.Elevation.MeshBottomColor = RBGraph3DMeshBottomColor.Color
                End If

            ElseIf MySender Is RBGraph3DMeshTopColor Then

                clr = p3.Chart3D.ChartGroups.Elevation.MeshTopColor
                bNeedRedraw = Not clr.Equals(RBGraph3DMeshTopColor.Color)
                If bNeedRedraw Then
                    p3.Chart3D.ChartGroups.Elevation.MeshTopColor = RBGraph3DMeshTopColor.Color
                End If

            ElseIf MySender Is RBGraph3DShadedBottomColor Then

                clr = p3.Chart3D.ChartGroups.Elevation.ShadedBottomColor
                bNeedRedraw = Not clr.Equals(RBGraph3DShadedBottomColor.Color)
                If bNeedRedraw Then
                    p3.Chart3D.ChartGroups.Elevation.ShadedBottomColor = RBGraph3DShadedBottomColor.Color
                End If

            ElseIf MySender Is RBGraph3DShadedTopColor Then

                clr = p3.Chart3D.ChartGroups.Elevation.ShadedTopColor
                bNeedRedraw = Not clr.Equals(RBGraph3DShadedTopColor.Color)
                If bNeedRedraw Then
                    p3.Chart3D.ChartGroups.Elevation.ShadedTopColor = RBGraph3DShadedTopColor.Color
                End If

            End If

            ' Runs after every branch, including the color ones, so a color click also returns the
            ' four flag buttons to the chart's values.
            RBGraph3DDepthCue.Checked = p3.Chart3D.ChartGroups.Elevation.DepthCue
            RBGraph3DDropLines.Checked = p3.Chart3D.ChartGroups.Elevation.DropLines
            RBGraph3DIsMeshed.Checked = p3.Chart3D.ChartGroups.Elevation.IsMeshed
            RBGraph3DIsShaded.Checked = p3.Chart3D.ChartGroups.Elevation.IsShaded

        Catch ex As Exception
            RBGraph3DDepthCue.Checked = False
            RBGraph3DDropLines.Checked = False
            RBGraph3DIsMeshed.Checked = False
            RBGraph3DIsShaded.Checked = False
        End Try

    End Sub

End Class
