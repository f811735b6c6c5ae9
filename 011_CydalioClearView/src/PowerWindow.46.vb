' Builds the ribbon menus for 3D chart settings on demand: a toolbar with Contour, Elevation and
' Surface drop-downs, and an action bar with one drop-down for each of the X, Y and Z axes. Each
' control is created into a form field, given a caption and a Tag string, added to its drop-down
' in display order, and wired to one handler per menu, so every control in a menu reaches the same
' method. Each builder returns early when its target bar already holds items, so calling it again
' adds nothing and attaches no handler twice. The two builders share only form fields and can run
' in either order.
Imports PowerPanels.Repositories

Imports Cydalio.Win.OLAP
Imports Cydalio.Win.OLAP.Source
Imports Cydalio.BIAnalysis.Segmentation
Imports C1.C1Excel
Imports C1.Win.C1Ribbon
Imports Cydalio.Common
Imports Cydalio.Solutions


Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements Cydalio.Win.OLAP.IPivotTableEvents, Cydalio.Win.OLAP.ISQLTableEvents, ISegmentationControlEvents, IStatusBar, Cydalio.Win.OLAP.IRankTrendTableEvents, Cydalio.Win.OLAP.IDistributionAnalysisEvents, Cydalio.Win.OLAP.IDAXTableEvents, Cydalio.Win.OLAP.IPivotGraph3DEvents, Cydalio.Win.OLAP.IPivotGraphEvents, ISmartPanel, IExplorers, ILicense, IExecuteDocuments, ICurrentObjects, IImageList, ISuperToolTip, ILocalization, IColorSchema

    ''' <summary>
    ''' Fills RibbonToolBar with three drop-down menus, each holding caption labels followed by the
    ''' controls they introduce.
    ''' </summary>
    Private Sub CreateChart3dSettingsMenus()

        ' This guard makes the method run once. On the first call Count is 0 and three menus are
        ' added, so Count becomes 3. Any later call then exits here and leaves the existing items
        ' and their handlers in place.
        If Me.RibbonToolBar.Items.Count > 0 Then
            Exit Sub
        End If

        ' These are form-level fields. Because of the guard above they are assigned once, so they
        ' keep pointing at the items actually shown in the ribbon.
        Me.RMContour = New C1.Win.C1Ribbon.RibbonMenu
        Me.RLGraph3DContourOptions = New C1.Win.C1Ribbon.RibbonLabel
        Me.RLGraph3DContourMethod = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBGraph3DIsContoured = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBGraph3DIsZoned = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBGraph3DZoneMethodContours = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBGraph3DZoneMethodCells = New C1.Win.C1Ribbon.RibbonToggleButton

        ' Text is the caption the user sees and Tag holds an identifier string. Tags repeat each
        ' field's name except for this label, whose tag is shortened to RLGraph3DContour.
        Me.RMContour.Tag = "RMContour"
        Me.RMContour.Text = "Contour"
        Me.RLGraph3DContourOptions.Tag = "RLGraph3DContour"
        Me.RLGraph3DContourOptions.Text = "Options"
        Me.RBGraph3DIsContoured.Tag = "RBGraph3DIsContoured"
        Me.RBGraph3DIsContoured.Text = "Show Contours"
        Me.RBGraph3DIsZoned.Tag = "RBGraph3DIsZoned"
        Me.RBGraph3DIsZoned.Text = "Show Zones"
        Me.RLGraph3DContourMethod.Tag = "RLGraph3DContourMethod"
        Me.RLGraph3DContourMethod.Text = "Methods"
        Me.RBGraph3DZoneMethodContours.Tag = "RBGraph3DZoneMethodContours"
        Me.RBGraph3DZoneMethodContours.Text = "Contours"
        Me.RBGraph3DZoneMethodCells.Tag = "RBGraph3DZoneMethodCells"
        Me.RBGraph3DZoneMethodCells.Text = "Cells"

        ' The order of these Add calls is the order items appear in the drop-down. Each label sits
        ' directly above the toggles it captions, so reordering these lines regroups the menu.
        Me.RMContour.DropDownItems.Add(Me.RLGraph3DContourOptions)
        Me.RMContour.DropDownItems.Add(Me.RBGraph3DIsContoured)
        Me.RMContour.DropDownItems.Add(Me.RBGraph3DIsZoned)
        Me.RMContour.DropDownItems.Add(Me.RLGraph3DContourMethod)
        Me.RMContour.DropDownItems.Add(Me.RBGraph3DZoneMethodContours)
        Me.RMContour.DropDownItems.Add(Me.RBGraph3DZoneMethodCells)

        ' All four contour toggles share OnGraph3dContour. That handler gets the clicked item as
        ' its sender.
        AddHandler Me.RBGraph3DIsContoured.Click, AddressOf OnGraph3dContour
        AddHandler Me.RBGraph3DIsZoned.Click, AddressOf OnGraph3dContour
        AddHandler Me.RBGraph3DZoneMethodContours.Click, AddressOf OnGraph3dContour
        AddHandler Me.RBGraph3DZoneMethodCells.Click, AddressOf OnGraph3dContour

        ' The menu goes onto the toolbar only after it is fully populated. This first Add is what
        ' makes the guard at the top exit on later calls.
        Me.RibbonToolBar.Items.Add(Me.RMContour)

        Me.RMElevation = New C1.Win.C1Ribbon.RibbonMenu
        Me.RLGraph3DElevationOptions = New C1.Win.C1Ribbon.RibbonLabel
        Me.RLGraph3DElevationColors = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBGraph3DDepthCue = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBGraph3DDropLines = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBGraph3DIsMeshed = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBGraph3DIsShaded = New C1.Win.C1Ribbon.RibbonToggleButton
        ' These four pickers sit under the Colors label and set bottom and top colors separately
        ' for the mesh and the shaded surface.
        Me.RBGraph3DMeshBottomColor = New C1.Win.C1Ribbon.RibbonColorPicker
        Me.RBGraph3DMeshTopColor = New C1.Win.C1Ribbon.RibbonColorPicker
        Me.RBGraph3DShadedBottomColor = New C1.Win.C1Ribbon.RibbonColorPicker
        Me.RBGraph3DShadedTopColor = New C1.Win.C1Ribbon.RibbonColorPicker

        Me.RMElevation.Tag = "RMElevation"
        Me.RMElevation.Text = "Elevation"
        Me.RLGraph3DElevationOptions.Tag = "RLGraph3DElevationOptions"
        Me.RLGraph3DElevationOptions.Text = "Options"
        Me.RBGraph3DDepthCue.Tag = "RBGraph3DDepthCue"
        Me.RBGraph3DDepthCue.Text = "Depth Cue"
        Me.RBGraph3DDropLines.Tag = "RBGraph3DDropLines"
        Me.RBGraph3DDropLines.Text = "Drop Lines"
        Me.RBGraph3DIsMeshed.Tag = "RBGraph3DIsMeshed"
        Me.RBGraph3DIsMeshed.Text = "Show Mesh"
        Me.RBGraph3DIsShaded.Tag = "RBGraph3DIsShaded"
        Me.RBGraph3DIsShaded.Text = "Show Shaded"
        Me.RLGraph3DElevationColors.Tag = "RLGraph3DElevationColors"
        Me.RLGraph3DElevationColors.Text = "Colors"
        Me.RBGraph3DMeshBottomColor.Tag = "RBGraph3DMeshBottomColor"
        Me.RBGraph3DMeshBottomColor.Text = "Mesh bottom color"
        Me.RBGraph3DMeshTopColor.Tag = "RBGraph3DMeshTopColor"
        Me.RBGraph3DMeshTopColor.Text = "Mesh top color"
        Me.RBGraph3DShadedBottomColor.Tag = "RBGraph3DShadedBottomColor"
        Me.RBGraph3DShadedBottomColor.Text = "Shaded bottom color"
        Me.RBGraph3DShadedTopColor.Tag = "RBGraph3DShadedTopColor"
        Me.RBGraph3DShadedTopColor.Text = "Shaded top color"

        Me.RMElevation.DropDownItems.Add(Me.RLGraph3DElevationOptions)
        Me.RMElevation.DropDownItems.Add(Me.RBGraph3DDepthCue)
        Me.RMElevation.DropDownItems.Add(Me.RBGraph3DDropLines)
        Me.RMElevation.DropDownItems.Add(Me.RBGraph3DIsMeshed)
        Me.RMElevation.DropDownItems.Add(Me.RBGraph3DIsShaded)
        Me.RMElevation.DropDownItems.Add(Me.RLGraph3DElevationColors)
        Me.RMElevation.DropDownItems.Add(Me.RBGraph3DMeshBottomColor)
        Me.RMElevation.DropDownItems.Add(Me.RBGraph3DMeshTopColor)
        Me.RMElevation.DropDownItems.Add(Me.RBGraph3DShadedBottomColor)
        Me.RMElevation.DropDownItems.Add(Me.RBGraph3DShadedTopColor)

        AddHandler Me.RBGraph3DDepthCue.Click, AddressOf OnGraph3dElevation
        AddHandler Me.RBGraph3DDropLines.Click, AddressOf OnGraph3dElevation
        AddHandler Me.RBGraph3DIsMeshed.Click, AddressOf OnGraph3dElevation
        AddHandler Me.RBGraph3DIsShaded.Click, AddressOf OnGraph3dElevation
        ' The color pickers raise SelectedColorChanged instead of Click. Attaching them to the
        ' same handler as the toggles means OnGraph3dElevation runs both when an option is toggled
        ' and when a color is chosen.
        AddHandler Me.RBGraph3DMeshBottomColor.SelectedColorChanged, AddressOf OnGraph3dElevation
        AddHandler Me.RBGraph3DMeshTopColor.SelectedColorChanged, AddressOf OnGraph3dElevation
        AddHandler Me.RBGraph3DShadedBottomColor.SelectedColorChanged, AddressOf OnGraph3dElevation
        AddHandler Me.RBGraph3DShadedTopColor.SelectedColorChanged, AddressOf OnGraph3dElevation

        Me.RibbonToolBar.Items.Add(Me.RMElevation)

        ' The Surface menu follows the same pattern with one label and two toggles, both routed to
        ' OnGraph3dSurface.
        Me.RMSurface = New C1.Win.C1Ribbon.RibbonMenu
        Me.RLGraph3DSurface = New C1.Win.C1Ribbon.RibbonLabel
        Me.RBGraph3DSurfaceIsColumnMeshShowing = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBGraph3DSurfaceIsRowMeshShowing = New C1.Win.C1Ribbon.RibbonToggleButton

        Me.RMSurface.Tag = "RMSurface"
        Me.RMSurface.Text = "Surface"
        Me.RLGraph3DSurface.Tag = "RLGraph3DSurface"
        Me.RLGraph3DSurface.Text = "Options"
        Me.RBGraph3DSurfaceIsColumnMeshShowing.Tag = "RBGraph3DSurfaceIsColumnMeshShowing"
        Me.RBGraph3DSurfaceIsColumnMeshShowing.Text = "Show Column Mesh"
        Me.RBGraph3DSurfaceIsRowMeshShowing.Tag = "RBGraph3DSurfaceIsRowMeshShowing"
        Me.RBGraph3DSurfaceIsRowMeshShowing.Text = "Show Row Mesh"

        Me.RMSurface.DropDownItems.Add(Me.RLGraph3DSurface)
        Me.RMSurface.DropDownItems.Add(Me.RBGraph3DSurfaceIsColumnMeshShowing)
        Me.RMSurface.DropDownItems.Add(Me.RBGraph3DSurfaceIsRowMeshShowing)

        AddHandler Me.RBGraph3DSurfaceIsColumnMeshShowing.Click, AddressOf OnGraph3dSurface
        AddHandler Me.RBGraph3DSurfaceIsRowMeshShowing.Click, AddressOf OnGraph3dSurface

        Me.RibbonToolBar.Items.Add(Me.RMSurface)

    End Sub

    ''' <summary>
    ''' Fills ToolAct with three axis menus, each holding a single Visible toggle.
    ''' </summary>
    Private Sub CreateChart3dAxis()

        ' This guard checks ToolAct, not RibbonToolBar, so it works independently of the settings
        ' menus. Once the X menu is added, the count is nonzero and later calls return here
        ' without rebuilding.
        If Me.ToolAct.Items.Count > 0 Then
            Exit Sub
        End If

        Me.RMGraph3DAxisX = New C1.Win.C1Ribbon.RibbonMenu
        Me.RMGraph3DAxisX.Tag = "RMGraph3DAxisX"
        Me.RMGraph3DAxisX.Text = "X"
        ' Icon.ToBitmap creates a new Bitmap on each call, so the three axis menus each get their
        ' own image built from the form's icon.
        Me.RMGraph3DAxisX.SmallImage = Me.Icon.ToBitmap()
        Me.RBGraph3DAxisXVisible = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBGraph3DAxisXVisible.Tag = "RBGraph3DAxisXVisible"
        Me.RBGraph3DAxisXVisible.Text = "Visible"
        ' All three Visible toggles share OnGraph3dAxis, so that handler is reached by a click on
        ' any axis.
        AddHandler Me.RBGraph3DAxisXVisible.Click, AddressOf OnGraph3dAxis
        Me.RMGraph3DAxisX.DropDownItems.Add(Me.RBGraph3DAxisXVisible)
        ' Axis menus are appended in X, Y, Z order, which is the order they appear on ToolAct.
        Me.ToolAct.Items.Add(Me.RMGraph3DAxisX)

        Me.RMGraph3DAxisY = New C1.Win.C1Ribbon.RibbonMenu
        Me.RMGraph3DAxisY.Tag = "RMGraph3DAxisY"
        Me.RMGraph3DAxisY.Text = "Y"
        Me.RMGraph3DAxisY.SmallImage = Me.Icon.ToBitmap()
        Me.RBGraph3DAxisYVisible = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBGraph3DAxisYVisible.Tag = "RBGraph3DAxisYVisible"
        Me.RBGraph3DAxisYVisible.Text = "Visible"
        AddHandler Me.RBGraph3DAxisYVisible.Click, AddressOf OnGraph3dAxis
        Me.RMGraph3DAxisY.DropDownItems.Add(Me.RBGraph3DAxisYVisible)
        ' The Y menu is built exactly like X. Only its text, tags and fields differ.
        Me.ToolAct.Items.Add(Me.RMGraph3DAxisY)

        Me.RMGraph3DAxisZ = New C1.Win.C1Ribbon.RibbonMenu
        Me.RMGraph3DAxisZ.Tag = "RMGraph3DAxisZ"
        Me.RMGraph3DAxisZ.Text = "Z"
        Me.RMGraph3DAxisZ.SmallImage = Me.Icon.ToBitmap()
        Me.RBGraph3DAxisZVisible = New C1.Win.C1Ribbon.RibbonToggleButton
        Me.RBGraph3DAxisZVisible.Tag = "RBGraph3DAxisZVisible"
        Me.RBGraph3DAxisZVisible.Text = "Visible"
        AddHandler Me.RBGraph3DAxisZVisible.Click, AddressOf OnGraph3dAxis
        Me.RMGraph3DAxisZ.DropDownItems.Add(Me.RBGraph3DAxisZVisible)
        ' Z is added last. After this ToolAct holds three items, and each has one drop-down
        ' toggle.
        Me.ToolAct.Items.Add(Me.RMGraph3DAxisZ)

    End Sub

End Class
