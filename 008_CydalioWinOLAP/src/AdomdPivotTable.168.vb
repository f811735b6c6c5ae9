' Owner-draws a grid cell that holds a collection of sparkline series. It paints each active
' series over the cell background and then draws the border on top. The cell style name picks one
' of four positions (left, right, top, bottom). That position and each series' unique name are
' used to look up the renderer for that series. When more than one series is active, every series
' is drawn against the collection's shared minimum and maximum; a single active series is painted
' from its own values only. The graphics quality settings are saved before painting and restored
' afterwards.
Imports System
Imports System.Drawing
Imports System.Windows.Forms
Imports Microsoft.VisualBasic

Imports C1.Win.C1Ribbon
Imports C1.Win.C1FlexGrid
Imports C1.Win.C1Chart

Imports Cydalio.Win.Controls
Imports Cydalio.Olap.Data
Imports System.Drawing.Drawing2D

Partial Public Class AdomdPivotTable
    Inherits PivotTable

    '-----------------------------------------------------------------------------------------

    Private Sub OnDrawSparklineCell(ByVal e As C1.Win.C1FlexGrid.OwnerDrawCellEventArgs)

        ' Content that is missing or not exactly SparkLineDatas returns before Handled is set. A
        ' subclass also fails this check. The grid then draws the cell in its usual way.
        Dim content As Object = Me.GetCellContent(e.Row, e.Col)
        If content Is Nothing Then
            Return
        ElseIf content.GetType() IsNot GetType(SparkLineDatas) Then
            Return
        End If

        Dim sparks As SparkLineDatas = CType(content, SparkLineDatas)

        ' An empty collection also falls back to the grid's usual drawing.
        If sparks Is Nothing OrElse sparks.Count <= 0 Then
            Return
        End If

        ' The background goes down first so the sparklines are painted over it.
        e.DrawCell(DrawCellFlags.Background)

        Dim bounds As Rectangle = e.Bounds
        ' Shrinks the area by one pixel on each side so the lines stay off the border. For
        ' example, a 100x20 cell at (0,0) becomes 98x18 at (1,1).
        bounds.Inflate(-1, -1)

        ' The painters share this Graphics object, so these settings are saved here and put back
        ' before the border is drawn.
        Dim oldSmoothing As SmoothingMode = e.Graphics.SmoothingMode
        Dim oldCompositing As CompositingQuality = e.Graphics.CompositingQuality
        Dim oldInterpolation As InterpolationMode = e.Graphics.InterpolationMode

        Try
            Dim name As String = e.Style.Name

            ' Each style name maps to one position. Any other name paints no sparklines, but the
            ' cell still gets its background, its border and Handled set.
            If name = "DataStyle_SparkLinesLeft" Then
                ' Active series are counted in a separate first pass because the scaling choice
                ' for each series depends on the total count, not on how far the loop has reached.
                Dim activeSparkCount As Integer = 0

                For Each spark As SparkLineData In sparks
                    If spark.IsActive = False Then
                        Continue For
                    End If

                    activeSparkCount = activeSparkCount + 1
                Next

                For Each spark As SparkLineData In sparks

                    Dim info As SparklineInfo = Nothing

                    If spark.IsActive = False Then
                        Continue For
                    End If

                    ' Series without a renderer registered for this position and unique name are
                    ' skipped.
                    info = CType(Me.GetSparklineInfo(SparklinePosition.Left, spark.UniqueName), SparklineInfo)

                    If info Is Nothing Then
                        Continue For
                    End If

                    ' With two or more active series, each renderer gets the series values laid
                    ' out in the cell bounds. It also gets the collection's MinValue and MaxValue
                    ' converted to Single, so all lines share one vertical scale. For example,
                    ' with two active series, a value equal to MaxValue lands at the same level in
                    ' both lines.
                    If activeSparkCount > 1 Then
                        info.Sparkline.SetData(spark.Values, bounds)
                        info.Sparkline.MinValue = CSng(sparks.MinValue)
                        info.Sparkline.MaxValue = CSng(sparks.MaxValue)
                        info.Paint(e.Graphics)
                    Else
                        ' With one active series, this overload receives only that series' values
                        ' and bounds, and no shared minimum or maximum is set.
                        info.Paint(spark.Values, bounds, e.Graphics)
                    End If
                Next

            ElseIf name = "DataStyle_SparkLinesRight" Then
                ' Same two-pass logic as the left branch, using the Right position.
                Dim activeSparkCount As Integer = 0

                For Each spark As SparkLineData In sparks
                    If spark.IsActive = False Then
                        Continue For
                    End If

                    activeSparkCount = activeSparkCount + 1
                Next

                For Each spark As SparkLineData In sparks

                    Dim info As SparklineInfo = Nothing

                    If spark.IsActive = False Then
                        Continue For
                    End If

                    info = CType(Me.GetSparklineInfo(SparklinePosition.Right, spark.UniqueName), SparklineInfo)

                    If info Is Nothing Then
                        Continue For
                    End If

                    If activeSparkCount > 1 Then
                        info.Sparkline.SetData(spark.Values, bounds)
                        info.Sparkline.MinValue = CSng(sparks.MinValue)
                        info.Sparkline.MaxValue = CSng(sparks.MaxValue)
                        info.Paint(e.Graphics)
                    Else
                        info.Paint(spark.Values, bounds, e.Graphics)
                    End If

                Next

            ElseIf name = "DataStyle_SparkLinesTop" Then
                ' Same two-pass logic as the left branch, using the Top position.
                Dim activeSparkCount As Integer = 0

                For Each spark As SparkLineData In sparks
                    If spark.IsActive = False Then
                        Continue For
                    End If

                    activeSparkCount = activeSparkCount + 1
                Next

                For Each spark As SparkLineData In sparks

                    Dim info As SparklineInfo = Nothing

                    If spark.IsActive = False Then
                        Continue For
                    End If

                    info = CType(Me.GetSparklineInfo(SparklinePosition.Top, spark.UniqueName), SparklineInfo)

                    If info Is Nothing Then
                        Continue For
                    End If

                    If activeSparkCount > 1 Then
                        info.Sparkline.SetData(spark.Values, bounds)
                        info.Sparkline.MinValue = CSng(sparks.MinValue)
                        info.Sparkline.MaxValue = CSng(sparks.MaxValue)
                        info.Paint(e.Graphics)
                    Else
                        info.Paint(spark.Values, bounds, e.Graphics)
                    End If

                Next

            ElseIf name = "DataStyle_SparkLinesBottom" Then
                ' Same two-pass logic as the left branch, using the Bottom position.
                Dim activeSparkCount As Integer = 0

                For Each spark As SparkLineData In sparks
                    If spark.IsActive = False Then
                        Continue For
                    End If

                    activeSparkCount = activeSparkCount + 1
                Next

                For Each spark As SparkLineData In sparks

                    Dim info As SparklineInfo = Nothing

                    If spark.IsActive = False Then
                        Continue For
                    End If

                    info = CType(Me.GetSparklineInfo(SparklinePosition.Bottom, spark.UniqueName), SparklineInfo)

                    If info Is Nothing Then
                        Continue For
                    End If

                    If activeSparkCount > 1 Then
                        info.Sparkline.SetData(spark.Values, bounds)
                        info.Sparkline.MinValue = CSng(sparks.MinValue)
                        info.Sparkline.MaxValue = CSng(sparks.MaxValue)
                        info.Paint(e.Graphics)
                    Else
                        info.Paint(spark.Values, bounds, e.Graphics)
                    End If

                Next

            Else
                ' Has not assigned sparkline style

            End If

        Catch ex As Exception
        End Try

        ' Any exception raised while painting is caught above, so these settings are restored even
        ' when painting stops partway.
        e.Graphics.SmoothingMode = oldSmoothing
        e.Graphics.CompositingQuality = oldCompositing
        e.Graphics.InterpolationMode = oldInterpolation

        ' The border is drawn last so it sits over the lines. Setting Handled stops the grid from
        ' drawing the cell again over this output.
        e.DrawCell(DrawCellFlags.Border)
        e.Handled = True

    End Sub

    '----------------------------------------------------------------------------------------------

End Class
