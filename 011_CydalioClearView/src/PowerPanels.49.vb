' Ribbon event handlers that let the user change a 3D pivot graph's surface meshes, axis
' visibility, floor and ceiling projections and view settings. Each handler takes the current
' GraphicalReport as a PivotGraph3D and leaves at once if the sender or the graph is Nothing. It
' changes only the chart property that belongs to the clicked control, then reads the chart back
' into the Checked state of the related ribbon buttons, so the ribbon mirrors the chart rather
' than the click. Chart errors are caught inside each handler.
Imports C1.Win.C1Chart3D
Imports C1.Win.C1Ribbon
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1RibbonForm

    ''' <summary>
    ''' Shared handler for the two mesh toggle buttons; the sender decides which mesh flag flips,
    ''' and the other flag is only read back.
    ''' </summary>
    Private Sub OnGraph3dSurface(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub
        Dim g3d As PivotGraph3D = GraphicalReport
        If g3d Is Nothing Then Exit Sub
        ' Both buttons start unchecked so that their final state comes only from the chart values
        ' read after the change, not from whatever the click set.
        RBGraph3DSurfaceIsColumnMeshShowing.Checked = False
        RBGraph3DSurfaceIsRowMeshShowing.Checked = False
        Try
            If MySender Is RBGraph3DSurfaceIsColumnMeshShowing Then
                ' Flips the current value: for example, ShowXMesh False becomes True, and the
                ' column mesh button then ends up checked.
                g3d.GraphContent.ChartGroups.Surface.ShowXMesh = Not g3d.GraphContent.ChartGroups.Surface.ShowXMesh
            ElseIf MySender Is RBGraph3DSurfaceIsRowMeshShowing Then
                g3d.GraphContent.ChartGroups.Surface.ShowZMesh = Not g3d.GraphContent.ChartGroups.Surface.ShowZMesh
            End If
            RBGraph3DSurfaceIsColumnMeshShowing.Checked = g3d.GraphContent.ChartGroups.Surface.ShowXMesh
            RBGraph3DSurfaceIsRowMeshShowing.Checked = g3d.GraphContent.ChartGroups.Surface.ShowZMesh
        Catch ex As Exception
            ' If reading or setting the surface throws, both mesh buttons stay unchecked.
            RBGraph3DSurfaceIsColumnMeshShowing.Checked = False
            RBGraph3DSurfaceIsRowMeshShowing.Checked = False
        End Try
    End Sub

    ''' <summary>
    ''' Toggles visibility of the axis that matches the sender, then resyncs all three axis buttons
    ''' from the chart.
    ''' </summary>
    Private Sub OnGraph3dAxis(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub
        Dim g3d As PivotGraph3D = GraphicalReport
        If g3d Is Nothing Then Exit Sub
        ' Unlike the other handlers, nothing is cleared first and the catch is empty, so after an
        ' error the axis buttons keep whatever state the click gave them.
        Try
            'Axes.
            If MySender Is RBGraph3DAxisXVisible Then
                g3d.ChartArea.AxisX.Visible = Not g3d.ChartArea.AxisX.Visible
            ElseIf MySender Is RBGraph3DAxisYVisible Then
                g3d.ChartArea.AxisY.Visible = Not g3d.ChartArea.AxisY.Visible
            ElseIf MySender Is RBGraph3DAxisZVisible Then
                g3d.ChartArea.AxisZ.Visible = Not g3d.ChartArea.AxisZ.Visible
            End If
            RBGraph3DAxisXVisible.Checked = g3d.ChartArea.AxisX.Visible
            RBGraph3DAxisYVisible.Checked = g3d.ChartArea.AxisY.Visible
            RBGraph3DAxisZVisible.Checked = g3d.ChartArea.AxisZ.Visible
        Catch ex As Exception
        End Try
    End Sub

    ''' <summary>
    ''' Handles the four projection toggles, the seven view-type buttons, and the Boxed and
    ''' Interactive check boxes.
    ''' </summary>
    Private Sub OnGraph3dProjections(ByVal MySender As System.Object, ByVal e As System.EventArgs)
        If MySender Is Nothing Then Exit Sub
        Dim g3d As PivotGraph3D = GraphicalReport
        If g3d Is Nothing Then Exit Sub
        ' Only the four projection toggles are cleared before the change; the view buttons and
        ' check boxes are not.
        RTBSurfaceCeilingShowContours.Checked = False
        RTBSurfaceCeilingShowZones.Checked = False
        RTBSurfaceFloorShowContours.Checked = False
        RTBSurfaceFloorShowZones.Checked = False
        Try
            'Projections, view and misc.
            If MySender Is RTBSurfaceCeilingShowContours Then
                g3d.ChartArea.View.Ceiling.Contours = Not g3d.ChartArea.View.Ceiling.Contours
            ElseIf MySender Is RTBSurfaceCeilingShowZones Then
                g3d.ChartArea.View.Ceiling.Zones = Not g3d.ChartArea.View.Ceiling.Zones
            ElseIf MySender Is RTBSurfaceFloorShowContours Then
                g3d.ChartArea.View.Floor.Contours = Not g3d.ChartArea.View.Floor.Contours
            ElseIf MySender Is RTBSurfaceFloorShowZones Then
                g3d.ChartArea.View.Floor.Zones = Not g3d.ChartArea.View.Floor.Zones
            ElseIf MySender Is RBGraph3DViewDefault Then
                ' ViewType is assigned only when it differs, so clicking the already active view
                ' leaves the chart untouched.
                If Not g3d.ChartArea.View.ViewType = View3DEnum.Default Then
                    g3d.ChartArea.View.ViewType = View3DEnum.Default
                End If
            ElseIf MySender Is RBGraph3DViewXY_2D_Neg Then
                If Not g3d.ChartArea.View.ViewType = View3DEnum.XY_2D_Neg Then
                    g3d.ChartArea.View.ViewType = View3DEnum.XY_2D_Neg
                End If
            ElseIf MySender Is RBGraph3DViewXY_2D_Pos Then
                If Not g3d.ChartArea.View.ViewType = View3DEnum.XY_2D_Pos Then
                    g3d.ChartArea.View.ViewType = View3DEnum.XY_2D_Pos
                End If
            ElseIf MySender Is RBGraph3DViewXZ_2D_Neg Then
                If Not g3d.ChartArea.View.ViewType = View3DEnum.XZ_2D_Neg Then
                    g3d.ChartArea.View.ViewType = View3DEnum.XZ_2D_Neg
                End If
            ElseIf MySender Is RBGraph3DViewXZ_2D_Pos Then
                If Not g3d.ChartArea.View.ViewType = View3DEnum.XZ_2D_Pos Then
                    g3d.ChartArea.View.ViewType = View3DEnum.XZ_2D_Pos
                End If
            ElseIf MySender Is RBGraph3DViewYZ_2D_Neg Then
                If Not g3d.ChartArea.View.ViewType = View3DEnum.YZ_2D_Neg Then
                    g3d.ChartArea.View.ViewType = View3DEnum.YZ_2D_Neg
                End If
            ElseIf MySender Is RBGraph3DViewYZ_2D_Pos Then
                If Not g3d.ChartArea.View.ViewType = View3DEnum.YZ_2D_Pos Then
                    g3d.ChartArea.View.ViewType = View3DEnum.YZ_2D_Pos
                End If
            ElseIf MySender Is RCBGraph3DViewBoxed Then
                ' Boxed and Interactive copy the check box's own state instead of toggling, and
                ' they are not read back afterwards.
                g3d.ChartArea.View.Boxed = RCBGraph3DViewBoxed.Checked
            ElseIf MySender Is RCBGraph3DViewInteractive Then
                g3d.ChartArea.View.Interactive = RCBGraph3DViewInteractive.Checked
            End If
            RTBSurfaceCeilingShowContours.Checked = g3d.ChartArea.View.Ceiling.Contours
            RTBSurfaceCeilingShowZones.Checked = g3d.ChartArea.View.Ceiling.Zones
            RTBSurfaceFloorShowContours.Checked = g3d.ChartArea.View.Floor.Contours
            RTBSurfaceFloorShowZones.Checked = g3d.ChartArea.View.Floor.Zones
            ' Each view button is checked only when ViewType equals its value, so at most one of
            ' the seven ends up checked. A ViewType outside these seven leaves all of them
            ' unchecked.
            RBGraph3DViewDefault.Checked = g3d.ChartArea.View.ViewType = View3DEnum.Default
            RBGraph3DViewXY_2D_Neg.Checked = g3d.ChartArea.View.ViewType = View3DEnum.XY_2D_Neg
            RBGraph3DViewXY_2D_Pos.Checked = g3d.ChartArea.View.ViewType = View3DEnum.XY_2D_Pos
            RBGraph3DViewXZ_2D_Neg.Checked = g3d.ChartArea.View.ViewType = View3DEnum.XZ_2D_Neg
            RBGraph3DViewXZ_2D_Pos.Checked = g3d.ChartArea.View.ViewType = View3DEnum.XZ_2D_Pos
            RBGraph3DViewYZ_2D_Neg.Checked = g3d.ChartArea.View.ViewType = View3DEnum.YZ_2D_Neg
            RBGraph3DViewYZ_2D_Pos.Checked = g3d.ChartArea.View.ViewType = View3DEnum.YZ_2D_Pos
        Catch ex As Exception
            ' On an error only the projection toggles are cleared; the view buttons and check
            ' boxes keep their state.
            RTBSurfaceCeilingShowContours.Checked = False
            RTBSurfaceCeilingShowZones.Checked = False
            RTBSurfaceFloorShowContours.Checked = False
            RTBSurfaceFloorShowZones.Checked = False
        End Try
    End Sub

End Class
