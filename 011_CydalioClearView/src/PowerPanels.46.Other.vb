' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.46.vb.

Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart3D
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    ''' <summary>
    ''' Copies the 3-D graph's current state onto the ribbon without changing the graph. The chart
    ''' type picks one of three type buttons, and Chart3DProperties drives the toggles, colour
    ''' pickers, Boxed, Interactive and axis buttons. The live Chart3D view type presses at most one
    ''' of the seven view buttons. The ceiling, floor, view, Boxed and Interactive controls are
    ''' created by CreateChart3dProjectionsMenus; if they are still Nothing, the first one reached
    ''' throws and the update stops there.
    ''' </summary>
    Private Sub InitialiseGraph3DMenus(ByRef MyPivotGraph As PivotGraph3D)
        ' The wait cursor and progress text are set outside the Try, so they show before any
        ' property is read; the two calls at the end restore them.
        SetCursor(Cursors.WaitCursor)
        SetPanelProgress("Preparing Chart 3D menus...", True)
#If DEBUGMODE = False Then
        ' With DEBUGMODE False, the Try/Catch wraps every read below and discards any exception.
        ' With DEBUGMODE True, these lines are compiled out, so an exception leaves the method at
        ' once and the cursor and progress text are not reset.
        Try
#End If
        SetPanelProgress("Initialising Chart 3D menus...", True)

        ' Reset the toggle states
        RBGraph3DTypeBar.Pressed = False
        RBGraph3DTypeScatter.Pressed = False
        RBGraph3DTypeSurface.Pressed = False
        RBGraph3DIsContoured.Pressed = False
        RBGraph3DIsZoned.Pressed = False
        RBGraph3DZoneMethodContours.Pressed = False
        RBGraph3DZoneMethodCells.Pressed = False
        RBGraph3DDepthCue.Pressed = False
        RBGraph3DDropLines.Pressed = False
        RBGraph3DIsMeshed.Pressed = False
        RBGraph3DIsShaded.Pressed = False
        RBGraph3DSurfaceIsColumnMeshShowing.Pressed = False
        RBGraph3DSurfaceIsRowMeshShowing.Pressed = False

        ' Only the three type buttons rely on the reset above. The Select presses one of them only
        ' for Scatter, Bar or Surface, so any other chart type leaves all three unpressed. Every
        ' other reset toggle is assigned again from Chart3DProperties further down.
        Select Case MyPivotGraph.Chart3DProperties.ChartType
            Case C1.Win.C1Chart3D.Chart3DTypeEnum.Scatter

                ' ** ChartBar
                ' btnGraph3DTypeScatter
                '
                RBGraph3DTypeScatter.Pressed = True

            Case C1.Win.C1Chart3D.Chart3DTypeEnum.Bar

                ' ** ChartBar
                ' btnGraph3DTypeBar
                '
                RBGraph3DTypeBar.Pressed = True

            Case C1.Win.C1Chart3D.Chart3DTypeEnum.Surface

                ' ** ChartBar
                ' btnGraph3DTypeSurface
                '
                RBGraph3DTypeSurface.Pressed = True

        End Select

        ' The following menu items are valid for all chart types.

        ' ** ChartBar
        ' btnGraph3DIsContoured
        '
        RBGraph3DIsContoured.Pressed = (MyPivotGraph.Chart3DProperties.IsContoured)

        ' ** ChartBar
        ' btnGraph3DIsZoned
        '
        RBGraph3DIsZoned.Pressed = (MyPivotGraph.Chart3DProperties.IsZoned)

        ' ** ChartBar
        ' btnGraph3DZoneMethodContours
        '
        RBGraph3DZoneMethodContours.Pressed = (MyPivotGraph.Chart3DProperties.ZoneMethod = ZoneMethodEnum.Contours)

        ' ** ChartBar
        ' btnGraph3DZoneMethodCells
        '
        RBGraph3DZoneMethodCells.Pressed = (MyPivotGraph.Chart3DProperties.ZoneMethod = ZoneMethodEnum.Cells)

        ' ** ChartBar
        ' btnGraph3DIsDepthCued
        '
        RBGraph3DDepthCue.Pressed = (MyPivotGraph.Chart3DProperties.DepthCueing)

        ' ** ChartBar
        ' btnGraph3DDropLines
        '
        RBGraph3DDropLines.Pressed = (MyPivotGraph.Chart3DProperties.DropLines)

        ' ** ChartBar
        ' btnGraph3DIsMeshed
        '
        RBGraph3DIsMeshed.Pressed = (MyPivotGraph.Chart3DProperties.IsMeshed)

        ' ** ChartBar
        ' btnGraph3DIsShaded
        '
        RBGraph3DIsShaded.Pressed = (MyPivotGraph.Chart3DProperties.IsShaded)

        ' ** ChartBar
        ' btnGraph3DMeshBottomColor
        '
        RBGraph3DMeshBottomColor.SelectedColor = MyPivotGraph.Chart3DProperties.MeshBottomColor

        ' ** ChartBar
        ' btnGraph3DMeshTopColor
        '
        RBGraph3DMeshTopColor.SelectedColor = MyPivotGraph.Chart3DProperties.MeshTopColor

        ' ** ChartBar
        ' btnGraph3DShadedBottomColor
        '
        RBGraph3DShadedBottomColor.SelectedColor = MyPivotGraph.Chart3DProperties.ShadedBottomColor

        ' ** ChartBar
        ' btnGraph3DShadedTopColor
        '
        RBGraph3DShadedTopColor.SelectedColor = MyPivotGraph.Chart3DProperties.ShadedTopColor

        ' ** ChartBar
        ' btnGraph3DSurfaceIsColumnMeshShowing
        '
        RBGraph3DSurfaceIsColumnMeshShowing.Pressed = (MyPivotGraph.Chart3DProperties.SurfaceIsColumnMeshShowing)

        ' ** ChartBar
        ' btnGraph3DSurfaceIsRowMeshShowing
        '
        RBGraph3DSurfaceIsRowMeshShowing.Pressed = (MyPivotGraph.Chart3DProperties.SurfaceIsRowMeshShowing)

        ' ** PER CONTOURED TYPE **
        ' ceiling show contours
        '
        RTBSurfaceCeilingShowContours.Pressed = (MyPivotGraph.Chart3DProperties.CeilingShowContours)

        ' ** PER ZONED TYPE **
        ' ceiling show zones
        '
        RTBSurfaceCeilingShowZones.Pressed = (MyPivotGraph.Chart3DProperties.CeilingShowZones)

        ' ** PER CONTOURED TYPE **
        ' floor show contours
        '
        RTBSurfaceFloorShowContours.Pressed = (MyPivotGraph.Chart3DProperties.FloorShowContours)

        ' ** PER ZONED TYPE **
        ' floor show zones
        '
        RTBSurfaceFloorShowZones.Pressed = (MyPivotGraph.Chart3DProperties.FloorShowZones)

        ' ** ViewBar
        ' btnGraph3DViewDefault
        '
        RBGraph3DViewDefault.Pressed = (MyPivotGraph.Chart3D.ChartArea.View.ViewType = View3DEnum.Default)

        ' ** ViewBar
        ' btnGraph3DView2D_XY_Neg
        '
        RBGraph3DViewXY_2D_Neg.Pressed = (MyPivotGraph.Chart3D.ChartArea.View.ViewType = View3DEnum.XYL2D)

        ' ** ViewBar
        ' btnGraph3DView2D_XY_Pos
        '
        RBGraph3DViewXY_2D_Pos.Pressed = (MyPivotGraph.Chart3D.ChartArea.View.ViewType = View3DEnum.XYR2D)

        ' ** ViewBar
        ' btnGraph3DView2D_XZ_Neg
        '
        RBGraph3DViewXZ_2D_Neg.Pressed = (MyPivotGraph.Chart3D.ChartArea.View.ViewType = View3DEnum.XZL2D)

        ' ** ViewBar
        ' btnGraph3DView2D_XZ_Pos
        '
        RBGraph3DViewXZ_2D_Pos.Pressed = (MyPivotGraph.Chart3D.ChartArea.View.ViewType = View3DEnum.XZR2D)

        ' ** ViewBar
        ' btnGraph3DView2D_YZ_Neg
        '
        RBGraph3DViewYZ_2D_Neg.Pressed = (MyPivotGraph.Chart3D.ChartArea.View.ViewType = View3DEnum.YZL2D)

        ' ** ViewBar
        ' btnGraph3DView2D_YZ_Pos
        '
        RBGraph3DViewYZ_2D_Pos.Pressed = (MyPivotGraph.Chart3D.ChartArea.View.ViewType = View3DEnum.YZR2D)

        ' ** ChartBar
        ' btnGraph3DView2D_Boxed
        '
        RCBGraph3DViewBoxed.Checked = (MyPivotGraph.Chart3DProperties.Boxed)

        ' ** ChartBar
        ' btnGraph3DView2D_Interactive
        '
        RCBGraph3DViewInteractive.Checked = (MyPivotGraph.Chart3DProperties.Interactive)

        ' ** ViewBar
        ' btnGraph3DShowXAxis
        '
        RBGraph3DAxisXVisible.Pressed = (MyPivotGraph.Chart3DProperties.AxisXVisible)

        ' ** ViewBar
        ' btnGraph3DShowYAxis
        '
        RBGraph3DAxisYVisible.Pressed = (MyPivotGraph.Chart3DProperties.AxisYVisible)

        ' ** ViewBar
        ' btnGraph3DShowZAxis
        '
        RBGraph3DAxisZVisible.Pressed = (MyPivotGraph.Chart3DProperties.AxisZVisible)

#If DEBUGMODE = False Then
        Catch ex As Exception
        End Try
#End If
        ' Also reached after a swallowed exception, so the ribbon can be left half updated:
        ' buttons assigned before the failing read show the graph's state, and those after it keep
        ' their old one. For example, if Chart3D is Nothing, the toggles and colours are updated
        ' but the view, Boxed, Interactive and axis controls are not.
        SetPanelProgress("", False)
        SetCursor(Cursors.Default)
    End Sub

End Class
