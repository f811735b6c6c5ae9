' Left out (README): members of the 'new window' form called by nothing that builds (no handler, interface, InitializeComponent or building caller reaches them) and resting on names of another design; moved line for line from PowerWindow.48.vb.

Imports System.Windows.Forms
Imports C1.Win.C1Ribbon
Imports Cydalio.BIAnalysis.Segmentation
Imports Cydalio.Common
Imports Cydalio.Solutions
Imports Cydalio.Win.Connection
Imports Cydalio.Win.Controls
Imports Cydalio.Win.OLAP
Imports PowerPanels.Repositories
Imports C1.Win.C1Chart3D

Partial Public Class PowerWindow

    ''' <summary>
    ''' This click handler is shared by the two mesh toggle buttons. It flips the matching mesh flag
    ''' on the elevation of the current 3D graph's first chart group, then copies both flags back
    ''' onto the buttons' Pressed state, so the ribbon shows the chart's actual state rather than
    ''' the button's own toggle.
    ''' </summary>
    Private Sub OnGraph3dSurface(ByVal MySender As Object, ByVal e As EventArgs)
        Debug.Print("PowerWindow.OnGraph3dSurface")

        ' A null sender can't match either button, so nothing on the chart or the ribbon is
        ' touched.
        If MySender Is Nothing Then Exit Sub

        Dim GraphControl As PivotGraph3D
        GraphControl = CType(MySrcCurrentForm, PivotGraph3D)

        ' When the current form is Nothing, the cast yields Nothing and there is no chart to read
        ' or change.
        If GraphControl Is Nothing Then Exit Sub

        ' Both buttons are cleared before the chart is read, so a failure part way through leaves
        ' neither one showing a pressed state it no longer has.
        Me.RBGraph3DSurfaceIsColumnMeshShowing.Pressed = False
        Me.RBGraph3DSurfaceIsRowMeshShowing.Pressed = False

        Try
            With GraphControl
                ' Select Case True runs the first Case whose test is True. Is compares against the
                ' exact button instance, so a sender that is neither button skips the toggle and
                ' only resyncs the two buttons.
                Select Case True
                    Case MySender Is Me.RBGraph3DSurfaceIsColumnMeshShowing
                        .ChartGroups.Group0.Elevation.IsColumnMeshShowing = Not .ChartGroups.Group0.Elevation.IsColumnMeshShowing
                    Case MySender Is Me.RBGraph3DSurfaceIsRowMeshShowing
                        .ChartGroups.Group0.Elevation.IsRowMeshShowing = Not .ChartGroups.Group0.Elevation.IsRowMeshShowing
                End Select

                ' Pressed is read back from the chart after the toggle. For example, a column mesh
                ' that was showing is now hidden, so the column button ends unpressed.
                Me.RBGraph3DSurfaceIsColumnMeshShowing.Pressed = .ChartGroups.Group0.Elevation.IsColumnMeshShowing
                Me.RBGraph3DSurfaceIsRowMeshShowing.Pressed = .ChartGroups.Group0.Elevation.IsRowMeshShowing
            End With

        Catch ex As Exception
            ' On any exception both buttons end unpressed rather than showing a half-updated
            ' state.
            Me.RBGraph3DSurfaceIsColumnMeshShowing.Pressed = False
            Me.RBGraph3DSurfaceIsRowMeshShowing.Pressed = False
        End Try
    End Sub
    ''' <summary>
    ''' Plain toggles of a 2D-style handler aside, this click handler is shared by the X, Y and Z
    ''' axis visibility buttons: it flips the visibility of the axis that matches the sender, then
    ''' sets all three buttons' Pressed from the chart, so every axis button reflects the chart
    ''' after any one is clicked.
    ''' </summary>
    Private Sub OnGraph3dAxis(ByVal MySender As Object, ByVal e As EventArgs)
        Debug.Print("PowerWindow.OnGraph3dAxis")

        If MySender Is Nothing Then Exit Sub

        Dim GraphControl As PivotGraph3D
        GraphControl = CType(MySrcCurrentForm, PivotGraph3D)

        If GraphControl Is Nothing Then Exit Sub

        ' Unlike the surface handler, the buttons are not cleared first and exceptions are
        ' swallowed, so a failure leaves the buttons as they were when it happened.
        Try
            With GraphControl
                Select Case True
                    Case MySender Is Me.RBGraph3DAxisXVisible
                        .ChartArea.AxisX.Visible = Not .ChartArea.AxisX.Visible
                    Case MySender Is Me.RBGraph3DAxisYVisible
                        .ChartArea.AxisY.Visible = Not .ChartArea.AxisY.Visible
                    Case MySender Is Me.RBGraph3DAxisZVisible
                        .ChartArea.AxisZ.Visible = Not .ChartArea.AxisZ.Visible
                End Select

                Me.RBGraph3DAxisXVisible.Pressed = .ChartArea.AxisX.Visible
                Me.RBGraph3DAxisYVisible.Pressed = .ChartArea.AxisY.Visible
                Me.RBGraph3DAxisZVisible.Pressed = .ChartArea.AxisZ.Visible
            End With

        Catch ex As Exception
        End Try
    End Sub
    ''' <summary>
    ''' This handler is shared by the ceiling and floor contour and zone toggles, the seven
    ''' view-type buttons and the boxed and interactive check boxes. It changes the chart setting
    ''' that matches the sender, then resyncs the toggles and view buttons from the chart.
    ''' </summary>
    Private Sub OnGraph3dProjections(ByVal MySender As Object, ByVal e As EventArgs)
        Debug.Print("PowerWindow.OnGraph3dProjections")

        If MySender Is Nothing Then Exit Sub

        Dim GraphControl As PivotGraph3D
        GraphControl = CType(MySrcCurrentForm, PivotGraph3D)

        If GraphControl Is Nothing Then Exit Sub

        ' Only the four projection toggles are cleared up front. The view buttons keep their state
        ' until the resync below.
        Me.RTBSurfaceCeilingShowContours.Pressed = False
        Me.RTBSurfaceCeilingShowZones.Pressed = False
        Me.RTBSurfaceFloorShowContours.Pressed = False
        Me.RTBSurfaceFloorShowZones.Pressed = False

        Try
            With GraphControl
                Select Case True
                    Case MySender Is Me.RTBSurfaceCeilingShowContours
                        .ChartArea.View.Ceiling.IsContoured = Not .ChartArea.View.Ceiling.IsContoured
                    Case MySender Is Me.RTBSurfaceCeilingShowZones
                        .ChartArea.View.Ceiling.IsZoned = Not .ChartArea.View.Ceiling.IsZoned
                    Case MySender Is Me.RTBSurfaceFloorShowContours
                        .ChartArea.View.Floor.IsContoured = Not .ChartArea.View.Floor.IsContoured
                    Case MySender Is Me.RTBSurfaceFloorShowZones
                        .ChartArea.View.Floor.IsZoned = Not .ChartArea.View.Floor.IsZoned
                    ' The view buttons act as a radio group. Each one sets its view type only when
                    ' the chart isn't already in it, so clicking the active view leaves the chart
                    ' untouched.
                    Case MySender Is Me.RBGraph3DViewDefault
                        If Not .ChartArea.View.ViewType = View3DEnum.Default Then
                            .ChartArea.View.ViewType = View3DEnum.Default
                        End If
                    Case MySender Is Me.RBGraph3DViewXY_2D_Neg
                        If Not .ChartArea.View.ViewType = View3DEnum.XY_2D_Neg Then
                            .ChartArea.View.ViewType = View3DEnum.XY_2D_Neg
                        End If
                    Case MySender Is Me.RBGraph3DViewXY_2D_Pos
                        If Not .ChartArea.View.ViewType = View3DEnum.XY_2D_Pos Then
                            .ChartArea.View.ViewType = View3DEnum.XY_2D_Pos
                        End If
                    Case MySender Is Me.RBGraph3DViewXZ_2D_Neg
                        If Not .ChartArea.View.ViewType = View3DEnum.XZ_2D_Neg Then
                            .ChartArea.View.ViewType = View3DEnum.XZ_2D_Neg
                        End If
                    Case MySender Is Me.RBGraph3DViewXZ_2D_Pos
                        If Not .ChartArea.View.ViewType = View3DEnum.XZ_2D_Pos Then
                            .ChartArea.View.ViewType = View3DEnum.XZ_2D_Pos
                        End If
                    Case MySender Is Me.RBGraph3DViewYZ_2D_Neg
                        If Not .ChartArea.View.ViewType = View3DEnum.YZ_2D_Neg Then
                            .ChartArea.View.ViewType = View3DEnum.YZ_2D_Neg
                        End If
                    Case MySender Is Me.RBGraph3DViewYZ_2D_Pos
                        If Not .ChartArea.View.ViewType = View3DEnum.YZ_2D_Pos Then
                            .ChartArea.View.ViewType = View3DEnum.YZ_2D_Pos
                        End If
                    ' The check boxes copy their own Checked value into the chart instead of
                    ' flipping it, so the chart follows the box. They are not resynced afterwards.
                    Case MySender Is Me.RCBGraph3DViewBoxed
                        .ChartArea.View.IsBoxed = Me.RCBGraph3DViewBoxed.Checked
                    Case MySender Is Me.RCBGraph3DViewInteractive
                        .ChartArea.View.IsInteractive = Me.RCBGraph3DViewInteractive.Checked
                End Select

                Me.RTBSurfaceCeilingShowContours.Pressed = .ChartArea.View.Ceiling.IsContoured
                Me.RTBSurfaceCeilingShowZones.Pressed = .ChartArea.View.Ceiling.IsZoned
                Me.RTBSurfaceFloorShowContours.Pressed = .ChartArea.View.Floor.IsContoured
                Me.RTBSurfaceFloorShowZones.Pressed = .ChartArea.View.Floor.IsZoned

                ' At most one view button ends pressed, the one equal to the chart's view type.
                ' For example, after XZ_2D_Pos only RBGraph3DViewXZ_2D_Pos is pressed.
                Me.RBGraph3DViewDefault.Pressed = (.ChartArea.View.ViewType = View3DEnum.Default)
                Me.RBGraph3DViewXY_2D_Neg.Pressed = (.ChartArea.View.ViewType = View3DEnum.XY_2D_Neg)
                Me.RBGraph3DViewXY_2D_Pos.Pressed = (.ChartArea.View.ViewType = View3DEnum.XY_2D_Pos)
                Me.RBGraph3DViewXZ_2D_Neg.Pressed = (.ChartArea.View.ViewType = View3DEnum.XZ_2D_Neg)
                Me.RBGraph3DViewXZ_2D_Pos.Pressed = (.ChartArea.View.ViewType = View3DEnum.XZ_2D_Pos)
                Me.RBGraph3DViewYZ_2D_Neg.Pressed = (.ChartArea.View.ViewType = View3DEnum.YZ_2D_Neg)
                Me.RBGraph3DViewYZ_2D_Pos.Pressed = (.ChartArea.View.ViewType = View3DEnum.YZ_2D_Pos)
            End With

        Catch ex As Exception
            ' On failure only the four projection toggles are cleared. The view buttons and check
            ' boxes keep whatever state they had.
            Me.RTBSurfaceCeilingShowContours.Pressed = False
            Me.RTBSurfaceCeilingShowZones.Pressed = False
            Me.RTBSurfaceFloorShowContours.Pressed = False
            Me.RTBSurfaceFloorShowZones.Pressed = False
        End Try
    End Sub

End Class
