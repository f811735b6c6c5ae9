' Fills the ribbon group for 3D chart projections with its controls the first time it is called,
' and leaves it untouched on later calls. The group ends up with a Ceiling menu and a Floor menu,
' each holding Show Contours and Show Zones toggles, and a View 3D menu of seven view toggles.
' After a separator come the Boxed and Interactive check boxes. Every one of these controls sends
' its Click to the single handler OnGraph3dProjections, which has to work out from the sender
' which control was clicked. The controls are stored in class fields, so the handler and other
' members can reach them by reference.
Imports C1.Win.C1Ribbon

Partial Public Class PowerWindow
    Inherits C1.Win.C1Ribbon.C1RibbonForm
    Implements IStatusBar
    Implements IExplorers
    Implements ISmartPanel
    Implements Cydalio.Common.IImageList
    Implements Cydalio.Common.ISuperToolTip
    Implements Cydalio.Win.OLAP.IPivotTableEvents
    Implements Cydalio.Win.OLAP.ISQLTableEvents
    Implements Cydalio.Win.OLAP.IRankTrendTableEvents
    Implements Cydalio.Win.OLAP.IDistributionAnalysisEvents
    Implements Cydalio.Win.OLAP.IDAXTableEvents
    Implements Cydalio.BIAnalysis.Segmentation.ISegmentationControlEvents
    Implements Cydalio.Win.OLAP.IPivotGraph3DEvents
    Implements Cydalio.Win.OLAP.IPivotGraphEvents
    Implements Cydalio.Common.ILocalization
    Implements Cydalio.Common.IColorSchema
    Implements Cydalio.Common.ILicense
    Implements IExecuteDocuments
    Implements ICurrentObjects

    ''' <summary>
    ''' Builds the projection controls in code on demand, not as fixed designer content; callers can
    ''' call it repeatedly without guarding it themselves.
    ''' </summary>
    Private Sub CreateChart3dProjectionsMenus()
        ' Any item already in the group skips all construction, whether it came from an earlier
        ' call or was put there some other way. After the first full run the group holds six items
        ' (three menus, a separator and two check boxes), so every later call exits here and no
        ' controls or handlers are duplicated.
        If RGGraph3DProjections.Items.Count > 0 Then
            Exit Sub
        End If

        ' Ceiling menu. Names are set to match the fields so the controls can be told apart by
        ' Name as well as by reference.
        RMGraph3DCeiling = New C1.Win.C1Ribbon.RibbonMenu()
        RTBSurfaceCeilingShowContours = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBSurfaceCeilingShowZones = New C1.Win.C1Ribbon.RibbonToggleButton()
        RMGraph3DCeiling.Name = "RMGraph3DCeiling"
        RMGraph3DCeiling.Text = "Ceiling"
        RTBSurfaceCeilingShowContours.Name = "RTBSurfaceCeilingShowContours"
        RTBSurfaceCeilingShowContours.Text = "Show Contours"
        RTBSurfaceCeilingShowZones.Name = "RTBSurfaceCeilingShowZones"
        RTBSurfaceCeilingShowZones.Text = "Show Zones"
        RMGraph3DCeiling.Items.Add(RTBSurfaceCeilingShowContours)
        RMGraph3DCeiling.Items.Add(RTBSurfaceCeilingShowZones)
        ' Handlers are attached exactly once per control because of the guard above. Running this
        ' block a second time would fire OnGraph3dProjections twice per click.
        AddHandler RTBSurfaceCeilingShowContours.Click, AddressOf OnGraph3dProjections
        AddHandler RTBSurfaceCeilingShowZones.Click, AddressOf OnGraph3dProjections
        RGGraph3DProjections.Items.Add(RMGraph3DCeiling)

        ' Floor menu, built like the Ceiling menu: the same toggle texts and the same shared
        ' handler, so the two menus differ only in their field references and Names.
        RMGraph3DFloor = New C1.Win.C1Ribbon.RibbonMenu()
        RTBSurfaceFloorShowContours = New C1.Win.C1Ribbon.RibbonToggleButton()
        RTBSurfaceFloorShowZones = New C1.Win.C1Ribbon.RibbonToggleButton()
        RMGraph3DFloor.Name = "RMGraph3DFloor"
        RMGraph3DFloor.Text = "Floor"
        RTBSurfaceFloorShowContours.Name = "RTBSurfaceFloorShowContours"
        RTBSurfaceFloorShowContours.Text = "Show Contours"
        RTBSurfaceFloorShowZones.Name = "RTBSurfaceFloorShowZones"
        RTBSurfaceFloorShowZones.Text = "Show Zones"
        RMGraph3DFloor.Items.Add(RTBSurfaceFloorShowContours)
        RMGraph3DFloor.Items.Add(RTBSurfaceFloorShowZones)
        AddHandler RTBSurfaceFloorShowContours.Click, AddressOf OnGraph3dProjections
        AddHandler RTBSurfaceFloorShowZones.Click, AddressOf OnGraph3dProjections
        RGGraph3DProjections.Items.Add(RMGraph3DFloor)

        ' View 3D menu with the default view plus one positive and one negative toggle for each of
        ' the XY, XZ and YZ planes, seven entries in all.
        RMGraph3DView = New C1.Win.C1Ribbon.RibbonMenu()
        RBGraph3DViewDefault = New C1.Win.C1Ribbon.RibbonToggleButton()
        RBGraph3DViewXY_2D_Neg = New C1.Win.C1Ribbon.RibbonToggleButton()
        RBGraph3DViewXY_2D_Pos = New C1.Win.C1Ribbon.RibbonToggleButton()
        RBGraph3DViewXZ_2D_Neg = New C1.Win.C1Ribbon.RibbonToggleButton()
        RBGraph3DViewXZ_2D_Pos = New C1.Win.C1Ribbon.RibbonToggleButton()
        RBGraph3DViewYZ_2D_Neg = New C1.Win.C1Ribbon.RibbonToggleButton()
        RBGraph3DViewYZ_2D_Pos = New C1.Win.C1Ribbon.RibbonToggleButton()
        RMGraph3DView.Name = "RMGraph3DView"
        RMGraph3DView.Text = "View 3D"
        RBGraph3DViewDefault.Name = "RBGraph3DViewDefault"
        RBGraph3DViewDefault.Text = "Default"
        RBGraph3DViewXY_2D_Neg.Name = "RBGraph3DViewXY_2D_Neg"
        RBGraph3DViewXY_2D_Neg.Text = "XY_2D_Neg"
        RBGraph3DViewXY_2D_Pos.Name = "RBGraph3DViewXY_2D_Pos"
        RBGraph3DViewXY_2D_Pos.Text = "XY_2D_Pos"
        RBGraph3DViewXZ_2D_Neg.Name = "RBGraph3DViewXZ_2D_Neg"
        RBGraph3DViewXZ_2D_Neg.Text = "XZ_2D_Neg"
        RBGraph3DViewXZ_2D_Pos.Name = "RBGraph3DViewXZ_2D_Pos"
        RBGraph3DViewXZ_2D_Pos.Text = "XZ_2D_Pos"
        RBGraph3DViewYZ_2D_Neg.Name = "RBGraph3DViewYZ_2D_Neg"
        RBGraph3DViewYZ_2D_Neg.Text = "YZ_2D_Neg"
        RBGraph3DViewYZ_2D_Pos.Name = "RBGraph3DViewYZ_2D_Pos"
        RBGraph3DViewYZ_2D_Pos.Text = "YZ_2D_Pos"
        RMGraph3DView.Items.Add(RBGraph3DViewDefault)
        RMGraph3DView.Items.Add(RBGraph3DViewXY_2D_Neg)
        RMGraph3DView.Items.Add(RBGraph3DViewXY_2D_Pos)
        RMGraph3DView.Items.Add(RBGraph3DViewXZ_2D_Neg)
        RMGraph3DView.Items.Add(RBGraph3DViewXZ_2D_Pos)
        RMGraph3DView.Items.Add(RBGraph3DViewYZ_2D_Neg)
        RMGraph3DView.Items.Add(RBGraph3DViewYZ_2D_Pos)
        ' The menu is placed in the group before its handlers are wired. Click handlers only
        ' matter once the user can click, so this order makes no difference here.
        RGGraph3DProjections.Items.Add(RMGraph3DView)
        AddHandler RBGraph3DViewDefault.Click, AddressOf OnGraph3dProjections
        AddHandler RBGraph3DViewXY_2D_Neg.Click, AddressOf OnGraph3dProjections
        AddHandler RBGraph3DViewXY_2D_Pos.Click, AddressOf OnGraph3dProjections
        AddHandler RBGraph3DViewXZ_2D_Neg.Click, AddressOf OnGraph3dProjections
        AddHandler RBGraph3DViewXZ_2D_Pos.Click, AddressOf OnGraph3dProjections
        AddHandler RBGraph3DViewYZ_2D_Neg.Click, AddressOf OnGraph3dProjections
        AddHandler RBGraph3DViewYZ_2D_Pos.Click, AddressOf OnGraph3dProjections

        ' The check boxes go straight into the group rather than into a menu, so they stay visible
        ' without opening anything.
        RCBGraph3DViewBoxed = New C1.Win.C1Ribbon.RibbonCheckBox()
        RCBGraph3DViewBoxed.Name = "RCBGraph3DBoxed"
        RCBGraph3DViewBoxed.Text = "Boxed"
        RCBGraph3DViewInteractive = New C1.Win.C1Ribbon.RibbonCheckBox()
        RCBGraph3DViewInteractive.Name = "RCBGraph3DViewInteractive"
        RCBGraph3DViewInteractive.Text = "Interactive"
        ' Check boxes share the same handler as the toggles, so OnGraph3dProjections also receives
        ' check box clicks.
        AddHandler RCBGraph3DViewBoxed.Click, AddressOf OnGraph3dProjections
        AddHandler RCBGraph3DViewInteractive.Click, AddressOf OnGraph3dProjections
        ' The separator is created inline and not kept in a field, because nothing else needs to
        ' refer to it.
        RGGraph3DProjections.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator())
        RGGraph3DProjections.Items.Add(RCBGraph3DViewBoxed)
        RGGraph3DProjections.Items.Add(RCBGraph3DViewInteractive)
    End Sub

End Class
