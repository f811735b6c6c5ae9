' Ribbon event handlers that apply the user's 3D chart settings to the chart owned by the form's
' PivotGraph3D, then set the ribbon check buttons from what the chart reports back. Each handler
' finds the clicked control by comparing references against MySender. It clears its buttons first,
' applies at most one change, and then reads the chart state back. If the graph or its Chart3D is
' missing, or any chart access throws, that handler's buttons stay unchecked.
Imports Cydalio.Win.OLAP
Imports C1.Win.C1Chart
Imports C1.Win.C1Chart3D
Imports Cydalio.Solutions
Imports C1.Win.C1Ribbon

Partial Public Class PowerPanels
  Inherits C1.Win.C1Ribbon.C1RibbonForm
#Region "ribbon Definition"
#End Region
#Region "OnGraph3d..."
  ''' <summary>
  ''' The chart type is exclusive, so only the button matching the resulting ChartType ends up
  ''' checked. For example, clicking Scatter sets Points, which leaves Scatter checked and Bar and
  ''' Surface cleared. A sender matching none of the three changes nothing but still triggers the
  ''' re-sync.
  ''' </summary>
  Private Sub OnGraph3dType(ByVal MySender As Object, ByVal e As EventArgs)
    If MySender Is Nothing Then Exit Sub
    Dim GRP As PivotGraph3D = Me.PivotGraph3D
    If GRP Is Nothing Then Exit Sub
    ' The buttons are cleared before the Try so that an early exit on a missing Chart3D, or an
    ' exception, leaves none of them shown as checked.
    Me.RBGraph3DTypeBar.Checked = False
    Me.RBGraph3DTypeScatter.Checked = False
    Me.RBGraph3DTypeSurface.Checked = False
    Try
      If GRP.Chart3D Is Nothing Then Exit Sub
      If MySender Is RBGraph3DTypeBar Then
        ' ChartType is only assigned when it differs from the requested type, so clicking the
        ' already active type leaves the chart untouched.
        If GRP.Chart3D.ChartGroups.ChartType <> Chart3DTypeEnum.Bar Then GRP.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Bar
      ElseIf MySender Is RBGraph3DTypeScatter Then
        If GRP.Chart3D.ChartGroups.ChartType <> Chart3DTypeEnum.Points Then GRP.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Points
      ElseIf MySender Is RBGraph3DTypeSurface Then
        If GRP.Chart3D.ChartGroups.ChartType <> Chart3DTypeEnum.Surface Then GRP.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Surface
      End If
      ' The states are read from the chart rather than taken from the sender, so the buttons
      ' reflect the chart's actual type whichever control raised the event.
      Me.RBGraph3DTypeBar.Checked = (GRP.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Bar)
      Me.RBGraph3DTypeScatter.Checked = (GRP.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Points)
      Me.RBGraph3DTypeSurface.Checked = (GRP.Chart3D.ChartGroups.ChartType = Chart3DTypeEnum.Surface)
    Catch ex As Exception
      Me.RBGraph3DTypeBar.Checked = False
      Me.RBGraph3DTypeScatter.Checked = False
      Me.RBGraph3DTypeSurface.Checked = False
    End Try
  End Sub
  ''' <summary>
  ''' IsContoured and IsZoned are independent toggles that flip the chart's current value. The two
  ''' zone method buttons act as an exclusive pair over ZoneMethod.
  ''' </summary>
  Private Sub OnGraph3dContour(ByVal MySender As Object, ByVal e As EventArgs)
    If MySender Is Nothing Then Exit Sub
    Dim GRP As PivotGraph3D = Me.PivotGraph3D
    If GRP Is Nothing Then Exit Sub
    Me.RBGraph3DIsContoured.Checked = False
    Me.RBGraph3DIsZoned.Checked = False
    Me.RBGraph3DZoneMethodContours.Checked = False
    Me.RBGraph3DZoneMethodCells.Checked = False
    Try
      If GRP.Chart3D Is Nothing Then Exit Sub

      If MySender Is Me.RBGraph3DIsContoured Then
        ' The toggle is based on the chart's stored value and not the button's Checked state,
        ' because the buttons were cleared just above.
        GRP.Chart3D.ChartGroups.Contour.IsContoured = (Not GRP.Chart3D.ChartGroups.Contour.IsContoured)
      ElseIf MySender Is Me.RBGraph3DIsZoned Then
        GRP.Chart3D.ChartGroups.Contour.IsZoned = (Not GRP.Chart3D.ChartGroups.Contour.IsZoned)
      ElseIf MySender Is Me.RBGraph3DZoneMethodContours Then
        If GRP.Chart3D.ChartGroups.Contour.ZoneMethod <> ZoneMethodEnum.Contours Then GRP.Chart3D.ChartGroups.Contour.ZoneMethod = ZoneMethodEnum.Contours
      ElseIf MySender Is Me.RBGraph3DZoneMethodCells Then
        If GRP.Chart3D.ChartGroups.Contour.ZoneMethod <> ZoneMethodEnum.Cells Then GRP.Chart3D.ChartGroups.Contour.ZoneMethod = ZoneMethodEnum.Cells
      End If
      Me.RBGraph3DIsContoured.Checked = GRP.Chart3D.ChartGroups.Contour.IsContoured
      Me.RBGraph3DIsZoned.Checked = GRP.Chart3D.ChartGroups.Contour.IsZoned
      Me.RBGraph3DZoneMethodContours.Checked = (GRP.Chart3D.ChartGroups.Contour.ZoneMethod = ZoneMethodEnum.Contours)
      Me.RBGraph3DZoneMethodCells.Checked = (GRP.Chart3D.ChartGroups.Contour.ZoneMethod = ZoneMethodEnum.Cells)
    Catch ex As Exception
      Me.RBGraph3DIsContoured.Checked = False
      Me.RBGraph3DIsZoned.Checked = False
      Me.RBGraph3DZoneMethodContours.Checked = False
      Me.RBGraph3DZoneMethodCells.Checked = False
    End Try
  End Sub
  ''' <summary>
  ''' The four elevation flags toggle the same way as the contour flags. Each of the four colour
  ''' pickers copies its Color into the matching chart colour, but only when the two differ.
  ''' Afterwards only the four flag buttons are re-synced, while the colour pickers keep whatever
  ''' the user chose.
  ''' </summary>
  Private Sub OnGraph3dElevation(ByVal MySender As Object, ByVal e As EventArgs)
    If MySender Is Nothing Then Exit Sub
    Dim GRP As PivotGraph3D = Me.PivotGraph3D
    If GRP Is Nothing Then Exit Sub
    Me.RBGraph3DDepthCue.Checked = False
    Me.RBGraph3DDropLines.Checked = False
    Me.RBGraph3DIsMeshed.Checked = False
    Me.RBGraph3DIsShaded.Checked = False
    Try
      ' ColorValue holds the chart's current colour for the comparison in whichever colour branch
      ' runs. It is unused when a flag button is the sender.
      Dim ColorValue As Color
      If GRP.Chart3D Is Nothing Then Exit Sub
      If MySender Is RBGraph3DDepthCue Then
        GRP.Chart3D.ChartGroups.Elevation.DepthCue = (Not GRP.Chart3D.ChartGroups.Elevation.DepthCue)
      ElseIf MySender Is RBGraph3DDropLines Then
        GRP.Chart3D.ChartGroups.Elevation.DropLines = (Not GRP.Chart3D.ChartGroups.Elevation.DropLines)
      ElseIf MySender Is RBGraph3DIsMeshed Then
        GRP.Chart3D.ChartGroups.Elevation.IsMeshed = (Not GRP.Chart3D.ChartGroups.Elevation.IsMeshed)
      ElseIf MySender Is RBGraph3DIsShaded Then
        GRP.Chart3D.ChartGroups.Elevation.IsShaded = (Not GRP.Chart3D.ChartGroups.Elevation.IsShaded)
      ElseIf MySender Is RBGraph3DMeshTopColor Then
        ColorValue = GRP.Chart3D.ChartGroups.Elevation.MeshTopColor
        ' Color.Equals compares the whole System.Drawing.Color structure, so a named colour and an
        ' unnamed one with the same ARGB value count as different and still get written.
        If Not ColorValue.Equals(Me.RBGraph3DMeshTopColor.Color) Then GRP.Chart3D.ChartGroups.Elevation.MeshTopColor = Me.RBGraph3DMeshTopColor.Color
      ElseIf MySender Is RBGraph3DMeshBottomColor Then
        ColorValue = GRP.Chart3D.ChartGroups.Elevation.MeshBottomColor
        If Not ColorValue.Equals(Me.RBGraph3DMeshBottomColor.Color) Then GRP.Chart3D.ChartGroups.Elevation.MeshBottomColor = Me.RBGraph3DMeshBottomColor.Color
      ElseIf MySender Is RBGraph3DShadedTopColor Then
        ColorValue = GRP.Chart3D.ChartGroups.Elevation.ShadedTopColor
        If Not ColorValue.Equals(Me.RBGraph3DShadedTopColor.Color) Then GRP.Chart3D.ChartGroups.Elevation.ShadedTopColor = Me.RBGraph3DShadedTopColor.Color
      ElseIf MySender Is RBGraph3DShadedBottomColor Then
        ColorValue = GRP.Chart3D.ChartGroups.Elevation.ShadedBottomColor
        If Not ColorValue.Equals(Me.RBGraph3DShadedBottomColor.Color) Then GRP.Chart3D.ChartGroups.Elevation.ShadedBottomColor = Me.RBGraph3DShadedBottomColor.Color
      End If
      ' Only the flags are read back. A colour change leaves these buttons in the state the chart
      ' already holds.
      Me.RBGraph3DDepthCue.Checked = GRP.Chart3D.ChartGroups.Elevation.DepthCue
      Me.RBGraph3DDropLines.Checked = GRP.Chart3D.ChartGroups.Elevation.DropLines
      Me.RBGraph3DIsMeshed.Checked = GRP.Chart3D.ChartGroups.Elevation.IsMeshed
      Me.RBGraph3DIsShaded.Checked = GRP.Chart3D.ChartGroups.Elevation.IsShaded
    Catch ex As Exception
      Me.RBGraph3DDepthCue.Checked = False
      Me.RBGraph3DDropLines.Checked = False
      Me.RBGraph3DIsMeshed.Checked = False
      Me.RBGraph3DIsShaded.Checked = False
    End Try
  End Sub
#End Region
End Class
