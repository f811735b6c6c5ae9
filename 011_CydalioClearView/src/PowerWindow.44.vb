' Left out (README): menus of another window designer that nothing building reaches (their caller, the other design's InitialiseRibbon in PowerWindow.113.Other, is left out too), resting on names no part holds.
Imports System.Data.Common
Imports System.Data.SqlClient
Imports System.Windows.Forms.VisualStyles.VisualStyleElement
Imports Ik.Data.LormetroSqlClient
Imports C1.Win.C1Report
Imports Cydalio.BIAnalysis
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.ClearView.PowerPanels.Business
Imports Cydalio.ClearView.PowerPanels.Repositories
Imports Cydalio.ClearView.PowerPanels.UserControls
Imports Cydalio.Common
Imports Cydalio.Common.Extensions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Enums
Imports Cydalio.Win.Controls
Imports Cydalio.Win.SQL
Imports C1.Win.C1Chart
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Command

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm

#Region "Chart3D Setup"

    ''' <summary>
    ''' Creates the 3D chart ribbon controls, then mirrors the given chart's current settings onto
    ''' them so the ribbon shows the chart's real state. Any exception is swallowed by the empty
    ''' Catch, so the progress text and cursor are still reset afterwards, but the controls after
    ''' the failing step keep whatever value they had.
    ''' </summary>
    Private Sub InitialiseGraph3DMenus(ByRef MyPivotGraph As Cydalio.Win.OLAP.PivotGraph3D)
        Dim intGraphType As Integer

        Me.Cursor = Cursors.WaitCursor
        SetPanelProgress("Preparing Chart 3D menus...", True)

        Try
            ' The menu builders must run before any Checked assignment below, because
            ' CreateChart3dTypeMenus is where the chart-type toggle buttons are first created.
            CreateChart3dTypeMenus()
            CreateChart3dZoneMenus()
            CreateChart3dMeshMenus()
            CreateChart3dMiscellaneousMenus()

            SetPanelProgress("Initialising Chart 3D menus...", True)

            ' Clears the toggles first so that a value not matched below leaves them off rather
            ' than showing a setting from a chart shown earlier.
            Me.RBGraph3DTypeBar.Checked = False
            Me.RBGraph3DTypeScatter.Checked = False
            RBGraph3DTypeSurface.Checked = False

            Me.RBGraph3DIsContoured.Checked = False
            Me.RBGraph3DIsZoned.Checked = False
            Me.RBGraph3DZoneMethodContours.Checked = False
            Me.RBGraph3DZoneMethodCells.Checked = False

            Me.RBGraph3DDepthCue.Checked = False
            Me.RBGraph3DDropLines.Checked = False

            Me.RBGraph3DIsMeshed.Checked = False
            Me.RBGraph3DIsShaded.Checked = False
            Me.RBGraph3DSurfaceIsColumnMeshShowing.Checked = False
            Me.RBGraph3DSurfaceIsRowMeshShowing.Checked = False

            ' ChartType is read into an Integer and compared with the enum members. A type other
            ' than Scatter, Bar or Surface falls to the empty Case Else, so all three type toggles
            ' stay unchecked.
            intGraphType = MyPivotGraph.Chart3D.ChartGroups.ChartType

            Select Case intGraphType
                Case C1.Win.C1Chart3D.Chart3DTypeEnum.Scatter
                    Me.RBGraph3DTypeScatter.Checked = True

                Case C1.Win.C1Chart3D.Chart3DTypeEnum.Bar
                    RBGraph3DTypeBar.Checked = True

                Case C1.Win.C1Chart3D.Chart3DTypeEnum.Surface
                    RBGraph3DTypeSurface.Checked = True

                Case Else
            End Select

            Me.RBGraph3DIsContoured.Checked = MyPivotGraph.Chart3D.ChartGroups.Contour.IsContoured
            Me.RBGraph3DIsZoned.Checked = MyPivotGraph.Chart3D.ChartGroups.Contour.IsZoned
            ' Both zone-method toggles are computed from the same ZoneMethod value, so at most one
            ' of them ends up checked.
            Me.RBGraph3DZoneMethodContours.Checked = MyPivotGraph.Chart3D.ChartGroups.Contour.ZoneMethod = C1.Win.C1Chart3D.ZoneMethodEnum.Contours
            Me.RBGraph3DZoneMethodCells.Checked = MyPivotGraph.Chart3D.ChartGroups.Contour.ZoneMethod = C1.Win.C1Chart3D.ZoneMethodEnum.Cells

            RBGraph3DDepthCue.Checked = MyPivotGraph.Chart3D.ChartGroups.Elevation.DepthCue
            Me.RBGraph3DDropLines.Checked = MyPivotGraph.Chart3D.ChartGroups.Elevation.DropLines

            RBGraph3DIsMeshed.Checked = MyPivotGraph.Chart3D.ChartGroups.Elevation.IsMeshed
            Me.RBGraph3DIsShaded.Checked = MyPivotGraph.Chart3D.ChartGroups.Elevation.IsShaded
            Me.RBGraph3DMeshBottomColor.Color = MyPivotGraph.Chart3D.ChartGroups.Elevation.MeshBottomColor
            Me.RBGraph3DMeshTopColor.Color = MyPivotGraph.Chart3D.ChartGroups.Elevation.MeshTopColor

            'color schema
            Me.RBGraph3DShadedBottomColor.Color = MyPivotGraph.Chart3D.ChartGroups.Elevation.ShadedBottomColor
            Me.RBGraph3DShadedTopColor.Color = MyPivotGraph.Chart3D.ChartGroups.Elevation.ShadedTopColor

            Me.RBGraph3DSurfaceIsColumnMeshShowing.Checked = MyPivotGraph.Chart3D.ChartGroups.Surface.IsColumnMeshShowing
            RBGraph3DSurfaceIsRowMeshShowing.Checked = MyPivotGraph.Chart3D.ChartGroups.Surface.IsRowMeshShowing

            ' These ceiling and floor toggles are not cleared beforehand. They are simply
            ' overwritten from the chart's View settings.
            Me.RTBSurfaceCeilingShowContours.Checked = MyPivotGraph.ChartArea.View.Ceiling.IsContoured
            Me.RTBSurfaceCeilingShowZones.Checked = MyPivotGraph.ChartArea.View.Ceiling.IsZoned
            Me.RTBSurfaceFloorShowContours.Checked = MyPivotGraph.ChartArea.View.Floor.IsContoured
            Me.RTBSurfaceFloorShowZones.Checked = MyPivotGraph.ChartArea.View.Floor.IsZoned

            ' Each view toggle is checked only when ViewType equals its own enum member, so at
            ' most one of the seven is checked. If ViewType has a value not listed here, none of
            ' them is checked.
            Me.RBGraph3DViewDefault.Checked = MyPivotGraph.ChartArea.View.ViewType = C1.Win.C1Chart3D.View3DEnum.Default
            Me.RBGraph3DViewXY_2D_Neg.Checked = MyPivotGraph.ChartArea.View.ViewType = C1.Win.C1Chart3D.View3DEnum.XY_2D_ToNegativeZ
            Me.RBGraph3DViewXY_2D_Pos.Checked = MyPivotGraph.ChartArea.View.ViewType = C1.Win.C1Chart3D.View3DEnum.XY_2D_ToPositiveZ
            RBGraph3DViewXZ_2D_Neg.Checked = MyPivotGraph.ChartArea.View.ViewType = C1.Win.C1Chart3D.View3DEnum.XZ_2D_ToNegativeY
            RBGraph3DViewXZ_2D_Pos.Checked = MyPivotGraph.ChartArea.View.ViewType = C1.Win.C1Chart3D.View3DEnum.XZ_2D_ToPositiveY
            RBGraph3DViewYZ_2D_Neg.Checked = MyPivotGraph.ChartArea.View.ViewType = C1.Win.C1Chart3D.View3DEnum.YZ_2D_ToNegativeX
            Me.RBGraph3DViewYZ_2D_Pos.Checked = MyPivotGraph.ChartArea.View.ViewType = C1.Win.C1Chart3D.View3DEnum.YZ_2D_ToPositiveX

            Me.RCBGraph3DViewBoxed.Checked = MyPivotGraph.ChartArea.View.IsBoxed
            Me.RCBGraph3DViewInteractive.Checked = MyPivotGraph.ChartArea.View.Interactive

            Me.RBGraph3DAxisXVisible.Checked = MyPivotGraph.ChartArea.AxisX.Visible
            Me.RBGraph3DAxisYVisible.Checked = MyPivotGraph.ChartArea.AxisY.Visible
            Me.RBGraph3DAxisZVisible.Checked = MyPivotGraph.ChartArea.AxisZ.Visible

        Catch ex As Exception


        End Try

        ' Runs whether or not the Try block failed, clearing the progress panel text and restoring
        ' the cursor.
        SetPanelProgress("", False)
        Me.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' Builds the Bar, Scatter and Surface toggle buttons on the chart-type ribbon group, and does
    ''' this only once.
    ''' </summary>
    Private Sub CreateChart3dTypeMenus()
        ' A non-empty group means the buttons were already built. Returning here keeps repeated
        ' calls from adding duplicate buttons and from attaching OnGraph3dType a second time,
        ' which would make it run twice per click. The fields then keep the existing instances,
        ' and the caller updates those.
        If RibbonTabGraphGraphType_RibbonButtons.Items.Count > 0 Then
            Return
        End If

        RBGraph3DTypeBar = New C1.Win.C1Ribbon.RibbonToggleButton()
        RBGraph3DTypeScatter = New C1.Win.C1Ribbon.RibbonToggleButton()
        RBGraph3DTypeSurface = New C1.Win.C1Ribbon.RibbonToggleButton()

        RBGraph3DTypeBar.Text = "Bar"
        RBGraph3DTypeScatter.Text = "Scatter"
        RBGraph3DTypeSurface.Text = "Surface"

        RibbonTabGraphGraphType_RibbonButtons.Items.Add(RBGraph3DTypeBar)
        RibbonTabGraphGraphType_RibbonButtons.Items.Add(RBGraph3DTypeScatter)
        RibbonTabGraphGraphType_RibbonButtons.Items.Add(RBGraph3DTypeSurface)

        ' All three buttons share one Click handler, so the type is chosen in OnGraph3dType and
        ' not per button.
        AddHandler RBGraph3DTypeBar.Click, AddressOf OnGraph3dType
        AddHandler RBGraph3DTypeScatter.Click, AddressOf OnGraph3dType
        AddHandler RBGraph3DTypeSurface.Click, AddressOf OnGraph3dType
    End Sub

#End Region


End Class
