' Left out (README): members called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerPanels.47.vb.

Imports System.Windows.Forms
Imports C1.Win.C1Command
Imports C1.Win.C1Input
Imports Cydalio.Win.Controls
Imports Cydalio.Win.Controls.Editors
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Win.OLAP

Partial Public Class PowerPanels

    ''' <summary>
    ''' Builds the Projections ribbon group at run time. It holds a Ceiling and a Floor menu, each
    ''' with Show Contours and Show Zones toggles, and a View 3D menu with seven view toggles,
    ''' followed by a separator and the Boxed and Interactive check boxes. Every created item's
    ''' Click goes to the one handler OnGraph3dProjections. These fields are the controls
    ''' InitialiseGraph3DMenus presses or checks from the graph's state.
    ''' </summary>
    Private Sub CreateChart3dProjectionsMenus()
        ' After the first run the group holds six items, so later calls return here instead of
        ' creating new controls, replacing the fields and adding a second set of menus. It also
        ' returns when the group already holds any item from elsewhere, and then these fields are
        ' left as they were.
        If Me.RGGraph3DProjections.Items.Count > 0 Then Return

        '
        'RMGraph3DCeiling
        '
        RMGraph3DCeiling = New C1.Win.C1Ribbon.RibbonMenu
        ' Each menu follows the same order: create the items, set Name and Text, add the toggles
        ' to the menu, attach Click, then add the menu to the group.
        RTBSurfaceCeilingShowContours = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBSurfaceCeilingShowZones = New C1.Win.C1Ribbon.RibbonToggleButton

        Me.RMGraph3DCeiling.Name = "RMGraph3DCeiling"
        Me.RMGraph3DCeiling.Text = "Ceiling"
        '
        'RTBSurfaceCeilingShowContours
        '
        Me.RTBSurfaceCeilingShowContours.Name = "RTBSurfaceCeilingShowContours"
        Me.RTBSurfaceCeilingShowContours.Text = "Show Contours"
        '
        'RTBSurfaceCeilingShowZones
        '
        Me.RTBSurfaceCeilingShowZones.Name = "RTBSurfaceCeilingShowZones"
        Me.RTBSurfaceCeilingShowZones.Text = "Show Zones"

        Me.RMGraph3DCeiling.Items.Add(Me.RTBSurfaceCeilingShowContours)
        Me.RMGraph3DCeiling.Items.Add(Me.RTBSurfaceCeilingShowZones)

        AddHandler Me.RTBSurfaceCeilingShowContours.Click, AddressOf OnGraph3dProjections
        AddHandler Me.RTBSurfaceCeilingShowZones.Click, AddressOf OnGraph3dProjections

        Me.RGGraph3DProjections.Items.Add(Me.RMGraph3DCeiling)

        '
        'RMGraph3DFloor
        '
        RMGraph3DFloor = New C1.Win.C1Ribbon.RibbonMenu
        RTBSurfaceFloorShowContours = New C1.Win.C1Ribbon.RibbonToggleButton
        RTBSurfaceFloorShowZones = New C1.Win.C1Ribbon.RibbonToggleButton

        Me.RMGraph3DFloor.Name = "RMGraph3DFloor"
        Me.RMGraph3DFloor.Text = "Floor"
        '
        'RTBSurfaceFloorShowContours
        '
        Me.RTBSurfaceFloorShowContours.Name = "RTBSurfaceFloorShowContours"
        Me.RTBSurfaceFloorShowContours.Text = "Show Contours"
        '
        'RTBSurfaceFloorShowZones
        '
        Me.RTBSurfaceFloorShowZones.Name = "RTBSurfaceFloorShowZones"
        Me.RTBSurfaceFloorShowZones.Text = "Show Zones"

        Me.RMGraph3DFloor.Items.Add(Me.RTBSurfaceFloorShowContours)
        Me.RMGraph3DFloor.Items.Add(Me.RTBSurfaceFloorShowZones)

        AddHandler Me.RTBSurfaceFloorShowContours.Click, AddressOf OnGraph3dProjections
        AddHandler Me.RTBSurfaceFloorShowZones.Click, AddressOf OnGraph3dProjections

        Me.RGGraph3DProjections.Items.Add(Me.RMGraph3DFloor)

        '
        'RMGraph3DView
        '
        RMGraph3DView = New C1.Win.C1Ribbon.RibbonMenu
        ' InitialiseGraph3DMenus presses one of these by comparing the chart's view type. Default
        ' matches View3DEnum.Default, each _Neg button matches its plane's L2D value and each _Pos
        ' button its R2D value; for example, XZ_2D_Pos matches XZR2D.
        RBGraph3DViewDefault = New C1.Win.C1Ribbon.RibbonToggleButton
        RBGraph3DViewXY_2D_Neg = New C1.Win.C1Ribbon.RibbonToggleButton
        RBGraph3DViewXY_2D_Pos = New C1.Win.C1Ribbon.RibbonToggleButton
        RBGraph3DViewXZ_2D_Neg = New C1.Win.C1Ribbon.RibbonToggleButton
        RBGraph3DViewXZ_2D_Pos = New C1.Win.C1Ribbon.RibbonToggleButton
        RBGraph3DViewYZ_2D_Neg = New C1.Win.C1Ribbon.RibbonToggleButton
        RBGraph3DViewYZ_2D_Pos = New C1.Win.C1Ribbon.RibbonToggleButton

        Me.RMGraph3DView.Name = "RMGraph3DView"
        Me.RMGraph3DView.Text = "View 3D"
        '
        'RBGraph3DViewDefault
        '
        Me.RBGraph3DViewDefault.Name = "RBGraph3DViewDefault"
        Me.RBGraph3DViewDefault.Text = "Default"
        '
        'RBGraph3DViewXY_2D_Neg
        '
        Me.RBGraph3DViewXY_2D_Neg.Name = "RBGraph3DViewXY_2D_Neg"
        ' These captions are literal strings, and none of these controls is among those
        ' ResetLanguage recaptions, so they keep this text in every language.
        Me.RBGraph3DViewXY_2D_Neg.Text = "XY_2D_Neg"
        '
        'RBGraph3DViewXY_2D_Pos
        '
        Me.RBGraph3DViewXY_2D_Pos.Name = "RBGraph3DViewXY_2D_Pos"
        Me.RBGraph3DViewXY_2D_Pos.Text = "XY_2D_Pos"
        '
        'RBGraph3DViewXZ_2D_Neg
        '
        Me.RBGraph3DViewXZ_2D_Neg.Name = "RBGraph3DViewXZ_2D_Neg"
        Me.RBGraph3DViewXZ_2D_Neg.Text = "XZ_2D_Neg"
        '
        'RBGraph3DViewXZ_2D_Pos
        '
        Me.RBGraph3DViewXZ_2D_Pos.Name = "RBGraph3DViewXZ_2D_Pos"
        Me.RBGraph3DViewXZ_2D_Pos.Text = "XZ_2D_Pos"
        '
        'RBGraph3DViewYZ_2D_Neg
        '
        Me.RBGraph3DViewYZ_2D_Neg.Name = "RBGraph3DViewYZ_2D_Neg"
        Me.RBGraph3DViewYZ_2D_Neg.Text = "YZ_2D_Neg"
        '
        'RBGraph3DViewYZ_2D_Pos
        '
        Me.RBGraph3DViewYZ_2D_Pos.Name = "RBGraph3DViewYZ_2D_Pos"
        Me.RBGraph3DViewYZ_2D_Pos.Text = "YZ_2D_Pos"

        Me.RMGraph3DView.Items.Add(Me.RBGraph3DViewDefault)
        Me.RMGraph3DView.Items.Add(Me.RBGraph3DViewXY_2D_Neg)
        Me.RMGraph3DView.Items.Add(Me.RBGraph3DViewXY_2D_Pos)
        Me.RMGraph3DView.Items.Add(Me.RBGraph3DViewXZ_2D_Neg)
        Me.RMGraph3DView.Items.Add(Me.RBGraph3DViewXZ_2D_Pos)
        Me.RMGraph3DView.Items.Add(Me.RBGraph3DViewYZ_2D_Neg)
        Me.RMGraph3DView.Items.Add(Me.RBGraph3DViewYZ_2D_Pos)

        ' Here the menu joins the group before its handlers are attached; because the handlers sit
        ' on the buttons themselves, this order and the Ceiling/Floor order give the same wiring.
        Me.RGGraph3DProjections.Items.Add(Me.RMGraph3DView)

        AddHandler Me.RBGraph3DViewDefault.Click, AddressOf OnGraph3dProjections
        AddHandler Me.RBGraph3DViewXY_2D_Neg.Click, AddressOf OnGraph3dProjections
        AddHandler Me.RBGraph3DViewXY_2D_Pos.Click, AddressOf OnGraph3dProjections
        AddHandler Me.RBGraph3DViewXZ_2D_Neg.Click, AddressOf OnGraph3dProjections
        AddHandler Me.RBGraph3DViewXZ_2D_Pos.Click, AddressOf OnGraph3dProjections
        AddHandler Me.RBGraph3DViewYZ_2D_Neg.Click, AddressOf OnGraph3dProjections
        AddHandler Me.RBGraph3DViewYZ_2D_Pos.Click, AddressOf OnGraph3dProjections

        '
        'RCBGraph3DViewBoxed
        '
        RCBGraph3DViewBoxed = New C1.Win.C1Ribbon.RibbonCheckBox
        ' The Name set here is RCBGraph3DBoxed, which differs from the field name, so anything
        ' that looks the control up by Name must use this string.
        Me.RCBGraph3DViewBoxed.Name = "RCBGraph3DBoxed"
        Me.RCBGraph3DViewBoxed.Text = "Boxed"
        '
        'RCBGraph3DViewInteractive
        '
        RCBGraph3DViewInteractive = New C1.Win.C1Ribbon.RibbonCheckBox
        Me.RCBGraph3DViewInteractive.Name = "RCBGraph3DViewInteractive"
        Me.RCBGraph3DViewInteractive.Text = "Interactive"

        AddHandler Me.RCBGraph3DViewBoxed.Click, AddressOf OnGraph3dProjections
        AddHandler Me.RCBGraph3DViewInteractive.Click, AddressOf OnGraph3dProjections

        ' The separator is created inline and kept in no field, so it can be reached only through
        ' the group's Items.
        Me.RGGraph3DProjections.Items.Add(New C1.Win.C1Ribbon.RibbonSeparator)
        Me.RGGraph3DProjections.Items.Add(Me.RCBGraph3DViewBoxed)
        Me.RGGraph3DProjections.Items.Add(Me.RCBGraph3DViewInteractive)
    End Sub

End Class
