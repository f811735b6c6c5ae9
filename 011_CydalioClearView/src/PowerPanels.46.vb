' Declares private ribbon controls on a ribbon form that also implements several table, analysis
' and segmentation event interfaces. The controls cover 3D chart options: chart type, contours and
' zones, depth cue, drop lines, mesh and shading colours, surface mesh lines, view settings,
' ceiling and floor display, and axis visibility. No initializer is given, so each field holds
' Nothing until it is assigned.
Imports C1.Win.C1Ribbon
Imports C1.Win.C1Chart3D
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements IPowerPanel
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents

    ''' <summary>
    ''' Three toggle buttons for the 3D chart type: bar, scatter and surface.
    ''' </summary>
    Private RBGraph3DTypeBar As RibbonToggleButton
    Private RBGraph3DTypeScatter As RibbonToggleButton
    Private RBGraph3DTypeSurface As RibbonToggleButton
    Private RBGraph3DIsContoured As RibbonToggleButton
    Private RBGraph3DIsZoned As RibbonToggleButton
    ''' <summary>
    ''' Two toggle buttons for the zone method, by contours or by cells.
    ''' </summary>
    Private RBGraph3DZoneMethodContours As RibbonToggleButton
    Private RBGraph3DZoneMethodCells As RibbonToggleButton
    Private RBGraph3DDepthCue As RibbonToggleButton
    Private RBGraph3DDropLines As RibbonToggleButton
    Private RBGraph3DIsMeshed As RibbonToggleButton
    Private RBGraph3DIsShaded As RibbonToggleButton
    ''' <summary>
    ''' Colour pickers come in bottom and top pairs, one pair for the mesh and one for shading.
    ''' </summary>
    Private RBGraph3DMeshBottomColor As RibbonColorPicker
    Private RBGraph3DMeshTopColor As RibbonColorPicker
    Private RBGraph3DShadedBottomColor As RibbonColorPicker
    Private RBGraph3DShadedTopColor As RibbonColorPicker
    Private RBGraph3DSurfaceIsColumnMeshShowing As RibbonToggleButton
    Private RBGraph3DSurfaceIsRowMeshShowing As RibbonToggleButton
    ''' <summary>
    ''' These two are check boxes rather than toggle buttons.
    ''' </summary>
    Private RCBGraph3DViewBoxed As RibbonCheckBox
    Private RCBGraph3DViewInteractive As RibbonCheckBox
    ''' <summary>
    ''' Contour and zone toggles, with separate ones for the ceiling and the floor.
    ''' </summary>
    Private RTBSurfaceCeilingShowContours As RibbonToggleButton
    Private RTBSurfaceCeilingShowZones As RibbonToggleButton
    Private RTBSurfaceFloorShowContours As RibbonToggleButton
    Private RTBSurfaceFloorShowZones As RibbonToggleButton
    ''' <summary>
    ''' One visibility toggle for each axis: X, Y and Z.
    ''' </summary>
    Private RBGraph3DAxisXVisible As RibbonToggleButton
    Private RBGraph3DAxisYVisible As RibbonToggleButton
    Private RBGraph3DAxisZVisible As RibbonToggleButton


    ' *********************************************************************************************
    '
    '
    '
    ' *********************************************************************************************

End Class
