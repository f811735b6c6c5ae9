' Left out (README): members called by nothing that builds (PowerPanels' 3D chart settings menus; PowerWindow holds its own CreateChart3dSettingsMenus/CreateChart3dAxis), resting on ribbon groups and handlers of another design.
Imports Cydalio.SysServer.Common
Imports Cydalio.Win.OLAP
Imports Cydalio.Win.Controls
Imports Cydalio.BusinessObjects.DataAreaCalculation



Imports Cydalio.Win.Connection
Imports Cydalio.Win.Layout
Imports Cydalio.Win.Styles
Imports Cydalio.Win.SQL

Imports Cydalio.BusinessObjects

Imports Cydalio.Win.Controls.TreeView
Imports Cydalio.SysServer.PowerPanels.Repositories
Imports Cydalio.Win.Common

Imports Cydalio.Win.Resources

Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Input

Partial Public Class PowerPanels
    Inherits C1RibbonForm

    ' Contour 

    ' Elevation

    ' Surface 


    Private Sub CreateChart3dSettingsMenus()
        ' Any item already in the settings group makes this method return at once, so repeated
        ' calls do not add the three menus again or attach a second handler to each button. The
        ' check is on the item count alone, so a group that already holds some unrelated item also
        ' skips the whole build.
        If Me.RGGraph3DSettings.Items.Count > 0 Then Exit Sub

        ' Contour
        Me.RMContour = New RibbonMenu
        ' Each With block nested inside a label only sets up the buttons that come after it. The
        ' buttons are not children of the label: all six items are added side by side to this
        ' menu's Items below.
        With Me.RMContour
            .Name = "RMContour"
            .Text = "Contour"

            Me.RLGraph3DContourOptions = New RibbonLabel
            With Me.RLGraph3DContourOptions
                .Name = "RLGraph3DContour"
                .Text = "Options"

                ' Every contour-related toggle, including the two method buttons, is wired to the
                ' one handler OnGraph3dContour. That handler has to tell the buttons apart by
                ' sender or by reading their checked states.
                Me.RBGraph3DIsContoured = New RibbonToggleButton
                With Me.RBGraph3DIsContoured
                    .Name = "RBGraph3DIsContoured"

                    .Text = "Show Contours"
                    AddHandler .Click, AddressOf OnGraph3dContour
                End With

                Me.RBGraph3DIsZoned = New RibbonToggleButton
                With Me.RBGraph3DIsZoned
                    .Name = "RBGraph3DIsZoned"
                    .Text = "Show Zones"
                    AddHandler .Click, AddressOf OnGraph3dContour
                End With
            End With
            ' A second label splits the contour menu into an options section and a methods
            ' section. It is its own item in the menu's list, placed before the two method
            ' toggles.
            Me.RLGraph3DContourMethod = New RibbonLabel
            With Me.RLGraph3DContourMethod
                .Name = "RLGraph3DContourMethod"
                .Text = "Methods"


                Me.RBGraph3DZoneMethodContours = New RibbonToggleButton
                With Me.RBGraph3DZoneMethodContours
                    .Name = "RBGraph3DZoneMethodContours"
                    .Text = "Contours"
                    AddHandler .Click, AddressOf OnGraph3dContour
                End With
                Me.RBGraph3DZoneMethodCells = New RibbonToggleButton
                With Me.RBGraph3DZoneMethodCells
                    .Name = "RBGraph3DZoneMethodCells"
                    .Text = "Cells"
                    AddHandler .Click, AddressOf OnGraph3dContour
                End With
            End With

            ' The order of these Add calls is the order the menu shows: "Options" label, Show
            ' Contours, Show Zones, "Methods" label, Contours, Cells. Moving a label breaks which
            ' buttons appear to sit under it.
            .Items.Add(Me.RLGraph3DContourOptions)
            .Items.Add(Me.RBGraph3DIsContoured)
            .Items.Add(Me.RBGraph3DIsZoned)
            .Items.Add(Me.RLGraph3DContourMethod)
            .Items.Add(Me.RBGraph3DZoneMethodContours)
            .Items.Add(Me.RBGraph3DZoneMethodCells)
        End With
        ' After this first Add the group's item count is above zero, which is what the guard at
        ' the top of the method checks on later calls.
        Me.RGGraph3DSettings.Items.Add(Me.RMContour)

        'Elevation
        Me.RMElevation = New RibbonMenu
        With Me.RMElevation
            .Name = "RMElevation"
            .Text = "Elevation"

            Me.RLGraph3DElevationOptions = New RibbonLabel
            With Me.RLGraph3DElevationOptions
                .Name = "RLGraph3DElevationOptions"
                .Text = "Options"

                ' All four elevation toggles and the four color pickers below share
                ' OnGraph3dElevation. One handler therefore serves two kinds of control, so it
                ' cannot assume the sender is a toggle button.
                Me.RBGraph3DDepthCue = New RibbonToggleButton
                With Me.RBGraph3DDepthCue
                    .Name = "RBGraph3DDepthCue"

                    .Text = "Depth Cue"
                    AddHandler .Click, AddressOf OnGraph3dElevation
                End With

                Me.RBGraph3DDropLines = New RibbonToggleButton
                With Me.RBGraph3DDropLines
                    .Name = "RBGraph3DDropLines"

                    .Text = "Drop Lines"
                    AddHandler .Click, AddressOf OnGraph3dElevation
                End With

                Me.RBGraph3DIsMeshed = New RibbonToggleButton
                With Me.RBGraph3DIsMeshed
                    .Name = "RBGraph3DIsMeshed"

                    .Text = "Show Mesh"
                    AddHandler .Click, AddressOf OnGraph3dElevation
                End With

                Me.RBGraph3DIsShaded = New RibbonToggleButton
                With Me.RBGraph3DIsShaded
                    .Name = "RBGraph3DIsShaded"

                    .Text = "Show Shaded"
                    AddHandler .Click, AddressOf OnGraph3dElevation
                End With
            End With

            Me.RLGraph3DElevationColors = New RibbonLabel
            With Me.RLGraph3DElevationColors
                .Name = "RLGraph3DElevationColors"
                .Text = "Colors"

                ' The color pickers register on Click rather than on a color-specific event.
                ' Whatever OnGraph3dElevation reads from them is whatever state the picker has
                ' when the click reaches the handler.
                Me.RBGraph3DMeshBottomColor = New RibbonColorPicker
                With Me.RBGraph3DMeshBottomColor
                    .Name = "RBGraph3DMeshBottomColor"

                    .Text = "Mesh bottom color"
                    AddHandler .Click, AddressOf OnGraph3dElevation
                End With

                Me.RBGraph3DMeshTopColor = New RibbonColorPicker
                With Me.RBGraph3DMeshTopColor
                    .Name = "RBGraph3DMeshTopColor"

                    .Text = "Mesh top color"
                    AddHandler .Click, AddressOf OnGraph3dElevation
                End With

                Me.RBGraph3DShadedBottomColor = New RibbonColorPicker
                With Me.RBGraph3DShadedBottomColor
                    .Name = "RBGraph3DShadedBottomColor"

                    .Text = "Shaded bottom color"
                    AddHandler .Click, AddressOf OnGraph3dElevation
                End With

                Me.RBGraph3DShadedTopColor = New RibbonColorPicker
                With Me.RBGraph3DShadedTopColor
                    .Name = "RBGraph3DShadedTopColor"

                    .Text = "Shaded top color"
                    AddHandler .Click, AddressOf OnGraph3dElevation
                End With
            End With

            ' The list shows two sections: an "Options" label with four toggles, then a "Colors"
            ' label with four pickers, in mesh bottom, mesh top, shaded bottom, shaded top order.
            .Items.Add(Me.RLGraph3DElevationOptions)
            .Items.Add(Me.RBGraph3DDepthCue)
            .Items.Add(Me.RBGraph3DDropLines)
            .Items.Add(Me.RBGraph3DIsMeshed)
            .Items.Add(Me.RBGraph3DIsShaded)
            .Items.Add(Me.RLGraph3DElevationColors)
            .Items.Add(Me.RBGraph3DMeshBottomColor)
            .Items.Add(Me.RBGraph3DMeshTopColor)
            .Items.Add(Me.RBGraph3DShadedBottomColor)
            .Items.Add(Me.RBGraph3DShadedTopColor)
        End With
        ' Elevation is the second menu in the group, so the group shows Contour, Elevation,
        ' Surface in the order of these Adds.
        Me.RGGraph3DSettings.Items.Add(Me.RMElevation)

        ' 3D_Surface
        Me.RMSurface = New RibbonMenu
        With Me.RMSurface
            .Name = "RMSurface"
            .Text = "Surface"
            ' The surface menu has a single "Options" section holding two toggles, both routed to
            ' OnGraph3dSurface.
            Me.RLGraph3DSurface = New RibbonLabel
            With Me.RLGraph3DSurface
                .Name = "RLGraph3DSurface"
                .Text = "Options"

                Me.RBGraph3DSurfaceIsColumnMeshShowing = New RibbonToggleButton
                With Me.RBGraph3DSurfaceIsColumnMeshShowing
                    .Name = "RBGraph3DSurfaceIsColumnMeshShowing"
                    .Text = "Show Column Mesh"
                    AddHandler .Click, AddressOf OnGraph3dSurface
                End With
                Me.RBGraph3DSurfaceIsRowMeshShowing = New RibbonToggleButton
                With Me.RBGraph3DSurfaceIsRowMeshShowing
                    .Name = "RBGraph3DSurfaceIsRowMeshShowing"
                    .Text = "Show Row Mesh"
                    AddHandler .Click, AddressOf OnGraph3dSurface
                End With
            End With

            .Items.Add(Me.RLGraph3DSurface)
            .Items.Add(Me.RBGraph3DSurfaceIsColumnMeshShowing)
            .Items.Add(Me.RBGraph3DSurfaceIsRowMeshShowing)
        End With
        ' Once this runs the settings group holds exactly three menus, unless it already held
        ' items before the call, in which case the guard returned early.
        Me.RGGraph3DSettings.Items.Add(Me.RMSurface)
    End Sub

    Private Sub CreateChart3dAxis()
        ' The axes group has its own emptiness guard, so this method and the settings builder can
        ' run in either order and each builds its group at most once.
        If Me.RGGraph3DAxes.Items.Count > 0 Then Exit Sub

        ' Axis
        Me.RMGraph3DAxisX = New RibbonMenu
        With Me.RMGraph3DAxisX
            .Name = "RMGraph3DAxisX"
            .Text = "X"
            ' Every axis menu takes its small image from RBGraph3DAxis. That button's image has to
            ' be set before this runs, or the X, Y and Z menus show whatever it held then.
            .SmallImage = Me.RBGraph3DAxis.SmallImage

            ' Each axis menu contains only one "Visible" toggle. All three toggles share
            ' OnGraph3dAxis, which must use the sender to know which axis was clicked.
            Me.RBGraph3DAxisXVisible = New RibbonToggleButton
            With Me.RBGraph3DAxisXVisible
                .Name = "RBGraph3DAxisXVisible"
                .Text = "Visible"
                AddHandler .Click, AddressOf OnGraph3dAxis
            End With
            .Items.Add(Me.RBGraph3DAxisXVisible)
        End With
        ' The X menu goes into the group first, so the group ends up with X, Y, Z in that order.
        Me.RGGraph3DAxes.Items.Add(Me.RMGraph3DAxisX)

        ' The Y menu repeats the X pattern exactly, differing only in names and text.
        Me.RMGraph3DAxisY = New RibbonMenu
        With Me.RMGraph3DAxisY
            .Name = "RMGraph3DAxisY"
            .Text = "Y"
            .SmallImage = Me.RBGraph3DAxis.SmallImage

            Me.RBGraph3DAxisYVisible = New RibbonToggleButton
            With Me.RBGraph3DAxisYVisible
                .Name = "RBGraph3DAxisYVisible"
                .Text = "Visible"
                AddHandler .Click, AddressOf OnGraph3dAxis
            End With
            .Items.Add(Me.RBGraph3DAxisYVisible)
        End With
        Me.RGGraph3DAxes.Items.Add(Me.RMGraph3DAxisY)

        ' Z completes the set; any change to how one axis menu is built has to be made in all
        ' three blocks, since nothing shares the code.
        Me.RMGraph3DAxisZ = New RibbonMenu
        With Me.RMGraph3DAxisZ
            .Name = "RMGraph3DAxisZ"
            .Text = "Z"
            .SmallImage = Me.RBGraph3DAxis.SmallImage

            Me.RBGraph3DAxisZVisible = New RibbonToggleButton
            With Me.RBGraph3DAxisZVisible
                .Name = "RBGraph3DAxisZVisible"
                .Text = "Visible"
                AddHandler .Click, AddressOf OnGraph3dAxis
            End With
            .Items.Add(Me.RBGraph3DAxisZVisible)
        End With
        ' After this Add the axes group holds three menus, and later calls stop at the guard.
        Me.RGGraph3DAxes.Items.Add(Me.RMGraph3DAxisZ)
    End Sub

End Class
